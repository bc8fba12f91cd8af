/*
 * Declares the COM dual interface for an ordered collection of attribute classes, which offers a
 * count, lookup by position or name, search by semantic type and reordering. Because it inherits
 * IEnumerable, managed code can use foreach over it. Enumeration runs through GetEnumerator, whose
 * IEnumVARIANT result the runtime's custom marshaler wraps as an IEnumerator.
 */
namespace Interop.cyriRo
{
   using System;
   using System.Runtime.InteropServices;
   using System.Collections;

   // Interface: LNAttributeClassCollection
   [ComImport]
   [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
   [Guid("29C44E17-28D6-4C95-8DEF-A666763F5B70")]
   public interface LNAttributeClassCollection : II2_Dispatch, IEnumerable
   {
      [DispId(1610743808)]
      new int GetpThis {[TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] [DispId(1610743808)]get;}
      [DispId(1610809344)]
      new int Count {[DispId(1610809344)]get;}
      /// <summary>
      /// Dispatch id 0 makes this the collection's default member, so late-bound callers can index
      /// the collection directly.
      /// </summary>
      [DispId(0)]
      new LNAttributeClass this[[In] int Index] { [DispId(0)] [return: MarshalAs(UnmanagedType.Interface)]get;}
      [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
      [DispId(-4)]
      [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
      new IEnumerator GetEnumerator();
      /// <summary>
      /// A COM property that takes an argument, declared as a plain method that returns a position
      /// for a name.
      /// </summary>
      [DispId(1610809347)]
      new int get_Index([In, MarshalAs(UnmanagedType.BStr)] string Name);
      [DispId(1610809348)]
      [return: MarshalAs(UnmanagedType.Interface)]
      new LNAttributeClass Find([In, MarshalAs(UnmanagedType.BStr)] string Name);
      [DispId(1610809349)]
      [return: MarshalAs(UnmanagedType.Interface)]
      new LNAttributeClass2 FindBySemanticType([In, MarshalAs(UnmanagedType.Interface)] LNPropertySemanticType SemanticType);
      [DispId(1610809350)]
      new void MoveItem([In] int FromPosition, [In] int ToPosition);
   }
}
