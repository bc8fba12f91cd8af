' Keeps GmpFace objects in order in a GmpList and also keeps a Hashtable from each face's Key to
' the GmpListItem node that holds it, so membership tests and node lookups go by key rather than
' by walking the list. Operations that take a face first check membership through Contains, then
' fetch the face's node from the Hashtable and pass that node to the matching GmpList operation.
' Inserts, pops and removals update both structures in the same call. Joins splice another
' GmpFaceList's nodes into this one, index them here and then reset the donor. Procedures record
' failures through TheErrorManager under this component's name and the procedure's name, and most
' then re-raise them.
Option Strict Off
Option Explicit On

Public Class GmpFaceList
    Implements System.Collections.IEnumerable
    ''''''''''''''''''''''''''''''''''''''''''''''''
    'local variable(s) to hold property value(s)
    Private Const strCOMPONENT_NAME = "GmpFaceList"

    ''' <summary>
    ''' Holds the face order. Its nodes are the same GmpListItem objects stored as values in
    ''' mobjFaceItems, so the two must change together.
    ''' </summary>
    Private mobjFaceList As GmpList
    ''' <summary>
    ''' Maps Face.Key to the GmpListItem for that face. Contains depends on this table alone, so a
    ''' face in the list but missing here is treated as absent. Because Hashtable.Add throws on a
    ''' repeated key, no key may appear twice.
    ''' </summary>
    Private mobjFaceItems As System.Collections.Hashtable

    Public Function GetEnumerator() As System.Collections.IEnumerator _
            Implements System.Collections.IEnumerable.GetEnumerator

        On Error GoTo ErrorHandler

        ' Enumeration walks the inner GmpList through a CListWalker, not the Hashtable, so faces
        ' come back in list order.
        GetEnumerator = New CListWalker(mobjFaceList, False)

        Exit Function

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetEnumerator", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Friend ReadOnly Property FaceList() As GmpList
        Get
            '--- save in case of error
            On Error GoTo ErrorHandler

            ' Hands out the inner list itself, not a copy. JoinBefore and JoinAfter on another
            ' GmpFaceList read it to check and splice this list's nodes.
            FaceList = mobjFaceList

            Exit Property

ErrorHandler:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FaceList(Get)", False)
            Call TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            '--- save in case of error
            On Error GoTo ErrorHandler

            ' Counts come from the list, not the Hashtable. The two should agree as long as every
            ' change goes through this class.
            Count = mobjFaceList.Count

            Exit Property

ErrorHandler:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
            Call TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property First() As GmpFace
        Get
            '--- save in case of error
            On Error GoTo ErrorHandler

            ' On an empty list the property returns Nothing instead of calling ReadFirst.
            If mobjFaceList.Count > 0 Then
                First = mobjFaceList.ReadFirst
            Else
                First = Nothing
            End If
            Exit Property

ErrorHandler:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "First(Get)", False)
            Call TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property Last() As GmpFace
        Get
            '--- save in case of error
            On Error GoTo ErrorHandler

            ' Same empty-list rule as First: Nothing is returned without asking the list.
            If mobjFaceList.Count > 0 Then
                Last = mobjFaceList.ReadLast
            Else
                Last = Nothing
            End If

            Exit Property

ErrorHandler:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Last(Get)", False)
            Call TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    Default Public ReadOnly Property Face(ByVal Position As Integer) As GmpFace
        Get
            '--- save in case of error
            On Error GoTo ErrorHandler

            Dim objItem As GmpListItem
            ' The position is passed straight to the GmpList default property. When that returns
            ' Nothing, the caller gets Nothing rather than an error.
            objItem = mobjFaceList(Position)
            If objItem Is Nothing Then
                Face = Nothing
            Else
                Face = objItem.Data
            End If

            Exit Property

ErrorHandler:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Face(Get)", False)
            Call TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property


    Public ReadOnly Property Succ(ByVal Face As GmpFace) As GmpFace
        Get
            '--- save in case of error
            On Error GoTo ErrorHandler

            Dim objCur As GmpListItem

            ' Only a face whose key is indexed can be looked up. Any other face raises
            ' ERR_FACE_NOT_PRESENT_IN_FACE_LIST, and a Nothing face fails inside Contains at
            ' Face.Key.
            If Contains(Face) Then
                objCur = mobjFaceItems.Item(Face.Key)
                ' The node's own Succ link is followed, so the last face gives Nothing. For
                ' example, in [A,B,C], Succ(C) is Nothing, whereas CyclicSucc asks the list for
                ' the neighbour instead.
                objCur = objCur.Succ
                If objCur Is Nothing Then
                    Succ = Nothing
                Else
                    Succ = objCur.Data
                End If
            Else
                Succ = Nothing
                Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            End If

            Exit Property

ErrorHandler:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Succ(Get)", False)
            Call TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property Pred(ByVal Face As GmpFace) As GmpFace
        Get
            '--- save in case of error
            On Error GoTo ErrorHandler

            Dim objCur As GmpListItem

            If Contains(Face) Then
                objCur = mobjFaceItems.Item(Face.Key)
                ' The node's own Pred link is followed, so the first face has no predecessor and
                ' Nothing is returned.
                objCur = objCur.Pred
                If objCur Is Nothing Then
                    Pred = Nothing
                Else
                    Pred = objCur.Data
                End If
            Else
                Pred = Nothing
                Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            End If

            Exit Property

ErrorHandler:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pred(Get)", False)
            Call TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property CyclicSucc(ByVal Face As GmpFace) As GmpFace
        Get
            '--- save in case of error
            On Error GoTo ErrorHandler

            Dim objItem As GmpListItem

            If Contains(Face) Then
                objItem = mobjFaceItems.Item(Face.Key)
                ' Unlike Succ, the neighbour comes from the list's CyclicSucc given the face's
                ' node. A Nothing result from the list is still passed on as Nothing.
                objItem = mobjFaceList.CyclicSucc(objItem)
                If objItem Is Nothing Then
                    CyclicSucc = Nothing
                Else
                    CyclicSucc = objItem.Data
                End If
            Else
                CyclicSucc = Nothing
                Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            End If

            Exit Property

ErrorHandler:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicSucc(Get)", False)
            Call TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property CyclicPred(ByVal Face As GmpFace) As GmpFace
        Get
            '--- save in case of error
            On Error GoTo ErrorHandler

            Dim objItem As GmpListItem

            If Contains(Face) Then
                objItem = mobjFaceItems.Item(Face.Key)
                ' Mirrors CyclicSucc: the list, not the node's Pred link, picks the neighbour of
                ' the face's node.
                objItem = mobjFaceList.CyclicPred(objItem)
                If objItem Is Nothing Then
                    CyclicPred = Nothing
                Else
                    CyclicPred = objItem.Data
                End If
            Else
                CyclicPred = Nothing
                Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            End If

            Exit Property

ErrorHandler:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicPred(Get)", False)
            Call TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    Public ReadOnly Property Rank(ByVal Face As GmpFace) As Integer
        Get
            '--- save in case of error
            On Error GoTo ErrorHandler

            If Contains(Face) Then
                ' The face object itself, not its node, goes to the list's Rank. When the face is
                ' absent the error is raised and Rank keeps its default of 0.
                Rank = mobjFaceList.Rank(Face)
            Else
                Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            End If

            Exit Property

ErrorHandler:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Rank(Get)", False)
            Call TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Private Sub Class_Initialize_Renamed()
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Both containers are created here, before any other member can run, since every operation
        ' dereferences them.
        mobjFaceList = New GmpList
        mobjFaceItems = New System.Collections.Hashtable

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        MyBase.New()
        ' Runs the field setup right after the base constructor, so a new GmpFaceList starts with
        ' an empty list and an empty index.
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Empties both containers before dropping them. Errors here are shown through
        ' DisplaySavedErrAsException instead of being re-raised, because this runs from Finalize.
        Call Clear()
        'UPGRADE_NOTE: Object mobjFaceList may not be destroyed until it is garbage collected.
        mobjFaceList = Nothing
        'UPGRADE_NOTE: Object mobjFaceItems may not be destroyed until it is garbage collected.
        mobjFaceItems = Nothing

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        Call TheErrorManager.DisplaySavedErrAsException()
    End Sub

    'UPGRADE_NOTE: Class_Terminate was upgraded to Class_Terminate_Renamed.
    Protected Overrides Sub Finalize()
        ' Finalization runs the termination routine first, then the base Finalize.
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub

    Public Sub InitGraph(ByRef Graph As GmpGraph)
        '--- save in case of error
        On Error GoTo ErrorHandler

        Dim objFace As GmpFace

        ' Existing contents are discarded, so after a successful call the list holds exactly the
        ' graph's faces.
        Call Clear()

        For Each objFace In Graph.Faces
            ' Faces are appended in the order Graph.Faces enumerates them. If two faces share a
            ' key, the second raises ERR_FACE_ALREADY_PRESENT_IN_FACE_LIST and the faces added
            ' before it remain.
            Call InsertLast(objFace)
        Next

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitGraph", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Friend Sub Reset_Renamed()
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Empties the list through ResetList and then drops all index entries. JoinBefore and
        ' JoinAfter call this on the donor after its nodes have been spliced into another list, so
        ' the donor no longer indexes nodes it has given away.
        Call mobjFaceList.ResetList()
        Call mobjFaceItems.Clear()

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reset", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Function Contains(ByRef Face As GmpFace) As Boolean
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Membership is decided only by key. A different GmpFace object with the same Key counts
        ' as present.
        Contains = mobjFaceItems.ContainsKey(Face.Key)

        Exit Function

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Function
    Public Sub InsertFirst(ByRef Face As GmpFace)
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Rejecting a present face before touching the list keeps the key unique. The Exit Sub
        ' means nothing is inserted whichever way control continues after RaiseError.
        If Contains(Face) Then
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_ALREADY_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        Dim objInserted As GmpListItem

        ' The list returns the node it created, and that node is what the index stores, so later
        ' lookups by key reach this exact node.
        objInserted = mobjFaceList.InsertFirst(Face)
        Call mobjFaceItems.Add(Face.Key, objInserted)

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertFirst", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    Public Sub InsertLast(ByRef Face As GmpFace)
        '--- save in case of error
        On Error GoTo ErrorHandler

        If Contains(Face) Then
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_ALREADY_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        Dim objInserted As GmpListItem

        ' Same pairing as InsertFirst, but at the tail. InitGraph and Copy build their lists
        ' through this method.
        objInserted = mobjFaceList.InsertLast(Face)
        Call mobjFaceItems.Add(Face.Key, objInserted)

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertLast", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    Public Sub InsertBefore(ByRef Face As GmpFace, ByRef Before As GmpFace)
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Two preconditions apply: the new face must be absent and the anchor face must be
        ' present. Either failure leaves both structures unchanged.
        If Contains(Face) Then
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_ALREADY_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        If Not Contains(Before) Then
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        Dim objBefore As GmpListItem
        Dim objInserted As GmpListItem

        ' The anchor is resolved to its node through the index, and the new node is placed
        ' relative to that node.
        objBefore = mobjFaceItems.Item(Before.Key)
        objInserted = mobjFaceList.InsertBefore(Face, objBefore)
        Call mobjFaceItems.Add(Face.Key, objInserted)

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertBefore", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    Public Sub InsertAfter(ByRef Face As GmpFace, ByRef After As GmpFace)
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Same preconditions as InsertBefore, checked in the same order, so a call where both fail
        ' reports the already-present error first.
        If Contains(Face) Then
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_ALREADY_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        If Not Contains(After) Then
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        Dim objAfter As GmpListItem
        Dim objInserted As GmpListItem

        objAfter = mobjFaceItems.Item(After.Key)
        objInserted = mobjFaceList.InsertAfter(Face, objAfter)
        Call mobjFaceItems.Add(Face.Key, objInserted)

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertAfter", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub MoveFirst(ByRef Face As GmpFace)
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Move operations only reorder existing nodes, so the face must already be present and the
        ' index is not changed.
        If Not Contains(Face) Then
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        Dim objItem As GmpListItem

        objItem = mobjFaceItems.Item(Face.Key)
        ' Only the list is told to move the node. The index still points at the same node object,
        ' so lookups stay valid.
        Call mobjFaceList.MoveFirst(objItem)

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveFirst", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    Public Sub MoveLast(ByRef Face As GmpFace)
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Same precondition as MoveFirst: an absent face raises ERR_FACE_NOT_PRESENT_IN_FACE_LIST.
        If Not Contains(Face) Then
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        Dim objItem As GmpListItem

        objItem = mobjFaceItems.Item(Face.Key)
        Call mobjFaceList.MoveLast(objItem)

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveLast", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    Public Sub MoveBefore(ByRef Face As GmpFace, ByRef Before As GmpFace)
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Both the moved face and the anchor must be present, and each missing one raises the same
        ' not-present error.
        If Not Contains(Face) Then
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        If Not Contains(Before) Then
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        Dim objFace As GmpListItem
        Dim objBefore As GmpListItem

        objFace = mobjFaceItems.Item(Face.Key)
        objBefore = mobjFaceItems.Item(Before.Key)
        ' Both arguments are nodes taken from the index. The Hashtable is left as it is, because
        ' membership does not change.
        Call mobjFaceList.MoveBefore(objFace, objBefore)

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveBefore", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    Public Sub MoveAfter(ByRef Face As GmpFace, ByRef After As GmpFace)
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Same two checks as MoveBefore, for the face and its anchor.
        If Not Contains(Face) Then
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        If Not Contains(After) Then
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        Dim objFace As GmpListItem
        Dim objAfter As GmpListItem

        objFace = mobjFaceItems.Item(Face.Key)
        objAfter = mobjFaceItems.Item(After.Key)
        Call mobjFaceList.MoveAfter(objFace, objAfter)

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveAfter", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Function PopFirst() As GmpFace
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' An empty list yields Nothing without calling the list's PopFirst or touching the index.
        If mobjFaceList.Count = 0 Then
            PopFirst = Nothing
            Exit Function
        End If

        PopFirst = mobjFaceList.PopFirst()
        ' The popped face's key is then dropped from the index, so list and index keep the same
        ' faces.
        Call mobjFaceItems.Remove(PopFirst.Key)

        Exit Function

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PopFirst", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Function
    Public Function PopLast() As GmpFace
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Empty-list case mirrors PopFirst.
        If mobjFaceList.Count = 0 Then
            PopLast = Nothing
            Exit Function
        End If

        PopLast = mobjFaceList.PopLast()
        ' The removed face's key is taken off the index, matching PopFirst.
        Call mobjFaceItems.Remove(PopLast.Key)

        Exit Function

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PopLast", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Sub Remove(ByRef Face As GmpFace)
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' The node is found by key before removal, so the list can unlink it directly. The list is
        ' changed first, then the index.
        If Contains(Face) Then
            Dim objRemove As GmpListItem

            objRemove = mobjFaceItems.Item(Face.Key)
            Call mobjFaceList.Remove(objRemove)
            Call mobjFaceItems.Remove(Face.Key)
        Else
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
        End If

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Remove", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    Public Sub JoinBefore(ByRef FaceList As GmpFaceList)
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' A list may not be joined onto itself, since its faces would all be duplicates of its own
        ' keys.
        If FaceList Is Me Then
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_SELF_JOIN_FACE_LISTS, strCOMPONENT_NAME)
        End If

        Dim objItem As GmpListItem
        Dim objFirst As GmpListItem
        Dim objFace As GmpFace

        ' The donor's faces are all checked against this list before anything is spliced, so a
        ' clash is reported while both lists are still untouched.
        For Each objItem In FaceList.FaceList
            If Contains(CType(objItem.Data, GmpFace)) Then
                Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_ALREADY_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            End If
        Next
        ' The old head is remembered because the spliced nodes end up in front of it. The walk
        ' below stops there.
        objFirst = mobjFaceList.First
        Call mobjFaceList.JoinBefore(FaceList.FaceList)
        objItem = mobjFaceList.First
        ' Walks only the newly spliced nodes. For example, this list [A,B] and donor [C,D] become
        ' [C,D,A,B], and the walk indexes C and D, stopping at A. If this list started empty,
        ' objFirst is Nothing and the walk runs to the end.
        Do Until objItem Is objFirst
            objFace = objItem.Data
            ' At this point the check can only catch a key repeated inside the donor list itself,
            ' since clashes with this list were rejected before the splice.
            If Contains(objFace) Then
                Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_ALREADY_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            End If
            Call mobjFaceItems.Add(objFace.Key, objItem)
            objItem = objItem.Succ
        Loop

        ' The donor is reset instead of cleared, leaving the spliced nodes alone while emptying
        ' its own list and index.
        Call FaceList.Reset_Renamed()

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "JoinBefore", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    Public Sub JoinAfter(ByRef FaceList As GmpFaceList)
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Self-join is rejected for the same reason as in JoinBefore.
        If FaceList Is Me Then
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_SELF_JOIN_FACE_LISTS, strCOMPONENT_NAME)
        End If

        Dim objItem As GmpListItem
        Dim objLast As GmpListItem
        Dim objFace As GmpFace

        ' Pre-splice duplicate check, identical to JoinBefore.
        For Each objItem In FaceList.FaceList
            If Contains(CType(objItem.Data, GmpFace)) Then
                Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_ALREADY_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            End If
        Next
        ' The old tail is remembered so the backward walk below can stop at it.
        objLast = mobjFaceList.Last
        Call mobjFaceList.JoinAfter(FaceList.FaceList)
        objItem = mobjFaceList.Last
        ' Walks backward over the appended nodes only. For example, [A,B] joined with [C,D] gives
        ' [A,B,C,D], and the walk indexes D then C, stopping at B. With an empty starting list,
        ' objLast is Nothing and the walk runs until a node has no Pred.
        Do Until objItem Is objLast
            objFace = objItem.Data
            If Contains(objFace) Then
                Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_ALREADY_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            End If
            Call mobjFaceItems.Add(objFace.Key, objItem)
            objItem = objItem.Pred
        Loop

        ' As in JoinBefore, the donor drops its list and index entries once its nodes belong here.
        Call FaceList.Reset_Renamed()

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "JoinAfter", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Function Split_Renamed(ByRef SplitFace As GmpFace, ByRef SplitPos As GmpGraphManager.GmpListPos) As GmpFaceList
        '--- save in case of error
        On Error GoTo ErrorHandler

        Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)

        Exit Function

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Split", False)
        Call TheErrorManager.ReRaiseSavedErr(False)

    End Function
    Public Sub Reverse()
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Only the list order changes. The index keeps pointing at the same node objects.
        Call mobjFaceList.Reverse()

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reverse", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    Public Sub ReverseBetween(ByRef Face1 As GmpFace, ByRef Face2 As GmpFace)
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Or evaluates both Contains calls, so a Nothing in either argument fails at Face.Key even
        ' when the other face is missing.
        If Not Contains(Face1) Or Not Contains(Face2) Then
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        Dim objStart As GmpListItem
        Dim objEnd As GmpListItem

        objStart = mobjFaceItems.Item(Face1.Key)
        objEnd = mobjFaceItems.Item(Face2.Key)
        ' The two endpoint nodes come from the index, and the list reverses the stretch between
        ' them. Membership is unchanged, so the Hashtable is left alone.
        Call mobjFaceList.ReverseBetween(objStart, objEnd)

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReverseBetween", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub Clear()
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Each container is checked for Nothing before clearing. This lets Clear run even after
        ' termination has released the fields.
        If mobjFaceItems Is Nothing = False Then
            Call mobjFaceItems.Clear()
        End If
        If mobjFaceList Is Nothing = False Then
            Call mobjFaceList.Clear()
        End If
        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Function Copy() As GmpFaceList
        '--- save in case of error
        On Error GoTo ErrorHandler

        Dim objNew As GmpFaceList
        Dim objFace As GmpFace
        Dim objItem As GmpListItem

        ' The copy is built through InsertLast, so it gets its own nodes and index while holding
        ' the same GmpFace objects in the same order.
        objNew = New GmpFaceList
        For Each objItem In mobjFaceList
            objFace = objItem.Data
            Call objNew.InsertLast(objFace)
        Next

        Copy = objNew

        Exit Function

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Copy", False)
        Call TheErrorManager.ReRaiseSavedErr(False)

    End Function

    Public Sub Sort(Optional ByVal CompareFaces As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' With no comparer supplied, faces are ordered with MSortHelper.CompareFacesByIndex. The
        ' Reverse flag is passed through unchanged either way.
        If CompareFaces Is Nothing Then
            Call mobjFaceList.Sort(AddressOf MSortHelper.CompareFacesByIndex, Reverse)
        Else
            Call mobjFaceList.Sort(CompareFaces, Reverse)
        End If

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Sort", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    Public Sub Order(ByRef FaceMap As GmpFaceMap, Optional ByRef Reverse As Boolean = False)
        '--- save in case of error
        On Error GoTo ErrorHandler

        ' Ordering by a GmpFaceMap is handed to MSortHelper, which receives this list itself along
        ' with the map and the Reverse flag.
        Call MSortHelper.OrderFaceListByMap(Me, FaceMap, Reverse)

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Order", False)
        Call TheErrorManager.ReRaiseSavedErr(False)

    End Sub
End Class
