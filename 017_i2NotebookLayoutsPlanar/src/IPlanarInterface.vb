''' <summary>
''' Exposes one parameterless help routine to COM under a fixed GUID.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.Guid("AEA72C66-5C86-4a43-A543-FB18DB1BDC65")> _
Public Interface IPlanarInterface
    Sub PropertySheetHelp()
End Interface
