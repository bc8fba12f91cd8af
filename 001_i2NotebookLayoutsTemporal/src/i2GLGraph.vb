Option Compare Text

''' <summary>
''' Holds timeline layout items in a growable array where the first Count slots are in use and the
''' rest, up to LastItem, are free.
''' </summary>
Friend Class i2GLGraph

    '--------------------------------------------------------------------------
    ' Class constants
    '--------------------------------------------------------------------------

    ' How much space the Graph class will allocate for storing its annotations
    ' upon initialisation and once extended
    Const CL_MINIMUM_ALLOCATION As Short = 10

    '--------------------------------------------------------------------------
    ' Member variables
    '--------------------------------------------------------------------------

    ' Object Data
    Private ctData As i2GLGraphData

    '--------------------------------------------------------------------------
    ' Class Initialize and Terminate
    '--------------------------------------------------------------------------

    ' Class_Initialize
    Private Sub Class_Initialize_Renamed()
        Const pcsSource As String = "i2GLGraph.Class_Initialize"

        On Error GoTo ErrorHandler

        ' Initialise the class
        Initialise()

        Exit Sub

ErrorHandler:
        ErrorManager.ReRaise(Err, pcsSource)

    End Sub

    ''' <summary>
    ''' Starts every graph with one slot and no items, so Count is 0 and Free is 1.
    ''' </summary>
    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

    ' Class_Terminate
    Private Sub Class_Terminate_Renamed()
        Const pcsSource As String = "i2GLGraph.Class_Terminate"

        On Error GoTo ErrorHandler

        ' Terminate the Graph class
        Terminate()

        Exit Sub

ErrorHandler:
        ErrorManager.ReRaise(Err, pcsSource)

    End Sub


    Private Sub Initialise()
        Const pcsSource As String = "i2GLGraph.Initialise"

        On Error GoTo ErrorHandler

        ' Leaves a single slot at index 0 with LastItem 0, so the first Add needs no growth and
        ' the second one extends the array.
        ReDim ctData.Items(0)
        ctData.NextItem = 0
        ctData.LastItem = 0

        Exit Sub
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Sub

    Private Sub Terminate()
        Const pcsSource As String = "i2GLGraph.Terminate"

        On Error GoTo ErrorHandler

        ' Clear Data types
        ctData.Items = Nothing

        Exit Sub
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Sub


    '--------------------------------------------------------------------------
    ' Properties
    '--------------------------------------------------------------------------

    Friend Property Data() As i2GLGraphData
        Get
            Const pcsSource As String = "i2GLGraph.Data (Get)"

            On Error GoTo ErrorHandler

            ' Return the graph data
            Data = ctData

            Exit Property
ErrorHandler:
            ' we got an error!
            ErrorManager.ReRaise(Err, pcsSource)


        End Get
        Set(ByVal Value As i2GLGraphData)
            Const pcsSource As String = "i2GLGraph.Data (Let)"

            On Error GoTo ErrorHandler

            ' Set the graph data
            ctData = Value

            ' Extend array if necessary
            Dim ptBackupItems(Value.Items.Length) As i2GLItemType
            ' The new array is one slot longer than Value.Items and belongs to this graph alone,
            ' so later ReDim Preserve or slot writes here do not change the caller's array; the
            ' extra slot is spare room for the next Add.
            System.Array.Copy(Value.Items, ptBackupItems, Value.Items.Length)
            ctData.Items = ptBackupItems

            Exit Property
ErrorHandler:
            ' we got an error!
            ErrorManager.ReRaise(Err, pcsSource)
        End Set
    End Property

    Public Property Left_Renamed() As Integer
        Get
            Const pcsSource As String = "i2GLGraph.Left (Get)"

            On Error GoTo ErrorHandler

            ' Return the graph left coordinate
            Left_Renamed = ctData.Left_Renamed

            Exit Property
ErrorHandler:
            ' we got an error!
            ErrorManager.ReRaise(Err, pcsSource)

        End Get
        Set(ByVal Value As Integer)
            Const pcsSource As String = "i2GLGraph.Left (Let)"

            On Error GoTo ErrorHandler

            ' Set the graph left coordinate
            ctData.Left_Renamed = Value

            Exit Property
ErrorHandler:
            ' we got an error!
            ErrorManager.ReRaise(Err, pcsSource)

        End Set
    End Property

    Public Property Top() As Integer
        Get
            Const pcsSource As String = "i2GLGraph.Top (Get)"

            On Error GoTo ErrorHandler

            ' Return the graph top coordinate
            Top = ctData.Top

            Exit Property
ErrorHandler:
            ' we got an error!
            ErrorManager.ReRaise(Err, pcsSource)

        End Get
        Set(ByVal Value As Integer)
            Const pcsSource As String = "i2GLGraph.Top (Let)"

            On Error GoTo ErrorHandler

            ' Set the graph top coordinate
            ctData.Top = Value

            Exit Property
ErrorHandler:
            ' we got an error!
            ErrorManager.ReRaise(Err, pcsSource)

        End Set
    End Property

    Public Property Right_Renamed() As Integer
        Get
            Const pcsSource As String = "i2GLGraph.Right (Get)"

            On Error GoTo ErrorHandler

            ' Return the graph right coordinate
            Right_Renamed = ctData.Right_Renamed

            Exit Property
ErrorHandler:
            ' we got an error!
            ErrorManager.ReRaise(Err, pcsSource)

        End Get
        Set(ByVal Value As Integer)
            Const pcsSource As String = "i2GLGraph.Right (Let)"

            On Error GoTo ErrorHandler

            ' Set the graph Right coordinate
            ctData.Right_Renamed = Value

            Exit Property
ErrorHandler:
            ' we got an error!
            ErrorManager.ReRaise(Err, pcsSource)

        End Set
    End Property

    Public Property Bottom() As Integer
        Get
            Const pcsSource As String = "i2GLGraph.Bottom (Get)"

            On Error GoTo ErrorHandler

            ' Return the graph Bottom coordinate
            Bottom = ctData.Bottom

            Exit Property
ErrorHandler:
            ' we got an error!
            ErrorManager.ReRaise(Err, pcsSource)

        End Get
        Set(ByVal Value As Integer)
            Const pcsSource As String = "i2GLGraph.Bottom (Let)"

            On Error GoTo ErrorHandler

            ' Set the graph Bottom coordinate
            ctData.Bottom = Value

            Exit Property
ErrorHandler:
            ' we got an error!
            ErrorManager.ReRaise(Err, pcsSource)

        End Set
    End Property


    ''' <summary>
    ''' The index is checked only against the array bounds, so slots from Count up to LastItem can
    ''' be read or written without changing Count.
    ''' </summary>
    Default Friend Property Item(ByVal plIndex As Integer) As i2GLItemType
        Get
            Const pcsSource As String = "i2GLGraph.Item (Get)"

            On Error GoTo ErrorHandler

            ' Return the graph pointer
            Item = ctData.Items(plIndex)

            Exit Property
ErrorHandler:
            ' we got an error!
            ErrorManager.ReRaise(Err, pcsSource)

        End Get
        Set(ByVal Value As i2GLItemType)
            Const pcsSource As String = "i2GLGraph.Item (Let)"

            On Error GoTo ErrorHandler

            ' Set the graph pointer
            ctData.Items(plIndex) = Value

            Exit Property
ErrorHandler:
            ' we got an error!
            ErrorManager.ReRaise(Err, pcsSource)

        End Set
    End Property

    Public ReadOnly Property SortMethod() As i2GLSortMethod
        Get
            Const pcsSource As String = "i2GLGraph.SortMethod (Get)"

            On Error GoTo ErrorHandler

            ' Return the graph sort method
            SortMethod = ctData.SortMethod

            Exit Property
ErrorHandler:
            ' we got an error!
            ErrorManager.ReRaise(Err, pcsSource)

        End Get
    End Property

    ''' <summary>
    ''' NextItem is the index of the next unused slot, so it is also the number of items stored;
    ''' slots beyond it up to LastItem hold no counted item.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Const pcsSource As String = "i2GLGraph.Count (Get)"

            On Error GoTo ErrorHandler

            ' Return the graph count
            Count = ctData.NextItem

            Exit Property
ErrorHandler:
            ' we got an error!
            ErrorManager.ReRaise(Err, pcsSource)

        End Get
    End Property

    ''' <summary>
    ''' Slots run from 0 to LastItem, and NextItem is the first unused one. A new graph has LastItem
    ''' 0 and NextItem 0, so Free is 1. After one Add it extends to LastItem 10 with NextItem 1, so
    ''' Free is 10.
    ''' </summary>
    Public ReadOnly Property Free() As Integer
        Get
            Const pcsSource As String = "i2GLGraph.Free (Get)"

            On Error GoTo ErrorHandler

            ' Return the graph free space
            Free = ctData.LastItem - ctData.NextItem + 1

            Exit Property
ErrorHandler:
            ' we got an error!
            ErrorManager.ReRaise(Err, pcsSource)


        End Get
    End Property

    '--------------------------------------------------------------------------
    ' Methods
    '--------------------------------------------------------------------------

    Public Function Copy() As i2GLGraph
        Const pcsSource As String = "i2GLGraph.Copy"

        On Error GoTo ErrorHandler
        ' Setting Data on the new graph gives it its own items array, so Add, Sort or Trim on the
        ' copy does not resize this graph's array.
        Dim loNewGraph As New i2GLGraph

        ' Copy all the object properties into a new graph
        loNewGraph.Data = ctData

        ' Return the new object
        Copy = loNewGraph

        Exit Function

ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Function

    ''' <summary>
    ''' Reserves room for all incoming items up front, so Add does not have to extend the array once
    ''' per item.
    ''' </summary>
    Public Sub Append(ByVal poGraph As i2GLGraph)
        Const pcsSource As String = "i2GLGraph.Append"

        On Error GoTo ErrorHandler
        Dim plCount As Integer
        Dim plItem As Integer

        ' Find count of items to add
        plCount = poGraph.Count

        ' Ensure array is big enough
        Allocate(poGraph.Count)

        ' Add all the items
        For plItem = 0 To plCount - 1
            ' Each item is stored through Add, so Count grows by poGraph.Count and items keep
            ' their order after the existing ones.
            Add(poGraph(plItem))
        Next

        Exit Sub

ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Sub

    ''' <summary>
    ''' Raises LastItem by the full amount even if free slots already exist. The array is then sized
    ''' to index LastItem, so it holds LastItem + 1 slots, and indexes 0 to LastItem are valid.
    ''' </summary>
    Public Sub Allocate(ByVal plAllocation As Integer)
        Const pcsSource As String = "i2GLGraph.Allocate"

        On Error GoTo ErrorHandler

        ' Increase the space that will be allocated to hold data items
        ctData.LastItem = ctData.LastItem + plAllocation

        ' Ensure the item array is large enough
        ReDim Preserve ctData.Items(ctData.LastItem)

        Exit Sub
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Sub

    ''' <summary>
    ''' Returns the zero-based index the item was stored at; that index is the new Count minus one.
    ''' </summary>
    Friend Function Add(ByRef ptItem As i2GLItemType) As Integer
        Const pcsSource As String = "i2GLGraph.Add"

        On Error GoTo ErrorHandler
        Dim plIndex As Integer

        ' Ensure array can accept new item
        If ctData.NextItem > ctData.LastItem Then
            ' Only grows when the slot at NextItem does not exist, so the array is never resized
            ' while free slots remain.
            ExtendArray()
        End If

        ' Set the new graph item
        plIndex = ctData.NextItem
        ctData.Items(plIndex) = ptItem

        ' Update Next Item pointer
        ctData.NextItem = plIndex + 1

        ' Return index to item added
        Add = plIndex

        Exit Function
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Function

    Private Sub ExtendArray()
        Const pcsSource As String = "i2GLGraph.ExtendArray"

        On Error GoTo ErrorHandler
        Dim llSize As Integer

        ' Determine the new size of the array
        If ctData.LastItem > 100 Then
            ' Above 100 slots, growth is about a tenth of the current top index, e.g. LastItem 250
            ' adds 25 slots. The "/" gives a Double that is rounded on assignment to Integer, e.g.
            ' 115 / 10 = 11.5 becomes 12.
            llSize = ctData.LastItem / CL_MINIMUM_ALLOCATION
        Else
            ' Small graphs always grow by the fixed minimum of 10 slots.
            llSize = CL_MINIMUM_ALLOCATION
        End If

        ' Allocate the new array space
        Allocate(llSize)

        Exit Sub
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Sub

    Public Sub Trim_Renamed()
        Const pcsSource As String = "i2GLGraph.Trim"

        On Error GoTo ErrorHandler

        ' Only trim the array if it contains at least one annotation
        If ctData.NextItem > 0 Then
            ' Trim the Graph array to size
            ReDim Preserve ctData.Items(ctData.NextItem - 1)
            ctData.LastItem = ctData.NextItem - 1
        End If

        Exit Sub
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Sub

    Public Sub Clear()
        Const pcsSource As String = "i2GLGraph.Clear"

        On Error GoTo ErrorHandler

        ' Discards every stored item; Count becomes 0 and Free becomes 1, as on a new graph.
        Initialise()

        Exit Sub
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Sub

    ''' <summary>
    ''' SortMethod is recorded before the empty check, so it changes even when there is nothing to
    ''' sort. A direction other than ascending or descending leaves the order as it was.
    ''' </summary>
    Public Sub Sort(ByVal peSortMethod As i2GLSortMethod, ByVal peSortDirection As i2GLSortDirection)
        Const pcsSource As String = "i2GLGraph.Sort"

        On Error GoTo ErrorHandler

        ' Set the sort method for this graph
        ctData.SortMethod = peSortMethod

        ' Are there any items to sort?
        If ctData.NextItem <= 0 Then Exit Sub

        ' Now sort the graph
        Select Case peSortDirection
            Case i2GLSortDirection.i2GLsdAscending
                QuickSortAsc(peSortMethod, 0, ctData.NextItem - 1)
            Case i2GLSortDirection.i2GLsdDescending
                QuickSortDesc(peSortMethod, 0, ctData.NextItem - 1)
        End Select

        Exit Sub
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Sub

    ''' <summary>
    ''' Expects the items to be already sorted by peSortMethod, so that equal primary values sit
    ''' next to each other. Each run of equal values is then sorted by peSubSortMethod without
    ''' crossing run borders. For primary values A, A, B, C, C, C the ranges 0 to 1 and 3 to 5 are
    ''' sorted, and B is left alone.
    ''' </summary>
    Public Sub SubSort(ByVal peSortMethod As i2GLSortMethod, ByVal peSubSortMethod As i2GLSortMethod, ByVal peSortDirection As i2GLSortDirection)
        Const pcsSource As String = "i2GLGraph.Sort"

        On Error GoTo ErrorHandler
        Dim plItem As Integer
        Dim plStartItem As Integer
        Dim oLastSortValue As Object
        Dim oSortValue As Object

        ' Are there any items to sort?
        If ctData.NextItem <= 0 Then Exit Sub

        ' Get the first Sort Value
        oLastSortValue = ItemSortValue(peSortMethod, 0)
        ' Runs are compared as Object values; with Option Compare Text, string values that differ
        ' only in letter case count as equal and stay in one run.
        plStartItem = 0

        ' Loop through the graph to find sets where the primary sort value is the same
        For plItem = 1 To ctData.NextItem - 1

            ' Get this sort value
            oSortValue = ItemSortValue(peSortMethod, plItem)

            ' If the value has changed then time to sort
            If oSortValue <> oLastSortValue Then

                ' Is a sort required?
                If plItem > plStartItem + 1 Then
                    Select Case peSortDirection
                        Case i2GLSortDirection.i2GLsdAscending
                            QuickSortAsc(peSubSortMethod, plStartItem, plItem - 1)
                        Case i2GLSortDirection.i2GLsdDescending
                            QuickSortDesc(peSubSortMethod, plStartItem, plItem - 1)
                    End Select
                End If

                ' Now time for a new sort
                plStartItem = plItem
                ' A run of a single item needs no sort, so only runs of two or more are passed on.
                oLastSortValue = oSortValue

            End If


        Next plItem

        ' Do a final subsort
        If plItem > plStartItem + 1 Then
            ' After the For loop plItem equals Count, so this sorts the last run from plStartItem
            ' to Count - 1. With one item the loop body never runs and plItem stays 1, so nothing
            ' is sorted.
            Select Case peSortDirection
                Case i2GLSortDirection.i2GLsdAscending
                    QuickSortAsc(peSubSortMethod, plStartItem, plItem - 1)
                Case i2GLSortDirection.i2GLsdDescending
                    QuickSortDesc(peSubSortMethod, plStartItem, plItem - 1)
            End Select
        End If


        Exit Sub
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Sub

    ''' <summary>
    ''' In-place quicksort of the inclusive range plLeftIndex to plRightIndex. The pivot is a value,
    ''' not a position, so swaps may move the pivot item without harm. Keys are compared as Objects,
    ''' so all items in the range must yield keys that can be compared with each other.
    ''' </summary>
    Private Sub QuickSortAsc(ByVal peSortMethod As i2GLSortMethod, ByVal plLeftIndex As Integer, ByVal plRightIndex As Object)
        Const pcsSource As String = "i2GLGraph.QuickSortAsc"

        On Error GoTo ErrorHandler
        Dim plLft As Integer
        Dim plRght As Integer
        Dim oMiddleValue As Object

        ' Initialise Left and Right pointers
        plLft = plLeftIndex
        plRght = plRightIndex

        ' Get the middle value of the list being sorted
        oMiddleValue = ItemSortValue(peSortMethod, (plLft + plRght) / 2)

        ' The pivot index (plLft + plRght) / 2 is a Double rounded to even when passed as Integer,
        ' e.g. 0 and 3 give 1.5, so index 2. It always stays inside the range.
        Do
            ' Find the first value from the left in the list that is greater than the middle value
            While ((ItemSortValue(peSortMethod, plLft) < oMiddleValue) And (plLft < plRightIndex))
                plLft = plLft + 1
            End While

            ' Find the first value from the right in the list that is less than the middle value
            While ((ItemSortValue(peSortMethod, plRght) > oMiddleValue) And (plRght > plLeftIndex))
                plRght = plRght - 1
            End While

            ' If the left value is not to the left of the right value
            ' then swap the values
            If plLft <= plRght Then
                ' Items with equal keys are not swapped, which avoids needless moves, but both
                ' pointers still advance so the loop always makes progress.
                If (ItemSortValue(peSortMethod, plLft) <> ItemSortValue(peSortMethod, plRght)) Then
                    Call SwapArrayEntries(plLft, plRght)
                End If
                plLft = plLft + 1
                plRght = plRght - 1
            End If

            ' Until left is greater than right
        Loop Until plLft > plRght

        ' Each side is recursed into only if it holds two or more items. Recursion depth grows
        ' with range size when the pivot splits badly.
        If plLeftIndex < plRght Then
            Call QuickSortAsc(peSortMethod, plLeftIndex, plRght)
        End If
        If plLft < plRightIndex Then
            Call QuickSortAsc(peSortMethod, plLft, plRightIndex)
        End If


        Exit Sub
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Sub

    ''' <summary>
    ''' Mirror of QuickSortAsc with the comparisons reversed, so larger keys come first. The same
    ''' range, pivot and equal-key rules apply.
    ''' </summary>
    Private Sub QuickSortDesc(ByVal peSortMethod As i2GLSortMethod, ByVal plLeftIndex As Integer, ByVal plRightIndex As Object)
        Const pcsSource As String = "i2GLGraph.QuickSortDesc"

        On Error GoTo ErrorHandler
        Dim plLft As Integer
        Dim plRght As Integer
        Dim oMiddleValue As Object

        ' Initialise Left and Right pointers
        plLft = plLeftIndex
        plRght = plRightIndex

        ' Get the middle value of the list being sorted
        oMiddleValue = ItemSortValue(peSortMethod, (plLft + plRght) / 2)

        Do
            ' Find the first value from the left in the list that is less than the middle value
            While ((ItemSortValue(peSortMethod, plLft) > oMiddleValue) And (plLft < plRightIndex))
                plLft = plLft + 1
            End While

            ' Find the first value from the right in the list that is greater than the middle value
            While ((ItemSortValue(peSortMethod, plRght) < oMiddleValue) And (plRght > plLeftIndex))
                plRght = plRght - 1
            End While

            ' If the left value is not to the left of the right value
            ' then swap the values
            If (plLft <= plRght) Then
                If (ItemSortValue(peSortMethod, plLft) <> ItemSortValue(peSortMethod, plRght)) Then
                    Call SwapArrayEntries(plLft, plRght)
                End If
                plLft = plLft + 1
                plRght = plRght - 1
            End If

            ' Until left is greater than right
        Loop Until (plLft > plRght)

        If (plLeftIndex < plRght) Then

            Call QuickSortDesc(peSortMethod, plLeftIndex, plRght)
        End If
        If (plLft < plRightIndex) Then

            Call QuickSortDesc(peSortMethod, plLft, plRightIndex)
        End If


        Exit Sub
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Sub

    Private Sub SwapArrayEntries(ByVal plIndex1 As Integer, ByVal plIndex2 As Integer)
        Const pcsSource As String = "i2GLGraph.SwapArrayEntries"

        On Error GoTo ErrorHandler
        Dim ptItem As i2GLItemType

        ' Swap the two array entries
        ptItem = ctData.Items(plIndex1)
        ctData.Items(plIndex1) = ctData.Items(plIndex2)
        ctData.Items(plIndex2) = ptItem

        Exit Sub
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Sub

    ''' <summary>
    ''' Returns the key for one item under the given method. Order, position, extent, type and the
    ''' other fields are read from the stored item. Any method not listed leaves the result as
    ''' Nothing.
    ''' </summary>
    Private Function ItemSortValue(ByVal peSortMethod As i2GLSortMethod, ByVal plIndex As Integer) As Object
        Const pcsSource As String = "i2GLGraph.ItemSortValue"

        On Error GoTo ErrorHandler
        Dim ptItem As i2GLItemType
        Dim oValue As Object

        oValue = Nothing

        ' Get Item
        ptItem = ctData.Items(plIndex)

        ' Get the item sort value
        Select Case peSortMethod
            Case i2GLSortMethod.i2GLsmByOrder

                oValue = ptItem.Order

            Case i2GLSortMethod.i2GLsmByDateTime

                ' special
                oValue = ptItem.DateTime

            Case i2GLSortMethod.i2GLsmByOX

                oValue = ptItem.OX

            Case i2GLSortMethod.i2GLsmByOY

                oValue = ptItem.OY

            Case i2GLSortMethod.i2GLsmByAnalysis

                ' special
                oValue = ptItem.Analysis

            Case i2GLSortMethod.i2GLsmByTag

                ' special
                oValue = ptItem.Tag

            Case i2GLSortMethod.i2GLsmByLeft
                oValue = ptItem.Extent.Left_Renamed

            Case i2GLSortMethod.i2GLsmByTop
                oValue = ptItem.Extent.Top

            Case i2GLSortMethod.i2GLsmByRight
                oValue = ptItem.Extent.Right_Renamed

            Case i2GLSortMethod.i2GLsmByBottom
                oValue = ptItem.Extent.Bottom

            Case i2GLSortMethod.i2GLsmByWidth
                oValue = ptItem.Extent.Width

            Case i2GLSortMethod.i2GLsmByHeight
                oValue = ptItem.Extent.Height

            Case i2GLSortMethod.i2GLsmByX
                oValue = ptItem.X

            Case i2GLSortMethod.i2GLsmByY
                oValue = ptItem.Y

            Case i2GLSortMethod.i2GLsmByType
                oValue = ptItem.Type

        End Select

        ' Return the value to sort
        ItemSortValue = oValue

        Exit Function
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Function

    ''' <summary>
    ''' Returns -1 when no item is controlling, including when the graph is empty.
    ''' </summary>
    Public Function FirstControllingItemIndex() As Integer
        Const pcsSource As String = "i2GLGraph.FirstControllingItemIndex"

        On Error GoTo ErrorHandler
        Dim plItem As Integer

        FirstControllingItemIndex = -1

        For plItem = 0 To Count - 1
            If ctData.Items(plItem).Controlling Then
                FirstControllingItemIndex = plItem
                Exit Function
            End If
        Next

        Exit Function
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Function

    ''' <summary>
    ''' Puts every counted item back at its OX and OY values; slots beyond Count are left as they
    ''' are.
    ''' </summary>
    Public Sub ResetPositions()
        Const pcsSource As String = "i2GLGraph.ResetPositions"

        On Error GoTo ErrorHandler
        Dim plItem As Integer

        For plItem = 0 To Count - 1
            ctData.Items(plItem).X = ctData.Items(plItem).OX
            ctData.Items(plItem).Y = ctData.Items(plItem).OY
        Next

        Exit Sub
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Sub

    Public Function LastControllingItemIndex() As Integer
        Const pcsSource As String = "i2GLGraph.LastControllingItemIndex"

        On Error GoTo ErrorHandler
        Dim plItem As Integer

        LastControllingItemIndex = -1

        For plItem = Count - 1 To 0 Step -1
            If ctData.Items(plItem).Controlling Then
                LastControllingItemIndex = plItem
                Exit Function
            End If
        Next

        Exit Function
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Function

    Public Function FirstOrderedItemIndex() As Integer
        Const pcsSource As String = "i2GLGraph.FirstOrderedItemIndex"

        On Error GoTo ErrorHandler
        Dim plItem As Integer

        FirstOrderedItemIndex = -1

        For plItem = 0 To Count - 1
            If ctData.Items(plItem).Ordered Then
                FirstOrderedItemIndex = plItem
                Exit Function
            End If
        Next

        Exit Function
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Function

    Public Function LastOrderedItemIndex() As Integer
        Const pcsSource As String = "i2GLGraph.LastOrderedItemIndex"

        On Error GoTo ErrorHandler
        Dim plItem As Integer

        LastOrderedItemIndex = -1

        For plItem = Count - 1 To 0 Step -1
            If ctData.Items(plItem).Ordered Then
                LastOrderedItemIndex = plItem
                Exit Function
            End If
        Next

        Exit Function
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Function

    Public Function FirstSelectedItemIndex() As Integer
        Const pcsSource As String = "i2GLGraph.FirstSelectedItemIndex"

        On Error GoTo ErrorHandler
        Dim plItem As Integer

        FirstSelectedItemIndex = -1

        For plItem = 0 To Count - 1
            If ctData.Items(plItem).Selected Then
                FirstSelectedItemIndex = plItem
                Exit Function
            End If
        Next

        Exit Function
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Function

    Public Function LastSelectedItemIndex() As Integer
        Const pcsSource As String = "i2GLGraph.LastSelectedItemIndex"

        On Error GoTo ErrorHandler
        Dim plItem As Integer

        LastSelectedItemIndex = -1

        For plItem = Count - 1 To 0 Step -1
            If ctData.Items(plItem).Selected Then
                LastSelectedItemIndex = plItem
                Exit Function
            End If
        Next

        Exit Function
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Function

    ''' <summary>
    ''' Searches strictly after plAfterIndex, so passing -1 starts at the first item. Returns -1
    ''' when there is no match before Count.
    ''' </summary>
    Public Function NextControllingItemIndex(ByVal plAfterIndex As Integer) As Integer
        Const pcsSource As String = "i2GLGraph.NextControllingItemIndex"

        On Error GoTo ErrorHandler
        Dim plItem As Integer

        NextControllingItemIndex = -1

        For plItem = plAfterIndex + 1 To Count - 1
            If ctData.Items(plItem).Controlling Then
                NextControllingItemIndex = plItem
                Exit Function
            End If
        Next

        Exit Function
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Function

    ''' <summary>
    ''' Searches strictly before plBeforeIndex, so passing Count starts at the last item and passing
    ''' 0 returns -1 at once.
    ''' </summary>
    Public Function PrevControllingItemIndex(ByVal plBeforeIndex As Integer) As Integer
        Const pcsSource As String = "i2GLGraph.PrevControllingItemIndex"

        On Error GoTo ErrorHandler
        Dim plItem As Integer

        PrevControllingItemIndex = -1

        For plItem = plBeforeIndex - 1 To 0 Step -1
            If ctData.Items(plItem).Controlling Then
                PrevControllingItemIndex = plItem
                Exit Function
            End If
        Next

        Exit Function
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Function

    ''' <summary>
    ''' Same rules as NextControllingItemIndex, testing Ordered instead.
    ''' </summary>
    Public Function NextOrderedItemIndex(ByVal plAfterIndex As Integer) As Integer
        Const pcsSource As String = "i2GLGraph.NextOrderedItemIndex"

        On Error GoTo ErrorHandler
        Dim plItem As Integer

        NextOrderedItemIndex = -1

        For plItem = plAfterIndex + 1 To Count - 1
            If ctData.Items(plItem).Ordered Then
                NextOrderedItemIndex = plItem
                Exit Function
            End If
        Next

        Exit Function
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Function

    ''' <summary>
    ''' Same rules as PrevControllingItemIndex, testing Ordered instead.
    ''' </summary>
    Public Function PrevOrderedItemIndex(ByVal plBeforeIndex As Integer) As Integer
        Const pcsSource As String = "i2GLGraph.PrevOrderedItemIndex"

        On Error GoTo ErrorHandler
        Dim plItem As Integer

        PrevOrderedItemIndex = -1

        For plItem = plBeforeIndex - 1 To 0 Step -1
            If ctData.Items(plItem).Ordered Then
                PrevOrderedItemIndex = plItem
                Exit Function
            End If
        Next

        Exit Function
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Function

    ''' <summary>
    ''' Same rules as NextControllingItemIndex, testing Selected instead.
    ''' </summary>
    Public Function NextSelectedItemIndex(ByVal plAfterIndex As Integer) As Integer
        Const pcsSource As String = "i2GLGraph.NextSelectedItemIndex"

        On Error GoTo ErrorHandler
        Dim plItem As Integer

        NextSelectedItemIndex = -1

        For plItem = plAfterIndex + 1 To Count - 1
            If ctData.Items(plItem).Selected Then
                NextSelectedItemIndex = plItem
                Exit Function
            End If
        Next

        Exit Function
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Function

    ''' <summary>
    ''' Same rules as PrevControllingItemIndex, testing Selected instead.
    ''' </summary>
    Public Function PrevSelectedItemIndex(ByVal plBeforeIndex As Integer) As Integer
        Const pcsSource As String = "i2GLGraph.PrevSelectedItemIndex"

        On Error GoTo ErrorHandler
        Dim plItem As Integer

        PrevSelectedItemIndex = -1

        For plItem = plBeforeIndex - 1 To 0 Step -1
            If ctData.Items(plItem).Selected Then
                PrevSelectedItemIndex = plItem
                Exit Function
            End If
        Next

        Exit Function
ErrorHandler:
        ' we got an error!
        ErrorManager.ReRaise(Err, pcsSource)

    End Function

End Class
