Imports System.Runtime.InteropServices

<ProgIdAttribute("RangeList_NET.RangeList")>
<ComVisibleAttribute(True)>
<ClassInterfaceAttribute(ClassInterfaceType.None)>
Public Class RangeList
	Implements IRangeList

	''' <summary>
	''' Holds Range objects sorted ascending and never overlapping or touching, using one-based
	''' Collection indexes; AddRange keeps this order.
	''' </summary>
	Private m_list As Collection

	'UPGRADE_NOTE: Class_Initialize was upgraded to Class_Initialize_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Private Sub Class_Initialize_Renamed()
		m_list = New Collection()
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	'UPGRADE_NOTE: Class_Terminate was upgraded to Class_Terminate_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Private Sub Class_Terminate_Renamed()
		m_list = Nothing
	End Sub
	Protected Overrides Sub Finalize()
		Class_Terminate_Renamed()
		MyBase.Finalize()
	End Sub

	''' <summary>
	''' Finds the first range that is not wholly before the new one, removes and absorbs each
	''' following range that is not wholly after it, then inserts the merged range at that index,
	''' e.g. [0,2],[5,7],[10,12] plus [6,11] becomes [0,2],[5,12].
	''' </summary>
	Public Sub AddRange(ByRef rangeMin As Integer, ByRef rangeMax As Integer) Implements IRangeList.AddRange
		Dim countRanges As Integer
		Dim existingRange As Range
		Dim thisRange As New Range()

		thisRange.m_Min = rangeMin
		thisRange.m_Max = rangeMax

		' If no range stops the loop, countRanges ends at Count+1, so the merge loop is skipped
		' and the new range is appended; on an empty list this happens at once.
		For countRanges = 1 To m_list.Count
			existingRange = m_list.Item(countRanges)

			If Not existingRange.EntirelyBefore(thisRange) Then
				Exit For
			End If
		Next

		Do While countRanges <= m_list.Count
			existingRange = m_list.Item(countRanges)
			If existingRange.EntirelyAfter(thisRange) Then
				Exit Do
			End If

			' The index is not advanced, because removal shifts the next range down into this
			' slot.
			m_list.Remove(countRanges)

			thisRange.MergeWith(existingRange)
		Loop

		If countRanges <= m_list.Count Then
			' The Before argument puts the merged range ahead of the first range lying entirely
			' after it.
			m_list.Add(thisRange, , countRanges)
		Else
			m_list.Add(thisRange)
		End If
	End Sub

	''' <summary>
	''' Returns a start position for a span of width rangeMax-rangeMin, moved by the offset of
	''' smallest magnitude that clears the stored ranges, e.g. with [0,10],[20,30] the span 8..14
	''' returns 10, while 12..18 already fits and returns 12.
	''' </summary>
	Public Function FindBestGap(ByVal rangeMin As Double, ByVal rangeMax As Double) As Double Implements IRangeList.FindBestGap
		Dim countRanges As Integer
		Dim existingRange As Range
		Dim gapToLeft As Double
		Dim gapToRight As Double
		Dim bestGap As Double
		Dim rightOfPreviousRange As Double
		Dim leftOfNextRange As Double

		FindBestGap = rangeMin

		If m_list.Count = 0 Then
			Exit Function
		End If

		existingRange = m_list.Item(1)

		' A span ending at or before the first range needs no move.
		If rangeMax <= existingRange.m_Min Then
			Exit Function
		End If

		' The starting candidate is the shift to the left that makes the span end at the first
		' range's minimum.
		bestGap = existingRange.m_Min - rangeMax
		rightOfPreviousRange = existingRange.m_Max

		If m_list.Count > 1 Then
			For countRanges = 2 To m_list.Count
				existingRange = m_list.Item(countRanges)

				leftOfNextRange = existingRange.m_Min

				' Only gaps wide enough for the span are considered; gapToLeft moves its start to
				' the previous range's end, and gapToRight moves its end to the next range's
				' start.
				If leftOfNextRange - rightOfPreviousRange >= rangeMax - rangeMin Then
					gapToLeft = rightOfPreviousRange - rangeMin
					gapToRight = leftOfNextRange - rangeMax

					' The span already sits inside this gap, so rangeMin is returned unchanged.
					If gapToLeft <= 0 And gapToRight >= 0 Then
						Exit Function
					End If

					If System.Math.Abs(gapToLeft) < System.Math.Abs(bestGap) Then
						bestGap = gapToLeft
					End If
					If System.Math.Abs(gapToRight) < System.Math.Abs(bestGap) Then
						bestGap = gapToRight
					End If
				End If

				rightOfPreviousRange = existingRange.m_Max
			Next
		End If

		' A span starting beyond the last range needs no move.
		If rangeMin > rightOfPreviousRange Then
			Exit Function
		End If

		' The final candidate pushes the span's start to the end of the last range.
		gapToRight = rightOfPreviousRange - rangeMin
		If System.Math.Abs(gapToRight) < System.Math.Abs(bestGap) Then
			bestGap = gapToRight
		End If

		FindBestGap = rangeMin + bestGap

	End Function
End Class
