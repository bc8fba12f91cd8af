using System.Runtime.InteropServices;

namespace Interop.i2NotebookPalette {
    /// <summary>
    /// Class interface of the palette control, so that "new i2LinkPalette()" creates
    /// i2LinkPaletteClass.
    /// </summary>
    [ComImport]
    [Guid("29C44EC0-28D6-4C95-8DEF-A666763F5B70")]
    [CoClass(typeof(i2LinkPaletteClass))]
    public interface i2LinkPalette : _DPaletteSiteControl, _DPaletteSiteControlEvents_Event {
    }

    /// <summary>
    /// The control's event interface (the IID the event provider looks up). No event of it is
    /// known, so it declares none.
    /// </summary>
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FHidden)]
    [Guid("29C44EC1-28D6-4C95-8DEF-A666763F5B70")]
    public interface _DPaletteSiteControlEvents {
    }

    /// <summary>
    /// The .NET event side of _DPaletteSiteControlEvents, wired through the event provider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_DPaletteSiteControlEvents), typeof(_DPaletteSiteControlEvents_EventProvider))]
    public interface _DPaletteSiteControlEvents_Event {
    }
}
