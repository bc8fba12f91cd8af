/*
 * Declares the COM-imported top-level application interface that managed code uses to reach the
 * hosting program: its window geometry and state, caption, paths and version, current chart, and
 * sub-objects such as charts, commands, options, palette bars and importers. Each accessor is an
 * InternalCall stub forwarded to the COM object, with strings marshalled as BSTR and loosely typed
 * values as VARIANT or IDispatch. The typed sub-object properties return further interfaces from
 * this namespace, so most work starts from one of them read off an LNApplication reference.
 * Members bind to vtable slots in declaration order, so reordering them breaks calls.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace Interop.cyriRo
{
    [ComImport, Guid("29C44E14-28D6-4C95-8DEF-A666763F5B70"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface LNApplication : II2_Dispatch
    {
        [DispId(1610743808)]
        int GetpThis
        {
            // Hidden and restricted to keep it out of browsers and late-bound callers; like the
            // collection's GetpThis it returns a plain int.
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743808), TypeLibFunc(TypeLibFuncFlags.FHidden | TypeLibFuncFlags.FRestricted)]
            get;
        }
        /// <summary>
        /// Returned as IDispatch, so the result is a plain object that callers must cast to a
        /// concrete interface or call late-bound.
        /// </summary>
        [DispId(1610809344)]
        object Application
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809344)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        [DispId(1610809345)]
        object Parent
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809345)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        /// <summary>
        /// Marshalled as a VARIANT and not as an interface, so the value may arrive as null for an
        /// empty VARIANT or as any boxed type, and callers should check it before casting.
        /// </summary>
        [DispId(1610809346)]
        object ActiveDocument
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809346)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
        }
        [DispId(1610809347)]
        object AllComponents
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809347)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        /// <summary>
        /// Getter and setter share one dispatch id because COM treats get and put as two kinds of
        /// call on the same id; the value travels as a VARIANT, so the setter accepts any object
        /// the marshaler can convert.
        /// </summary>
        [DispId(1610809348)]
        object Caption
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809348)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809348)]
            [param: MarshalAs(UnmanagedType.Struct)]
            [param: In]
            set;
        }
        /// <summary>
        /// Typed properties like this one return a specific interface marshalled as an interface
        /// pointer, so no cast is needed, unlike the IDispatch-typed members above.
        /// </summary>
        [DispId(1610809350)]
        LNChartCollection Charts
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809350)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(1610809351)]
        LNColourLookup ColourLookup
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809351)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(1610809352)]
        LNCommands Commands
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809352)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// IndexerName exposes this to COM as the named property ComponentsInCategory; in C# it
        /// reads as app[catId], with the string sent as a BSTR and the result arriving as an
        /// IDispatch object.
        /// </summary>
        [IndexerName("ComponentsInCategory")]
        [DispId(1610809353)]
        object this[[In, MarshalAs(UnmanagedType.BStr)] string CatID]
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809353)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        [DispId(1610809354)]
        LNChart CurrentChart
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809354)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            // Setting marshals the supplied LNChart back as a COM interface pointer; the In
            // attribute means the value is only passed into the call.
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809354)]
            [param: MarshalAs(UnmanagedType.Interface)]
            [param: In]
            set;
        }
        [DispId(1610809356)]
        string CurrentDirectory
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809356)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809356)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [param: In]
            set;
        }
        [DispId(1610809358)]
        string FullName
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809358)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        /// <summary>
        /// Height, Left, Top and Width are plain ints passed by value in both directions with no
        /// conversion on the managed side.
        /// </summary>
        [DispId(1610809359)]
        int Height
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809359)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809359)]
            [param: In]
            set;
        }
        [DispId(1610809361)]
        int HWnd
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809361)]
            get;
        }
        [DispId(1610809362)]
        LNImporter Importer
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809362)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(1610809363)]
        int Left
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809363)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809363)]
            [param: In]
            set;
        }
        [DispId(1610809365)]
        string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809365)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(1610809366)]
        LNOptions Options
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809366)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(1610809367)]
        LNPaletteBarCollection PaletteBars
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809367)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(1610809368)]
        string Path
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809368)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(1610809369)]
        int Top
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809369)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809369)]
            [param: In]
            set;
        }
        [DispId(1610809371)]
        string Version
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809371)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(1610809372)]
        bool Visible
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809372)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809372)]
            [param: In]
            set;
        }
        [DispId(1610809374)]
        int Width
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809374)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809374)]
            [param: In]
            set;
        }
        [DispId(1610809376)]
        WindowState WindowState
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809376)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809376)]
            [param: In]
            set;
        }
        [DispId(1610809378)]
        LNXmlImporter XmlImporter
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809378)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// Takes the class id as a BSTR string and returns the component as IDispatch, so the
        /// caller casts the object to the interface it expects; failures come back from COM as
        /// exceptions mapped from the HRESULT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809379)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object FindOrCreateComponent([In, MarshalAs(UnmanagedType.BStr)] string ClsId);
        /// <summary>
        /// All three parameters are optional VARIANTs, so C# callers may omit any of them and the
        /// compiler passes Type.Missing, which marshals as a missing-argument VARIANT the COM
        /// server can detect.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809380)]
        void Help([In, Optional, MarshalAs(UnmanagedType.Struct)] object HelpFile, [In, Optional, MarshalAs(UnmanagedType.Struct)] object HelpContextID, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Helpstring);
        /// <summary>
        /// Takes no arguments and returns nothing; any COM error still surfaces as an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809381)]
        void Quit();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809382)]
        void RefreshIconImages();
    }
}
