Imports System.Windows.Forms
Imports i2.Notebook.GraphPack
Imports i2.Notebook.GraphDraw
Imports i2.Notebook.Internal.ChartModel

''' -----------------------------------------------------------------------------
''' Namespace:  i2.Notebook.Layouts.Planar.PublicEnums
''' Project:    Layouts.Planar
''' Class:      PublicEnums
''' QA Status:  In certification with the layout (January 6, 2004)
''' 
''' <summary>
''' The layouts use a set of enumerations to define valid options.
''' </summary>
''' -----------------------------------------------------------------------------
<System.Runtime.InteropServices.ProgId("PublicEnums_NET.PublicEnums")> _
Public Class PublicEnums

    ''' <summary>
    ''' Members take implicit values from 0 in declaration order, so inserting or reordering one
    ''' changes the numbers of those after it.
    ''' </summary>
    Public Enum LayoutOrientation
        LeftToRight
        TopToBottom
        RightToLeft
        BottomToTop
    End Enum
    Public Enum RootEntity
        Automatic
        Selection
        Implicit
        AttributeValue
    End Enum
    Public Enum OuterBoundary
        Automatic
        Selection
        AttributeValue
    End Enum
    Public Enum CompactPeacockConstraintOptions
        NoConstraints
        FixSelected
        FixUnselected
        EntityAttribute
    End Enum
    Public Enum LayerJustification
        Top
        Middle
        Bottom
    End Enum
End Class

''' -----------------------------------------------------------------------------
''' Namespace:  RangeList_NET.RangeList
''' Project:    Layouts.Planar
''' Class:      RangeList
''' QA Status:  In certification with the layout (January 6, 2004)
''' 
''' <summary>
''' The <see cref="RangeList" /> class is managed as a collection of disjoint
''' <see cref="Range" /> objects. <see cref="RangeList" /> is a blanket encapsulation
''' of a dynamic sorted array of <see cref="Range" /> objects.
''' 
''' <seealso cref="Range" />
''' </summary>
''' -----------------------------------------------------------------------------
<System.Runtime.InteropServices.ProgId("RangeList_NET.RangeList")> _
Public Class RangeList

    ' //////////////////////////////////////////////
    ' // Private properties.
    Private m_list As Collection

    ' //////////////////////////////////////////////
    ' // Class constructor and destructor.

    Private Sub Class_Initialize_Renamed()
        ' Collection is 1-based, which the index loops in AddRange and FindBestGap rely on.
        m_list = New Collection()
    End Sub

    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

    ' //////////////////////////////////////////////
    ' // Class constructor and destructor.

    Private Sub Class_Terminate_Renamed()
        m_list = Nothing
    End Sub

    ' //
    ' // Methods.
    ' //

    '' --------------------------------------------------------------------------
    '' RangeList::AddRange()
    '' QA Status:   In certification with the layout (January 6, 2004)
    ''
    '' <summary>
    '' Adds a new range to the RangeList, directly or by merging with existing ranges.
    '' </summary>
    '' --------------------------------------------------------------------------
    Public Sub AddRange(ByRef rangeMin As Integer, ByRef rangeMax As Integer)
        Dim i As Integer
        Dim objRange As Range
        Dim objNewRange As New Range()
        objNewRange.m_Min = rangeMin
        objNewRange.m_Max = rangeMax

        ' // Find the index in the list where the new range should be added.
        For i = 1 To m_list.Count
            objRange = CType(m_list.Item(i), Range)
            ' Stops at the first range that overlaps, touches or follows the new one. If none
            ' does, i ends at Count + 1.
            If Not objRange.EntirelyBefore(objNewRange) Then Exit For
        Next

        ' // Iterate, merging the new range with the existing ranges until no overlap.
        While i <= m_list.Count
            objRange = CType(m_list.Item(i), Range)
            If objRange.EntirelyAfter(objNewRange) Then Exit While
            ' // Merge.
            m_list.Remove(i)
            ' Merging extends the new range over the removed one, so later ranges are tested
            ' against the widened extent.
            objNewRange.MergeWith(objRange)
        End While

        ' // Insert the merged range in it's appropriate position.
        If i <= m_list.Count Then
            ' Inserting before index i keeps the list sorted by m_Min and disjoint.
            m_list.Add(objNewRange, , i)
        Else
            ' Also covers the empty list, where i is 1 and Count is 0.
            m_list.Add(objNewRange)
        End If
    End Sub ' //RangeList::AddRange()

    '' --------------------------------------------------------------------------
    '' RangeList::FindBestGap()
    '' QA Status:   In certification with the layout (January 6, 2004)
    ''
    '' <summary>
    '' Finds the best gap in the RangeList available for inclusion of the specified
    '' range. The new range is not added to the RangeList. That is done via methods
    '' on the <see cref="RangeList" /> class.
    '' </summary>
    '' --------------------------------------------------------------------------
    Public Function FindBestGap(ByVal rangeMin As Double, ByVal rangeMax As Double) As Double

        Dim objRange As Range
        Dim bestDelta As Double
        Dim delta As Double
        Dim thisDelta As Double
        Dim i As Integer
        Dim objNextRange As Range
        Dim nextStart As Double
        Dim prevEnd As Double

        FindBestGap = rangeMin
        ' // If the list is empty, return rangeMin.
        If m_list.Count = 0 Then Exit Function

        ' // Look for Gap between rangeMax and the first entry.
        objRange = CType(m_list.Item(1), Range)
        ' A block ending exactly at the first range's start counts as fitting.
        If rangeMax <= objRange.m_Min Then Exit Function
        ' Negative shift that would end the block at the first range's start. It is only the
        ' starting candidate, since a later gap may need a smaller move.
        bestDelta = objRange.m_Min - rangeMax

        ' // Set start point for check on whether rangeMin < end of prev range.
        prevEnd = objRange.m_Max

        ' // Look for gap between entries.
        If m_list.Count > 1 Then

            For i = 2 To m_list.Count
                objNextRange = CType(m_list.Item(i), Range)
                nextStart = objNextRange.m_Min
                ' Only gaps at least as wide as the block are considered. With [0,10],[20,30],
                ' a block 12..25 skips the 10-wide gap.
                If nextStart - prevEnd >= rangeMax - rangeMin Then
                    thisDelta = prevEnd - rangeMin
                    delta = nextStart - rangeMax
                    ' The block already lies inside this gap, with its min at or after prevEnd
                    ' and its max at or before nextStart, so no shift is needed and rangeMin
                    ' is returned. For example, ranges [0,10],[20,30] and block 12..18 give -2
                    ' and 2.
                    If thisDelta <= 0 And delta >= 0 Then Exit Function
                    ' Strict comparison keeps the earlier candidate on a tie, so the shift
                    ' found first wins.
                    If System.Math.Abs(thisDelta) < System.Math.Abs(bestDelta) Then bestDelta = thisDelta
                    If System.Math.Abs(delta) < System.Math.Abs(bestDelta) Then bestDelta = delta
                End If
                ' // Set start point for check on whether rangeMin < end of prev range.
                prevEnd = objNextRange.m_Max
            Next
        End If

        ' // Look for gap between last entry and End of list.
        If rangeMin > prevEnd Then Exit Function
        ' Shift that starts the block at the last range's end. For block 12..25 above,
        ' bestDelta goes from -25 to 18, so 30 is returned.
        delta = prevEnd - rangeMin
        If System.Math.Abs(delta) < System.Math.Abs(bestDelta) Then bestDelta = delta
        ' The result is the new minimum for the block, not a shift, and the list is left
        ' unchanged.
        Return rangeMin + bestDelta
    End Function

End Class

' -----------------------------------------------------------------------------
' Namespace:  RangeList_NET.Range
' Project:    Layouts.Planar
' Class:      Range
' QA Status:  In certification with the layout (January 6, 2004)
' 
' <summary>
' This class is essentially a bean to store the start and end X or Y positions
' used in the <see cref="RangeList" /> class to determine overlapping blocks of
' horizontal or vertical chain space.
' </summary>
' -----------------------------------------------------------------------------
<System.Runtime.InteropServices.ProgId("Range_NET.Range")> _
Public Class Range

    ' //////////////////////////////////////////////
    ' // Member variables.
    ' // Supports RangeList.
    Public m_Min As Integer
    Public m_Max As Integer

    ' //
    ' // Methods.
    ' //

    '' --------------------------------------------------------------------------
    '' Range::EntirelyBefore()
    '' QA Status:   In certification with the layout (January 6, 2004)
    ''
    '' <summary>
    '' Returns True if this is Entirely Before the specified Range.
    '' </summary>
    '' --------------------------------------------------------------------------
    Public Function EntirelyBefore(ByRef objRange As Range) As Boolean
        ' Strict comparison means ranges sharing an endpoint, such as [0,5] and [5,9], are not
        ' before each other, so AddRange merges them. Ranges [0,4] and [5,9] stay separate.
        EntirelyBefore = (m_Max < objRange.m_Min)
    End Function

    '' --------------------------------------------------------------------------
    '' Range::EntirelyAfter()
    '' QA Status:   In certification with the layout (January 6, 2004)
    ''
    '' <summary>
    '' Returns True if this is Entirely After the specified Range.
    '' </summary>
    '' --------------------------------------------------------------------------
    Public Function EntirelyAfter(ByRef objRange As Range) As Boolean
        EntirelyAfter = (m_Min > objRange.m_Max)
    End Function

    '' --------------------------------------------------------------------------
    '' Range::MergeWith()
    '' QA Status:   In certification with the layout (January 6, 2004)
    ''
    '' <summary>
    '' Extends this range (If Necessary) to cover the specified range.
    '' </summary>
    '' --------------------------------------------------------------------------
    Public Sub MergeWith(ByRef objRange As Range)
        If objRange.m_Min < m_Min Then m_Min = objRange.m_Min
        If objRange.m_Max > m_Max Then m_Max = objRange.m_Max
    End Sub

End Class
