/*
 * Declares a managed wrapper for a licensed, creatable COM layout control. Every member is extern,
 * so the runtime forwards each call to the underlying COM object. Layout runs through DoLayout,
 * and notifications arrive through the CommandStateChangeAfter event.
 */
namespace Interop.i2GraphLayouts
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// No class interface is generated, so callers reach members only through the interfaces this
    /// class implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("29C44E9A-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ComSourceInterfaces("Interop.i2GraphLayouts._DPeacockLayoutEvents\0\0")]
    [ComImport]
    public class i2LinkPeacockLayoutClass : _DPeacockLayout, i2LinkPeacockLayout, _DPeacockLayoutEvents_Event
    {
        /// <summary>
        /// Subscribing connects the handler to the COM source interface named in
        /// ComSourceInterfaces.
        /// </summary>
        public virtual extern event _DPeacockLayoutEvents_CommandStateChangeAfterEventHandler CommandStateChangeAfter;

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)]
        public virtual extern void DoLayout();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(8)]
        public virtual extern void PropertySheetHelp();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-552)]
        public virtual extern void AboutBox();
    }
}
