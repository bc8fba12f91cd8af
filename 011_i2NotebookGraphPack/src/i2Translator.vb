''' <summary>
''' Translates text through the localisation server and fills %s, %S and %D placeholders with
''' arguments in order. Initialise must run first. Until then the translator object is Nothing, so
''' Translate returns its input unchanged and SystemLanguage raises an error.
''' </summary>
Public Class i2Translator
	Private Const strCOMPONENT_NAME As String = "i2Translator"
	
	Private mobjIntlTranslator As Interop.i2IntlServer.CIntlTranslate
    Private mobjIntlLocale As Interop.i2IntlServer.Ii2IntlLocale
    Private mblnUpDownFormat As Boolean
    Private mblnLongFormat As Boolean
    Private mstrLongFormatChar As String
    Private mblnEnabled As Boolean
		
    Public Sub Initialise(ByVal strTranslationTable As String)
        On Error GoTo ErrLabel
        Dim blnExists As Boolean
        Dim objI2IntlInitialise As Interop.i2IntlServer.Ii2IntlInitialize

        mblnUpDownFormat = False
        mblnEnabled = True
        ' Instantiate the Locale Object
        mobjIntlTranslator = New Interop.i2IntlServer.CIntlTranslate
        mobjIntlLocale = mobjIntlTranslator
        ' Instantiate an Ii2IntlInitialise Object
        objI2IntlInitialise = mobjIntlTranslator
        Dim strLocale As String
        ' Retrieve the ID of the Local Language
        Dim objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\International")
        strLocale = CStr(objKey.GetValue("Locale", "0809"))
        objKey.Close()
        ' Strip out all but the ID. E.g. 0809 for English UK
        strLocale = Right(strLocale, 4)
        ' Val("&H0809") gives 2057, the numeric locale ID that Initialize expects.
        objI2IntlInitialise.Initialize("SOFTWARE\i2\i2 Shared", Val("&H" & strLocale), "")
        mobjIntlTranslator.AddTable(strTranslationTable, blnExists)

        Exit Sub
ErrLabel:
        ErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)

        ErrorManager.ReRaiseSavedErr(False)
    End Sub
	
    Public Property UpDownFormat() As Boolean
        Get
            On Error GoTo ErrLabel

            UpDownFormat = mblnUpDownFormat

            Exit Property
ErrLabel:
            ErrorManager.SaveError(Err, strCOMPONENT_NAME, "UpDownFormat(Get)", False)

            ErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal value As Boolean)
            On Error GoTo ErrLabel

            mblnUpDownFormat = value

            Exit Property
ErrLabel:
            ErrorManager.SaveError(Err, strCOMPONENT_NAME, "UpDownFormat(Let)", False)

            ErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property


    Public Property LongFormat() As Boolean
        Get
            On Error GoTo ErrLabel

            LongFormat = mblnLongFormat

            Exit Property
ErrLabel:
            ErrorManager.SaveError(Err, strCOMPONENT_NAME, "LongFormat(Get)", False)

            ErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal value As Boolean)
            On Error GoTo ErrLabel

            mblnLongFormat = value

            Exit Property
ErrLabel:
            ErrorManager.SaveError(Err, strCOMPONENT_NAME, "LongFormat(Let)", False)

            ErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property


    Public Property LongFormatChar() As String
        Get
            On Error GoTo ErrLabel

            LongFormatChar = mstrLongFormatChar

            Exit Property
ErrLabel:
            ErrorManager.SaveError(Err, strCOMPONENT_NAME, "LongFormatChar(Get)", False)

            ErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal value As String)
            On Error GoTo ErrLabel

            mstrLongFormatChar = value

            Exit Property
ErrLabel:
            ErrorManager.SaveError(Err, strCOMPONENT_NAME, "LongFormatChar(Let)", False)

            ErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property


    ''' <summary>
    ''' When False, Translate skips both server translation and formatting but still fills
    ''' placeholders.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Enabled = mblnEnabled

        End Get
        Set(ByVal value As Boolean)
            mblnEnabled = value
        End Set
    End Property


    Public ReadOnly Property SystemLanguage() As String
        Get
            Dim strLanguage As String
            strLanguage = mobjIntlTranslator.GetSystemLanguage()
            SystemLanguage = strLanguage
        End Get
    End Property

    Public Function Translate(ByVal strOriginal As String, ByVal ParamArray varArgs() As Object) As String
        On Error GoTo ErrLabel
        ' This function will read an item of text and convert all of the '%'
        ' directives into a single character (i.e. %s -> chr(0164)).
        ' Each text that is substituted for a directive is prefixed by a '%', so that
        ' it is possible to look for the '%' prior to translation if a text is added
        ' that must not be translated
        Dim blnDirectiveDetected As Boolean
        Dim strProcessing As String
        Dim strResultHTML As String
        Dim strResult As String
        Dim i As Integer
        Dim iEndPos As Integer
        Dim iNextPos As Integer
        Dim strChar As String
        Dim varItem As Object
        Dim strType As String
        Dim iDirective As Integer
        Dim iArg As Integer
        Dim blnParameterArray As Boolean
        Dim iSepLen As Integer

        strResultHTML = ""
        strResult = ""
        ' Convert the arguments into a collection, so that it is possible to
        ' switch the order of the substituted arguments
        Dim colArgs As New Microsoft.VisualBasic.Collection

        iArg = 1
        If Not IsNothing(varArgs) AndAlso UBound(varArgs) >= 0 Then
            blnParameterArray = ((VarType(varArgs(0)) And vbArray) = vbArray)

            If blnParameterArray Then
                For Each varItem In CType(varArgs(0), Array)
                    ' Keys are "1", "2" and so on, in argument order. The substitution pass looks
                    ' arguments up by these keys.
                    colArgs.Add(CStr(varItem), CStr(iArg))
                    iArg = iArg + 1
                Next varItem
            Else
                For Each varItem In varArgs
                    colArgs.Add(CStr(varItem), CStr(iArg))
                    iArg = iArg + 1
                Next varItem
            End If
        End If
        ' iArg now holds the argument count, which is 0 when none are given.
        iArg = iArg - 1
        ' Translate the string that has been supplied

        If mblnEnabled Then
            strProcessing = mobjIntlTranslator.Translate(strOriginal)
        Else
            strProcessing = strOriginal
        End If
        ' scan through the result string and change the directives into a single char
        For i = 1 To Len(strProcessing)
            strChar = Mid(strProcessing, i, 1)
            If blnDirectiveDetected Then
                ' check for type directive
                Select Case strChar
                    Case "%"
                        ' %% ~ %
                        strResult = strResult & "%"
                    Case "s"
                        ' %s ~ %T
                        iDirective = iDirective + 1
                        If iDirective > iArg Then
                            ' If the number of directives is greater than the
                            ' number of arguments, then process as the original text
                            strResult = strResult & "%" & strChar
                        Else
                            ' The scan below looks for this character to place arguments. Any
                            ' occurrence of it in the translated text is also read as a marker.
                            strResult = strResult & Chr(&HA4S) & "T"
                        End If
                    Case "S", "D"
                        ' %S or %D ~ %U (i.e. Not normally translated)
                        iDirective = iDirective + 1
                        If iDirective > iArg Then
                            ' If the number of directives is greater than the
                            ' number of arguments, then process as the original text
                            strResult = strResult & "%" & strChar
                        Else
                            strResult = strResult & Chr(&HA4S) & "U"
                        End If
                    ' These directives pass through literally and take no argument, so "%d %s"
                    ' with one argument gives the argument to %s.
                    Case Else
                        ' %d, %l, %f ~ %d,%l,%f
                        strResult = strResult & "%" & strChar
                End Select
                blnDirectiveDetected = False
            ElseIf strChar = "%" Then
                blnDirectiveDetected = True
            Else
                strResult = strResult & strChar
            End If
        Next i
        ' Ensure that reference to a directive in the original is replaced
        If blnDirectiveDetected Then
            ' A lone trailing % has no type letter, so it is kept as text.
            strResult = strResult & "%"
        End If

        ' Set the translated text case higher or lower
        If mblnEnabled Then
            ' This runs before substitution, so it restyles the markers as well as the text.
            ' Inserted arguments are styled separately below.
            strResult = Formatted(strResult)
        End If

        ' Scan the result text and substitute for the arguments.
        ' This also determines the required translation state of the inserted arguments
        iDirective = 0
        iEndPos = 1
        If mblnEnabled And mblnLongFormat Then iSepLen = Len(mstrLongFormatChar)
        ' A nonzero position counts as True. InStr returning 0 copies the tail and ends the loop.
        While iEndPos
            iNextPos = iEndPos
            iEndPos = InStr(iNextPos, strResult, Chr(&HA4S))
            If iEndPos = 0 Then
                strResultHTML = strResultHTML & Mid(strResult, iNextPos)
            Else
                strResultHTML = strResultHTML & Mid(strResult, iNextPos, iEndPos - iNextPos)

                ' Formatted has already run, so alternating case may have lowered the T or U after
                ' the marker. UCase restores the match.
                strType = UCase(Mid(strResult, iEndPos + 1 + iSepLen, 1))

                Select Case strType
                    Case "T" ' %%s
                        ' A marker is only emitted while iDirective <= iArg, so each lookup here
                        ' finds a key from "1" to iArg.
                        iDirective = iDirective + 1
                        If mblnEnabled Then
                            strResultHTML = strResultHTML & (Formatted(mobjIntlTranslator.Translate(CStr(colArgs(CStr(iDirective))))))
                        Else
                            strResultHTML = strResultHTML & CStr(colArgs(CStr(iDirective)))
                        End If
                    ' Arguments for %S and %D are inserted exactly as given, with no translation
                    ' and no formatting.
                    Case "U" ' %%S
                        iDirective = iDirective + 1
                        ' don't translate this
                        strResultHTML = strResultHTML & CStr(colArgs(CStr(iDirective)))
                End Select

                ' Skips the marker and its type letter, and the separator after each. In "a" &
                ' Chr(&HA4) & "Tb" with no separator, the marker is at 2, so the scan resumes at 4.
                iEndPos = iEndPos + 2 + 2 * iSepLen
            End If
        End While
        ' Return the translated text with arguements substituted
        Translate = strResultHTML
        Exit Function
ErrLabel:
        ErrorManager.SaveError(Err, strCOMPONENT_NAME, "Translate", False)

        ' Unlike the other members, this does not re-raise the error. The caller gets the original
        ' text, untranslated and with no arguments filled.
        Translate = strOriginal
    End Function
	
	
    Private Function Formatted(ByVal strValue As String) As String
        On Error GoTo ErrLabel
        Dim blnSetUpper As Boolean
        Dim strChar As String
        Dim i As Integer
        Dim strResult As String = ""

        If mblnUpDownFormat Then
            blnSetUpper = False
            For i = 1 To Len(strValue)
                strChar = Mid(strValue, i, 1)
                If strChar = " " Then
                    blnSetUpper = False
                Else
                    ' The case alternates within each word and restarts at every space, so "hello
                    ' world" becomes "hElLo wOrLd".
                    strChar = IIf(blnSetUpper, UCase(strChar), LCase(strChar))
                    blnSetUpper = Not blnSetUpper
                End If
                strResult = strResult & strChar
            Next i

            strValue = strResult
        End If

        If mblnLongFormat Then
            strResult = ""
            For i = 1 To Len(strValue)
                ' The separator follows every character, including the last, so "ab" with "-"
                ' becomes "a-b-". A Nothing separator adds nothing.
                strResult = strResult & Mid(strValue, i, 1) & mstrLongFormatChar
            Next i

            strValue = strResult
        End If

        Formatted = strValue
        Exit Function
ErrLabel:
        ErrorManager.SaveError(Err, strCOMPONENT_NAME, "Formatted", False)

        ErrorManager.ReRaiseSavedErr(False)
    End Function
End Class
