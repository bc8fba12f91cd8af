Option Strict Off
Option Explicit On
Friend Module MGeometry
Private Const strCOMPONENT_NAME As String = "MGeometry"

Function TruncatePoints(ByRef Points As GmpPointList, ByRef Precision As Integer) As GmpPointList
	On Error GoTo LocalError
	
    Dim ReturnList As GmpPointList = Nothing

    Return ReturnList
	
	
LocalError: 
	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "TruncatePoints", False)
	Call TheErrorManager().ReRaiseSavedErr(False)
End Function


'This function will take three objects of type
'GmpPoint and return if it is a left turn/right turn
'or the points are collinear.
Function Orientation(ByVal P As GmpPoint, ByVal Q As GmpPoint, ByVal R As GmpPoint) As Integer
    On Error GoTo L0

    Dim Tmp1 As Double
    Dim Tmp2 As Double

    ' Cross product of PQ and PR, worked in Double. Its sign is 1 for a left (counter-clockwise)
    ' turn, -1 for a right turn and 0 for collinear points. Example: P=(0,0), Q=(1,0), R=(0,1)
    ' gives 1 - 0, so 1.
    Tmp1 = (Q.x - P.x) * (R.y - P.y)
    Tmp2 = (Q.y - P.y) * (R.x - P.x)

    Orientation = Math.Sign(Tmp1 - Tmp2)
    Exit Function

L0:
    Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Orientation", False)
    Call TheErrorManager().ReRaiseSavedErr(False)
End Function


Function LeftTurn(ByRef P As GmpPoint, ByRef Q As GmpPoint, ByRef R As GmpPoint) As Boolean
    On Error GoTo LocalError

    LeftTurn = (Orientation(P, Q, R) > 0)

    Exit Function

LocalError:
    Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "LeftTurn", False)
    Call TheErrorManager().ReRaiseSavedErr(False)
End Function


Function RightTurn(ByRef P As GmpPoint, ByRef Q As GmpPoint, ByRef R As GmpPoint) As Boolean
    On Error GoTo LocalError

    RightTurn = (Orientation(P, Q, R) < 0)

    Exit Function

LocalError:
    Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "RightTurn", False)
    Call TheErrorManager().ReRaiseSavedErr(False)
End Function


Function Collinear(ByRef P As GmpPoint, ByRef Q As GmpPoint, ByRef R As GmpPoint) As Boolean
    On Error GoTo LocalError


    Collinear = (Orientation(P, Q, R) = 0)

    Exit Function

LocalError:
    Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Collinear", False)
    Call TheErrorManager().ReRaiseSavedErr(False)
End Function


'Given four points, this function will return on which side
'of the circle drawn through points A,B,C the point D lies
Function SideOfCircle(ByRef A As GmpPoint, ByRef B As GmpPoint, ByRef C As GmpPoint, ByRef D As GmpPoint) As Integer
    On Error GoTo LocalError

    Dim Result As Double

    Dim Xa As Double
    Dim Ya As Double
    Dim Xb As Double
    Dim Yb As Double
    Dim Xc As Double
    Dim Yc As Double
    Dim Xd As Double
    Dim Yd As Double

    Dim S1 As Double
    Dim S2 As Double
    Dim CoefA As Double
    Dim CoefB As Double
    Dim C1 As Double

    'translating so that point A is the origin
    Xa = A.x
    Ya = A.y
    Xb = B.x - Xa
    Yb = B.y - Ya
    S1 = Xb * Xb + Yb * Yb

    Xc = C.x - Xa
    Yc = C.y - Ya
    S2 = Xc * Xc + Yc * Yc

    ' These terms form the in-circle determinant with A moved to the origin. A positive result
    ' means D is inside only when A, B, C run counter-clockwise; for clockwise order the sign
    ' flips.
    CoefA = Yc * S1 - Yb * S2
    CoefB = Xb * S2 - Xc * S1
    C1 = Yb * Xc - Xb * Yc

    Xd = D.x - Xa
    Yd = D.y - Ya

    ' Example: A=(0,0), B=(1,0), C=(0,1) give CoefA=1, CoefB=1 and C1=-1. D=(0.5,0.5) then gives
    ' 0.5 (inside) and D=(2,2) gives -4 (outside).
    Result = CoefA * Xd + CoefB * Yd + C1 * (Xd * Xd + Yd * Yd)

    SideOfCircle = Math.Sign(Result)

    Exit Function

LocalError:
    Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "SideOfCircle", False)
    Call TheErrorManager().ReRaiseSavedErr(False)
End Function


Function InCircle(ByRef A As GmpPoint, ByRef B As GmpPoint, ByRef C As GmpPoint, ByRef D As GmpPoint) As Boolean
    On Error GoTo LocalError

    ' This relies on A, B, C being counter-clockwise, as explained in SideOfCircle.
    InCircle = (SideOfCircle(A, B, C, D) > 0)

    Exit Function

LocalError:
    Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InCircle", False)
    Call TheErrorManager().ReRaiseSavedErr(False)
End Function


Function OutCircle(ByRef A As GmpPoint, ByRef B As GmpPoint, ByRef C As GmpPoint, ByRef D As GmpPoint) As Boolean
    On Error GoTo LocalError

    OutCircle = (SideOfCircle(A, B, C, D) < 0)

    Exit Function

LocalError:
    Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "OutCircle", False)
    Call TheErrorManager().ReRaiseSavedErr(False)
End Function


Function OnCircle(ByRef A As GmpPoint, ByRef B As GmpPoint, ByRef C As GmpPoint, ByRef D As GmpPoint) As Boolean
    On Error GoTo LocalError

    OnCircle = (SideOfCircle(A, B, C, D) = 0)

    Exit Function

LocalError:
    Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "OnCircle", False)
    Call TheErrorManager().ReRaiseSavedErr(False)
End Function


Public Function ComparePointsLexicographic(ByVal varPointA As Object, ByVal varPointB As Object) As Integer
    'returns -1 if PointA comes before PointB in the lexicographic ordering
    'returns 0 if PointA and PointB are the same point
    'returns 1 if PointA comes after PointB
    'if A and B have the same x coordinate it'll prefer the smaller y coordinate
    Dim ptA As GmpPoint
    Dim ptB As GmpPoint

    ' Both arguments must convert to GmpPoint. There is no error handler here, so a failed
    ' conversion reaches the caller.
    ptA = varPointA
    ptB = varPointB
    ' Orders by x, then by y, so it can serve as a sort comparison. Equal coordinates give 0.
    If ptA.x < ptB.x Then
        ComparePointsLexicographic = -1
    ElseIf ptA.x > ptB.x Then
        ComparePointsLexicographic = 1
    Else
        If ptA.y < ptB.y Then
            ComparePointsLexicographic = -1
        ElseIf ptA.y > ptB.y Then
            ComparePointsLexicographic = 1
        Else
            ComparePointsLexicographic = 0
        End If
    End If
End Function

'Given two segments KL and MN, this function finds if they
'intersect. If they do, the point of intersection is
'returned. Nothing is returned if they don't.
Function SegmentIntersection(ByRef PK As GmpPoint, ByRef PL As GmpPoint, ByRef PM As GmpPoint, ByRef PN As GmpPoint) As GmpPoint
    On Error GoTo LocalError

    Dim D As Double
    Dim SN As Double
    Dim SD As Double
    Dim Intersection As GmpPoint
    Dim R As Double
    Dim S As Double
    Dim Ux As Double
    Dim Uy As Double
    Dim Vx As Double
    Dim Vy As Double
    Dim Wx As Double
    Dim Wy As Double

    Const EPSON As Double = 0.0000000001

    Ux = PL.x - PK.x
    Uy = PL.y - PK.y
    Vx = PN.x - PM.x
    Vy = PN.y - PM.y
    Wx = PM.x - PK.x
    Wy = PM.y - PK.y

    ' D is zero when the segments are parallel or collinear. Below the absolute tolerance such
    ' pairs, including overlapping ones, count as not crossing.
    D = Vx * Uy - Vy * Ux

    If System.Math.Abs(D) < EPSON Then
        SegmentIntersection = Nothing
        Exit Function
    Else
        SD = 1.0# / D
    End If

    SN = Vx * Wy - Vy * Wx

    ' R is the crossing's position along KL and S its position along MN, each 0 at the first point
    ' and 1 at the second. Touching at an endpoint counts as crossing.
    R = SN * SD

    SN = Ux * Wy - Uy * Wx

    S = SN * SD

    If R < 0.0# Or R > 1.0# Or S < 0.0# Or S > 1.0# Then
        SegmentIntersection = Nothing
        Exit Function
    End If

    Intersection = New GmpPoint()

    ' Example: K=(0,0), L=(2,0), M=(1,-1), N=(1,1) give D=-4, R=0.5 and S=0.5, so the crossing is
    ' (1,0).
    Intersection.x = PK.x + Ux * R
    Intersection.y = PK.y + Uy * R

    SegmentIntersection = Intersection

    Exit Function

LocalError:
    Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "SegmentIntersection", False)
    Call TheErrorManager().ReRaiseSavedErr(False)
End Function


'Given three points P, Q and R this algorithm locates the coordinates
'of the circumcentre of the circle passing through the three points
Function CircumCentre(ByRef P As GmpPoint, ByRef Q As GmpPoint, ByRef R As GmpPoint) As GmpPoint
    On Error GoTo LocalError

    Dim X As Double
    Dim Y As Double
    Dim Px As Double
    Dim Py As Double
    Dim Qx As Double
    Dim Qy As Double
    Dim Den As Double
    Dim Centre As GmpPoint

    'translating to origin (making P the origin)
    Qx = R.x - P.x
    Qy = R.y - P.y
    Px = Q.x - P.x
    Py = Q.y - P.y
    ' Den is zero for collinear points. Double division then gives infinite or NaN coordinates
    ' rather than raising an error.
    Den = 2 * (Qx * Py - Px * Qy)
    ' Example: P=(0,0), Q=(2,0), R=(0,2) give Den=-8, X=1 and Y=1, so the centre is (1,1).
    X = ((Qx ^ 2 + Qy ^ 2) * Py - (Px ^ 2 + Py ^ 2) * Qy) / Den
    Y = (Qx * (Px ^ 2 + Py ^ 2) - Px * (Qx ^ 2 + Qy ^ 2)) / Den

    Centre = New GmpPoint

    'Translating back
    Centre.x = X + P.x
    Centre.y = Y + P.y

    CircumCentre = Centre

    Exit Function

LocalError:
    Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CircumCentre", False)
    Call TheErrorManager().ReRaiseSavedErr(False)
End Function


'Given two points, returns the distance between them
Function PointDist(ByVal P As GmpPoint, ByVal Q As GmpPoint) As Double
    On Error GoTo L0

    Dim D_x As Double
    Dim D_y As Double

    D_x = P.x - Q.x
    D_y = P.y - Q.y

    ' Example: (0,0) and (3,4) are 5 apart.
    PointDist = Math.Sqrt(D_x * D_x + D_y * D_y)

    Exit Function

L0:
    Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "PointDist", False)
    Call TheErrorManager().ReRaiseSavedErr(False)
End Function

End Module
