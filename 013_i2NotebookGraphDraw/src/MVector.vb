' Two-dimensional vector helpers over Double arrays that use only elements 1 and 2, so each array
' needs an upper bound of at least 2. Several routines write their result into an array argument
' instead of returning it.
Option Strict On
Option Explicit On

Friend Module MVector

    Private Const strCOMPONENT_NAME As String = "MVector"

    Public Function VecAbs(ByRef v() As Double) As Double
        VecAbs = Math.Sqrt(v(1) * v(1) + v(2) * v(2))
    End Function

    ''' <summary>
    ''' Squared length; no square root is taken.
    ''' </summary>
    Public Function VecNorm(ByRef v() As Double) As Double
        VecNorm = v(1) * v(1) + v(2) * v(2)
    End Function

    Public Function VecDot(ByRef v1() As Double, ByRef v2() As Double) As Double
        VecDot = v1(1) * v2(1) + v1(2) * v2(2)
    End Function

    ''' <summary>
    ''' Z component of the cross product; its sign gives the turn direction from v1 to v2.
    ''' </summary>
    Public Function VecProd(ByRef v1() As Double, ByRef v2() As Double) As Double
        VecProd = v1(1) * v2(2) - v1(2) * v2(1)
    End Function

    Public Sub VecScale(ByRef dblScale As Double, ByRef v() As Double)
        v(1) = dblScale * v(1) : v(2) = dblScale * v(2)
    End Sub

    Public Sub VecCopy(ByRef v1() As Double, ByRef v2() As Double)
        v2(1) = v1(1) : v2(2) = v1(2)
    End Sub

    Public Function VecUnit(ByRef v1() As Double, ByRef v2() As Double) As Double
        Dim absV1 As Double
        ' The tiny added term keeps the division finite for a zero vector, which then gives (0,0);
        ' the returned length includes that term.
        absV1 = Math.Sqrt(v1(1) * v1(1) + v1(2) * v1(2)) + 0.0000000000000001
        v2(1) = v1(1) / absV1
        v2(2) = v1(2) / absV1
        VecUnit = absV1
    End Function

    ''' <summary>
    ''' Adds dblScale times x to y in place.
    ''' </summary>
    Public Sub VecIncr(ByRef y() As Double, ByRef dblScale As Double, ByRef x() As Double)
        y(1) = y(1) + dblScale * x(1)
        y(2) = y(2) + dblScale * x(2)
    End Sub

    ''' <summary>
    ''' Each component is drawn from the shared generator and mapped to the range -1 to 1, then
    ''' scaled to unit length.
    ''' </summary>
    Public Sub VecRandom(ByRef v() As Double)
        Dim absV As Double

        v(1) = 2 * MRandom.RandomReal() - 1
        v(2) = 2 * MRandom.RandomReal() - 1
        absV = Math.Sqrt(v(1) * v(1) + v(2) * v(2)) + 0.0000000000000001
        v(1) = v(1) / absV
        v(2) = v(2) / absV
    End Sub
End Module
