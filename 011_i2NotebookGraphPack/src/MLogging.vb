' Keeps a running object count, which LogCreateObject raises and LogTerminateObject lowers.
' LogMessage ignores its message.
Option Strict Off
Option Explicit On
Friend Module MLogging
Private Const blnLoggingOn As Boolean = False
Private lngObjectCount As Integer

Public Sub LogMessage(ByRef strMessage As String)
End Sub

Public Sub LogCreateObject(ByRef strName As String)
    lngObjectCount = lngObjectCount + 1
End Sub

Public Sub LogTerminateObject(ByRef strName As String)
    lngObjectCount = lngObjectCount - 1
End Sub

End Module
