' Sets up the splash screen: after designer setup, Init fills the licence line with a translated
' word, appends the executable's version and switches to the system dialog font, then the
' pre-release banner is set. The wait cursor set in Init stays until the Closed event restores the
' default. The banner flag is a local fixed at False, so the outlined text is cleared.
#Region " Imports declarations "
Imports System.IO
Imports Microsoft.Win32
#End Region

Friend Class SplashForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Init()
        SetPrereleaseNotification()
    End Sub

    Private Sub Init()

        ' Any failure here is swallowed and can leave the labels partly set, but the font switch
        ' below still runs.
        Try

            Cursor.Current = Cursors.WaitCursor
            lblLegalese.Text = "Use of this software is governed by the terms of the " + TranslationHelper.String("Licence") + " Agreement."

            Dim VersionInfo As FileVersionInfo
            VersionInfo = FileVersionInfo.GetVersionInfo(System.Windows.Forms.Application.ExecutablePath)
            lbllcreader.Text += String.Format("{0}.{1}.{2}", VersionInfo.FileMajorPart, VersionInfo.FileMinorPart, VersionInfo.FileBuildPart)

        Catch ex As Exception
        End Try

        SetContainerFontToSystemFont()

    End Sub

    Private Sub Form_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        Cursor.Current = Cursors.Default
    End Sub

    Sub SetContainerFontToSystemFont()
        Dim currentFont As Font = Font
        Dim systemFont As New Font("MS Shell Dlg 2", _
            currentFont.Size, _
            currentFont.Style, _
            currentFont.Unit)

        ' An equal font is disposed at once because the form keeps its current font.
        If systemFont.Equals(currentFont) Then
            systemFont.Dispose()
        Else
            Font = systemFont
        End If
    End Sub

    Private Function GetDateString(ByVal input As Date) As String

        ' The five parts are the day without a leading zero, a space, the abbreviated month name
        ' for the current culture, a space and the year.
        Dim returnValue(4) As String

        returnValue(0) = input.Day.ToString
        returnValue(1) = " "
        returnValue(2) = MonthName(input.Month, True)
        returnValue(3) = " "
        returnValue(4) = input.Year.ToString

        Return String.Concat(returnValue)

    End Function

    Private Sub SetPrereleaseNotification()

        Dim buildPrerelease As Boolean = False

        If buildPrerelease Then
            Dim VersionInfo As FileVersionInfo
            Dim Creation As Date
            Dim Build As String

            VersionInfo = FileVersionInfo.GetVersionInfo(System.Windows.Forms.Application.ExecutablePath)
            Creation = File.GetCreationTime(System.Windows.Forms.Application.ExecutablePath)
            ' When the registry value is missing, the file's private version part is used as the
            ' build.
            Build = Registry.GetValue( _
                "HKEY_LOCAL_MACHINE\Software\i2\Chart Reader 7\", _
                "Build", _
                VersionInfo.FilePrivatePart.ToString).ToString

            OutlinedTextControl1.OutlinedText = "Pre-release expires " _
                + GetDateString(Creation + TimeSpan.FromDays(180)) _
                + vbCrLf + "Build " + Build + " on " + GetDateString(Creation)
        Else
            OutlinedTextControl1.OutlinedText = ""
        End If

    End Sub

End Class
