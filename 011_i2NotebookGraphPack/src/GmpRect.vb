' Holds an axis-aligned rectangle as four independent edge values, and derives its width, height
' and centre from them on every read. It can also copy corners or the centre into a caller's
' GmpPoint, grow itself to enclose another GmpRect, and scale itself about its centre. Every
' member uses the same handler pattern: on any runtime error it passes Err with the component and
' member name to TheErrorManager().SaveError, then calls ReRaiseSavedErr, so the error still
' reaches the caller.
Option Strict On
Option Explicit On

Imports System
Public Class GmpRect
	
	''' <summary>
	''' Passed with each member's own strMETHOD_NAME to SaveError, so a saved error records where it
	''' happened.
	''' </summary>
	Private Const strCOMPONENT_NAME As String = "GmpRect"
    ''' <summary>
    ''' The four edges are set independently, and nothing in the class keeps MinX &lt;= MaxX or MinY
    ''' &lt;= MaxY; callers own that ordering.
    ''' </summary>
    Private mdblMinX As Double
    Private mdblMaxX As Double
    Private mdblMinY As Double
    Private mdblMaxY As Double

    Private Sub Class_Initialize_Renamed()
        Const strMETHOD_NAME As String = "Class_Initialize"

        On Error GoTo CatchAllError

        mdblMinX = 0
        mdblMaxX = 0
        mdblMinY = 0
        mdblMaxY = 0

        Exit Sub

' Saves the error with its location and then raises it again; it is not swallowed here.
CatchAllError:
        Call TheErrorManager().SaveError( _
            Err, strCOMPONENT_NAME, strMETHOD_NAME)

        Call TheErrorManager().ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' Runs Class_Initialize_Renamed, so a new rect is the degenerate box at the origin with all
    ''' four edges at 0.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        Const strMETHOD_NAME As String = "Class_Terminate"

        On Error GoTo CatchAllError

        Exit Sub

CatchAllError:
        Call TheErrorManager().SaveError( _
            Err, strCOMPONENT_NAME, strMETHOD_NAME)

        ' Unlike the other handlers, this one calls DisplaySavedErrAsException rather than
        ' ReRaiseSavedErr.
        Call TheErrorManager().DisplaySavedErrAsException()
    End Sub

    ''' <summary>
    ''' Copies the four values as given, with no check on their order: Initialise(10, 0, 0, 5)
    ''' stores MinX 10 and MaxX 0, so Width becomes -10. The ByRef arguments are only read.
    ''' </summary>
    Public Sub Initialise(ByRef Xmin As Double, ByRef Xmax As Double, ByRef Ymin As Double, ByRef Ymax As Double)
        Const strMETHOD_NAME As String = "Initialise"

        On Error GoTo CatchAllError

        mdblMinX = Xmin
        mdblMaxX = Xmax
        mdblMinY = Ymin
        mdblMaxY = Ymax

        Exit Sub

CatchAllError:
        Call TheErrorManager().SaveError( _
            Err, strCOMPONENT_NAME, strMETHOD_NAME)

        Call TheErrorManager().ReRaiseSavedErr()
    End Sub

    Public Property MinX() As Double
        Get
            Const strMETHOD_NAME As String = "MinX(Get)"

            On Error GoTo CatchAllError

            Return mdblMinX

            Exit Property

CatchAllError:
            Call TheErrorManager().SaveError( _
                Err, strCOMPONENT_NAME, strMETHOD_NAME)

            Call TheErrorManager().ReRaiseSavedErr()
        End Get
        Set(ByVal Value As Double)
            Const strMETHOD_NAME As String = "MinX(Let)"

            On Error GoTo CatchAllError

            mdblMinX = Value

            Exit Property

CatchAllError:
            Call TheErrorManager().SaveError( _
                Err, strCOMPONENT_NAME, strMETHOD_NAME)

            Call TheErrorManager().ReRaiseSavedErr()
        End Set
    End Property

    Public Property MaxX() As Double
        Get
            Const strMETHOD_NAME As String = "MaxX(Get)"

            On Error GoTo CatchAllError

            Return mdblMaxX

            Exit Property

CatchAllError:
            Call TheErrorManager().SaveError( _
                Err, strCOMPONENT_NAME, strMETHOD_NAME)

            Call TheErrorManager().ReRaiseSavedErr()
        End Get
        Set(ByVal Value As Double)
            Const strMETHOD_NAME As String = "MaxX(Let)"

            On Error GoTo CatchAllError

            mdblMaxX = Value

            Exit Property

CatchAllError:
            Call TheErrorManager().SaveError( _
                Err, strCOMPONENT_NAME, strMETHOD_NAME)

            Call TheErrorManager().ReRaiseSavedErr()
        End Set
    End Property

    Public Property MinY() As Double
        Get
            Const strMETHOD_NAME As String = "MinY(Get)"

            On Error GoTo CatchAllError

            Return mdblMinY

            Exit Property

CatchAllError:
            Call TheErrorManager().SaveError( _
                Err, strCOMPONENT_NAME, strMETHOD_NAME)

            Call TheErrorManager().ReRaiseSavedErr()
        End Get
        Set(ByVal Value As Double)
            Const strMETHOD_NAME As String = "MinY(Let)"

            On Error GoTo CatchAllError

            mdblMinY = Value

            Exit Property

CatchAllError:
            Call TheErrorManager().SaveError( _
                Err, strCOMPONENT_NAME, strMETHOD_NAME)

            Call TheErrorManager().ReRaiseSavedErr()
        End Set
    End Property

    Public Property MaxY() As Double
        Get
            Const strMETHOD_NAME As String = "MaxY(Get)"

            On Error GoTo CatchAllError

            Return mdblMaxY

            Exit Property

CatchAllError:
            Call TheErrorManager().SaveError( _
                Err, strCOMPONENT_NAME, strMETHOD_NAME)

            Call TheErrorManager().ReRaiseSavedErr()
        End Get
        Set(ByVal Value As Double)
            Const strMETHOD_NAME As String = "MaxY(Let)"

            On Error GoTo CatchAllError

            mdblMaxY = Value

            Exit Property

CatchAllError:
            Call TheErrorManager().SaveError( _
                Err, strCOMPONENT_NAME, strMETHOD_NAME)

            Call TheErrorManager().ReRaiseSavedErr()
        End Set
    End Property

    Public ReadOnly Property Width() As Double
        Get
            Const strMETHOD_NAME As String = "Width(Get)"

            On Error GoTo CatchAllError

            ' Computed from the current edges on every read, and it is negative if MinX > MaxX.
            Return mdblMaxX - mdblMinX

            Exit Property

CatchAllError:
            Call TheErrorManager().SaveError( _
                Err, strCOMPONENT_NAME, strMETHOD_NAME)

            Call TheErrorManager().ReRaiseSavedErr()
        End Get
    End Property

    Public ReadOnly Property Height() As Double
        Get
            Const strMETHOD_NAME As String = "Height(Get)"

            On Error GoTo CatchAllError

            Return mdblMaxY - mdblMinY

            Exit Property

CatchAllError:
            Call TheErrorManager().SaveError( _
                Err, strCOMPONENT_NAME, strMETHOD_NAME)

            Call TheErrorManager().ReRaiseSavedErr()
        End Get
    End Property

    Public ReadOnly Property CentreX() As Double
        Get
            Const strMETHOD_NAME As String = "CentreX(Get)"

            On Error GoTo CatchAllError

            ' Example: MinX 2 and MaxX 8 give a CentreX of 5.
            Return (mdblMaxX + mdblMinX) / 2

            Exit Property

CatchAllError:
            Call TheErrorManager().SaveError( _
                Err, strCOMPONENT_NAME, strMETHOD_NAME)

            Call TheErrorManager().ReRaiseSavedErr()
        End Get
    End Property

    Public ReadOnly Property CentreY() As Double
        Get
            Const strMETHOD_NAME As String = "CentreY(Get)"

            On Error GoTo CatchAllError

            Return (mdblMaxY + mdblMinY) / 2

            Exit Property

CatchAllError:
            Call TheErrorManager().SaveError( _
                Err, strCOMPONENT_NAME, strMETHOD_NAME)

            Call TheErrorManager().ReRaiseSavedErr()
        End Get
    End Property

    ''' <summary>
    ''' Writes into the caller's existing GmpPoint rather than creating one; if Point is Nothing,
    ''' the resulting error goes through the handler and is re-raised.
    ''' </summary>
    Public Sub GetMin(ByRef Point As GmpPoint)
        Const strMETHOD_NAME As String = "GetMin"

        On Error GoTo CatchAllError

        Point.x = mdblMinX
        Point.y = mdblMinY

        Exit Sub

CatchAllError:
        Call TheErrorManager().SaveError( _
            Err, strCOMPONENT_NAME, strMETHOD_NAME)

        Call TheErrorManager().ReRaiseSavedErr()
    End Sub

    Public Sub GetMax(ByRef Point As GmpPoint)
        Const strMETHOD_NAME As String = "GetMax"

        On Error GoTo CatchAllError

        Point.x = mdblMaxX
        Point.y = mdblMaxY

        Exit Sub

CatchAllError:
        Call TheErrorManager().SaveError( _
            Err, strCOMPONENT_NAME, strMETHOD_NAME)

        Call TheErrorManager().ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' Uses the same midpoint formula as CentreX and CentreY, so it returns (CentreX, CentreY) in
    ''' one call.
    ''' </summary>
    Public Sub GetCentre(ByRef Point As GmpPoint)
        Const strMETHOD_NAME As String = "GetCentre"

        On Error GoTo CatchAllError

        Point.x = (mdblMinX + mdblMaxX) / 2
        Point.y = (mdblMinY + mdblMaxY) / 2

        Exit Sub

CatchAllError:
        Call TheErrorManager().SaveError( _
            Err, strCOMPONENT_NAME, strMETHOD_NAME)

        Call TheErrorManager().ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' Grows this rect so that it also encloses Box, moving each edge only outward. Example: this
    ''' (MinX 0, MaxX 10, MinY 0, MaxY 5) updated with Box (-2, 4, 1, 8) becomes (-2, 10, 0, 8).
    ''' Because a new rect starts at all zeros, the union always keeps the origin: new rect then
    ''' Update with (2, 5, 3, 6) gives (0, 5, 0, 6). Use Initialise from the first box instead if
    ''' the origin should not be included.
    ''' </summary>
    Public Sub Update(ByRef Box As GmpRect)
        Const strMETHOD_NAME As String = "Update"

        On Error GoTo CatchAllError

        Dim dblTempMinX As Double
        Dim dblTempMaxX As Double
        Dim dblTempMinY As Double
        Dim dblTempMaxY As Double

        ' Each edge of Box is read once through its property, so an error inside Box is re-raised
        ' from here under "Update".
        dblTempMinX = Box.MinX
        If (dblTempMinX < mdblMinX) Then
            mdblMinX = dblTempMinX
        End If

        dblTempMaxX = Box.MaxX
        If (dblTempMaxX > mdblMaxX) Then
            mdblMaxX = dblTempMaxX
        End If

        dblTempMinY = Box.MinY
        If (dblTempMinY < mdblMinY) Then
            mdblMinY = dblTempMinY
        End If

        dblTempMaxY = Box.MaxY
        If (dblTempMaxY > mdblMaxY) Then
            mdblMaxY = dblTempMaxY
        End If

        Exit Sub

CatchAllError:
        Call TheErrorManager().SaveError( _
            Err, strCOMPONENT_NAME, strMETHOD_NAME)

        Call TheErrorManager().ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' Scales the rect about its fixed centre. The dblCurrentWidth and dblCurrentHeight locals hold
    ''' half-extents already multiplied by ScaleFactor.
    ''' </summary>
    Public Sub ScaleBox(ByRef ScaleFactor As Double)
        Const strMETHOD_NAME As String = "ScaleBox"

        On Error GoTo CatchAllError

        Dim dblCurrentCentreX As Double
        Dim dblCurrentCentreY As Double
        Dim dblCurrentWidth As Double
        Dim dblCurrentHeight As Double

        ' The centre must be taken before any edge is overwritten below, because later edges are
        ' set from it.
        dblCurrentCentreX = (mdblMinX + mdblMaxX) / 2
        dblCurrentCentreY = (mdblMinY + mdblMaxY) / 2
        ' Example: edges (0, 10, 0, 4) with factor 2 give centre (5, 2) and half-extents 10 and 4,
        ' so the result is (-5, 15, -2, 6). A factor of 1 leaves the rect unchanged, and 0
        ' collapses it to its centre point.
        dblCurrentWidth = ScaleFactor * ((mdblMaxX - mdblMinX) / 2)
        dblCurrentHeight = ScaleFactor * ((mdblMaxY - mdblMinY) / 2)

        ' A negative factor swaps the edges, leaving MinX > MaxX and giving a negative Width.
        mdblMinX = dblCurrentCentreX - dblCurrentWidth
        mdblMaxX = dblCurrentCentreX + dblCurrentWidth
        mdblMinY = dblCurrentCentreY - dblCurrentHeight
        mdblMaxY = dblCurrentCentreY + dblCurrentHeight

        Exit Sub

CatchAllError:
        Call TheErrorManager().SaveError( _
            Err, strCOMPONENT_NAME, strMETHOD_NAME)

        Call TheErrorManager().ReRaiseSavedErr()
    End Sub
End Class
