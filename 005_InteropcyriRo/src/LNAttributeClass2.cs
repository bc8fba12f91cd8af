/*
 * Declares a hidden second COM dual interface for an attribute class that extends LNAttributeClass
 * and redeclares its attribute members with new, so that this interface's own vtable holds them in
 * the same order under the same dispatch ids. Callers reach an attribute class's font, text,
 * flags, behaviours and pictures through the runtime's COM proxy, and no logic runs in managed
 * code.
 */
namespace Interop.cyriRo
{
   using System;
   using System.Runtime.CompilerServices;
   using System.Runtime.InteropServices;

   // Interface: LNAttributeClass2
   [ComImport]
   [Guid("29C44FB6-28D6-4C95-8DEF-A666763F5B70")]
   [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FHidden)]
   public interface LNAttributeClass2 : LNAttributeClass
   {
      /// <summary>
      /// The type library marks this restricted and hidden, so late-bound clients don't list it.
      /// Slots of a ComImport interface follow declaration order, so moving any member here shifts
      /// every later slot.
      /// </summary>
      [DispId(1610743808)]
      new int GetpThis {[DispId(1610743808)] [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)]get;}
      /// <summary>
      /// Font values cross as COM interface pointers in both directions.
      /// </summary>
      [DispId(1610809344)]
      new LNFont AttributeStyle {[DispId(1610809344)] [return: MarshalAs(UnmanagedType.Interface)]get; [DispId(1610809344)] [param: In, MarshalAs(UnmanagedType.Interface)]set;}
      [DispId(1610809346)]
      new int DecimalPlaces {[DispId(1610809346)]get; [DispId(1610809346)] [param: In]set;}
      [DispId(1610809348)]
      new LNFont Font {[DispId(1610809348)] [return: MarshalAs(UnmanagedType.Interface)]get; [DispId(1610809348)] [param: In, MarshalAs(UnmanagedType.Interface)]set;}
      [DispId(1610809350)]
      new string IconFile {[DispId(1610809350)] [return: MarshalAs(UnmanagedType.BStr)]get; [DispId(1610809350)] [param: In, MarshalAs(UnmanagedType.BStr)]set;}
      /// <summary>
      /// Only a getter is declared. The ids step by one after read-only members and by two after
      /// read-write ones: the next id is 1610809353, while DecimalPlaces at 1610809346 is followed
      /// by Font at 1610809348.
      /// </summary>
      [DispId(1610809352)]
      new int InstanceCount {[DispId(1610809352)]get;}
      [DispId(1610809353)]
      new bool IsSystem {[DispId(1610809353)]get;}
      [DispId(1610809354)]
      new bool IsUser {[DispId(1610809354)]get;}
      [DispId(1610809355)]
      new AttributeBehaviour MergeBehaviour {[DispId(1610809355)]get; [DispId(1610809355)] [param: In]set;}
      [DispId(1610809357)]
      new string Name {[DispId(1610809357)] [return: MarshalAs(UnmanagedType.BStr)]get; [DispId(1610809357)] [param: In, MarshalAs(UnmanagedType.BStr)]set;}
      [DispId(1610809359)]
      new AttributeBehaviour PasteBehaviour {[DispId(1610809359)]get; [DispId(1610809359)] [param: In]set;}
      /// <summary>
      /// C# can't declare a named property that takes an argument, so the COM property keyed by
      /// Colour is an indexer renamed PictureWithBackColour. The picture comes back untyped,
      /// marshalled as IUnknown.
      /// </summary>
      [IndexerName("PictureWithBackColour")]
      [DispId(1610809361)]
      new object this[[In] int Colour] { [DispId(1610809361)] [return: MarshalAs(UnmanagedType.IUnknown)]get;}
      /// <summary>
      /// Unlike the indexer above it takes no colour, and it also returns an IUnknown-marshalled
      /// object.
      /// </summary>
      [DispId(1610809362)]
      new object PictureWithTransparencyColour {[DispId(1610809362)] [return: MarshalAs(UnmanagedType.IUnknown)]get;}
      [DispId(1610809363)]
      new string Prefix {[DispId(1610809363)] [return: MarshalAs(UnmanagedType.BStr)]get; [DispId(1610809363)] [param: In, MarshalAs(UnmanagedType.BStr)]set;}
      [DispId(1610809365)]
      new LNPropertySemanticType SemanticType {[DispId(1610809365)] [return: MarshalAs(UnmanagedType.Interface)]get; [DispId(1610809365)] [param: In, MarshalAs(UnmanagedType.Interface)]set;}
      [DispId(1610809367)]
      new bool ShowClassName {[DispId(1610809367)]get; [DispId(1610809367)] [param: In]set;}
      /// <summary>
      /// The marshaller converts these flags between COM VARIANT_BOOL and bool.
      /// </summary>
      [DispId(1610809369)]
      new bool ShowDate {[DispId(1610809369)]get; [DispId(1610809369)] [param: In]set;}
      [DispId(1610809371)]
      new bool ShowIfSet {[DispId(1610809371)]get; [DispId(1610809371)] [param: In]set;}
      [DispId(1610809373)]
      new bool ShowPrefix {[DispId(1610809373)]get; [DispId(1610809373)] [param: In]set;}
      [DispId(1610809375)]
      new bool ShowSeconds {[DispId(1610809375)]get; [DispId(1610809375)] [param: In]set;}
      [DispId(1610809377)]
      new bool ShowSuffix {[DispId(1610809377)]get; [DispId(1610809377)] [param: In]set;}
      [DispId(1610809379)]
      new bool ShowSymbol {[DispId(1610809379)]get; [DispId(1610809379)] [param: In]set;}
      [DispId(1610809381)]
      new bool ShowTime {[DispId(1610809381)]get; [DispId(1610809381)] [param: In]set;}
      [DispId(1610809383)]
      new bool ShowValue {[DispId(1610809383)]get; [DispId(1610809383)] [param: In]set;}
      [DispId(1610809385)]
      new string Suffix {[DispId(1610809385)] [return: MarshalAs(UnmanagedType.BStr)]get; [DispId(1610809385)] [param: In, MarshalAs(UnmanagedType.BStr)]set;}
      [DispId(1610809387)]
      new AttributeType Type {[DispId(1610809387)]get;}
      [DispId(1610809388)]
      new bool UserCanAdd {[DispId(1610809388)]get;}
      [DispId(1610809389)]
      new bool UserCanRemove {[DispId(1610809389)]get;}
      [DispId(1610809390)]
      new bool Visible {[DispId(1610809390)]get; [DispId(1610809390)] [param: In]set;}
      /// <summary>
      /// PreserveSig is not set, so a failure HRESULT from the object surfaces as a .NET exception.
      /// </summary>
      [DispId(1610809392)]
      new void Delete();
   }
}
