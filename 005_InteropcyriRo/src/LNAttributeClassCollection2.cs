/*
 * Declares a hidden second version of the attribute-class collection interface that repeats each
 * member of LNAttributeClassCollection with the same dispatch ids and adds none. The members are
 * redeclared with new so that this interface's own vtable carries them in the base's order, and a
 * caller holding either interface reaches the same operations.
 */
namespace Interop.cyriRo
{
   using System;
   using System.Collections;
   using System.Runtime.InteropServices;

   // Interface: LNAttributeClassCollection2
   [ComImport]
   [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FHidden)]
   [Guid("29C44FB7-28D6-4C95-8DEF-A666763F5B70")]
   public interface LNAttributeClassCollection2 : LNAttributeClassCollection
   {
      [DispId(1610743808)]
      new int GetpThis {[TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] [DispId(1610743808)]get;}
      [DispId(1610809344)]
      new int Count {[DispId(1610809344)]get;}
      [DispId(0)]
      new LNAttributeClass this[[In] int Index] { [DispId(0)] [return: MarshalAs(UnmanagedType.Interface)]get;}
      /// <summary>
      /// Id -4 is the standard COM enumerator id, and the custom marshaler turns the returned
      /// IEnumVARIANT into an IEnumerator.
      /// </summary>
      [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
      [DispId(-4)]
      [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
      new IEnumerator GetEnumerator();
      [DispId(1610809347)]
      new int get_Index([In, MarshalAs(UnmanagedType.BStr)] string Name);
      [DispId(1610809348)]
      [return: MarshalAs(UnmanagedType.Interface)]
      new LNAttributeClass Find([In, MarshalAs(UnmanagedType.BStr)] string Name);
      /// <summary>
      /// Unlike Find, this returns its match typed as the newer LNAttributeClass2.
      /// </summary>
      [DispId(1610809349)]
      [return: MarshalAs(UnmanagedType.Interface)]
      new LNAttributeClass2 FindBySemanticType([In, MarshalAs(UnmanagedType.Interface)] LNPropertySemanticType SemanticType);
      [DispId(1610809350)]
      new void MoveItem([In] int FromPosition, [In] int ToPosition);
   }
}
