Option Strict On
Option Explicit On

Friend Module MRandom
    '
    ' This module contains an implementation of the pseudo-random number generator
    ' presented as MINIMAL_STANDARD in Park, S.K, and Miller, K.W.
    ' "Random Number Generators: Good Ones are Hard To Find," Communications of the 
    ' ACM, 31(10) October 1988 pp. 1192-1201.
    ' The Random() function is ported to VB/VBA from a
    ' Pascal implementation given in Bright, Alan J.D. and Patrick J. Naughton.
    ' Borland Pascal Programming.  Indianapolis, IN.  Howard W. Sams & Co.:1991 
    ' pp. 526 - 533.
    
    Private Const Multiplier As Integer = &HBC8F
    ''' <summary>
    ''' M is Integer.MaxValue; the state is kept between 1 and M.
    ''' </summary>
    Private Const M As Integer = &H7FFFFFFF
    Private Const Q As Integer = &HADC8
    Private Const R As Integer = &HD47
    ''' <summary>
    ''' rT is close to 1/M and scales Random's raw range into the unit interval.
    ''' </summary>
    Private Const rT As Single = 4.656613E-10F
    Private Const SeedVal As Integer = &H403
    Private iLastSeed As Integer, iLast As Integer

    '
    ' This function computes an integer random number between iMin and iMax
    ' using the Park and Miller's MINIMAL_STANDARD.
    '  
    Public Function Random(Optional ByVal iMin As Integer = 0, Optional ByVal iMax As Integer = M) As Integer

        Dim iLow1 As Integer, iHi As Integer, iHiLo As Integer, iTemp As Integer

        ' Zero marks an unseeded generator, so the first call starts from SeedVal.
        If iLast = 0 Then iLast = SeedVal
        iHi = iLast \ Q
        iLow1 = iLast Mod Q
        iHiLo = Multiplier * iLow1 - R * iHi
        If iHiLo > 0 Then iLast = iHiLo Else iLast = iHiLo + M

        Random = iLast
        ' The default arguments skip the mapping and return the raw state.
        If iMin <> 0 Or iMax <> M Then
            ' Maps into the inclusive range, and swapped bounds are allowed: Random(1, 6) with
            ' state 20 gives 1 + 20 Mod 6 = 3. The span must fit in an Integer, or the arithmetic
            ' overflows.
            If iMin < iMax Then Random = iMin + iLast Mod (iMax - iMin + 1) _
                        Else Random = iMax + iLast Mod (iMin - iMax + 1)
        End If
    End Function
    Public Function RandomReal() As Single

        RandomReal = CSng(Random(0, M) * rT)

    End Function

    '
    ' This procedure allows the user to specify the initial seed used by the
    ' Random() function allowing user to replicate a random sequence by
    ' re-using the same seed value.
    ' Call Seed() with no arguments to reset the generator to the last seed
    ' set by Seed(), or to SeedVal if none was set.
    ' Call Seed(0) to reset the generator to SeedVal.

    Public Sub Seed(Optional ByVal iSeed As Integer = -1)

        Select Case iSeed
            ' Because -1 means replay, it cannot be used as a seed itself.
            Case -1
                If iLastSeed <> 0 Then iLast = iLastSeed Else iLast = SeedVal
            Case 0
                iLast = SeedVal
            Case Else
                ' Seed(5) and Seed(-5) give the same sequence; Math.Abs throws OverflowException
                ' for Integer.MinValue.
                iLast = Math.Abs(iSeed)
        End Select
        iLastSeed = iLast

    End Sub

End Module
