' Keeps a value for each face, keyed by the face's Key, together with an ordered Collection of the
' faces that fixes the order of enumeration. Writes go through Insert, which is called by the Item
' setter, InitList and InitGraph. Before each write, CheckValueType requires every stored value to
' be of the same kind: all references or all non-references. Sort and Reverse reorder only the
' face Collection, while the values stay in the Hashtable. GmpFaces wraps a GmpFaceList given to
' Initialise and forwards queries and enumeration to it, so Initialise must run before its other
' members. Most members record failures with the component and member name through TheErrorManager
' and raise them again.
Option Strict Off
Option Explicit On

Public Class GmpFaceMap
      Implements System.Collections.IEnumerable
      
      Private Const strCOMPONENT_NAME As String = "GmpFaceMap"
      
      ''' <summary>
      ''' Faces in iteration order, each stored under its Key; must hold exactly the keys of
      ''' mobjMapValues, since Count and Contains read only the Hashtable.
      ''' </summary>
      Private mobjMapKeys As Collection
      ''' <summary>
      ''' Values keyed by face Key; Count and Contains are answered from here.
      ''' </summary>
      Private mobjMapValues As System.Collections.Hashtable
      ''' <summary>
      ''' True when the stored values are references; the first value inserted into an empty map
      ''' sets it, and later values must match it.
      ''' </summary>
      Private mblnObjectValues As Boolean

      ''' <summary>
      ''' Enumerates the faces, not the values, in the current key order; the values are read back
      ''' through Item.
      ''' </summary>
      Public Function GetEnumerator() As System.Collections.IEnumerator _
            Implements System.Collections.IEnumerable.GetEnumerator

         Dim objIterator As System.Collections.IEnumerator

         objIterator = mobjMapKeys.GetEnumerator
         GetEnumerator = objIterator
      End Function

      Friend ReadOnly Property ObjectValues() As Boolean
         Get
            On Error GoTo ErrFailed

            ObjectValues = mblnObjectValues

            Exit Property

ErrFailed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ObjectValues(Get)")
            TheErrorManager.ReRaiseSavedErr()
         End Get
      End Property

      Public ReadOnly Property Count() As Integer
         Get
            On Error GoTo ErrFailed

            ' Taken from the Hashtable, which holds one entry per face in mobjMapKeys.
            Count = mobjMapValues.Count

            Exit Property

ErrFailed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)")
            TheErrorManager.ReRaiseSavedErr()
         End Get
      End Property

      Default Public Property Item(ByVal Face As GmpFace) As Object
         Get
            On Error GoTo ErrFailed

            If Contains(Face) Then
               If mblnObjectValues Then
                  Item = mobjMapValues(CObj(Face.Key))
               Else
                  Item = mobjMapValues(CObj(Face.Key))
               End If
            Else
               ' A missing face raises an error rather than giving back Nothing to the caller.
               Item = Nothing
               TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_MAP, strCOMPONENT_NAME)
            End If

            Exit Property

ErrFailed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Item(Get)")
            TheErrorManager.ReRaiseSavedErr()
         End Get
         Set(ByVal Value As Object)
            On Error GoTo ErrFailed

            ' Assigning through Item goes through Insert, so the type check applies; a face
            ' already present keeps its position and only its value is replaced.
            Insert(Face, Value)
            
            Exit Property
            
ErrFailed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Item(Set)")
            TheErrorManager.ReRaiseSavedErr()
         End Set
      End Property

      ''' <summary>
      ''' Empties the map, then gives every face in Faces the same DefaultValue, appending them in
      ''' list order.
      ''' </summary>
      Public Sub InitList(ByRef Faces As GmpFaceList, ByRef DefaultValue As Object)

         Dim objFace As GmpFace
         
         On Error GoTo ErrFailed

         Clear()
      
         For Each objFace In Faces
            Insert(objFace, DefaultValue)
         Next
      
         Exit Sub
      
ErrFailed:
         TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitList")
         TheErrorManager.ReRaiseSavedErr()
      End Sub

      ''' <summary>
      ''' Same as InitList but over the graph's faces, so the key order follows Graph.Faces.
      ''' </summary>
      Public Sub InitGraph(ByRef Graph As GmpGraph, ByRef DefaultValue As Object)

         Dim objFace As GmpFace
         
         On Error GoTo ErrFailed

         Clear()
      
         For Each objFace In Graph.Faces
            Insert(objFace, DefaultValue)
         Next
      
         Exit Sub
      
ErrFailed:
         TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitGraph")
         TheErrorManager.ReRaiseSavedErr()
      End Sub

      Public Function Contains(ByRef Face As GmpFace) As Boolean
         On Error GoTo ErrFailed

         ' Membership is by Key, so two face objects with the same Key count as one face.
         Contains = mobjMapValues.ContainsKey(Face.Key)
         
         Exit Function
         
ErrFailed:
         TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains")
         TheErrorManager.ReRaiseSavedErr()
      End Function

      Public Sub Remove(ByRef Face As GmpFace)
         On Error GoTo ErrFailed

         ' A face that is absent is ignored silently; when present it is dropped from both
         ' structures together so they stay in step.
         If Contains(Face) Then
            mobjMapKeys.Remove(Face.Key)
            mobjMapValues.Remove(Face.Key)
         End If
         
         Exit Sub
         
ErrFailed:
         TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Remove")
         TheErrorManager.ReRaiseSavedErr()
      End Sub

      Public Sub Clear()
         On Error GoTo ErrFailed

         ' Empties the key Collection in place by repeatedly removing its first item, while the
         ' Hashtable is replaced with a new one. mblnObjectValues is left as is, but the next
         ' Insert into the empty map resets it.
         If Not mobjMapKeys Is Nothing Then
            While mobjMapKeys.Count > 0
               mobjMapKeys.Remove(1)
            End While
         End If

         mobjMapValues = New System.Collections.Hashtable()
            
         Exit Sub
         
ErrFailed:
         TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear")
         TheErrorManager.ReRaiseSavedErr()
      End Sub

      ''' <summary>
      ''' Reorders the faces by their values, using CompareValues when given; Reverse is passed on
      ''' to the sort routine.
      ''' </summary>
      Public Sub Sort(Optional ByRef CompareValues As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)
         On Error GoTo ErrFailed

         Dim objFace As GmpFace
         Dim lngSize As Integer
         Dim objSortArray() As GmpFace
         Dim lngIndex As Integer

         lngSize = mobjMapValues.Count
         ' Empty and single-entry maps return at once, before the comparer check.
         If lngSize < 2 Then Exit Sub

         ' Reference values have no built-in ordering, so sorting them without a comparer raises
         ' an error.
         If (CompareValues Is Nothing And mblnObjectValues = True) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_COMPARE_VALUES_IN_FACE_MAP, strCOMPONENT_NAME)
         End If

         ' ReDim(lngSize) gives slots 0 to lngSize; slot 0 stays unused so the array lines up with
         ' the Collection's 1-based indexes. With 3 faces the array has 4 slots and slots 1 to 3
         ' are filled.
         ReDim objSortArray(lngSize)
         lngIndex = 0
         ' Drains the key Collection front to back into the array, keeping the current order as
         ' the starting order.
         While mobjMapKeys.Count > 0
            objFace = mobjMapKeys.Item(1)
            mobjMapKeys.Remove(1)
            lngIndex = lngIndex + 1
            objSortArray(lngIndex) = objFace
         End While
         ' Sorts the filled slots in place; the map itself is passed along with the comparer and
         ' the Reverse flag.
         SortFaceMapArray(Me, objSortArray, CompareValues, Reverse)
         For lngIndex = 1 To lngSize
            ' Rebuilds the key Collection in sorted order under the same Keys and clears each slot
            ' as it goes.
            mobjMapKeys.Add(objSortArray(lngIndex), objSortArray(lngIndex).Key)
            objSortArray(lngIndex) = Nothing
         Next lngIndex
         
         Exit Sub
         
ErrFailed:
         TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Sort")
         TheErrorManager.ReRaiseSavedErr()
      End Sub
      
      ''' <summary>
      ''' Builds a new Collection by repeatedly taking the last face, so A, B, C becomes C, B, A.
      ''' Values are untouched.
      ''' </summary>
      Public Sub Reverse()
         On Error GoTo ErrFailed

         Dim objFace As GmpFace
         Dim objNewFaceKeys As Collection

         objNewFaceKeys = New Collection
         While mobjMapKeys.Count > 0
            objFace = mobjMapKeys.Item(mobjMapKeys.Count)
            mobjMapKeys.Remove(mobjMapKeys.Count)
            objNewFaceKeys.Add(objFace, objFace.Key)
         End While
         mobjMapKeys = objNewFaceKeys
            
         Exit Sub
         
ErrFailed:
         TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reverse")
         TheErrorManager.ReRaiseSavedErr()
      End Sub

      Private Sub Insert(ByRef objFace As GmpFace, ByRef varData As Object)
         On Error GoTo ErrFailed

         ' Checked first, so a value of the wrong kind raises before either structure changes.
         CheckValueType(varData)

         ' Only new faces are appended to the key order; an existing face keeps its position.
         If Not (mobjMapValues.ContainsKey(objFace.Key)) Then
            mobjMapKeys.Add(objFace, objFace.Key)
         End If

         mobjMapValues.Item(objFace.Key) = varData
      
         Exit Sub
      
ErrFailed:
         TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Insert")
         TheErrorManager.ReRaiseSavedErr()
      End Sub

      Private Sub CheckValueType(ByRef varData As Object)
         On Error GoTo ErrFailed

         Dim blnIsObject As Boolean

         ' Boxed numbers, dates and booleans count as non-references, while strings and objects
         ' count as references.
         blnIsObject = IsReference(varData)
         ' On an empty map any kind is accepted and becomes the map's kind; otherwise a mismatch
         ' raises. For example, if the map holds integers, inserting an object raises.
         If mobjMapValues.Count > 0 Then
            If blnIsObject <> mblnObjectValues Then
               TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_FACE_MAP, strCOMPONENT_NAME)
            End If
         End If
         mblnObjectValues = blnIsObject
         
         Exit Sub
         
ErrFailed:
         TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CheckValueType")
         TheErrorManager.ReRaiseSavedErr()
      End Sub

      Private Sub Class_Initialize_Renamed()
         On Error GoTo ErrFailed

         ' A new map starts empty and in reference mode.
         mblnObjectValues = True
         mobjMapKeys = New Collection
         mobjMapValues = New System.Collections.Hashtable()
            
         Exit Sub
         
ErrFailed:
         TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize")
         TheErrorManager.ReRaiseSavedErr()
      End Sub
      Public Sub New()
         MyBase.New()
         Class_Initialize_Renamed()
      End Sub

      Private Sub Class_Terminate_Renamed()
         On Error GoTo ErrFailed

         Clear()
         mobjMapKeys = Nothing
         mobjMapValues = Nothing
            
         Exit Sub
         
ErrFailed:
         TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate")
         TheErrorManager.DisplaySavedErrAsException()
      End Sub
   End Class 'GmpFaceMap
   
   
   ''' <summary>
   ''' Read-only view of one GmpFaceList that forwards each query to that list.
   ''' </summary>
   Public Class GmpFaces
      Implements System.Collections.IEnumerable
      
      Private Const strCOMPONENT_NAME As String = "GmpFaces"
      
      ''' <summary>
      ''' Nothing until Initialise is called; every other member reads it.
      ''' </summary>
      Private mobjFaceList As GmpFaceList
      
      Public Sub Initialise(ByRef FaceList As GmpFaceList)
         On Error GoTo ErrFailed

         mobjFaceList = FaceList
            
         Exit Sub
         
ErrFailed:
         TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise")
         TheErrorManager.ReRaiseSavedErr()
      End Sub
      
      Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
         On Error GoTo ErrFailed
         
         ' Enumerates the underlying list's FaceList through a CListWalker.
         GetEnumerator = New CListWalker(mobjFaceList.FaceList, False)
      
         Exit Function
      
ErrFailed:
         TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetEnumerator")
         TheErrorManager.ReRaiseSavedErr()
      End Function
      
      Public Function List() As GmpFaceList
         On Error GoTo ErrFailed

         ' Gives back Copy() of the held list rather than the held list itself.
         List = mobjFaceList.Copy()
            
         Exit Function
         
ErrFailed:
         TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "List")
         TheErrorManager.ReRaiseSavedErr()
      End Function

      Public ReadOnly Property Count() As Integer
         Get
            On Error GoTo ErrFailed

            Count = mobjFaceList.Count
         
            Exit Property
      
ErrFailed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)")
            TheErrorManager.ReRaiseSavedErr()
         End Get
      End Property
      
      ''' <summary>
      ''' As the default property, faces(f) is a membership test.
      ''' </summary>
      Default Public ReadOnly Property Contains(ByVal Face As GmpFace) As Boolean
         Get
            On Error GoTo ErrFailed

            Contains = mobjFaceList.Contains(Face)
         
            Exit Property
      
ErrFailed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains(Get)")
            TheErrorManager.ReRaiseSavedErr()
         End Get
      End Property

      Public ReadOnly Property First() As GmpFace
         Get
            On Error GoTo ErrFailed

            First = mobjFaceList.First
         
            Exit Property
      
ErrFailed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "First(Get)")
            TheErrorManager.ReRaiseSavedErr()
         End Get
      End Property

      Public ReadOnly Property Last() As GmpFace
         Get
            On Error GoTo ErrFailed

            Last = mobjFaceList.Last
         
            Exit Property
      
ErrFailed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Last(Get)")
            TheErrorManager.ReRaiseSavedErr()
         End Get
      End Property

      ''' <summary>
      ''' Succ, Pred and their cyclic forms pass the face straight to the list, so the list decides
      ''' what happens at either end.
      ''' </summary>
      Public ReadOnly Property Succ(ByVal Face As GmpFace) As GmpFace
         Get
            On Error GoTo ErrFailed

            Succ = mobjFaceList.Succ(Face)
         
            Exit Property
      
ErrFailed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Succ(Get)")
            TheErrorManager.ReRaiseSavedErr()
         End Get
      End Property

      Public ReadOnly Property Pred(ByVal Face As GmpFace) As GmpFace
         Get
            On Error GoTo ErrFailed

            Pred = mobjFaceList.Pred(Face)
         
            Exit Property
      
ErrFailed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pred(Get)")
            TheErrorManager.ReRaiseSavedErr()
         End Get
      End Property

      Public ReadOnly Property CyclicSucc(ByVal Face As GmpFace) As GmpFace
         Get
            On Error GoTo ErrFailed

            CyclicSucc = mobjFaceList.CyclicSucc(Face)
         
            Exit Property
      
ErrFailed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicSucc(Get)")
            TheErrorManager.ReRaiseSavedErr()
         End Get
      End Property

      Public ReadOnly Property CyclicPred(ByVal Face As GmpFace) As GmpFace
         Get
            On Error GoTo ErrFailed

            CyclicPred = mobjFaceList.CyclicPred(Face)
         
            Exit Property
      
ErrFailed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicPred(Get)")
            TheErrorManager.ReRaiseSavedErr()
         End Get
      End Property
   End Class 'GmpFaces
