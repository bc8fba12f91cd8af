' Turns the I2PERSONALITY environment variable into a personality name, then uses that name to
' choose a help file and a translation component name. AppName is the only reader of the variable,
' and both selector functions call it afresh, so each result follows the variable's current value.
Option Strict Off

Option Explicit On

Module MAppName
    
    'Realtime information required by this module
    Private Declare Function GetEnvironmentVariable Lib "kernel32" Alias "GetEnvironmentVariableA" (ByVal lpName As String, ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    
    Public Const ANB_HELP_FILE_NAME As String = "anbcs.hlp"
    Public Const CASSATT_HELP_FILE_NAME As String = "i2 Visual Notebook WTH.hlp"
    Public Const ANB_TRANSLATION_NAME As String = "i2 Analyst's Notebook 8"
    ''' <summary>
    ''' GetWTHFileName and GetTranslationComponentName compare AppName against this constant, so its
    ''' text must stay identical to DEF_CASSATT_PERSONALITY or the alternate branches can never be
    ''' taken.
    ''' </summary>
    Public Const CASSATT_TRANSLATION_NAME As String = "i2 Visual Notebook 8"
    
    Public Const DEF_ANB_PERSONALITY As String = "i2 Analyst's Notebook 8"
    Public Const DEF_CASSATT_PERSONALITY As String = "i2 Visual Notebook 8"
    Public Const DEF_CHARTREADER_PERSONALITY As String = "i2 ChartReader 8"
    Public Const DEF_TEXTCHART_PERSONALITY As String = "i2 TextChart"
    Public Const DEF_TEXTCHART3_PERSONALITY As String = "i2 TextChart 3"
    Public Const DEF_TEXTCHART4_PERSONALITY As String = "i2 TextChart 4"
    Public Const DEF_TEXTCHART5_PERSONALITY As String = "i2 TextChart 5"
    Public Const DEF_KATZ2_PERSONALITY As String = "i2 ChartExplorer 2"
	Public Const DEF_KATZ3_PERSONALITY As String = "i2 ChartExplorer 3"
    
    Function AppName() As String
        Dim iLen As Integer
		Dim sBuffer As String
		Dim sPersonality As String
		
        ' The API returns the count of characters copied; when the value does not fit the
        ' 20-character buffer it returns the larger required size instead.
        sBuffer = Space(20)
        iLen = GetEnvironmentVariable("I2PERSONALITY", sBuffer, Len(sBuffer))
        ' An unset variable gives iLen 0 and an empty string; an over-long value leaves all 20
        ' spaces, and both reach Case Else.
        sPersonality = Left(sBuffer, iLen)
		
        ' Matching is exact, so "02", " 2" or "10" all fall through to the default name.
        Select Case sPersonality
            Case "2"
                AppName = DEF_CASSATT_PERSONALITY
                
            Case "3"
                AppName = DEF_CHARTREADER_PERSONALITY
                
            Case "4"
                AppName = DEF_TEXTCHART_PERSONALITY
                
            Case "5"
                AppName = DEF_TEXTCHART3_PERSONALITY
                
            Case "6"
                AppName = DEF_TEXTCHART4_PERSONALITY

            Case "7"
                AppName = DEF_TEXTCHART5_PERSONALITY

            Case "8"
                AppName = DEF_KATZ2_PERSONALITY

			Case "9"
				AppName = DEF_KATZ3_PERSONALITY

            Case Else
                AppName = DEF_ANB_PERSONALITY
        End Select
    End Function
	
    Function GetWTHFileName() As String
        ' Only I2PERSONALITY "2" gets the alternate help file; every other value, unset included,
        ' gets the default.
        If AppName() = CASSATT_TRANSLATION_NAME Then
            GetWTHFileName = CASSATT_HELP_FILE_NAME
        Else
            GetWTHFileName = ANB_HELP_FILE_NAME
        End If
    End Function
    
    Function GetTranslationComponentName() As String
        ' Only "2" selects the alternate translation name.
        If AppName() = CASSATT_TRANSLATION_NAME Then
            GetTranslationComponentName = CASSATT_TRANSLATION_NAME
        Else
            GetTranslationComponentName = ANB_TRANSLATION_NAME
        End If
    End Function
End Module
