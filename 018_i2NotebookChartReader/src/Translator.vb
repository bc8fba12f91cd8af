''' <summary>
''' This class implements polymorphic formatting and string lookups using the i2 International Server.
''' All Notebook code should use this class for turning messages into user-oriented strings.
''' </summary>
''' <remarks>Any string put in a message box, status line etc. should be passed through this class.
''' The only exception we should make to this is in panic-mode sort of situations, for example when
''' the available memory has been already been exceeded.</remarks>
Friend Class Translator
    ' Implements a polymorphic string translator based on the Notebook I8N server.

    Private mobjTransLib As Interop.i2IntlServer.CIntlTranslate
    Private mobjLocale As Interop.i2IntlServer.Ii2IntlLocale
    ''' <summary>
    ''' Starts True so that a failure in the constructor leaves every member on the
    ''' system-format fallback path.
    ''' </summary>
    Private mbooNoIntlServer As Boolean = True          ' init to an error state
    Private mbooRightToLeft As Boolean
    Private mbooInitialized As Boolean

    Private Const SOFT_PIXELS_PER_INCH As Double = 80

    Private Const WS_EX_RIGHT As Short = &H1000S ' Right-aligned text
    Private Const WS_EX_LEFT As Short = &H0S ' Left-aligned text (default)
    Private Const WS_EX_RTLREADING As Short = &H2000S ' Right-to-left reading order
    Private Const WS_EX_LTRREADING As Short = &H0S ' Left-to-right reading order (default)
    Private Const WS_EX_LEFTSCROLLBAR As Short = &H4000S ' Vertical scroll bar to left of client area
    Private Const WS_EX_RIGHTSCROLLBAR As Short = &H0S ' Vertical scroll bar to right of client area (default)

    Private Const GWL_EXSTYLE As Short = -20

    Private Shared s_instance As Translator

    ''' <summary>
    ''' The instance is created lazily on first access and shared from then on.
    ''' </summary>
    Friend Shared ReadOnly Property Instance() As Translator
        Get
            If s_instance Is Nothing Then
                s_instance = New Translator
            End If
            Return s_instance
        End Get
    End Property

    ''' <summary>
    ''' Never throws. If the server cannot be created, the flag stays True and all later calls
    ''' use local fallbacks.
    ''' </summary>
    Public Sub New()

        Try

            mbooRightToLeft = False

            ' Start Translation Server
            mobjTransLib = New Interop.i2IntlServer.CIntlTranslateClass
            mobjLocale = CType(mobjTransLib, Interop.i2IntlServer.Ii2IntlLocale)

            ' remember everything is okay now
            mbooNoIntlServer = False

        Catch
            ' can't find translation tables or start translation 
            ' server don't worry at this point just continue but
            ' assume no translation is taking place
        End Try

    End Sub

    ''' <summary>
    ''' Only the first call made while the server is available has any effect, and later calls
    ''' with another locale are ignored. A failure here switches the instance to fallback mode
    ''' for good.
    ''' </summary>
    Friend Sub Initialise(ByVal lngTmpLocale As Integer)
        Dim objBogusStrings As Object

        Try

            If mbooNoIntlServer = False Then
                If mbooInitialized = False Then
                    Call IntlSrv.InitializeIntlServer(mobjTransLib, lngTmpLocale)
                    mbooInitialized = True
                    ' Define the tables to translate
                    Call mobjTransLib.AddTable("i2 ChartReader 8 ", objBogusStrings)
                    FindRightToLeftSetting()

                End If
            End If

        Catch theException As Exception
            ' can't find translation tables or start translation 
            ' server don't worry at this point just continue but
            ' assume no translation is taking place

            ' Set global error flag
            mbooNoIntlServer = True
            ExceptionHandler.Handle(theException)

        End Try

    End Sub

    Friend Property locale() As Integer
        Get
            If mbooNoIntlServer OrElse mobjTransLib Is Nothing Then Return System.Globalization.CultureInfo.CurrentCulture.LCID
            Return mobjTransLib.GetLanguage
        End Get
        Set(ByVal Value As Integer)
            ' The setter is ignored until Initialise has succeeded. A server error turns on
            ' fallback mode.
            Try
                If mbooNoIntlServer = False Then
                    If mbooInitialized = True Then
                        mobjTransLib.SetLanguage(Value)
                    End If
                End If

            Catch theException As Exception
                ' set flag indicating no translation server
                mbooNoIntlServer = True

                ExceptionHandler.Handle(theException)

            End Try
        End Set
    End Property


    Public ReadOnly Property RightToLeft() As Boolean
        Get
            Return mbooRightToLeft
        End Get
    End Property

    Public ReadOnly Property MeasureName() As String
        Get
            ' The fallback reports imperial inches, which matches ImperialToUser and
            ' UserToImperial returning values unchanged.
            If mbooNoIntlServer = True Then Return "imperial"

            Return mobjLocale.MeasureName()
        End Get
    End Property

    Public ReadOnly Property MeasureWord() As String
        Get
            If mbooNoIntlServer = True Then Return "in"
            Return mobjLocale.MeasureWord
        End Get
    End Property
    Private Sub FindRightToLeftSetting()

        Try

            If Not mbooNoIntlServer Then
                Dim writingSys As Interop.i2IntlServer.Ii2IntlWritingSys = CType(mobjTransLib, Interop.i2IntlServer.Ii2IntlWritingSys)
                writingSys.GetRightToLeftSetting(mbooRightToLeft)

            Else
                mbooRightToLeft = False

            End If

        Catch
            mbooRightToLeft = False

        End Try

    End Sub

    ' Methods for translating text
    Public Function Translate(ByVal original As String) As String
        ' Turns the two-character sequence backslash-n into CR LF before translation, whether
        ' or not the server is present. A Nothing argument throws here.
        Dim sDelim As String = System.Convert.ToChar(13) & System.Convert.ToChar(10)
        original = original.Replace("\n", sDelim)

        If mbooNoIntlServer = False Then
            original = mobjTransLib.Translate(original)
        End If

        Return original

    End Function
    Public Function UnTranslate(ByVal translatedText As String) As String

        If mbooNoIntlServer = True Then Return translatedText

        Return mobjTransLib.UnTranslate(translatedText)

    End Function
    ''' <summary>
    ''' Returns Object. In fallback mode this is the boxed input Double.
    ''' </summary>
    Public Function ImperialToUser(ByVal dblImpValue As Double) As Object

        If mbooNoIntlServer Then Return dblImpValue

        Return mobjLocale.ImperialToUser(dblImpValue)


    End Function

    Public Function UserToImperial(ByVal dblUserValue As Double) As Object

        If mbooNoIntlServer Then Return dblUserValue

        Return mobjLocale.UserToImperial(dblUserValue)

    End Function

    ''' <summary>
    ''' Uses a fixed 80 soft pixels per inch whatever the locale, so 1.5 inches gives 120.
    ''' </summary>
    Public Function ImperialToSoftPixel(ByVal dblImpValue As Double) As Double

        Dim dblValue As Double

        dblValue = SOFT_PIXELS_PER_INCH * dblImpValue

        Return dblValue

    End Function


    Public Sub TranslateForm(ByVal form As Windows.Forms.Form)


        Try
            If Not mbooNoIntlServer Then

                ' Translate all strings in the form
                form.Text = IntlFormat("%s", form.Text)

                ' set the right to left reading style for the form -
                ' else leave it out and let Windows make the decision
                If Me.mbooRightToLeft Then
                    form.RightToLeft = Windows.Forms.RightToLeft.Yes
                End If

                ' Translate all strings in the control
                Dim ctl As Windows.Forms.Control
                For Each ctl In form.Controls
                    TranslateControl(ctl)
                Next ctl

            End If

        Catch theException As Exception
            ExceptionHandler.Handle("Translate form error", theException)

        End Try

    End Sub


    Public Sub TranslateControl(ByVal control As Windows.Forms.Control)

        Dim objectType As String
        Try

            If Not mbooNoIntlServer Then

                ' NB different objects have different properties 
                objectType = control.GetType.Name

                Select Case objectType

                    Case "Label", "CommandButton", "Button", "Frame", "OptionButton", "CheckBox", "Menu"
                        ' Captioned Objects
                        ' NB can not just use Caption as strings are overloaded - need
                        ' to check it is a string on a per object basis
                        control.Text = IntlFormat("%s", control.Text)

                        ' Set right to left reading
                        If Me.mbooRightToLeft Then
                            control.RightToLeft = Windows.Forms.RightToLeft.Yes
                        End If

                    Case "TextBox", "ComboBox", "ListBox"

                        ' set the right to left reading style -
                        ' left to right reading is the default so no need to change
                        If Me.mbooRightToLeft Then
                            control.RightToLeft = Windows.Forms.RightToLeft.Yes
                        End If

                    Case "TabStrip", "TabControl"
                        ' Tab strip therefore tabs are buttons are tabs
                        Dim tabControl As Windows.Forms.TabControl = CType(control, Windows.Forms.TabControl)
                        Dim tabPage As Windows.Forms.TabPage
                        For Each tabPage In tabControl.TabPages
                            tabPage.Text = Translate(tabPage.Text)
                        Next tabPage

                    Case "ListView"

                        ' List view - fix the column headers
                        Dim listView As Windows.Forms.ListView = CType(control, Windows.Forms.ListView)
                        Dim columnHeader As Windows.Forms.ColumnHeader
                        For Each columnHeader In listView.Columns
                            columnHeader.Text = Translate(columnHeader.Text)
                        Next columnHeader


                End Select

            End If

        Catch theException As Exception
            ExceptionHandler.Handle("Translate control error", theException)

        End Try

    End Sub

    ' Methods for formatting strings
    Public Function IntlFormat(ByVal formatStr As String, ByVal ParamArray args() As Object) As String
        ' The US version can simply check in the ResHandler string tables.
        If args.Length <= 0 Then
            Return Translate(formatStr)
        Else
            Return IntlBuildString1(formatStr, args)
        End If
    End Function

    ''' <summary>
    ''' The format is translated first. Then %s inserts the translated argument, %S and %d
    ''' insert the argument's ToString, and %% inserts a literal %. Arguments are used in order.
    ''' For example, "%s of %d" with ("Page", 3) gives the translation of "Page" followed by "
    ''' of 3". More tokens than arguments, or a % as the last character, throws.
    ''' </summary>
    Private Function IntlBuildString1(ByVal resultFormat As String, ByVal args() As Object) As String
        ' Results are undefined unless all StringParam objects
        ' are contiguously enumerated, including unused ones.

        '   Scan for %s in the resultFormat and replace it with strings
        '   from pstParams containing localized strings.

        ' The intl server returns strings in UNICODE format
        Dim strFormat As String = Translate(resultFormat)
        Dim i, ich, ichEnd As Integer
        Dim ch As Char
        Dim strRet As String

        i = 0
        ich = 0
        ichEnd = 0
        ' Nothing concatenated with a string acts as empty, so an empty format returns "".
        strRet = Nothing
        Do
            ich = ichEnd

            ' Find the next control
            ichEnd = strFormat.IndexOf("%", ich)
            If ichEnd >= 0 Then
                ' If we skipped over text, copy it over
                If ichEnd > ich Then
                    strRet += strFormat.Substring(ich, ichEnd - ich)
                End If

                ch = CChar(strFormat.ToCharArray().GetValue(ichEnd + 1))
                Select Case ch
                    Case "%"c
                        strRet += "%"
                    Case "s"c
                        strRet += Translate(args(i).ToString())
                        i += 1
                    Case "S"c, "d"c
                        strRet += args(i).ToString()
                        i += 1
                    ' With an unknown token the whole translated format is returned with no
                    ' substitution, and any text already built is dropped.
                    Case Else
                        ' Fall back on base coding if token is unrecognized.
                        Return strFormat
                End Select

                ' Skips both the % and its token character.
                ichEnd += 2
            Else
                ' Copy the rest and perform the final substitutions.
                strRet += strFormat.Substring(ich)
            End If
        Loop While ichEnd >= 0

        Return strRet
    End Function


    ' Methods for handling different locales
    Public Function LocaleIsDate(ByVal aDate As String) As Boolean

        Dim lngDay, lngMonth, lngYear, lngHour, lngMinute, lngSecond As Integer
        Dim mbooOk As Boolean

        ' The fallback parses with the current culture's formats and reports any parse failure
        ' as False.
        If mbooNoIntlServer = True Then
            Dim mbooIsDate As Boolean = False
            Try
                Date.Parse(aDate)
                mbooIsDate = True
            Catch
            End Try
            Return mbooIsDate
        End If

        mbooOk = mobjLocale.FromValidDateTimeString(aDate, -1, _
                                                    mobjLocale.DateSeparator(), _
                                                    mobjLocale.TimeSeparator(), _
                                                    lngDay, lngMonth, lngYear, _
                                                    lngHour, lngMinute, lngSecond)

        Return mbooOk
    End Function

    Public Function DateTimeStringToDouble(ByVal dateTime As String) As Double

        Dim lngDay, lngMonth, lngYear, lngHour, lngMinute, lngSecond As Integer
        Dim aDate As Date

        ' Unparsable input throws in either path. From the server path, New Date throws if the
        ' returned parts are out of range, such as month 0.
        If mbooNoIntlServer Then
            aDate = Date.Parse(dateTime)
        Else
            mobjLocale.FromNumericDateTimeString(dateTime, -1, _
                                                 mobjLocale.DateSeparator(), _
                                                 mobjLocale.TimeSeparator(), _
                                                 lngDay, lngMonth, lngYear, _
                                                 lngHour, lngMinute, lngSecond)
            aDate = New Date(lngYear, lngMonth, lngDay, lngHour, lngMinute, lngSecond)
        End If

        ' The OLE Automation date is whole days plus the fraction of a day, so a time of 06:00
        ' adds 0.25.
        Return aDate.ToOADate
    End Function

    Public Sub GetDateFromString(ByVal strDateTime As String, _
            ByRef lngDay As Integer, ByRef lngMonth As Integer, _
            ByRef lngYear As Integer, ByRef lngHour As Integer, _
            ByRef lngMinute As Integer, ByRef lngSecond As Integer)
        ' Get the date from strDateTime back into its constituent parts


        If mbooNoIntlServer Then
            ' Each part reparses the string. Input that cannot be parsed throws before any
            ' ByRef argument is set.
            lngYear = CDate(strDateTime).Year
            lngMonth = CDate(strDateTime).Month
            lngDay = CDate(strDateTime).Day
            lngHour = CDate(strDateTime).Hour
            lngMinute = CDate(strDateTime).Minute
            lngSecond = CDate(strDateTime).Second
        Else
            mobjLocale.FromNumericDateTimeString(strDateTime, -1, _
                        mobjLocale.DateSeparator(), _
                        mobjLocale.TimeSeparator(), _
                        lngDay, lngMonth, lngYear, lngHour, lngMinute, _
                        lngSecond)
        End If

    End Sub

    Public Function FromMeasurementString(ByVal value As String, ByRef result As Double) As Boolean
        If mbooNoIntlServer Then
            ' Nothing as the provider means the current culture. NumberStyles.Any also accepts
            ' currency symbols, group separators and parentheses.
            Return Double.TryParse(value, System.Globalization.NumberStyles.Any, Nothing, result)
        Else
            Return mobjLocale.FromMeasurementString(value, result)
        End If
    End Function

    Public Function Measurement(ByVal dblValue As Double) As String
        If mbooNoIntlServer Then
            ' The Double is converted to String implicitly using the current culture, not the
            ' locale server.
            Return dblValue
        Else
            Return mobjLocale.Measurement(dblValue)
        End If
    End Function

End Class

''' <summary>
''' Caches strings by original text. Strings added before a translator is set are stored
''' untranslated and then translated in place, once, when a translator first becomes available.
''' </summary>
Friend Class TranslationHelper

    Private Shared m_translator As Translator

    Private Shared m_translated As Boolean

    Private Shared m_strings As New System.Collections.Specialized.StringDictionary

    Friend Shared ReadOnly Property [String](ByVal original As String) As String
        Get
            If m_strings Is Nothing OrElse Not m_strings.ContainsKey(original) Then
                AddString(original)
            End If

            ' StringDictionary keys are not case-sensitive, so texts that differ only in case
            ' share one cached entry.
            Return m_strings(original)
        End Get
    End Property

    Private Shared Sub AddString(ByVal original As String)
        ' Once the cache is translated, new strings go through the current translator. Before
        ' that they are stored as given and translated later with the rest.
        If m_translated AndAlso Not m_translator Is Nothing Then
            m_strings(original) = m_translator.Translate(original)
        Else
            m_strings(original) = original
        End If
    End Sub

    Friend Shared Property Translator() As Translator
        Get
            Return m_translator
        End Get
        Set(ByVal value As Translator)
            m_translator = value
            ' A translator assigned after the cache has been translated does not retranslate
            ' the existing entries.
            If Not m_translated AndAlso Not m_translator Is Nothing Then
                TranslateCachedStrings(m_translator)
            End If
        End Set
    End Property

    Private Shared Sub TranslateCachedStrings(ByVal translator As Translator)
        If translator Is Nothing Then
            Exit Sub
        End If

        ' Passing an explicit translator to a Translate method makes it the shared one if none
        ' is set yet.
        If m_translator Is Nothing Then
            m_translator = translator
        End If

        If m_translated Then
            Exit Sub
        End If

        With m_translator
            Dim key As String
            ' The keys are copied first, because assigning through the indexer while
            ' enumerating Keys would invalidate the enumerator.
            For Each key In New System.Collections.ArrayList(m_strings.Keys)
                ' The cached value is still the original text at this point, so this is the
                ' first and only translation of it.
                m_strings(key) = .Translate(m_strings.Item(key))
            Next
        End With

        m_translated = True
    End Sub

    Friend Shared Sub TranslateForm(ByVal form As Windows.Forms.Form, Optional ByVal translator As Translator = Nothing)

        If translator Is Nothing Then
            translator = m_translator
        End If

        If translator Is Nothing Then
            Exit Sub
        End If

        If Not m_translated Then
            TranslateCachedStrings(translator)
        End If

        If form Is Nothing Then
            Exit Sub
        End If

        If Not form.Text Is Nothing AndAlso form.Text.Length > 0 Then
            form.Text = translator.Translate(form.Text)
        End If

        ' Nested controls are reached through the recursion in TranslateControls.
        If form.Controls.Count > 0 Then
            TranslateControls(form.Controls, translator)
        End If

    End Sub

    Friend Shared Sub TranslateControls(ByVal controlCol As Windows.Forms.Control.ControlCollection, _
                                        Optional ByVal translator As Translator = Nothing)

        Dim ctl As Windows.Forms.Control
        Dim colHeader As Windows.Forms.ColumnHeader

        If Not controlCol Is Nothing Then
            If controlCol.Count <= 0 Then
                Exit Sub
            End If

            If translator Is Nothing Then
                translator = m_translator
            End If

            If translator Is Nothing Then
                Exit Sub
            End If

            If Not m_translated Then
                TranslateCachedStrings(translator)
            End If

            'translate all controls if any
            With translator
                For Each ctl In controlCol
                    ' Controls with empty text are skipped, but their children are still
                    ' visited below.
                    If Not ctl.Text Is Nothing AndAlso ctl.Text.Length > 0 Then
                        ctl.Text = .Translate(ctl.Text)
                    End If

                    If TypeOf ctl Is Windows.Forms.ListView Then
                        ' List view - fix the column headers
                        Dim listView As Windows.Forms.ListView = DirectCast(ctl, Windows.Forms.ListView)
                        For Each colHeader In listView.Columns
                            ' Column headers are translated even when their text is empty.
                            colHeader.Text = .Translate(colHeader.Text)
                        Next colHeader
                    End If

                    If TypeOf ctl Is Windows.Forms.ToolStripContainer Then
                        ' Tool Strips
                        TranslateToolStripContainer(DirectCast(ctl, Windows.Forms.ToolStripContainer), translator)
                    End If

                    If ctl.HasChildren Then
                        TranslateControls(ctl.Controls, translator)
                    End If
                Next
            End With
        End If
    End Sub

    Friend Shared Sub TranslateToolStripContainer(ByVal toolStripContainer As Windows.Forms.ToolStripContainer, _
                                Optional ByVal translator As Translator = Nothing)

        If translator Is Nothing Then
            translator = m_translator
        End If

        If translator Is Nothing Then
            Exit Sub
        End If

        If Not m_translated Then
            TranslateCachedStrings(translator)
        End If

        Dim panels As New System.Collections.ArrayList
        panels.Add(toolStripContainer.BottomToolStripPanel)
        panels.Add(toolStripContainer.TopToolStripPanel)
        panels.Add(toolStripContainer.LeftToolStripPanel)
        panels.Add(toolStripContainer.RightToolStripPanel)
        Dim panel As Windows.Forms.ToolStripPanel
        For Each panel In panels
            Dim tstrip As Windows.Forms.ToolStrip
            ' Every control in a ToolStripPanel is assumed to be a ToolStrip. Any other
            ' control type would fail the cast.
            For Each tstrip In panel.Controls
                TranslateToolStrip(tstrip, translator)
            Next
        Next
    End Sub

    Friend Shared Sub TranslateToolStrip(ByVal toolStrip As Windows.Forms.ToolStrip, _
                                        Optional ByVal translator As Translator = Nothing)

        ' A Nothing toolStrip throws here. An empty or Nothing item collection does nothing.
        TranslateToolStripSubItems(toolStrip.Items, translator)
    End Sub

    Friend Shared Sub TranslateToolStripSubItems(ByVal subItems As Windows.Forms.ToolStripItemCollection, _
                                        Optional ByVal translator As Translator = Nothing)

        Dim ctl As Windows.Forms.ToolStripItem

        If Not subItems Is Nothing Then
            If subItems.Count <= 0 Then
                Exit Sub
            End If

            If translator Is Nothing Then
                translator = m_translator
            End If

            If translator Is Nothing Then
                Exit Sub
            End If

            If Not m_translated Then
                TranslateCachedStrings(translator)
            End If

            'translate all controls if any
            With translator
                For Each ctl In subItems
                    If Not ctl.Text Is Nothing AndAlso ctl.Text.Length > 0 Then
                        ctl.Text = .Translate(ctl.Text)
                    End If

                    'Translate the tags too
                    If ctl.Tag IsNot Nothing AndAlso TypeOf ctl.Tag Is String AndAlso ctl.Tag.ToString.Length > 0 Then
                        ctl.Tag = .Translate(ctl.Tag.ToString)
                    End If

                    If TypeOf ctl Is Windows.Forms.ToolStripMenuItem Then
                        If DirectCast(ctl, Windows.Forms.ToolStripMenuItem).DropDownItems.Count > 0 Then
                            ' Drop-down items are visited even when the parent menu item has
                            ' no text.
                            TranslateToolStripSubItems(DirectCast(ctl, Windows.Forms.ToolStripMenuItem).DropDownItems, translator)
                        End If
                    End If
                Next
            End With
        End If
    End Sub

End Class
