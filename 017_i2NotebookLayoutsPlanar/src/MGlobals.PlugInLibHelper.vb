Imports Interop.PlginLib

Partial Module MGlobals
    ' Creates the helper that PluginHelper hands out, set to the host's locale, and takes the
    ' caption of user messages from the host application.
    Friend Sub InitialisePlugInLibHelper(ByVal lngLocale As Integer)
        mobjHelper = New Ci2VBHelper7Class
        mobjHelper.InitLibrary(lngLocale)
        glngLocale = lngLocale
        gstrCaption = mobjHelper.Application.Caption
    End Sub
End Module
