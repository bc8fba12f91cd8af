' Provides a first-in, first-out queue over a one-based Collection: Push appends at the end, Pop
' and Front read position 1, and Back reads the last position. After pushing a, b and c, Pop
' returns a, then Front gives b and Back gives c. Reading an empty queue returns Nothing instead
' of raising.
Option Explicit On

#Region "GmpPoint Queue Class"
''' <summary>
''' A queue, similar to a stack, but first in, first out.
''' </summary>
Public Class GmpQueue
	''' <summary>
	''' Position 1 is the front; each Remove(1) shifts the rest down by one.
	''' </summary>
	Private mobjQueue As Collection

	Private Const strCOMPONENT_NAME As String = "GmpQueue"

	Public ReadOnly Property Count() As Integer
		Get
			On Error GoTo ErrorHandler

			Count = mobjQueue.Count

			Exit Property
ErrorHandler:
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Private Sub Class_Initialize_Renamed()
		On Error GoTo ErrorHandler

		mobjQueue = New Collection
		Exit Sub
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub

	Private Sub Class_Terminate_Renamed()
		On Error GoTo ErrorHandler

		Call Clear()
		mobjQueue = Nothing
		Exit Sub
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		Call TheErrorManager.DisplaySavedErrAsException()
	End Sub

	''' <summary>
	''' The Nothing check lets this run safely even after the Collection has been released.
	''' </summary>
	Public Sub Clear()
		On Error GoTo ErrorHandler
		If Not mobjQueue Is Nothing Then
			Do While mobjQueue.Count > 0
				mobjQueue.Remove(1)
			Loop
		End If
		Exit Sub
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	Public Sub Push(ByRef NewValue As Object)
		On Error GoTo ErrorHandler

		' No key is given, so the same object can be pushed more than once.
		mobjQueue.Add(NewValue)

		Exit Sub
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Push", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	Public Function Pop() As Object
		On Error GoTo ErrorHandler

		' An empty queue also yields Nothing, so check Count when a pushed Nothing must be told
		' apart from emptiness.
		Pop = Nothing
		If mobjQueue.Count > 0 Then
			If IsReference(mobjQueue.Item(1)) Then
				Pop = mobjQueue.Item(1)
			Else
				Pop = mobjQueue.Item(1)
			End If
			' The front item is removed only after it has been read into the result.
			mobjQueue.Remove(1)
		End If

		Exit Function
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pop", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Function

	Public Function Front() As Object
		On Error GoTo ErrorHandler

		Front = Nothing
		If mobjQueue.Count > 0 Then
			If IsReference(mobjQueue.Item(1)) Then
				Front = mobjQueue.Item(1)
			Else
				Front = mobjQueue.Item(1)
			End If
		End If

		Exit Function
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Front", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Function

	Public Function Back() As Object
		On Error GoTo ErrorHandler

		Dim lngCount As Integer

		Back = Nothing
		' The back sits at position Count, for example 3 after three pushes.
		lngCount = mobjQueue.Count
		If lngCount > 0 Then
			If IsReference(mobjQueue.Item(lngCount)) Then
				Back = mobjQueue.Item(lngCount)
			Else
				Back = mobjQueue.Item(lngCount)
			End If
		End If

		Exit Function
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Back", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Function
End Class
#End Region
