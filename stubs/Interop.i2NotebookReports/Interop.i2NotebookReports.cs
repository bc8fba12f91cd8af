// Stands in for Interop.i2NotebookReports, the interop assembly of the native reports control
// (CLSID 29C44EE1) that AxInterop.i2NotebookReports hosts. Only the two dispatch interfaces the
// wrapper names are here; it calls no member of either. The typelib's interface ids are not known.
namespace Interop.i2NotebookReports
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The control's dispatch interface, the type Axi2LinkReports casts its ActiveX object to.
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DReportsocx
    {
    }

    /// <summary>
    /// The control's event interface, implemented by Axi2LinkReportsEventMulticaster.
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DReportsocxEvents
    {
    }
}
