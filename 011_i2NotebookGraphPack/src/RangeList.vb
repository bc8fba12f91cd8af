Option Strict Off
Option Explicit On

''' <summary>
''' Holds ranges in a 1-based Collection sorted by start, with no two ranges overlapping or
''' touching.
''' </summary>
Public Class RangeList

    Private m_list As Collection

    Private Sub Class_Initialize_Renamed()

        m_list = New Collection

    End Sub

    Public Sub New()
        MyBase.New()

        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()

        m_list = Nothing

    End Sub

    Public Sub AddRange(ByRef rangeMin As Integer, ByRef rangeMax As Integer)

        Dim objNewRange As New Range, objTestRange As Range
        Dim rangeIndex As Integer

        With objNewRange
            .m_Min = rangeMin
            .m_Max = rangeMax
        End With

        'Get the position in the list of the first range that does not lie entirely before
        'the new range.  This is also the position at which the new range should be
        'inserted. (If no range in the list does not lie entirely before the new
        'range, then rangeIndex = m_list.Count + 1.)
        '
        For rangeIndex = 1 To m_list.Count
            objTestRange = m_list.Item(rangeIndex)

            If Not objTestRange.EntirelyBefore(objNewRange) Then Exit For

        Next

        'Now remove from the list all ranges (from rangeIndex ownwards) that overlap
        'with the new range, merging their bounds with those of the new range, until
        'we reach a range that does not overlap.  This range is the position before
        'which the new range should be inserted when we have finished.  (If no range in the list
        'entirely after the new range, then rangeIndex = m_list.Count + 1.)
        '
        Do While rangeIndex <= m_list.Count
            objTestRange = m_list.Item(rangeIndex)

            If objTestRange.EntirelyAfter(objNewRange) Then Exit Do

            ' Removing an item shifts later items down, so rangeIndex stays put. For example, with
            ' [1,2],[4,6],[8,9], adding [5,8] merges [4,6] and then [8,9], leaving [1,2],[4,9].
            m_list.Remove(rangeIndex)
            objNewRange.MergeWith(objTestRange)
        Loop

        'Finally, insert the new range at the appropriate position
        '
        If rangeIndex <= m_list.Count Then

            ' Inserts before the first range that lies entirely after the merged range, which
            ' keeps the list sorted.
            m_list.Add(objNewRange, , rangeIndex)

        Else

            m_list.Add(objNewRange)

        End If

    End Sub

    ''' <summary>
    ''' Returns a start position for a range of width rangeMax - rangeMin. The range is moved by the
    ''' smallest shift that clears occupied ranges, or left at rangeMin if it already fits.
    ''' </summary>
    Public Function FindBestGap(ByVal rangeMin As Double, ByVal rangeMax As Double) As Double
        Dim objRange As Range, objNextRange As Range
        Dim rangeIndex As Integer
        Dim currentGap As Double
        Dim testGap1 As Double, testGap2 As Double
        Dim testBound As Double, currentUpper As Double
        Dim bestResult As Double

        bestResult = rangeMin

        'If there are no ranges in the list then rangeMin is the best place
        'for the new range
        '
        If m_list.Count = 0 Then

            'Do nothing

        Else

            objRange = m_list.Item(1)

            'If the first range in the list lies entirely after the new range then
            'the new range should be placed before this one (at rangeMin, bestResult)
            '
            If rangeMax <= objRange.m_Min Then

                'Do nothing

            Else

                currentUpper = objRange.m_Max

                ' This is a negative shift that would make the new range end at the first range's
                ' start.
                currentGap = objRange.m_Min - rangeMax

                'Otherwise, look for a gap after each range that is large enough
                'to contain the new range
                '
                If m_list.Count > 1 Then

                    For rangeIndex = 2 To m_list.Count

                        objNextRange = m_list.Item(rangeIndex)

                        'If this gap is larger than the new range, it could be a potential
                        'place for it
                        '
                        testBound = objNextRange.m_Min
                        ' A gap exactly as wide as the new range still qualifies.
                        If (testBound - currentUpper >= rangeMax - rangeMin) Then

                            ' testGap1 moves the start to the previous range's end, and testGap2
                            ' moves the end to the next range's start.
                            testGap1 = currentUpper - rangeMin
                            testGap2 = testBound - rangeMax
                            'If new range can lie between the current range
                            '(which lies entirely after it) then return rangeMin as result
                            '
                            If testGap1 <= 0 And testGap2 >= 0 Then
                                FindBestGap = bestResult
                                Exit Function

                            Else

                                If Math.Abs(testGap1) < Math.Abs(currentGap) Then currentGap = testGap1
                                If Math.Abs(testGap2) < Math.Abs(currentGap) Then currentGap = testGap2

                            End If

                        End If

                        currentUpper = objNextRange.m_Max
                    Next

                End If

                'New range can also either be placed after the end of the last range in
                'the list (i.e. rangeMin is greater than last range,) in which case
                'return rangeMin as the position for the new range.
                '
                If rangeMin <= currentUpper Then

                    ' This shift makes the new range start at the last range's end.
                    testGap2 = currentUpper - rangeMin

                    If Math.Abs(testGap2) < Math.Abs(currentGap) Then

                        currentGap = testGap2

                    End If

                    ' For example, with ranges [0,10],[20,30] and a new range [8,12], the shifts
                    ' are -12, 2, 8 and 22, so the result is 10.
                    bestResult = rangeMin + currentGap

                End If

            End If

        End If

        ' If rangeMin is beyond the last range, it is returned unchanged.
        FindBestGap = bestResult

    End Function

End Class
