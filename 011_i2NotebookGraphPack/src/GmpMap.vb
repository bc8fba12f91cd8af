' Wraps a Hashtable as a key-to-value map that raises a named graph error for a missing key
' instead of returning an empty result. It also holds every stored value to one kind: either all
' objects, or all non-objects, where strings count as non-objects. Writes go through the default
' Item property into Insert, which first runs CheckValueType and then stores into the table. The
' mblnObjectValues flag is the state these share to remember the kind. Once Remove or Clear leaves
' the table empty, the next insert may choose a new kind.
Option Strict Off
Option Explicit On
Public Class GmpMap
    '--------------------------------------------------------------------------------
    '    Component  : GmpMap
    '    Project    : Generic Model Pack
    '
    '    Description: Implementation of map.
    '
    '    Modified   : 22/03/02
    '--------------------------------------------------------------------------------
    '--------------------------------------------------------------------------------
    'Constants
    Private Const strCOMPONENT_NAME As String = "GmpMap"
    
    '--------------------------------------------------------------------------------
    'Member variables
    Private mobjMap As System.Collections.Hashtable
    ''' <summary>
    ''' True when the stored values are objects other than strings. It is compared only while the
    ''' table has entries, so its starting value of True puts no limit on the first insert.
    ''' </summary>
    Private mblnObjectValues As Boolean

#Region "Properties"
    Public ReadOnly Property Count() As Integer
        Get
            On Error GoTo ErrorHandler

            Count = mobjMap.Count

            Exit Property
ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property
    Default Public Property Item(ByVal Key As Object) As Object
        Get
            On Error GoTo ErrorHandler

            ' The key is tested first because Hashtable returns Nothing for an absent key, which
            ' could not be told apart from a stored Nothing. A missing key raises
            ' ERR_KEY_NOT_PRESENT_IN_MAP instead.
            If (mobjMap.ContainsKey(Key)) Then
                Item = mobjMap.Item(Key)
            Else
                Item = Nothing
                Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_KEY_NOT_PRESENT_IN_MAP, strCOMPONENT_NAME)
            End If

            Exit Property
ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Item(Get)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Get
        Set(ByVal NewValue As Object)
            ' Adding a new key and replacing an existing one both pass through Insert, so the
            ' value-kind check applies to both. The flag is then recomputed from the same value,
            ' which gives what CheckValueType already stored.
            Call Insert(Key, NewValue)
            mblnObjectValues = IsReference(NewValue) And Not (TypeOf NewValue Is String)
        End Set
    End Property
#End Region

    Public Function Contains(ByVal Key As Object) As Boolean
        On Error GoTo ErrorHandler

        Contains = mobjMap.ContainsKey(Key)
        Exit Function

ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Contains", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Function
    ''' <summary>
    ''' Removing a key that is not present leaves the table unchanged, as Hashtable.Remove does. The
    ''' value-kind flag is not reset, but it stops mattering once the count reaches zero.
    ''' </summary>
    Public Sub Remove(ByRef Key As Object)
        On Error GoTo ErrorHandler

        Call mobjMap.Remove(Key)

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Remove", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    Public Sub Clear()
        On Error GoTo ErrorHandler

        ' The guard makes Clear do nothing once the table reference has been released.
        If Not (mobjMap Is Nothing) Then
            Call mobjMap.Clear()
        End If

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Clear", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    '
    Private Sub Insert(ByRef varKey As Object, ByRef varData As Object)
        On Error GoTo ErrorHandler

        'Check value type:
        Call CheckValueType(varData)

        'Insert value
        mobjMap.Item(varKey) = varData

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Insert", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    '
    Private Sub CheckValueType(ByRef varData As Object)
        On Error GoTo ErrorHandler

        Dim blnIsObjValue As Boolean

        ' Strings are reference types but are grouped with value types here. For example, with the
        ' values 1 and 2 stored the flag is False: storing "abc" also gives False and passes,
        ' while storing a GmpNode gives True and raises ERR_INCONSISTENT_VALUE_TYPES_IN_MAP.
        blnIsObjValue = IsReference(varData) And Not (TypeOf varData Is String)
        ' On an empty table no comparison is made, so the first value decides the kind. Count is
        ' read before the new value is stored, so replacing the only entry with a value of the
        ' other kind still raises.
        If (mobjMap.Count > 0) Then
            If (blnIsObjValue <> mblnObjectValues) Then
                Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_MAP, strCOMPONENT_NAME)
            End If
        End If
        mblnObjectValues = blnIsObjValue

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CheckValueType", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    '
    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrorHandler

        mblnObjectValues = True
        ' The table is created on the constructor path, so the members that use it can rely on it
        ' being set until termination drops it.
        mobjMap = New System.Collections.Hashtable()

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrorHandler

        ' Finalization empties the table and then releases it. Any error is displayed rather than
        ' re-raised.
        Call Clear()
        mobjMap = Nothing

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        Call TheErrorManager().DisplaySavedErrAsException()
    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub
End Class
