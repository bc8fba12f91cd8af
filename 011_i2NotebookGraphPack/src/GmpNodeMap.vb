Option Strict On
Option Explicit On
Imports System.Collections

''' <summary>
''' Each node is stored twice, both keyed by Node.Key: in the Collection, whose order is the order
''' of enumeration, and in the Hashtable, which holds the value. Insert, Remove, Clear, Sort and
''' Reverse must keep the two key sets identical.
''' </summary>
Public Class GmpNodeMap
    Implements System.Collections.IEnumerable
    'key of class preset for error reporting purposes
    Private Const strCOMPONENT_NAME As String = "GmpNodeMap"

    'a Collection of Node keys
    Private mobjMapKeys As Microsoft.VisualBasic.Collection

    'a Hashtable of Node values
    Private mobjMapValues As System.Collections.Hashtable

    'if true then Map is storing references to objects
    Private mblnObjectValues As Boolean

    'to support For Each
    Public Function GetEnumerator() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        'the Enumerator is actually the collection's Enumerator in Visual Basic
        'NOT the Hashtable's.
        GetEnumerator = mobjMapKeys.GetEnumerator()
    End Function
    'investigate whether the Map stores references to objects
    Friend ReadOnly Property ObjectValues() As Boolean
        Get
            On Error GoTo ErrorHandler

            ObjectValues = mblnObjectValues

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ObjectValues(Get)")
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    'count the number of entries
    Public ReadOnly Property Count() As Integer
        Get
            On Error GoTo ErrorHandler

            Count = mobjMapValues.Count

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)")
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    'get the value associated with a specified node
    Default Public Property Item(ByVal Node As GmpNode) As Object
        Get
            On Error GoTo ErrorHandler
            Dim varValue As Object

            ' The check is made first so that a node that is not present raises 5010 rather than
            ' reading Nothing from the Hashtable.
            If Contains(Node) Then
                Item = mobjMapValues(Node.Key)
            Else
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_MAP, strCOMPONENT_NAME)
                Item = varValue
            End If

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Item(Get)")
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Object)
            On Error GoTo ErrorHandler

            ' Assignment goes through Insert, so a new node is appended to the order and the value
            ' kind is checked.
            Insert(Node, Value)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Item(Set)")
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    'enter all entries in a specified NodeList
    Public Sub InitList(ByRef Nodes As GmpNodeList, ByRef DefaultValue As Object)
        On Error GoTo ErrorHandler

        Dim objNode As GmpNode

        'clear the Map first
        Me.Clear()

        'insert all values in list
        For Each objNode In Nodes
            ' Because Clear has just emptied the values, the first insert fixes the value kind
            ' from DefaultValue. A duplicate node keeps its first position.
            Insert(objNode, DefaultValue)
        Next objNode

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitList")
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    'enter all nodes in a specified Graph
    Public Sub InitGraph(ByRef Graph As GmpGraph, ByRef DefaultValue As Object)
        On Error GoTo ErrorHandler

        Dim objNode As GmpNode

        'clear the Map first
        Me.Clear()

        'insert all values in list
        For Each objNode In Graph.Nodes
            Insert(objNode, DefaultValue)
        Next objNode

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitGraph")
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    'Does the Map contain a particular Node?
    Public Function Contains(ByRef Node As GmpNode) As Boolean
        On Error GoTo ErrorHandler

        ' Lookup is by Key, so two distinct node objects with equal keys count as one entry.
        Contains = mobjMapValues.ContainsKey(Node.Key)

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains")
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Sub Remove(ByRef Node As GmpNode)
        On Error GoTo ErrorHandler

        If Contains(Node) Then
            ' The key is removed from both structures to keep the order and the values in step.
            mobjMapKeys.Remove(Node.Key)
            mobjMapValues.Remove(Node.Key)
        End If

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Remove")
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    'Remove all entries
    Public Sub Clear()
        On Error GoTo ErrorHandler

        If Not (mobjMapKeys Is Nothing) Then
            'delete existing entries
            Do While mobjMapKeys.Count > 0
                ' Collection indexes start at 1, so removing item 1 repeatedly empties it.
                mobjMapKeys.Remove(1)
            Loop
        End If

        ' mblnObjectValues is not reset here. CheckValueType ignores it while Count is 0, so the
        ' next insert sets it again.
        mobjMapValues = New System.Collections.Hashtable

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear")
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    'sort map by value
    'by default, values must be objects that implement the Comparable interface
    'you can alternatively provide a CustomCompare function to do the value comparisons
    Public Sub Sort(Optional ByRef CompareValues As CustomCompare = _
         Nothing, Optional ByRef Reverse As Boolean = False)
        On Error GoTo ErrorHandler

        Dim i As Integer
        Dim lngMapSize As Integer
        Dim objNode As GmpNode
        Dim arrNodes() As GmpNode

        lngMapSize = mobjMapValues.Count

        ' This exits before the 5012 check, so an object-valued map with 0 or 1 entries never
        ' raises.
        If lngMapSize < 2 Then
            'already sorted
            Exit Sub
        ElseIf (CompareValues Is Nothing) And mblnObjectValues Then
            ' Object values can only be sorted with a CompareValues function.
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_COMPARE_VALUES_IN_NODE_MAP, strCOMPONENT_NAME)
        End If

        'copy nodes from map to array
        ReDim arrNodes(lngMapSize)

        ' arrNodes is used from index 1 to lngMapSize. ReDim(n) gives slots 0..n, and slot 0 stays
        ' empty.
        i = 0
        ' Only the order is drained. The values stay in the Hashtable so the sort helper can read
        ' them through Me.
        Do While mobjMapKeys.Count > 0
            objNode = CType(mobjMapKeys(1), GmpNode)
            mobjMapKeys.Remove(1)
            i = i + 1
            arrNodes(i) = objNode
        Loop

        MSortHelper.SortNodeMapArray(Me, arrNodes, CompareValues, Reverse)

        'now repopulate the map
        For i = 1 To lngMapSize
            'copy node back into map
            mobjMapKeys.Add(arrNodes(i), arrNodes(i).Key)
            arrNodes(i) = Nothing
        Next i

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Sort")
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    'reverse map values
    Public Sub Reverse()
        On Error GoTo ErrorHandler

        Dim objTempKeys As Microsoft.VisualBasic.Collection
        Dim objNode As GmpNode

        objTempKeys = New Microsoft.VisualBasic.Collection

        'copy from mobjMapKeys to objTempKeys in reverse order
        Do While mobjMapKeys.Count > 0
            ' Nodes are taken from the end, so A,B,C becomes C,B,A. Values stay attached by key.
            objNode = CType(mobjMapKeys(mobjMapKeys.Count), GmpNode)
            mobjMapKeys.Remove(mobjMapKeys.Count)
            objTempKeys.Add(objNode, objNode.Key)
        Loop

        mobjMapKeys = objTempKeys

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reverse")
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    'insert a new entry. if the value already exists, it is replaced by this one
    Private Sub Insert(ByRef objNode As GmpNode, ByRef varData As Object)
        On Error GoTo ErrorHandler

        'ensure the value is valid
        CheckValueType(varData)

        ' Collection.Add raises on a duplicate key. An existing node keeps its position and only
        ' its value is replaced.
        If Not mobjMapValues.ContainsKey(objNode.Key) Then
            mobjMapKeys.Add(objNode, objNode.Key)
        End If

        ' The Hashtable indexer adds the key or overwrites it.
        mobjMapValues(objNode.Key) = varData

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Insert")
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    'ensure that the value to be added is of the required type
    Private Sub CheckValueType(ByRef varData As Object)
        On Error GoTo ErrorHandler

        Dim blnData As Boolean

        blnData = IsReference(varData)

        ' Mixing is only rejected once the map holds entries. For example, if the first value is
        ' the Integer 0, a later object reference raises 5011.
        If (mobjMapValues.Count > 0) Then
            If blnData <> mblnObjectValues Then
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_NODE_MAP, strCOMPONENT_NAME)
            End If
        End If

        mblnObjectValues = blnData

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CheckValueType")
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    'initialise member variables
    Private Sub Class_Initialize_Renamed()
        ' This holds only until the first insert, which overwrites it.
        On Error GoTo ErrorHandler

        'assume values are references to objects
        mblnObjectValues = True

        'create new collections
        mobjMapKeys = New Microsoft.VisualBasic.Collection
        mobjMapValues = New System.Collections.Hashtable

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize")
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    'tidy up
    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrorHandler

        Me.Clear()
        mobjMapKeys = Nothing
        mobjMapValues = Nothing

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate")
        ' This runs from Finalize, so the error is displayed instead of being re-raised.
        TheErrorManager.DisplaySavedErrAsException()
    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub
End Class
