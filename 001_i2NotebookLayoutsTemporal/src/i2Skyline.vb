Option Explicit On

''' <summary>
''' Skyline of occupied ranges: disjoint ranges, each with the height reached so far over it. The
''' collection is 1-based and sorted by MinValue. The binary search in Intersect relies on that
''' order, and Insert keeps it.
''' </summary>
Friend Class i2Skyline

    ''' <summary>
    ''' Start value for the highest-height scan, below any height a range can hold.
    ''' </summary>
    Private Const MIN_LONG As Integer = -2147483647
    Private Const MAX_LONG As Double = 2147483647.0#

    Private coRangeItems As Microsoft.VisualBasic.Collection
    Private clBaseLine As Integer

    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrHandler

        coRangeItems = New Microsoft.VisualBasic.Collection
        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "i2Skyline.Class_Initialize")
    End Sub
    Public Sub New()
        Call Class_Initialize_Renamed()
    End Sub

    '---------------------------------------------------------
    ' Proc:		RangeItems
    ' Descr:	Civil accessor RangeItems Get property
    ' Inputs:	None
    ' Outputs:	Public property when retrieving a property value
    '---------------------------------------------------------
    Public ReadOnly Property RangeItems() As Microsoft.VisualBasic.Collection
        Get
            On Error GoTo ErrHandler
            RangeItems = coRangeItems
            Exit Property
ErrHandler:
            ErrorManager.ReRaise(Err, "i2Skyline.RangeItems (Get)")
        End Get
    End Property

    '---------------------------------------------------------
    ' Proc:		BaseLine
    ' Descr:	Civil accessor BaseLine Get and Let properties
    ' Inputs:	None
    ' Outputs:	Public property when retrieving a property value
    '		Public property when setting a property value
    '---------------------------------------------------------
    Public Property BaseLine() As Integer
        Get
            On Error GoTo ErrHandler
            BaseLine = clBaseLine
            Exit Property
ErrHandler:
            ErrorManager.ReRaise(Err, "i2Skyline.BaseLine (Get)")
        End Get
        Set(ByVal plNewValue As Integer)
            On Error GoTo ErrHandler
            clBaseLine = plNewValue
            Exit Property
ErrHandler:
            ErrorManager.ReRaise(Err, "i2Skyline.BaseLine (Let)")
        End Set
    End Property


#Region "PUBLIC FUNCTIONS"


    Private ReadOnly Property Item(ByVal plIndex As Integer) As i2SkylineItem
        Get
            On Error Resume Next

            Item = CType(coRangeItems.Item(plIndex), i2SkylineItem)

            ErrorManager.ReRaise(Err, "i2Skyline.Item (Get)")
        End Get
    End Property

    ''' <summary>
    ''' Places the inclusive range plMinValue..plMaxValue on top of whatever already covers it, and
    ''' returns the new top in plNewTop.
    ''' </summary>
    Public Sub Insert(ByVal plMinValue As Integer, ByVal plMaxValue As Integer, ByVal plHeight As Integer, ByRef plNewTop As Integer)
        On Error GoTo ErrHandler

        Dim llHighestHeight As Integer
        Dim loRangeItem As i2SkylineItem
        Dim loRangeItemRight As i2SkylineItem
        Dim llNewHeight As Integer
        Dim loNewtopItem As i2SkylineItem
        Dim llFirstGreaterIndex As Integer
        Dim llLastGreaterIndex As Integer
        Dim llIndex As Integer
        llHighestHeight = MIN_LONG
        ' determines interval
        ' first
        Dim loFirst As SearchResult
        Dim loLast As SearchResult
        ' Gives the first item whose MaxValue reaches plMinValue. It is srError only when the
        ' skyline is empty, and Count + 1 when every range ends before plMinValue.
        loFirst = Intersect(plMinValue, SearchCriteria.scNearestRight)
        If loFirst.Result = SearchResultType.srError Then
            'insert as a first item

            loRangeItem = New i2SkylineItem
            With loRangeItem
                .MinValue = plMinValue
                .MaxValue = plMaxValue
                llNewHeight = clBaseLine + plHeight - 1
                .Height = llNewHeight

            End With
            ' adding a new item Last because it's before the first item
            coRangeItems.Add(loRangeItem)
        Else
            ' Gives the last item whose MinValue is at or below plMaxValue. It is srError when the
            ' new range ends before the first item.
            loLast = Intersect((plMaxValue), SearchCriteria.scNearestLeft)

            ' checking whether there are items after the new item
            If loLast.Result = SearchResultType.srError Then
                loRangeItem = New i2SkylineItem
                With loRangeItem
                    .MinValue = plMinValue
                    .MaxValue = plMaxValue
                    llNewHeight = clBaseLine + plHeight
                    .Height = llNewHeight
                End With

                ' adding a new item First because it's before the first item
                coRangeItems.Add(loRangeItem, , 1)
            ElseIf loLast.ItemIndex < loFirst.ItemIndex Then
                ' insert the new item before the first item whose minimum value
                ' is greater than the new item maximum value
                loRangeItem = New i2SkylineItem
                With loRangeItem
                    .MinValue = plMinValue
                    .MaxValue = plMaxValue
                    llNewHeight = clBaseLine + plHeight
                    .Height = llNewHeight
                End With
                ' loLast < loFirst means no range overlaps the new one, so it goes straight after
                ' loLast with nothing to stack on. With [1,5] and [10,15], inserting [7,8] gives
                ' loFirst 2 and loLast 1.
                coRangeItems.Add(loRangeItem, , , loLast.ItemIndex)
            Else
                ' if after searching right and left the two items found are the same
                ' it means that the upper and lower bound of the new item fall over the
                ' middle of the same item
                ' this item is split in three, two of them equal to the old item and the
                ' one insterted as an invariant (with the lowest available value)
                If loFirst.ItemIndex = loLast.ItemIndex Then

                    ' A single overlapped item is split at the midpoint of the new range so both
                    ' sides can be trimmed below. Item [10,20] with new [12,16] splits at 14 into
                    ' [10,13] and [14,20]. Trimming then leaves [10,11] and [17,20], with [12,16]
                    ' between them.
                    loRangeItemRight = Item(loFirst.ItemIndex)
                    'insert invariant item
                    loRangeItem = New i2SkylineItem
                    ' CInt rounds halves to even, so 12..17 gives 14.5, which becomes 14.
                    loRangeItem.MinValue = CInt(plMinValue + (plMaxValue - plMinValue) / 2)
                    loRangeItem.MaxValue = loRangeItemRight.MaxValue
                    loRangeItem.Height = loRangeItemRight.Height
                    loRangeItemRight.MaxValue = loRangeItem.MinValue - 1
                    coRangeItems.Add(loRangeItem, , , loFirst.ItemIndex)
                    loLast.ItemIndex = loLast.ItemIndex + 1
                End If

                ' Only items overlapping the new range are scanned; gaps between them add no
                ' height.
                For llIndex = loFirst.ItemIndex To loLast.ItemIndex
                    loRangeItem = Item(llIndex)

                    With loRangeItem
                        If .Height > llHighestHeight Then
                            llHighestHeight = .Height
                        End If
                    End With
                Next

                ' adding a new item whose height represents the max height covered
                ' by the new element insertion plus the new element height
                ' and eliminating the set of overlapped shorter elements at the found
                ' range

                ' obtaining the highest height value
                llNewHeight = llHighestHeight + plHeight

                loRangeItem = Item(loFirst.ItemIndex)
                'force the items min & max to be in esic
                If plMinValue >= loRangeItem.MinValue Then
                    loRangeItem.MaxValue = plMinValue - 1
                    llFirstGreaterIndex = loFirst.ItemIndex + 1
                Else
                    llFirstGreaterIndex = loFirst.ItemIndex
                End If
                loRangeItem = Item(loLast.ItemIndex)
                'force the items min & max to be in esic
                If plMaxValue <= loRangeItem.MaxValue Then
                    loRangeItem.MinValue = plMaxValue + 1
                    llLastGreaterIndex = loLast.ItemIndex - 1
                Else
                    llLastGreaterIndex = loLast.ItemIndex
                End If
                ' Removing from the highest index down keeps the lower indices valid. When the two
                ' trimmed items are adjacent, the loop runs zero times.
                For llIndex = llLastGreaterIndex To llFirstGreaterIndex Step -1
                    coRangeItems.Remove(llIndex)
                Next

                loRangeItem = New i2SkylineItem
                With loRangeItem
                    .MinValue = plMinValue
                    .MaxValue = plMaxValue
                    'item added at the right position
                    llIndex = llFirstGreaterIndex
                    ' Inserting after llIndex - 1 puts the new range at llFirstGreaterIndex, right
                    ' after the kept left part, so MinValue order holds.
                    If coRangeItems.Count = 0 Then
                        llNewHeight = llNewHeight
                        coRangeItems.Add(loRangeItem)
                    ElseIf llIndex = 1 Then
                        llNewHeight = llNewHeight
                        coRangeItems.Add(loRangeItem, , 1)
                    Else
                        llNewHeight = llNewHeight
                        coRangeItems.Add(loRangeItem, , , llIndex - 1)
                    End If

                    ' highest item is the last
                    If clBaseLine > llNewHeight Then
                        .Height = clBaseLine - 1
                    Else
                        .Height = llNewHeight
                    End If
                End With
            End If
        End If
        ' A top under the baseline is raised to BaseLine - 1. With baseline 50, highest covered 30
        ' and plHeight 10 the sum is 40, so plNewTop is 49.
        If clBaseLine > llNewHeight Then
            plNewTop = clBaseLine - 1
        Else
            plNewTop = llNewHeight
        End If
        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "i2Skyline.Insert")
    End Sub
#End Region

#Region "private Functions"

    ''' <summary>
    ''' Binary search over the sorted ranges. scNearestRight gives the first item whose MaxValue is
    ''' at or above plValue, and scNearestLeft gives the last item whose MinValue is at or below it.
    ''' Other criteria return the raw result.
    ''' </summary>
    Private Function Intersect(ByVal plValue As Integer, ByVal peCriteria As SearchCriteria) As SearchResult
        On Error GoTo ErrHandler
        Dim llCount As Integer
        Dim loResultRange As SearchResult

        ' checking whether the range is void
        llCount = coRangeItems.Count
        If llCount > 0 Then
            loResultRange = IntersectRange(plValue, 1, coRangeItems.Count)
        Else
            loResultRange.Result = SearchResultType.srError
            GoTo IntersectEndProc
        End If

        Select Case peCriteria

            ' if the search operation must have a nearest left neighbour behaviour
            ' intersect with the typical time range criteria
            ' but if the result is a lower order value, the nearest value
            ' should be the one before the one found by the search operation
            Case SearchCriteria.scNearestLeft
                If loResultRange.Result = SearchResultType.srLower Then
                    ' if the nearest value is on the first element
                    ' of the range, there is no shorter element than the
                    ' new one
                    If loResultRange.ItemIndex <= 1 Then
                        loResultRange.Result = SearchResultType.srError

                    Else
                        ' retrieving the value of the shorter element
                        loResultRange.ItemIndex = loResultRange.ItemIndex - 1
                    End If
                End If

            ' if the search operation must have a nearest right neighbour behaviour
            ' intersect with the typical time range criteria
            ' but if the result is a higher order value, the nearest value
            ' should be the one before the one found by the search operation
            Case SearchCriteria.scNearestRight
                If loResultRange.Result = SearchResultType.srHigher Then
                    loResultRange.ItemIndex = loResultRange.ItemIndex + 1
                End If

        End Select
IntersectEndProc:
        Intersect = loResultRange
        Exit Function
ErrHandler:
        ErrorManager.ReRaise(Err, "i2Skyline.Intersect")
    End Function

    ''' <summary>
    ''' Recursive halving between plLowIndex and plHighIndex, both inclusive. It gives srFound on a
    ''' containing item and srLower on the item just after a gap or on plLowIndex. It gives srHigher
    ''' on plHighIndex when plValue lies beyond every range.
    ''' </summary>
    Private Function IntersectRange(ByVal plValue As Integer, ByVal plLowIndex As Integer, ByVal plHighIndex As Integer) As SearchResult
        On Error GoTo ErrHandler
        Dim llRange As Integer
        Dim llProposal As Integer
        Dim loResultProposal As SearchResult

        llRange = plHighIndex - plLowIndex

        If llRange > 1 Then
            ' For llRange > 1 the proposal stays strictly inside, so each step shrinks the range.
            ' Low 1 and high 4 give 1 + CInt(1.5) = 3.
            llProposal = plLowIndex + CInt(llRange / 2)
            loResultProposal = IntersectItem(plValue, llProposal)

            Select Case loResultProposal.Result
                Case SearchResultType.srLower
                    loResultProposal = IntersectRange(plValue, plLowIndex, llProposal)
                Case SearchResultType.srHigher
                    loResultProposal = IntersectRange(plValue, llProposal, plHighIndex)

            End Select
        Else
            loResultProposal = IntersectItem(plValue, plLowIndex)
            If loResultProposal.Result = SearchResultType.srHigher Then
                If llRange = 1 Then
                    loResultProposal = IntersectItem(plValue, plHighIndex)
                End If
            End If
        End If
        IntersectRange = loResultProposal

        Exit Function
ErrHandler:
        ErrorManager.ReRaise(Err, "i2Skyline.IntersectRange")
    End Function

    ''' <summary>
    ''' Compares plValue with one inclusive range: srLower below MinValue, srHigher above MaxValue,
    ''' otherwise srFound.
    ''' </summary>
    Private Function IntersectItem(ByVal plValue As Integer, ByVal plIndex As Integer) As SearchResult
        On Error GoTo ErrHandler
        Dim loItem As i2SkylineItem
        Dim loResult As SearchResult

        loItem = coRangeItems.Item(plIndex)

        loResult.ItemIndex = plIndex
        If plValue >= loItem.MinValue Then
            If plValue <= loItem.MaxValue Then
                loResult.Result = SearchResultType.srFound
            Else
                loResult.Result = SearchResultType.srHigher
            End If
        Else
            loResult.Result = SearchResultType.srLower
        End If

        IntersectItem = loResult

        Exit Function
ErrHandler:
        ErrorManager.ReRaise(Err, "i2Skyline.IntersectItem")
    End Function
#End Region


#Region "PRIVATE TYPES"
    Private Structure SearchResult
        Dim ItemIndex As Integer
        Dim Result As SearchResultType
    End Structure

    Private Enum SearchCriteria
        scExact
        scNearestLeft
        scNearestRight
    End Enum

#End Region

    Private Enum inOperation
        UpdateRefItem = 1
        InsertToLeft
        InsertToRight
        InsertToLeftAndRight
    End Enum


End Class
