' Initialises the internationalisation server with a fixed registry path and the caller's locale.
Option Strict On
Option Explicit On 


Imports Intl = Interop.i2IntlServer


Module IntlSrv
    Public Sub InitializeIntlServer(ByVal intlTranslate As Intl.CIntlTranslate, ByVal locale As Integer)
        CType(intlTranslate, Intl.Ii2IntlInitialize).Initialize("Software\i2\Analyst's Notebook 7", locale, "")
    End Sub
End Module
