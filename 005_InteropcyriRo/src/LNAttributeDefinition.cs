/*
 * Declares the COM dual interface for an attribute definition: read-only field definitions for its
 * class name and its value, plus a settable ImporterAttributeType class type.
 */
namespace Interop.cyriRo
{
   using System;
   using System.Runtime.InteropServices;

   // Interface: LNAttributeDefinition
   [ComImport]
   [Guid("29C44E1A-28D6-4C95-8DEF-A666763F5B70")]
   [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
   public interface LNAttributeDefinition : II2_Dispatch
   {
      [DispId(1610743808)]
      new int GetpThis {[TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] [DispId(1610743808)]get;}
      [DispId(1610809344)]
      LNFieldDefinition ClassName {[DispId(1610809344)] [return: MarshalAs(UnmanagedType.Interface)]get;}
      /// <summary>
      /// This is the only settable member, and the enum crosses as its underlying integer.
      /// </summary>
      [DispId(1610809345)]
      ImporterAttributeType ClassType {[DispId(1610809345)]get; [DispId(1610809345)] [param: In]set;}
      [DispId(1610809347)]
      LNFieldDefinition Value {[DispId(1610809347)] [return: MarshalAs(UnmanagedType.Interface)]get;}
   }
}
