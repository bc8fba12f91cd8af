Option Strict On
Option Explicit On

Public Class TppRandomManager

    Private Const strCOMPONENT_NAME As String = "TppRandomManager"

    '=======================================================================================
    '  This procedure generates a pseudo-random integer between L and U inclusive.
    '  Only works when U>L; with U=L it always returns the same value
    '  and with U<L it returns random integers between U and L!
    '=======================================================================================

    Public Function Random(ByVal MinVal As Integer, ByVal MaxVal As Integer) As Integer

        On Error GoTo ErrorLabel

        ' Random(0, Integer.MaxValue) skips the range mapping and returns the raw generator state.
        Random = MRandom.Random(MinVal, MaxVal)

        Exit Function
ErrorLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Random", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    '=======================================================================================
    '  This procedure generates a pseudo-random real number in the range [0..1].
    '=======================================================================================

    Public Function RandomReal() As Single

        On Error GoTo ErrorLabel

        RandomReal = MRandom.RandomReal
        Exit Function
ErrorLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RandomReal", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Sub Seed(Optional ByVal SeedVal As Integer = -1)
        On Error GoTo ErrorLabel

        ' The state lives in MRandom, so every instance and VecRandom share one sequence; the
        ' default -1 replays the last seed.
        MRandom.Seed(SeedVal)
        Exit Sub
ErrorLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Seed", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

End Class
