' Holds one node of a linked heap structure: a priority, a payload, a rank, a mark flag, and six
' links to other nodes of the same type (left, right, parent, child, successor, predecessor). The
' Friend properties let code in the same assembly read and rewire these links directly, while
' Priority and Data are public. Initialise is called after construction to load priority and data,
' reset rank, mark, parent and child, and place the node in front of an optional successor by
' setting both its Succ and that successor's Pred. Every property accessor except the Data setter
' sends failures to TheErrorManager, recording the component name and a member label before
' re-raising.
Option Explicit On

Public Class GmpHeapItem

    ''' <summary>
    ''' Component name passed to TheErrorManager so that saved errors identify this class.
    ''' </summary>
    Private Const strCOMPONENT_NAME As String = "GmpHeapItem"

    ''' <summary>
    ''' Left and right neighbours; Initialise does not touch these, so they keep whatever a caller
    ''' assigned earlier, or Nothing on a fresh node.
    ''' </summary>
    Private mobjLeft As GmpHeapItem
    Private mobjRight As GmpHeapItem
    ''' <summary>
    ''' Parent and child links are both cleared to Nothing by Initialise.
    ''' </summary>
    Private mobjParent As GmpHeapItem
    Private mobjChild As GmpHeapItem
    ''' <summary>
    ''' Successor and predecessor links; Initialise sets Succ and also points the successor's Pred
    ''' back at this node, so the pair stays symmetric.
    ''' </summary>
    Private mobjSucc As GmpHeapItem
    Private mobjPred As GmpHeapItem
    ''' <summary>
    ''' Starts at 0 and is reset to 0 by Initialise; nothing in this class changes it otherwise.
    ''' </summary>
    Private mlngRank As Integer
    Private mblnMarked As Boolean
    ''' <summary>
    ''' Held as Object so that either a reference or a plain value can be stored.
    ''' </summary>
    Private mvarPriority As Object
    Private mvarData As Object

    ''' <summary>
    ''' The error labels use the name Left, not Left_Renamed, so logged messages show that name.
    ''' </summary>
    Friend Property Left_Renamed() As GmpHeapItem
        Get
            On Error GoTo Left_Err
            Left_Renamed = mobjLeft
            Exit Property
    Left_Err:
            ' Save the error under this member's label, then re-raise it so the caller still sees
            ' the failure.
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Left(Get)")
            Call TheErrorManager.ReRaiseSavedErr
        End Get

        Set(ByVal objData As GmpHeapItem)
            On Error GoTo Left_Err
            mobjLeft = objData
            Exit Property

    Left_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Left(Set)")
            Call TheErrorManager.ReRaiseSavedErr
        End Set
    End Property

    Friend Property Right_Renamed() As GmpHeapItem
        Get
            On Error GoTo Right_Err
            Right_Renamed = mobjRight
            Exit Property
    Right_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Right(Get)")
            Call TheErrorManager.ReRaiseSavedErr
        End Get

        Set(ByVal objData As GmpHeapItem)
            On Error GoTo Right_Err
            mobjRight = objData
            Exit Property

    Right_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Right(Set)")
            Call TheErrorManager.ReRaiseSavedErr
        End Set
    End Property

    Friend Property Parent() As GmpHeapItem
        Get
            On Error GoTo Parent_Err
            Parent = mobjParent
            Exit Property
    Parent_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Parent(Get)")
            Call TheErrorManager.ReRaiseSavedErr
        End Get

        Set(ByVal objData As GmpHeapItem)
            On Error GoTo Parent_Err
            mobjParent = objData
            Exit Property

    Parent_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Parent(Set)")
            Call TheErrorManager.ReRaiseSavedErr
        End Set
    End Property

    Friend Property Child() As GmpHeapItem

        Get
            On Error GoTo Child_Err
            Child = mobjChild
            Exit Property
    Child_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Child(Get)")
            Call TheErrorManager.ReRaiseSavedErr
        End Get

        Set(ByVal objData As GmpHeapItem)
            On Error GoTo Child_Err
            mobjChild = objData
            Exit Property

    Child_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Child(Set)")
            Call TheErrorManager.ReRaiseSavedErr
        End Set
    End Property

    Friend Property Succ() As GmpHeapItem
        Get
            On Error GoTo Succ_Err
            Succ = mobjSucc
            Exit Property
    Succ_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Succ(Get)")
            Call TheErrorManager.ReRaiseSavedErr
        End Get

        Set(ByVal objData As GmpHeapItem)
            On Error GoTo Succ_Err
            mobjSucc = objData
            Exit Property

    Succ_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Succ(Set)")
            Call TheErrorManager.ReRaiseSavedErr
        End Set
    End Property

    Friend Property Pred() As GmpHeapItem
        Get
            On Error GoTo Pred_Err
            Pred = mobjPred
            Exit Property
    Pred_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pred(Get)")
            Call TheErrorManager.ReRaiseSavedErr
        End Get

        Set(ByVal objData As GmpHeapItem)
            On Error GoTo Pred_Err
            mobjPred = objData
            Exit Property

    Pred_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pred(Set)")
            Call TheErrorManager.ReRaiseSavedErr
        End Set
    End Property

    Friend Property Rank() As Integer
        Get
            On Error GoTo Rank_Err
            Rank = mlngRank
            Exit Property
    Rank_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Rank(Get)")
            Call TheErrorManager.ReRaiseSavedErr
        End Get

        Set(ByVal lngData As Integer)
            On Error GoTo Rank_Err
            mlngRank = lngData
            Exit Property

    Rank_Err:
            ' Setters of value properties are labelled Let rather than Set in the saved error.
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Rank(Let)")
            Call TheErrorManager.ReRaiseSavedErr
        End Set
    End Property

    Friend Property Marked() As Boolean
        Get
            On Error GoTo Marked_Err
            Marked = mblnMarked
            Exit Property
    Marked_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Marked(Get)")
            Call TheErrorManager.ReRaiseSavedErr
        End Get

        Set(ByVal blnData As Boolean)
            On Error GoTo Marked_Err
            mblnMarked = blnData
            Exit Property

    Marked_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Marked(Let)")
            Call TheErrorManager.ReRaiseSavedErr
        End Set
    End Property

    Public Property Priority() As Object
        Get
            On Error GoTo Priority_Err
            ' Both branches return the stored value in the same way, so references and plain
            ' values come back unchanged.
            If IsReference(mvarPriority) Then
                Priority = mvarPriority
            Else
                Priority = mvarPriority
            End If
            Exit Property
    Priority_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Priority(Get)")
            Call TheErrorManager.ReRaiseSavedErr
        End Get

        Set(ByVal varData As Object)
            ' Strings, other references and plain values all end up stored exactly as given,
            ' whichever branch runs.
            If IsReference(varData) And Not TypeOf varData Is String Then
                On Error GoTo Priority_Err
                mvarPriority = varData
            Else
                On Error GoTo Priority_Err
                mvarPriority = varData
            End If
            Exit Property

    Priority_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Priority(Let)")
            Call TheErrorManager.ReRaiseSavedErr
        End Set
    End Property

    Public Property Data() As Object
        Get
            On Error GoTo Data_Err
            Data = mvarData
            Exit Property
    Data_Err:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Data(Get)")
            Call TheErrorManager.ReRaiseSavedErr
        End Get

        Set(ByVal varData As Object)
            ' No error handler here, so a failure is not recorded by TheErrorManager and reaches
            ' the caller directly.
            mvarData = varData
        End Set
    End Property

    ''' <summary>
    ''' Sets no state, so fields keep their defaults of Nothing, 0 and False until Initialise or the
    ''' setters run.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        On Error GoTo Class_Initialize_Err
        Exit Sub
    Class_Initialize_Err:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize")
        Call TheErrorManager.ReRaiseSavedErr
    End Sub

    ''' <summary>
    ''' Runs the initialiser above, so a new node has no links until Initialise or the link setters
    ''' are called.
    ''' </summary>
    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Drops every link and any object held in Priority or Data, so this node no longer keeps its
    ''' neighbours or payload reachable.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        On Error GoTo Class_Terminate_Err

        mobjLeft = Nothing
        mobjRight = Nothing
        mobjParent = Nothing
        mobjChild = Nothing
        mobjSucc = Nothing
        mobjPred = Nothing

        ' Only references are cleared; plain values are left in place.
        If IsReference(mvarPriority) Then
            mvarPriority = Nothing
        End If
        If IsReference(mvarData) Then
            mvarData = Nothing
        End If

        Exit Sub

    Class_Terminate_Err:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate")
        ' Unlike the other members, a failure here is shown as an exception instead of being
        ' re-raised.
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    ''' <summary>
    ''' The parameters are ByRef but are only read, so the caller's variables are not reassigned.
    ''' </summary>
    Friend Sub Initialise(ByRef varPriority As Object, ByRef varData As Object, Optional ByRef objSucc As GmpHeapItem = Nothing)
        On Error GoTo Initialise_Err

        If IsReference(varPriority) Then
            mvarPriority = varPriority
        Else
            mvarPriority = varPriority
        End If

        If IsReference(varData) Then
            mvarData = varData
        Else
            mvarData = varData
        End If

        ' Rank and mark return to their starting values, so calling this on a node that was used
        ' before starts it over.
        mlngRank = 0

        mblnMarked = False

        ' Parent and child are cleared here, but Left and Right are left as they were.
        mobjParent = Nothing
        mobjChild = Nothing
        ' Example: Initialise(5, x, objHead) gives Succ = objHead and objHead.Pred = Me, placing
        ' this node directly before objHead and replacing any earlier Pred of objHead. With no
        ' successor, Succ becomes Nothing and no other node changes.
        mobjSucc = objSucc
        If Not (objSucc Is Nothing) Then
            objSucc.Pred = Me
        End If

        Exit Sub

    Initialise_Err:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise")
        Call TheErrorManager.ReRaiseSavedErr
    End Sub
End Class
