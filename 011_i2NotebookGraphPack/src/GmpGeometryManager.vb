' Wraps geometric operations by passing each call straight to the GraphPack object and returning
' its result unchanged: orientation and circle tests, segment intersection, circumcentres, convex
' hulls, triangulations, Delaunay and Voronoi diagrams, polygon area and centroid, spanning trees
' and distances. Every method follows the same On Error pattern. Any error raised inside is
' recorded with TheErrorManager under this component's name and the method's name, then raised
' again to the caller. The class holds no state of its own apart from two name constants, so its
' methods can be called in any order.
Imports System.String
Imports System.Math


Imports Interop.cyriRo
Imports Interop.GRAPHPACKUTILLib
Imports Interop.i2IntlServer
Imports System.Drawing

''' <summary>
''' Each public function is a thin facade: the computation is done in GraphPack, and this class only
''' adds error bookkeeping around it.
''' </summary>
Public Class GmpGeometryManager

    ''' <summary>
    ''' Passed to SaveError from every handler so that a recorded error can be traced back to this
    ''' class.
    ''' </summary>
    Private Const strCOMPONENT_NAME As String = "GmpGeometryManager"
    Private Const strPROJECT_NAME As String = "GraphPack"

    ''' <summary>
    ''' Initialise has an empty body, so whether or not it is called before the other methods
    ''' changes nothing.
    ''' </summary>
    Public Sub Initialise()

    End Sub

    ''' <summary>
    ''' Points and Precision are passed ByRef, so any assignment GraphPack makes to either variable
    ''' is visible to the caller after return.
    ''' </summary>
    Public Function TruncatePoints(ByRef Points As GmpPointList, ByRef Precision As Integer) As GmpPointList
        ' Sends any runtime error in this function to the L0 handler below; the same layout of a
        ' normal exit followed by a handler is repeated in every method of the class.
        On Error GoTo L0

        TruncatePoints = GraphPack.TruncatePoints(Points, Precision)

        ' Leaves before the handler on success; without it the normal path would fall into L0 and
        ' save and re-raise an error even when none occurred.
        Exit Function
' If ReRaiseSavedErr were to return without raising, control would reach End Function and the
' caller would receive the return type's default value.
L0:
        ' The method-name argument must match this function so that the saved error records where
        ' it happened; keep it in step when copying this pattern into a new method.
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TruncatePoints", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Returns GraphPack's Integer result for the three points as is; no mapping of the value is
    ''' done here, so callers see whatever convention GraphPack uses.
    ''' </summary>
    Public Function Orientation(ByRef P As GmpPoint, ByRef Q As GmpPoint, ByRef R As GmpPoint) As Integer
        On Error GoTo L0

        Orientation = GraphPack.Orientation(P, Q, R)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Orientation", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' LeftTurn, RightTurn and Collinear each call their own GraphPack method rather than being
    ''' derived from Orientation here, so their agreement with it rests entirely on GraphPack.
    ''' </summary>
    Public Function LeftTurn(ByRef P As GmpPoint, ByRef Q As GmpPoint, ByRef R As GmpPoint) As Boolean
        On Error GoTo L0

        LeftTurn = GraphPack.LeftTurn(P, Q, R)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LeftTurn", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function RightTurn(ByRef P As GmpPoint, ByRef Q As GmpPoint, ByRef R As GmpPoint) As Boolean
        On Error GoTo L0

        RightTurn = GraphPack.RightTurn(P, Q, R)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RightTurn", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function Collinear(ByRef P As GmpPoint, ByRef Q As GmpPoint, ByRef R As GmpPoint) As Boolean
        On Error GoTo L0

        Collinear = GraphPack.Collinear(P, Q, R)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Collinear", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' This four-point test returns an Integer, while InCircle, OutCircle and OnCircle below are
    ''' separate GraphPack calls that return Booleans for the same four points.
    ''' </summary>
    Public Function SideOfCircle(ByRef A As GmpPoint, ByRef B As GmpPoint, ByRef C As GmpPoint, _
                                 ByRef D As GmpPoint) As Integer
        On Error GoTo L0

        SideOfCircle = GraphPack.SideOfCircle(A, B, C, D)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SideOfCircle", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function InCircle(ByRef A As GmpPoint, ByRef B As GmpPoint, ByRef C As GmpPoint, _
                             ByRef D As GmpPoint) As Boolean
        On Error GoTo L0

        InCircle = GraphPack.InCircle(A, B, C, D)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InCircle", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function OutCircle(ByRef A As GmpPoint, ByRef B As GmpPoint, ByRef C As GmpPoint, _
                              ByRef D As GmpPoint) As Boolean
        On Error GoTo L0

        OutCircle = GraphPack.OutCircle(A, B, C, D)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OutCircle", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function OnCircle(ByRef A As GmpPoint, ByRef B As GmpPoint, ByRef C As GmpPoint, _
                             ByRef D As GmpPoint) As Boolean
        On Error GoTo L0

        OnCircle = GraphPack.OnCircle(A, B, C, D)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OnCircle", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' The segments are PK to PL and PM to PN, in the order passed; the GmpPoint returned comes
    ''' directly from GraphPack with no checks added here.
    ''' </summary>
    Public Function SegmentIntersection(ByRef PK As GmpPoint, ByRef PL As GmpPoint, ByRef PM As GmpPoint, _
                                        ByRef PN As GmpPoint) As GmpPoint
        On Error GoTo L0

        SegmentIntersection = GraphPack.SegmentIntersection(PK, PL, PM, PN)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SegmentIntersection", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function CircumCentre(ByRef P As GmpPoint, ByRef Q As GmpPoint, ByRef R As GmpPoint) As GmpPoint
        On Error GoTo L0

        CircumCentre = GraphPack.CircumCentre(P, Q, R)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CircumCentre", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function ConvexHull(ByRef Points As GmpPointList) As GmpPointList
        On Error GoTo L0

        ConvexHull = GraphPack.ConvexHull(Points)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ConvexHull", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' HullDart is ByRef, so an edge that GraphPack assigns to it reaches the caller along with the
    ''' returned graph; the same holds for the two Delaunay builders below.
    ''' </summary>
    Public Function TriangulatePoints(ByRef Points As GmpPointList, ByRef HullDart As GmpEdge) As GmpGraph
        On Error GoTo L0

        TriangulatePoints = GraphPack.TriangulatePoints(Points, HullDart)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TriangulatePoints", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function DelaunayTriangulation(ByRef Points As GmpPointList, ByRef HullDart As GmpEdge) As GmpGraph
        On Error GoTo L0

        DelaunayTriangulation = GraphPack.DelaunayTriangulation(Points, HullDart)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DelaunayTriangulation", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function DelaunayDiagram(ByRef Points As GmpPointList, ByRef HullDart As GmpEdge) As GmpGraph
        On Error GoTo L0

        DelaunayDiagram = GraphPack.DelaunayDiagram(Points, HullDart)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DelaunayDiagram", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Works on an existing graph passed ByRef and returns GraphPack's Integer result; unlike the
    ''' builders above, it takes no point list.
    ''' </summary>
    Public Function DelaunayFlipping(ByRef TriGraph As GmpGraph) As Integer
        On Error GoTo L0

        DelaunayFlipping = GraphPack.DelaunayFlipping(TriGraph)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DelaunayFlipping", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Starts from a Delaunay diagram graph, whereas VoronoiDiagram below starts from a point list;
    ''' both return GraphPack's graph directly.
    ''' </summary>
    Public Function DelaunayDiagramToVoronoiDiagram(ByRef DD As GmpGraph) As GmpGraph
        On Error GoTo L0

        DelaunayDiagramToVoronoiDiagram = GraphPack.DelaunayDiagramToVoronoiDiagram(DD)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DelaunayDiagramToVoronoiDiagram", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function VoronoiDiagram(ByRef Points As GmpPointList) As GmpGraph
        On Error GoTo L0

        VoronoiDiagram = GraphPack.VoronoiDiagram(Points)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "VoronoiDiagram", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function PolygonArea(ByRef Points As GmpPointList) As Double
        On Error GoTo L0

        PolygonArea = GraphPack.PolygonArea(Points)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PolygonArea", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function PolygonCentroid(ByRef Points As GmpPointList) As GmpPoint
        On Error GoTo L0

        PolygonCentroid = GraphPack.PolygonCentroid(Points)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PolygonCentroid", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Unlike the methods above, the parameters here and in PointDist are ByVal, so a reassignment
    ''' made inside GraphPack cannot change the caller's variables.
    ''' </summary>
    Public Function EuclideanMinimumSpanningTree(ByVal Points As GmpPointList) As GmpGraph
        On Error GoTo L0

        EuclideanMinimumSpanningTree = GraphPack.EuclideanMinimumSpanningTree(Points)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EuclideanMinimumSpanningTree", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function PointDist(ByVal P As GmpPoint, ByVal Q As GmpPoint) As Double
        On Error GoTo L0

        PointDist = GraphPack.PointDist(P, Q)

        Exit Function
L0:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PointDist", False)
        ' Rethrow the error.
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' The explicit values 0 to 2 fix each dart kind's number, so reordering the members does not
    ''' change any stored or compared value.
    ''' </summary>
    Public Enum GmpDartType

        Diagram_Dart = 0
        Non_Diagram_Dart = 1
        Hull_Dart = 2

    End Enum

    ''' <summary>
    ''' The codes 6001 to 6008 are set explicitly so that each condition keeps its number regardless
    ''' of member order; the trailing comments give the message for each condition.
    ''' </summary>
    Public Enum GmpGeometryErrors

        ERR_COINCIDENT_POINTS = 6001    ' Cannot complete the requested operation with coincident points.
        ERR_COLINEAR_POINTS = 6002      ' Cannot complete the requested operation with all of the points being colinear.
        ERR_POINT_ALREADY_PRESENT_IN_POINT_LIST = 6003  ' Cannot add the point because it is already present in the point list.
        ERR_POINT_NOT_PRESENT_IN_POINT_LIST = 6004  ' Cannot remove the point because it is not present in the point list.
        ERR_CANNOT_SELF_JOIN_POINT_LISTS = 6005 ' Cannot join a point list to itself.
        ERR_POINT_NOT_PRESENT_IN_POINT_MAP = 6006   ' This point is not present in the point map.
        ERR_INCONSISTENT_VALUE_TYPES_IN_POINT_MAP = 6007    ' You have attempted to associate values with points <BR> in a point map, but you have not been <BR> consistent with the types of value that <BR> you have tried to associate.
        ERR_CANNOT_COMPARE_VALUES_IN_POINT_MAP = 6008   ' You have attempted to compare either unequal or <BR> non-existant values in a point map.

    End Enum

End Class
