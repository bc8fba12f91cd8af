Option Strict Off
Option Explicit On

''' <summary>
''' A doubly linked list whose GmpListItem nodes are joined through Pred and Succ. It holds either
''' references or values, never both, as tracked by mblnObjectValues. Item handles are returned by
''' the insert methods and passed back to move, remove and navigate, and they must belong to this
''' list.
''' </summary>
Public Class GmpList
  Implements System.Collections.IEnumerable
  
  
  '
  ' FILE:          CLSLLIST.CLS
  ' OPERATIONS:     CLASS
  ' DESCRIPTION:
  '       VB CLASS FOR LINKED-LIST OBJECTS
  '
  ' THE CLASS PROVIDES:
  '       ARBITRARY UNTYPED DATA ITEMS
  '       EXPLICIT FILING FUNCTIONS TO HELP MAKE PERSISTENT STORAGE OF LISTS MORE
  '                               PREDICTABLE
  '       USE OF i2 STANDARD ERROR HANDLING IN VB
  '
  ' CREATION DATE   : AUGUST 1996
  '
  
  
  Private Const strCOMPONENT_NAME As String = "GmpList"
  
  ''' <summary>
  ''' Each operation keeps mlngCount up to date rather than recounting it. It is 0 exactly when both
  ''' mobjFirstItem and mobjLastItem are Nothing.
  ''' </summary>
  Private mlngCount As Integer
  Private mobjFirstItem As GmpListItem
  Private mobjLastItem As GmpListItem
  Private mblnObjectValues As Boolean
  
  
  '----------------------------------------------------------------------------------
  ' Procedure:   clsGmpList.GetEnumerator  ( Function )
  '
  ' Description:
  '   Returns a new ListWalker that will step across elements in the List starting
  '   at the front.
  '----------------------------------------------------------------------------------
  '
  Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    On Error GoTo ErrLabel
  
  
    Return New CListWalker(Me, True)
  Exit Function
  
  
  '----------------------------------------------------------------------------------
  '  ERROR HANDLING
  '----------------------------------------------------------------------------------
  '
ErrLabel:
  
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetEnumerator", False)
    TheErrorManager.ReRaiseSavedErr(False)
  
  End Function
  
  
  
  
  Private Sub Class_Initialize_Renamed()
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.Class_Initialize
  '
  ' Description:  Class initialization procedure
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
    ResetList()
  Exit Sub
  
ErrLabel:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Sub
  
  
  
  
  ''' <summary>
  ''' A new list starts empty in object mode through ResetList.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    Class_Initialize_Renamed()
  End Sub
  
  
  
  
  Private Sub Class_Terminate_Renamed()
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.Class_Terminate
  '
  ' Description:  Class termination procedure
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
    Clear()
  Exit Sub
  
ErrLabel:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
    TheErrorManager.DisplaySavedErrAsException()
  End Sub
  
  
  
  
  Public ReadOnly Property Count() As Integer
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.Count  (Property Get)
  '
  ' Description:  The number of items in the list
  '
  '----------------------------------------------------------------------------------
  '
    Get
    On Error GoTo ErrLabel
  
      Count = mlngCount
    Exit Property
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property
  
  
  
  
  Public ReadOnly Property ReadFirst() As Object
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.ReadFirst  (Property Get)
  '
  ' Description:  Returns the object at the front of the list without removing
  '             it from the list, e.g. Set obj = lstCol.ReadFirst
  '
  '----------------------------------------------------------------------------------
  '
    Get
    On Error GoTo ErrLabel
  
      ' An empty list is reported as 5058.
      If (mobjFirstItem Is Nothing) Then
        ReadFirst = Nothing
        TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EMPTY_LIST, strCOMPONENT_NAME)
      ElseIf (IsReference(mobjFirstItem.Data)) Then
        Return mobjFirstItem.Data
      Else
        Return mobjFirstItem.Data
      End If
    Exit Property
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReadFirst(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property
  
  
  
  
  Public ReadOnly Property ReadLast() As Object
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.ReadLast  (Property Get)
  '
  ' Description:  Returns the object at the end of the list without removing
  '             it from the list, e.g. Set obj = lstCol.ReadLast
  '
  '----------------------------------------------------------------------------------
  '
    Get
    On Error GoTo ErrLabel
  
      ' An empty list is reported as 5058.
      If (mobjLastItem Is Nothing) Then
        ReadLast = Nothing
        TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EMPTY_LIST, strCOMPONENT_NAME)
      ElseIf (IsReference(mobjLastItem.Data)) Then
        Return mobjLastItem.Data
      Else
        Return mobjLastItem.Data
      End If
    Exit Property
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReadLast(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property
  
  
  
  
  Public ReadOnly Property First() As GmpListItem
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.First  (Property Get)
  '
  ' Description:  The first item within the list
  '
  '----------------------------------------------------------------------------------
  '
    Get
    On Error GoTo ErrLabel
  
      First = mobjFirstItem
    Exit Property
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "First(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property
  
  
  
  
  Public ReadOnly Property Last() As GmpListItem
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.Last  (Property Get)
  '
  ' Description:  The last item within the list
  '
  '----------------------------------------------------------------------------------
  '
    Get
    On Error GoTo ErrLabel
  
      Last = mobjLastItem
    Exit Property
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Last(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property
  
  
  '---------------------------------------------------------------------------------
  ' Procedure:    clsGmpList.Item ( Property Get )
  '
  '   Gets the ItemNth item in the List
  '   BIG-O Rank: O(N)   (Not cyclic array like an array, ittererate from ends)
  '  ListItem.Item(1) = List.First
  '  ListItem.Item(ListItem.Count) = List.Last
  Default Public ReadOnly Property Item(ByVal Position As Integer) As GmpListItem
    Get
        On Error GoTo ErrLabel
        Dim i As Integer
        Dim lngDistToStart As Integer
        Dim lngDistToEnd As Integer
        Dim objTmpListItem As GmpListItem
        ' Positions are 1-based, and the walk starts from the nearer end. With Count 10 and
        ' Position 7, DistToStart is 6 and DistToEnd is 3, so the walk takes three Pred steps from
        ' the last item. Equal distances walk backwards.
        lngDistToStart = Position - 1
        lngDistToEnd = mlngCount - Position
        ' On an empty list, Position 1 gives DistToStart 0 and returns Nothing without raising.
        If lngDistToStart = 0 Then
            objTmpListItem = mobjFirstItem
        ElseIf lngDistToEnd = 0 Then
            objTmpListItem = mobjLastItem
        Else
            ' A position below 1 or above Count is reported as 5057.
            If lngDistToStart > 0 And lngDistToEnd > 0 Then
                If lngDistToStart < lngDistToEnd Then
                    'search forwards
                    objTmpListItem = mobjFirstItem
                    For i = 1 To lngDistToStart
                        objTmpListItem = objTmpListItem.Succ
                    Next i
                Else
                    'search backwards
                    objTmpListItem = mobjLastItem
                    For i = 1 To lngDistToEnd
                        objTmpListItem = objTmpListItem.Pred
                    Next i
                End If
            Else
                objTmpListItem = Nothing
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_INVALID_LIST_POSITION, strCOMPONENT_NAME)
            End If
        End If
        Item = objTmpListItem
        Exit Property
        
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Item(Get)", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property
  
  
  '---------------------------------------------------------------------------------
  ' Procedure:    clsGmpList.Succ ( Property Get )
  '
  '   Gets the item that follows ListItem.  The last item's successor is Nothing
  '   BIG-O Rank: O(1)
  Public ReadOnly Property Succ(ByVal ListItem As GmpListItem) As GmpListItem
    Get
      On Error GoTo ErrLabel
  
      ' A Nothing argument fails on the member access and goes to the error handler.
      Succ = ListItem.Succ
      Exit Property
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Succ(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property
  
  
  
  
  Public ReadOnly Property Pred(ByVal ListItem As GmpListItem) As GmpListItem
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.Pred  (Property Get)
  '
  ' Description:  Gets the item that preceeds the given item.
  '
  '               THIS PRECEEDENCE IS RELATIVE TO THE INTERNAL REPRESENTATION
  '               OF THE LIST, NOT WHAT 'FRONT' MAY MEAN IN CONTEXT.
  '
  '----------------------------------------------------------------------------------
  '
    Get
    On Error GoTo ErrLabel
  
       Pred = ListItem.Pred
    Exit Property
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pred(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property
  
  
  
  
  Public ReadOnly Property CyclicSucc(ByVal ListItem As GmpListItem) As GmpListItem
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.CyclicSucc  (Property Get)
  '
  ' Description:  Gets the item that follows the given item.  When the end of the
  '             list is encountered, this function restarts at the beginning of
  '             the list.
  '
  '----------------------------------------------------------------------------------
  '
    Get
    On Error GoTo ErrLabel
  
      Dim objTemp As GmpListItem
      objTemp = ListItem.Succ
      ' The last item wraps to the first, so on a one-item list the item is its own successor.
      If (objTemp Is Nothing) Then
        CyclicSucc = mobjFirstItem
      Else
        CyclicSucc = objTemp
      End If
    Exit Property
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicSucc(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property
  
  
  
  
  Public ReadOnly Property CyclicPred(ByVal ListItem As GmpListItem) As GmpListItem
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.CyclicPred  (Property Get)
  '
  ' Description:  Gets the item that preceeds the given item.  When the beginning
  '             of the list is encountered, this function restarts at the end of
  '             the list.  This processing of the list is useful just as the
  '             alternate of CyclicSucc is.
  '
  '----------------------------------------------------------------------------------
  '
    Get
    On Error GoTo ErrLabel
  
      Dim objTemp As GmpListItem
      objTemp = ListItem.Pred
      ' The first item wraps to the last, so on a one-item list the item is its own predecessor.
      If (objTemp Is Nothing) Then
        CyclicPred = mobjLastItem
      Else
        CyclicPred = objTemp
      End If
    Exit Property
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicPred(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property
  
  
  
  
  '---------------------------------------------------------------------------------
  ' Procedure:    clsGmpList.Rank ( Property Get )
  '
  '   Gets the Position of Data in the list ( BIG-O Rank: O(N) )
  Public ReadOnly Property Rank(ByVal Data As Object) As Integer
    Get
      On Error GoTo ErrLabel
  
      Dim objListItem As GmpListItem
      Dim intPosition As Integer
      intPosition = 0
      objListItem = mobjFirstItem
      ' References match by identity and values by Equals, and items of the other kind are
      ' skipped. The result is a 1-based position; an empty list or absent data gives 0.
      If (IsReference(Data)) Then
        Do While Not objListItem Is Nothing
          intPosition = intPosition + 1
          If IsReference(objListItem.Data) Then
            If objListItem.Data Is Data Then
              Exit Do '...while
            End If
          End If
          objListItem = objListItem.Succ
        Loop
      Else
        ' value data
        Do While Not objListItem Is Nothing
          intPosition = intPosition + 1
          If Not IsReference(objListItem.Data) Then
            If (objListItem.Data.Equals(Data)) Then
              Exit Do '...while
            End If
          End If
          objListItem = objListItem.Succ
        Loop
      End If
      If objListItem Is Nothing Then intPosition = 0
      Rank = intPosition
      Exit Property
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Rank(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property
  
  
  
  
  ''' <summary>
  ''' This is Friend so the join methods can compare kinds across lists.
  ''' </summary>
  Friend ReadOnly Property ObjectValues() As Boolean
    Get
      On Error GoTo ErrLabel
  
          ObjectValues = mblnObjectValues
      Exit Property
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ObjectValues(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property
  
  
  
  
  Public Function InsertFirst(ByVal Data As Object) As GmpListItem
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.InsertFirst  ( Function )
  '
  ' Description:  Add the item to the system and return the ListItem
  '               int for use in later ListList calls.  This item should
  '             not be set to anything by the caller.
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      Dim objListItem As GmpListItem
      CheckValueType(Data)
      ' The data is stored as given; for references the item points at the object, but not the
      ' other way.
      objListItem = NewListItem(Data)
      HookBeforeItem(objListItem, mobjFirstItem)
  
      ' The count rises only after the item has been linked.
      mlngCount = mlngCount + 1
      InsertFirst = objListItem
  Exit Function
  
  '----------------------------------------------------------------------------------
  '  Error handling
  '----------------------------------------------------------------------------------
  '
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertFirst", False)
      TheErrorManager.ReRaiseSavedErr(False)
  
  End Function
  
  
  
  
  Public Function InsertLast(ByVal Data As Object) As GmpListItem
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.InsertLast  ( Function )
  '
  ' Description:  Insert the item at the end of the list
  '               and return the ListItem int for use in later ListList calls.
  '               THIS ITEM SHOULD NOT BE SET TO ANYTHING BY THE CALLER.
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      Dim objListItem As GmpListItem
      CheckValueType(Data)
      objListItem = NewListItem(Data)
      HookAfterItem(objListItem, mobjLastItem)
      mlngCount = mlngCount + 1
      InsertLast = objListItem
  Exit Function
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertLast", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Function
  
  
  
  
  Public Function InsertBefore(ByVal Data As Object, ByVal Item As GmpListItem) As GmpListItem
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.InsertBefore  ( Function )
  '
  ' Description:  Insert the item before the given item in the list and return
  '             the ListItem int for use in later ListList calls.
  '             THIS ITEM SHOULD NOT BE SET TO ANYTHING BY THE CALLER.
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      Dim objListItem As GmpListItem
      CheckValueType(Data)
      objListItem = NewListItem(Data)
      HookBeforeItem(objListItem, Item)
      mlngCount = mlngCount + 1
      InsertBefore = objListItem
  Exit Function
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertBefore", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Function
  
  
  
  
  Public Function InsertAfter(ByVal Data As Object, ByVal Item As GmpListItem) As GmpListItem
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.InsertAfter  ( Function )
  '
  ' Description:  Insert the item after the given item in the list and return
  '             the ListItem int for use in later ListList calls.
  '             THIS ITEM SHOULD NOT BE SET TO ANYTHING BY THE CALLER.
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      Dim objListItem As GmpListItem
      CheckValueType(Data)
      objListItem = NewListItem(Data)
      HookAfterItem(objListItem, Item)
      mlngCount = mlngCount + 1
      InsertAfter = objListItem
  Exit Function
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertAfter", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Function
  
  
  
  
  '---------------------------------------------------------------------------------
  ' Procedure: clsGmpList.MoveFirst()
  '
  '   Description:
  '       Moves the item to the beginning of the list
  '---------------------------------------------------------------------------------
  '
  Public Sub MoveFirst(ByRef Item As GmpListItem)
    On Error GoTo ErrLabel
  
    ' Unhooking then hooking leaves Count unchanged. If Item is the only item, unhooking empties
    ' the list and the hook makes it the sole item again.
    UnHookItem(Item)
    HookBeforeItem(Item, mobjFirstItem)
  Exit Sub
  
ErrLabel:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveFirst", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Sub
  
  
  
  
  '---------------------------------------------------------------------------------
  ' Procedure: clsGmpList.MoveLast()
  '
  '   Description:
  '       Moves the item to the end of the list
  '---------------------------------------------------------------------------------
  '
  Public Sub MoveLast(ByRef Item As GmpListItem)
    On Error GoTo ErrLabel
  
    UnHookItem(Item)
    HookAfterItem(Item, mobjLastItem)
  Exit Sub
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveLast", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Sub
  
  
  
  
  '---------------------------------------------------------------------------------
  ' Procedure: clsGmpList.MoveBefore()
  '
  '   Description:
  '       Moves the item before the given item in the list.
  '---------------------------------------------------------------------------------
  '
  Public Sub MoveBefore(ByVal Item As GmpListItem, ByVal Before As GmpListItem)
    On Error GoTo ErrLabel
  
    ' Item must be in this list, and Before must be a different item, since Item's old links are
    ' read while hooking.
    UnHookItem(Item)
    HookBeforeItem(Item, Before)
  Exit Sub
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveBefore", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Sub
  
  
  
  
  '---------------------------------------------------------------------------------
  ' Procedure: clsGmpList.MoveAfter()
  '
  '   Description:
  '       Move the item after the given item in the list
  '---------------------------------------------------------------------------------
  '
  Public Sub MoveAfter(ByRef Item As GmpListItem, ByRef After As GmpListItem)
    On Error GoTo ErrLabel
  
    UnHookItem(Item)
    HookAfterItem(Item, After)
  Exit Sub
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveAfter", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Sub
  
  
  
  
  Public Function PopFirst() As Object
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.PopFirst  ( Function )
  '
  ' Description:  Removes the item at the front of the list, and returns the item
  '             e.g. Set obj = lstCol.PopFirst()
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      Dim objListItem As GmpListItem
      If (mlngCount = 0) Then
        ' An empty list returns VariantType.Null, not Nothing, and changes nothing. Check Count to
        ' tell an empty list apart from a stored value.
        PopFirst = VariantType.Null
        Exit Function
      End If
  
      objListItem = mobjFirstItem
      mobjFirstItem = mobjFirstItem.Succ
      ' Popping the only item empties the list, so the tail must be cleared too.
      If (mobjFirstItem Is Nothing) Then
        mobjLastItem = Nothing
      Else
        mobjFirstItem.Pred = Nothing
      End If
  
      ' The reference is copied to the result before the item lets go of it.
      If (IsReference(objListItem.Data)) Then
        PopFirst = objListItem.Data
        objListItem.Data = Nothing
      Else
        PopFirst = objListItem.Data
      End If
  
      ' The popped item's links are cleared so it no longer holds its former neighbours.
      objListItem.Pred = Nothing
      objListItem.Succ = Nothing
      objListItem = Nothing
  
      mlngCount = mlngCount - 1
  Exit Function
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PopFirst", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Function
  
  
  
  
  Public Function PopLast() As Object
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.PopLast  ( Function )
  '
  ' Description:  Removes the item at the end of the list, and returns the item
  '             e.g. Set obj = lstCol.PopLast()
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      Dim objListItem As GmpListItem
      If (mlngCount = 0) Then
        PopLast = VariantType.Null
        Exit Function
      End If
  
      objListItem = mobjLastItem
      mobjLastItem = mobjLastItem.Pred
      ' Popping the only item empties the list, so the head must be cleared too.
      If (mobjLastItem Is Nothing) Then
        mobjFirstItem = Nothing
      Else
        mobjLastItem.Succ = Nothing
      End If
  
      If (IsReference(objListItem.Data)) Then
        PopLast = objListItem.Data
        objListItem.Data = Nothing
      Else
        PopLast = objListItem.Data
      End If
      objListItem.Pred = Nothing
      objListItem.Succ = Nothing
      objListItem = Nothing
      mlngCount = mlngCount - 1
  Exit Function
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PopLast", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Function
  
  
  
  
  '---------------------------------------------------------------------------------
  ' Procedure: clsGmpList.Remove()
  '
  '   Description:
  '       Remove the Item and return its data
  '---------------------------------------------------------------------------------
  '
  Public Function Remove(ByVal Item As GmpListItem) As Object
    On Error GoTo ErrLabel
  
    ' The data is taken before the item is unhooked, and for references the item gives up its
    ' copy. The item must belong to this list, since unhooking rewrites this list's head and tail.
    ' Its own Pred and Succ are left as they were.
    If (IsReference(Item.Data)) Then
      Remove = Item.Data
      Item.Data = Nothing
    Else
      Remove = Item.Data
    End If
    UnHookItem(Item)
    mlngCount = mlngCount - 1
  Exit Function
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Remove", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Function
  
  
  
  
  Public Sub JoinBefore(ByVal List As GmpList)
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.JoinBefore  ( Sub )
  '
  ' Description:  Join the items in the given list into this one before the first
  '             item, leaving the other list empty.
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      ' Joining a list to itself is rejected with 5056, because splicing would link the list's
      ' last item to its own first.
      If ((List Is Me)) Then
        TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_SELF_JOIN_LISTS, strCOMPONENT_NAME)
      End If
  
      If (List.Count > 0) Then
        ' An empty destination takes over the source's head, tail, count and kind unchanged.
        If (mlngCount = 0) Then
  ' special case: If the destination list is empty, make the join work too by
  ' changing teh list direction
          mobjFirstItem = List.First
          mobjLastItem = List.Last
          mlngCount = List.Count
          mblnObjectValues = List.ObjectValues
        Else
          ' Both lists must hold the same kind of data; a mismatch is reported as 5054.
          If mblnObjectValues = List.ObjectValues Then
            ' The links are made before mobjFirstItem moves, because they need the old head.
            List.Last.Succ = mobjFirstItem
            mobjFirstItem.Pred = List.Last
            mobjFirstItem = List.First
            mlngCount = mlngCount + List.Count
          Else
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_LIST, strCOMPONENT_NAME)
          End If
        End If
  
        ' The source list is emptied without unlinking anything, since its items now belong to
        ' this list.
        List.ResetList()
      End If
  Exit Sub
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "JoinBefore", False)
      TheErrorManager.ReRaiseSavedErr(False)
  
  End Sub
  
  
  
  
  Public Sub JoinAfter(ByVal List As GmpList)
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.JoinAfter  ( Sub )
  '
  ' Description:  Join the items in the given list into this one after lstCol, leaving
  '             the other list
  '             empty.
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      If ((List Is Me)) Then
        TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_SELF_JOIN_LISTS, strCOMPONENT_NAME)
      End If
  
      If (List.Count > 0) Then
        ' An empty destination takes over the source's head, tail, count and kind unchanged.
        If (mlngCount = 0) Then
  ' special case: If the destination list is empty, make the join work too by
  ' changing teh list direction
          mobjFirstItem = List.First
          mobjLastItem = List.Last
          mlngCount = List.Count
          mblnObjectValues = List.ObjectValues
        Else
          If mblnObjectValues = List.ObjectValues Then
            ' The source's first item is linked to the old tail before mobjLastItem moves to the
            ' source's last.
            mobjLastItem.Succ = List.First
            List.First.Pred = mobjLastItem
            mobjLastItem = List.Last
            mlngCount = mlngCount + List.Count
          Else
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_LIST, strCOMPONENT_NAME)
          End If
        End If
  
        List.ResetList()
      End If
  Exit Sub
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "JoinAfter", False)
      TheErrorManager.ReRaiseSavedErr(False)
  
  End Sub
  
  
  
  
  
  Public Function Split_Renamed(ByRef SplitItem As GmpListItem, ByRef SplitPos As GmpGraphManager.GmpListPos) As GmpList
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.Split  ( Function )
  '
  ' Description:  Split the list at the given item, creating a new list to be
  '             returned which starts with the element at objListItem.
  '             If splitting before objListitem, lstCollection will have all the
  '             elements in this list before objListItem, else if after, then
  '             lstCollection will have the rest of the list starting with objListItem.
  '
  '             THIS FUNCTION IS NOT IMPLEMENTED AND HAS NEVER BEEN.
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      Split_Renamed = Nothing
      TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)
  Exit Function
  
ErrLabel:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Split", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Function
  
  
  
  
  Public Sub Reverse()
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.Reverse  ( Sub )
  '
  ' Description:  Reverse the order of the entire list
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      Dim objFirstItem As GmpListItem = mobjFirstItem
      Dim objLastItem As GmpListItem = mobjLastItem
      ' The ends are copied into locals first because ReverseBetween and MoveAfter take them
      ' ByRef, and the loop stops on reaching Item2. If mobjLastItem itself were passed, that end
      ' marker would change each time an item is hooked after it.
      ReverseBetween(objFirstItem, objLastItem)
  Exit Sub
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reverse", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Sub
  
  
  
  
  Public Sub ReverseBetween(ByRef Item1 As GmpListItem, ByRef Item2 As GmpListItem)
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.ReverseBetween  ( Sub )
  '
  ' Description:  Move all items in the list between Item1 and Item2 into the
  '             reverse order.  Item1 and Item2 themselves are not moved.
  '             For example:
  '               a               b
  '                 v       +       v
  '                   1-2-3-4-5-6-7
  '                     ^           ^
  '                     c           d
  '             creating:
  '                       b           a
  '                             v  -    v
  '                         1-6-5-4-3-2-7
  '                            ^         ^
  '                            c         d
  '             The call: lst.ReverseBetween c, d
  '             for the top list produced the bottom one.
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      Dim objNext As GmpListItem
      Dim objTemp As GmpListItem
      ' Lists of zero or one item are left as they are. When Item1 Is Item2 the loop body never
      ' runs.
      If (mlngCount > 1) Then
        objNext = Item1
        ' Each pass moves the item at objNext to just after Item2, so Item2 must be reachable from
        ' Item1 by following Succ. For 1-2-3-4 with Item1 = 1 and Item2 = 4, the list becomes
        ' 2-3-4-1, then 3-4-2-1, then 4-3-2-1.
        Do Until objNext Is Item2
          ' The successor is saved first because MoveAfter rewrites objNext.Succ.
          objTemp = objNext.Succ
          MoveAfter(objNext, Item2)
          objNext = objTemp
        Loop
      End If
  Exit Sub
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReverseBetween", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Sub
  
  
  '---------------------------------------------------------------------------------
  ' Procedure:    clsGmpList.CheckValueType
  '
  '   Description:
  '           Check the passed in parm (Object vs Variant) to see if it matches
  '           the list type (Obj vs Var)
  Private Sub CheckValueType(ByRef varData As Object)
    On Error GoTo ErrLabel
  
    Dim blnIsObject As Boolean
    ' IsReference is True for class instances, strings and arrays, so a list of strings is an
    ' object-valued list.
    blnIsObject = IsReference(varData)
    ' The list's kind is fixed by the first item while the list is empty. After that, an item of
    ' the other kind is rejected with 5054. The check runs before any item is created or linked.
    If (mlngCount > 0) Then
      If (blnIsObject <> mblnObjectValues) Then
        TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_LIST, strCOMPONENT_NAME)
      End If
    End If
  
    mblnObjectValues = blnIsObject
  Exit Sub
  
ErrLabel:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CheckValueType", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Sub
  
  
  
  
  
  Private Function NewListItem(ByRef Data As Object) As GmpListItem
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.NewListItem  ( Function )
  '
  ' Description:  Create a new list item object and return it.
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      Dim objListItem As New GmpListItem
      If (IsReference(Data)) Then
  ' Just make the item point to the data object, and not the other way.  This
  ' way the original object won't be freed even if there are no more
  ' references to the collection.
        objListItem.Data = Data
      Else
        objListItem.Data = Data
      End If
  
      NewListItem = objListItem
  Exit Function
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NewListItem", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Function
  
  
  
  
  Private Sub UnHookItem(ByRef objListItem As GmpListItem)
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.UnHookItem  ( Sub )
  '
  ' Description:  Remove objListItem from its collection
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      Dim objPredItem As GmpListItem
      Dim objSuccItem As GmpListItem
      objPredItem = objListItem.Pred
      objSuccItem = objListItem.Succ
      ' Only the neighbours and the head and tail are updated. The item keeps its own Pred and
      ' Succ, and mlngCount is not changed, so callers either hook the item again at once or
      ' adjust the count themselves.
      If (objPredItem Is Nothing) Then
        mobjFirstItem = objSuccItem
      Else
        objPredItem.Succ = objSuccItem
      End If
  
      If (objSuccItem Is Nothing) Then
        mobjLastItem = objPredItem
      Else
        objSuccItem.Pred = objPredItem
      End If
  Exit Sub
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "UnHookItem", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Sub
  
  
  
  
  Private Sub HookBeforeItem(ByRef objListItem As GmpListItem, ByRef objBeforeItem As GmpListItem)
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.HookBeforeItem  ( Sub )
  '
  ' Description:  Insert objListItem before objBeforeItem
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      Dim objPredItem As GmpListItem
      ' Nothing stands for an empty list, and the item becomes both head and tail. Passing Nothing
      ' while the list holds items would drop them from the head and tail pointers, so only the
      ' empty case may reach here with Nothing.
      If (objBeforeItem Is Nothing) Then
        mobjFirstItem = objListItem
        mobjLastItem = objListItem
        objListItem.Succ = Nothing
        objListItem.Pred = Nothing
        Exit Sub
      End If
  
      ' The old predecessor is read before objBeforeItem.Pred is overwritten. When it is Nothing,
      ' the new item becomes the head.
      objPredItem = objBeforeItem.Pred
      objBeforeItem.Pred = objListItem
      objListItem.Succ = objBeforeItem
      objListItem.Pred = objPredItem
      If (objPredItem Is Nothing) Then
        mobjFirstItem = objListItem
      Else
        objPredItem.Succ = objListItem
      End If
  Exit Sub
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "HookBeforeItem", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Sub
  
  
  
  
  Private Sub HookAfterItem(ByRef objListItem As GmpListItem, ByRef objAfterItem As GmpListItem)
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.HookAfterItem  ( Sub )
  '
  ' Description:  Insert objListItem after objAfterItem
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      Dim objSuccItem As GmpListItem
      If (objAfterItem Is Nothing) Then
        mobjFirstItem = objListItem
        mobjLastItem = objListItem
        objListItem.Succ = Nothing
        objListItem.Pred = Nothing
        Exit Sub
      End If
  
      ' The old successor is read before objAfterItem.Succ is overwritten. When it is Nothing, the
      ' new item becomes the tail.
      objSuccItem = objAfterItem.Succ
      objAfterItem.Succ = objListItem
      objListItem.Pred = objAfterItem
      objListItem.Succ = objSuccItem
      If (objSuccItem Is Nothing) Then
        mobjLastItem = objListItem
      Else
        objSuccItem.Pred = objListItem
      End If
  Exit Sub
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "HookAfterItem", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Sub
  
  
  
  
  ''' <summary>
  ''' This only forgets the items; their links and data are untouched. The join methods call it on
  ''' the source list after this list has taken over those same items, so cutting their links there
  ''' would break this list.
  ''' </summary>
  Friend Sub ResetList()
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.ResetList  ( Sub )
  '
  ' Description:  Reset this list to it's original state.  This is used by JoinList
  '             and Class_Terminate.
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      mobjFirstItem = Nothing
      mobjLastItem = Nothing
      ' An emptied list defaults to object values; the next insert into it sets the kind again
      ' anyway.
      mblnObjectValues = True
      mlngCount = 0
  Exit Sub
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ResetList", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Sub
  
  
  
  
  Public Sub Clear()
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.Clear  ( Sub )
  '
  ' Description:  Remove all elements from this list.
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      Dim objListItem, objTemp As GmpListItem
      objListItem = mobjFirstItem
      Do
        If (objListItem Is Nothing) Then Exit Do
        ' Each item's successor is saved before its links are cut. Items are unlinked one by one
        ' so none keeps its neighbours alive; value data stays in the items.
        objTemp = objListItem.Succ  ' Save the following item
        If (IsReference(objListItem.Data)) Then
          objListItem.Data = Nothing
        End If
        objListItem.Pred = Nothing
        objListItem.Succ = Nothing
        objListItem = objTemp ' Get the following item
      Loop
      ' The kind flag is not reset here; the next insert into the empty list sets it.
      mobjFirstItem = Nothing
      mobjLastItem = Nothing
      mlngCount = 0
  Exit Sub
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Sub
  
  
  
  
  Public Function Copy() As GmpList
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.Copy  ( Function )
  '
  ' Description:  Return a new list holding the contents of this list.
  '             This list is not modified.  This can
  '             be considered a 'shallow' copy.
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      Dim objCopy As GmpList
      Dim objListItem As GmpListItem
      ' This is a shallow copy: new items holding the same references. The copy's kind follows the
      ' first item through InsertLast, and an empty list gives an empty copy.
      objCopy = New GmpList
      objListItem = mobjFirstItem
      Do
        If (objListItem Is Nothing) Then Exit Do
        objCopy.InsertLast(objListItem.Data)
        objListItem = objListItem.Succ
      Loop
      Return objCopy
  Exit Function
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Copy", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Function
  
  
  
  
  Public Sub Sort(Optional ByRef CompareValues As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)
  '----------------------------------------------------------------------------------
  '
  ' Procedure:     clsGmpList.Sort  ( Sub )
  '
  ' Description:  Sort the list.  If CompareValues is nothing or not a valid func,
  '             then data is only sorted if it is non-object data, however,
  '             if the user provides a sort func, then this sort can
  '             be used on object to sort them in some user-defined order.
  '             NOTE: For implementation speed purposes, I've chosen to pull
  '             the List elements into an array, sort the array, then rebuild
  '             the list with the elements in the array.  This makes the overhead
  '             smaller than using an N**2 algorithm to sort in place.
  '
  '----------------------------------------------------------------------------------
  '
    On Error GoTo ErrLabel
  
      ' Lists of fewer than two items are already in order.
      If (mlngCount < 2) Then
        Exit Sub
      End If
  
      ' Object lists need a comparer and are refused with 5055; value lists can be sorted without
      ' one.
      If ((CompareValues Is Nothing) And mblnObjectValues) Then
        TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_COMPARE_VALUES_IN_LIST, strCOMPONENT_NAME)
      End If
  
      Dim i As Integer
      Dim objListItemArray As GmpListItem()
      ' ReDim gives indices 0 to mlngCount and slot 0 stays unused, so Count 3 fills slots 1 to 3.
      ReDim objListItemArray(mlngCount)   ' NOTE: We use 1 based array
      i = 0
      Dim objListItem As GmpListItem
      objListItem = mobjFirstItem
      Do
        If (objListItem Is Nothing) Then Exit Do
        i = i + 1
        objListItemArray(i) = objListItem
        objListItem = objListItem.Succ
      Loop
  
      MSortHelper.SortListArray(Me, objListItemArray, CompareValues, Reverse)
      ' The chain is rebuilt purely from array order after the sort, so only slots 1 to Count
      ' matter. Each item's Succ is cleared as it is appended, so the last one ends the list.
      mobjFirstItem = objListItemArray(1)
      mobjFirstItem.Pred = Nothing
      mobjFirstItem.Succ = Nothing
      mobjLastItem = mobjFirstItem
      For i = 2 To mlngCount
        objListItem = objListItemArray(i)
        mobjLastItem.Succ = objListItem
        objListItem.Pred = mobjLastItem
        objListItem.Succ = Nothing
        mobjLastItem = objListItem
      Next i
      objListItemArray = Nothing
  Exit Sub
  
ErrLabel:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Sort", False)
      TheErrorManager.ReRaiseSavedErr(False)
  End Sub
  
End Class
