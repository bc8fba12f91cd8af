Imports Microsoft.Win32

''' <summary>
''' COM registration shared by the grouped-by-time and print layout classes: the class name and
''' the component categories of a layout plug-in, as OrderedLayout writes them.
''' </summary>
Friend Module LayoutRegistration

    Friend Sub RegisterLayoutClass(ByVal [t] As Type, ByVal psUntranslatedName As String)
        Dim k As RegistryKey = Registry.ClassesRoot.OpenSubKey("CLSID\" + [t].GUID.ToString("B"), True)
        Dim c As RegistryKey = Nothing
        If k Is Nothing Then Return
        k.SetValue("", psUntranslatedName)
        Try
            c = k.OpenSubKey("Implemented Categories", True)
            For Each lsCategory As String In New String() {"4", "B", "C", "D", "E"}
                c.CreateSubKey("{29C44DB" & lsCategory & "-28D6-4C95-8DEF-A666763F5B70}").Close()
            Next
        Finally
            If c IsNot Nothing Then c.Close()
            k.Close()
        End Try
    End Sub

    Friend Sub UnregisterLayoutClass(ByVal [t] As Type)
        Try
            Registry.ClassesRoot.DeleteSubKeyTree("CLSID\" + [t].GUID.ToString("B"))
        Catch e As ArgumentException
        End Try
    End Sub

End Module
