Imports Interop.PlginLib

Partial Module General
	' Creates the helper that PluginHelper hands out, set to the host's locale, and takes the
	' caption of user messages from the host application.
	Friend Sub InitialisePlugInLibHelper(ByVal Locale As Integer)
		mobjHelper = New Ci2VBHelper7Class
		mobjHelper.InitLibrary(Locale)
		plngLocale = Locale
		pstrCaption = mobjHelper.Application.Caption
	End Sub
End Module
