/*
 * Declares the COM dual interface for one attribute entry, which pairs its attribute class and a
 * read-only visibility flag with a settable value.
 */
namespace Interop.cyriRo
{
   using System;
   using System.Runtime.InteropServices;

   // Interface: LNAttributeClassEntry
   [ComImport]
   [Guid("29C44E18-28D6-4C95-8DEF-A666763F5B70")]
   [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
   public interface LNAttributeClassEntry : II2_Dispatch
   {
      [DispId(1610743808)]
      new int GetpThis {[DispId(1610743808)] [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)]get;}
      [DispId(1610809344)]
      LNAttributeClass AttributeClass {[DispId(1610809344)] [return: MarshalAs(UnmanagedType.Interface)]get;}
      [DispId(1610809345)]
      bool IsVisible {[DispId(1610809345)]get;}
      /// <summary>
      /// The value crosses as a VARIANT, so it can hold any VARIANT-compatible type and reads back
      /// as a boxed object.
      /// </summary>
      [DispId(1610809346)]
      object Value {[DispId(1610809346)] [return: MarshalAs(UnmanagedType.Struct)]get; [DispId(1610809346)] [param: In, MarshalAs(UnmanagedType.Struct)]set;}
   }
}
