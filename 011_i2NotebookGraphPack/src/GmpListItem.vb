' Holds one payload value with references to the item before and after it, which is what lets
' items chain into a doubly linked list. The Succ and Pred links are Friend properties, so only
' code in the same assembly can rewire them, while Data is public. A new item starts with both
' links set to Nothing. Finalization clears the links and the payload again.
Option Strict Off
Option Explicit On
Public Class GmpListItem
    '--------------------------------------------------------------------------------
    '    Component  : GmpListItem
    '    Project    : Generic Model Pack
    '
    '    Description: An item in a double linked list
    '
    '    Modified   : 22/03/02
    '--------------------------------------------------------------------------------
    '--------------------------------------------------------------------------------
    'Constants
    Private Const strCOMPONENT_NAME As String = "GmpListItem"
   
    '--------------------------------------------------------------------------------
    'Member variables
    Private mvarData As Object
    ''' <summary>
    ''' Both neighbour references are changed only through Succ and Pred, whose setters store
    ''' whatever they are given without checking it.
    ''' </summary>
    Private mobjSucc As GmpListItem
    Private mobjPred As GmpListItem

#Region "Properties"
    '
    Friend Property Succ() As GmpListItem
        Get
            ' Each accessor with a handler passes any run-time error to TheErrorManager's
            ' SaveError, tagged with this component's name and the routine name, and then calls
            ' ReRaiseSavedErr.
            On Error GoTo ErrorHandler

            Succ = mobjSucc

            Exit Property

ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Succ(Get)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Get
        Set(ByVal NewValue As GmpListItem)
            On Error GoTo ErrorHandler

            mobjSucc = NewValue

            Exit Property

ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Succ(Set)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Set
    End Property
    '
    Friend Property Pred() As GmpListItem
        Get
            On Error GoTo ErrorHandler

            Pred = mobjPred

            Exit Property

ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Pred(Get)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Get
        Set(ByVal NewValue As GmpListItem)
            On Error GoTo ErrorHandler

            mobjPred = NewValue

            Exit Property

ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Pred(Set)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Set
    End Property
    '
    Public Property Data() As Object
        Get
            On Error GoTo ErrorHandler

            Data = mvarData
            Exit Property
ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Data(Get)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Get
        Set(ByVal NewValue As Object)

            ' Unlike the other accessors this setter has no error handler. The value is stored as
            ' given, whether it is an object reference or a boxed value.
            mvarData = NewValue

        End Set
    End Property
#End Region

    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrorHandler

        ' Initialise member variables
        mobjSucc = Nothing
        mobjPred = Nothing
        mvarData = VariantType.Empty

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    ''' <summary>
    ''' The constructor runs the initialise routine, so each new item starts with no neighbours.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrorHandler

        ' Clean up
        mobjSucc = Nothing
        mobjPred = Nothing
        mvarData = VariantType.Empty

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        ' Here the saved error is shown through DisplaySavedErrAsException instead of being
        ' re-raised, because no caller is on the stack to catch an error thrown during
        ' finalization.
        Call TheErrorManager().DisplaySavedErrAsException()
    End Sub
    ''' <summary>
    ''' The garbage collector calls Finalize, so the links are cleared at an unpredictable time.
    ''' This happens before the base finalizer runs.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub
End Class
