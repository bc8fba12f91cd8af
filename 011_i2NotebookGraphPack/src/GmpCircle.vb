' Describes a circle through three points: Initialise stores the points, tests them with
' MGeometry.Collinear, and then either records a centre of (0, 0) with radius 0, or takes the
' circumcentre from MGeometry and measures the radius as the distance from PointA to it. The
' read-only properties only return these stored values, so they reflect the most recent Initialise
' call; before that call the points and centre are Nothing and the radius is 0. Each instance gets
' a new GUID string as its Key when it is constructed. Errors are saved under this class's name
' and re-raised, except during finalization, where the saved error is displayed instead.
Option Strict Off
Option Explicit On


''' <pre>
''' Module : GmpCircle
''' </pre>
'''
Public Class GmpCircle
	
	Private Const strCOMPONENT_NAME As String = "GmpCircle"
	
	Private mobjPointA As GmpPoint
	Private mobjPointB As GmpPoint
	Private mobjPointC As GmpPoint
	''' <summary>
	''' When True, the centre and radius hold placeholder zeros rather than a real circle, so
	''' callers should check Collinear before using Centre or Radius.
	''' </summary>
	Private mblnCollinear As Boolean
	Private mobjCentre As GmpPoint
	Private mdblRadius As Double
	Private mstrKey As String
	
	Public ReadOnly Property Collinear() As Boolean
		Get
			
			On Error GoTo ErrorHandler
			
			Collinear = mblnCollinear
			
			Exit Property
			
ErrorHandler: 
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Collinear(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public ReadOnly Property PointA() As GmpPoint
		Get
			
			On Error GoTo ErrorHandler
			
			PointA = mobjPointA
			
			Exit Property
			
ErrorHandler: 
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PointA(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public ReadOnly Property PointB() As GmpPoint
		Get
			
			On Error GoTo ErrorHandler
			
			PointB = mobjPointB
			
			Exit Property
			
ErrorHandler: 
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PointB(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public ReadOnly Property PointC() As GmpPoint
		Get
			
			On Error GoTo ErrorHandler
			
			PointC = mobjPointC
			
			Exit Property
			
ErrorHandler: 
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PointC(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public ReadOnly Property Centre() As GmpPoint
		Get
			
			On Error GoTo ErrorHandler
			
			Centre = mobjCentre
			
			Exit Property
			
ErrorHandler: 
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Centre(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public ReadOnly Property Radius() As Double
		Get
			
			On Error GoTo ErrorHandler
			
			Radius = mdblRadius
			
			Exit Property
			
ErrorHandler: 
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Radius(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public ReadOnly Property Key() As String
		Get
			
			On Error GoTo ErrorHandler
			
			Key = mstrKey
			
			Exit Property
			
ErrorHandler: 
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Key(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	''' <summary>
	''' A new GUID for each instance makes Key differ even between two circles built from the same
	''' three points.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
		
		On Error GoTo ErrorHandler
		
		mstrKey = System.Guid.NewGuid.ToString
		
		Exit Sub
		
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	''' <summary>
	''' Runs the initialisation logic, so Key is already set before Initialise is called.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	Private Sub Class_Terminate_Renamed()
		
		On Error GoTo ErrorHandler
		
		Exit Sub
		
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		Call MGlobals.TheErrorManager.DisplaySavedErrAsException()
		
	End Sub
	''' <summary>
	''' Errors during finalization are displayed rather than re-raised, because no caller exists at
	''' that point to receive them.
	''' </summary>
	Protected Overrides Sub Finalize()
		Class_Terminate_Renamed()
		MyBase.Finalize()
	End Sub
	
	''' <summary>
	''' Must be called before the properties mean anything; calling it again replaces every stored
	''' value.
	''' </summary>
	Public Sub Initialise(ByRef PointA As GmpPoint, ByRef PointB As GmpPoint, ByRef PointC As GmpPoint)
		
		On Error GoTo ErrorHandler
		
		
		mobjPointA = PointA
		mobjPointB = PointB
		mobjPointC = PointC
		
		mblnCollinear = MGeometry.Collinear(mobjPointA, mobjPointB, mobjPointC)
		
		' Collinear points have no finite circumcircle, so the origin and a zero radius serve as
		' fixed placeholders.
		If mblnCollinear Then
			mobjCentre = New GmpPoint
			mobjCentre.x = 0#
			mobjCentre.y = 0#
			mdblRadius = 0#
			
		Else
			
			' The circumcentre is equally far from all three points, so measuring only to PointA
			' gives the radius.
			mobjCentre = MGeometry.CircumCentre(mobjPointA, mobjPointB, mobjPointC)
			
			Dim Temp1 As Double
			Dim Temp2 As Double
			
			Dim X1 As Double
			Dim Y1 As Double
			
			X1 = mobjPointA.x
			Y1 = mobjPointA.y
			Temp1 = X1 - mobjCentre.x
			Temp2 = Y1 - mobjCentre.y
			
			' Worked example: with PointA at (3, 4) and the centre at (0, 0), Temp1 is 3 and Temp2
			' is 4, so the radius is Sqrt(9 + 16) = 5.
			mdblRadius = System.Math.Sqrt(Temp1 * Temp1 + Temp2 * Temp2)
			
		End If
		
		Exit Sub
		
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
End Class
