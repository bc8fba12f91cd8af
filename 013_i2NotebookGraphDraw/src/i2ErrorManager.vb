' Keeps a registry of error numbers with their project and message, and records a call stack as an
' error travels up through nested handlers. RaiseError raises a registered number with its
' message, and appends each argument after a separator character; SavedErrDesc and SavedErrParams
' later split these apart again. A handler calls SaveError, which captures the pending error,
' rebuilds the stack from its Source, appends component.routine and clears it. ReRaiseSavedErr
' then raises the error again with the stack joined by semicolons as its Source, ready for the
' next SaveError up the chain. The two events report first capture and each re-raise, unless the
' number is listed as unlogged.
Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Public Class i2ErrorManager
	
	Const strCOMPONENT_NAME As String = "i2ErrorManager"
	
	'Represents all errors that may be raised - the keys are the error numbers
	Private mcolRegisteredErrors As Hashtable

	'Separator between routine names in callstack
	Private Const mlngROUTINE_SEPARATOR As Integer = 59
	
	'Separates parameters in msSavedErr
	Private Const mlngPARAM_SEPARATOR As Short = 167
	
	'Saved error details
	Private mlngSavedErrNum As Integer
	Private mstrSavedErrDesc As String

	'Called stack for saved error
	Private mcolSavedErrStack As Collection
	
	'Keys are error numbers of errors that are NOT logged
	Private mcolUnloggedErrors As Hashtable
	
	'Event logging source name
	Private mstrAppName As String
	
	Public Event ErrorRaised(ByRef lngErrorNumber As Integer, ByRef strError As String)
	Public Event ErrorReRaised(ByRef strRoutine As String)
	
	
	Public Sub RegisterError(ByRef lngErrorNumber As Integer, ByRef strProject As String, ByRef strError As String)
		
		Dim clsRegisteredError As CRegisteredError
		
		' Keys are the error number as a string. A duplicate registration keeps the first entry
		' and reports the clash through ErrorRaised with number 0 instead of raising.
		If mcolRegisteredErrors.ContainsKey(CStr(lngErrorNumber)) Then
			'Error already exists
			clsRegisteredError = mcolRegisteredErrors(CStr(lngErrorNumber))
			RaiseEvent ErrorRaised(0, "Attempt to register error number " & lngErrorNumber & " more than once." & "Already registered by module " & clsRegisteredError.Project)
		Else
			clsRegisteredError = New CRegisteredError
			Call clsRegisteredError.Initialise(lngErrorNumber, strProject, strError)
			Call mcolRegisteredErrors.Add(CStr(lngErrorNumber), clsRegisteredError)
		End If
		
	End Sub
	
	Public Function RegisteredErrorDesc(ByRef lngErrorNumber As Integer) As String
		Dim clsRegisteredError As CRegisteredError
		
		RegisteredErrorDesc = vbNullString
		
		If mcolRegisteredErrors.ContainsKey(CStr(lngErrorNumber)) Then
			clsRegisteredError = mcolRegisteredErrors.Item(CStr(lngErrorNumber))
			RegisteredErrorDesc = clsRegisteredError.ErrorMessage
		End If
		
	End Function
	
	Public Sub ClearRegisteredErrors(Optional ByRef strProject As String = "")
		
		Dim objError As CRegisteredError
		
		If strProject = "" Then
			mcolRegisteredErrors = New Hashtable
		Else
			' Project matching ignores case; the values are copied into an ArrayList first so that
			' entries can be removed from the Hashtable while looping.
			For	Each objError In New ArrayList(mcolRegisteredErrors.Values)
				If (StrComp(objError.Project, strProject, CompareMethod.Text) = 0) Then
					mcolRegisteredErrors.Remove(CStr(objError.ErrorNumber))
				End If
			Next objError
		End If
		
	End Sub
	
	Public Sub RaiseError(ByRef lngErrorNumber As Integer, ByRef strComponent As String, ParamArray varArgs() As Object)

		Dim clsRegisteredError As CRegisteredError
		Dim strError As String
		Dim lngLoop As Integer
		
		If mcolRegisteredErrors.ContainsKey(CStr(lngErrorNumber)) Then
			clsRegisteredError = mcolRegisteredErrors(CStr(lngErrorNumber))
			strError = clsRegisteredError.ErrorMessage
			
			'Set up parameterised description
			For lngLoop = LBound(varArgs) To UBound(varArgs)
				strError = strError & Chr(mlngPARAM_SEPARATOR) & CStr(varArgs(lngLoop))
			Next lngLoop
			
		Else
			' An unregistered number gets fixed text, and its arguments are dropped.
			strError = "<!! No error description - error " & lngErrorNumber & " not registered !!>"
		End If
		
		Call Err.Raise(lngErrorNumber, strComponent, strError)
		
	End Sub
	
	Public Sub SaveError(ByRef objError As VB.ErrObject, ByRef strComponent As String, ByRef strRoutine As String, Optional ByRef blnOmitLogging As Boolean = False)

		Dim lngLoop As Integer
		Dim strCallStack As String
		Dim astrRoutines() As String
		
		' With no pending error, the stack from the earlier capture is kept and only the current
		' routine is appended.
		If VB.Err.Number = 0 Then
			'Already got saved error - nothing to save
		Else
			'Save main error
			mlngSavedErrNum = VB.Err.Number
			mstrSavedErrDesc = VB.Err.Description
			
			'Save stack trace
			mcolSavedErrStack = New Collection
			
			'Get current call stack
			strCallStack = objError.Source
			If strCallStack = "" Then strCallStack = "Unknown"
			
			' A single entry means the error came straight from a raise rather than from
			' ReRaiseSavedErr, so ErrorRaised fires only at the first catch: Source "CompA" gives
			' stack CompA, X.DoCommand, then re-raises as "CompA;X.DoCommand".
			astrRoutines = Split(strCallStack, ";")
			If (UBound(astrRoutines) = 0) Then
				If Not (blnOmitLogging Or mcolUnloggedErrors.ContainsKey(CStr(mlngSavedErrNum))) Then RaiseEvent ErrorRaised(mlngSavedErrNum, Me.SavedErrDesc & " (" & strComponent & ")")
			End If
			
			'Got previous call stack - add in the ones so far
			For lngLoop = LBound(astrRoutines) To UBound(astrRoutines)
				mcolSavedErrStack.Add(astrRoutines(lngLoop))
			Next lngLoop
		End If
		
		'Add in the current part of the call stack
		mcolSavedErrStack.Add(strComponent & "." & strRoutine)
		
		' Clearing here is what sends a later SaveError with no new error into the zero branch
		' above.
		Call objError.Clear()
		
	End Sub
	
	Public ReadOnly Property SavedErrNum() As Integer
		Get
			SavedErrNum = mlngSavedErrNum
		End Get
	End Property
	
	Public ReadOnly Property SavedErrDesc(Optional ByVal blnTranslated As Boolean = False) As String
		Get
			
			
			Dim blnPrevTranslated As Boolean
			Dim lngIndex As Integer
			Dim astrParams() As String
			Dim astrParts() As String
			Dim strDesc As String
			
			astrParts = Split(mstrSavedErrDesc, Chr(mlngPARAM_SEPARATOR))
			strDesc = astrParts(0)
			' Translation is switched to the requested mode only for this read and restored
			' afterwards; any arguments go to Translate as one string array wrapped in an object
			' array.
			blnPrevTranslated = MGlobals.Translator.Enabled
			MGlobals.Translator.Enabled = blnTranslated
			
			If UBound(astrParts) > 0 Then
				ReDim astrParams(UBound(astrParts) - 1)
				For lngIndex = LBound(astrParts) To UBound(astrParts) - 1
					astrParams(lngIndex) = astrParts(lngIndex + 1)
				Next lngIndex
				SavedErrDesc = MGlobals.Translator.Translate(strDesc, New Object() {astrParams})
			Else
				SavedErrDesc = MGlobals.Translator.Translate(strDesc)
			End If
			
			MGlobals.Translator.Enabled = blnPrevTranslated
		End Get
	End Property
	
	Public ReadOnly Property SavedErrParams() As String()
		Get
			
			
			Dim lngIndex As Integer
			Dim astrValue() As String
			Dim astrParams() As String
			
			astrValue = Nothing
			
			' Len acts as a truth test; an empty description, or one with no separator, leaves the
			' result Nothing rather than an empty array.
			If Len(mstrSavedErrDesc) Then
				
				'Split into description and parameters
				astrParams = Split(mstrSavedErrDesc, Chr(mlngPARAM_SEPARATOR))
				
				If UBound(astrParams) > 0 Then
					ReDim astrValue(UBound(astrParams) - 1)
					For lngIndex = LBound(astrParams) To UBound(astrParams) - 1
						astrValue(lngIndex) = astrParams(lngIndex + 1)
					Next lngIndex
				End If
				
			End If
			
			SavedErrParams = astrValue
		End Get
	End Property
	
	Public ReadOnly Property SavedErrStack() As Collection
		Get
			SavedErrStack = mcolSavedErrStack
		End Get
	End Property
	
	Public Property AppName() As String
		Get
			AppName = mstrAppName
		End Get
		Set(ByVal Value As String)
			mstrAppName = Value
		End Set
	End Property
	
	Public Sub ReRaiseSavedErr(Optional ByRef blnOmitLogging As Boolean = False)
		
		Dim lngLoop As Integer
		Dim strStack As String
		
		' The event receives the last stack entry, which is the routine now re-raising; a prior
		' SaveError is needed because the first stack item is read unconditionally.
		If Not (blnOmitLogging Or mcolUnloggedErrors.ContainsKey(CStr(mlngSavedErrNum))) Then
			RaiseEvent ErrorReRaised(mcolSavedErrStack.Item(mcolSavedErrStack.Count))
		End If
		
		'Get part of call stack from Error Manager
		strStack = mcolSavedErrStack.Item(1)
		
		'Add to it the call stack so far
		For lngLoop = 2 To mcolSavedErrStack.Count
			strStack = strStack & ";" & mcolSavedErrStack.Item(lngLoop)
		Next lngLoop
		
		Call Err.Raise(mlngSavedErrNum, strStack, mstrSavedErrDesc)
		
	End Sub
	
	Public Sub DisplaySavedErrAsException()
		
		FException.DefInstance.ShowDialog()
		
	End Sub
	
	Public Sub AddUnloggedErrors(ByVal ParamArray varErrorNumbers() As Object)
		
		Dim lngLoop As Integer
		
		For lngLoop = LBound(varErrorNumbers) To UBound(varErrorNumbers)
			' Only the key matters; Hashtable.Add throws if the number is already listed.
			Call mcolUnloggedErrors.Add(CStr(varErrorNumbers(lngLoop)), Nothing)
		Next lngLoop
		
	End Sub
	
	Public Sub RemoveUnloggedErrors(ByVal ParamArray varErrorNumbers() As Object)
		
		Dim lngLoop As Integer
		
		' A call with no arguments gives an empty ParamArray whose UBound is -1, and that empties
		' the whole list.
		If UBound(varErrorNumbers) = -1 Then
			'Empty collection
			mcolUnloggedErrors = New Hashtable
		Else
			'Remove all specified errors
			For lngLoop = LBound(varErrorNumbers) To UBound(varErrorNumbers)
				If mcolUnloggedErrors.ContainsKey(CStr(varErrorNumbers(lngLoop))) Then
					Call mcolUnloggedErrors.Remove(CStr(varErrorNumbers(lngLoop)))
				End If
			Next lngLoop
		End If
		
	End Sub
	
	Private Sub Class_Initialize_Renamed()
		
		mcolRegisteredErrors = New Hashtable
		mcolSavedErrStack = New Collection
		mcolUnloggedErrors = New Hashtable
		
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
End Class
