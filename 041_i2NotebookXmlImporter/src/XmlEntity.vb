' Holds an entity's identifying attributes read from XML and, through the XmlEnd given at
' construction, ties them to the chart item's label. ReadAttributeValues fills the raw fields. The
' UniqueIdentity setter then lets a caller replace the identity and recomputes LabelIsIdentity
' against that label. End and its ChartItem must therefore be set before UniqueIdentity is
' assigned.
Imports System
Imports System.Xml
Imports i2.Notebook.Windows.Forms
Imports i2.Notebook

Friend Class XmlEntity

	Private m_end As XmlEnd

	Private m_entityId As String
	Private m_identity As String
	''' <summary>
	''' Starts as a copy of the Identity attribute; the setter can replace it while Identity keeps
	''' the text read from XML.
	''' </summary>
	Private m_uniqueIdentity As String
       Private m_semanticTypeGUID As String
	Private m_labelIsIdentity As Boolean

       Private m_entityIdSpecified As Boolean
       Private m_identitySpecified As Boolean
	Private m_labelIsIdentitySpecified As Boolean
       Private m_semanticTypeGUIDSpecified As Boolean

	Public Sub New([end] As XmlEnd)

		m_end = [end]

	End Sub

	Public ReadOnly Property [End] As XmlEnd
		Get
			Return m_end
		End Get
	End Property

	Public ReadOnly Property EntityId As String
		Get
			Return m_entityId
		End Get
	End Property
	Public ReadOnly Property EntityIdSpecified As Boolean
		Get
			Return m_entityIdSpecified
		End Get
	End Property

	Public ReadOnly Property Identity As String
		Get
			Return Me.m_identity
		End Get
	End Property
	Public ReadOnly Property IdentitySpecified As Boolean
		Get
			Return Me.m_identitySpecified
		End Get
	End Property

	Public ReadOnly Property SemanticTypeGUID As String
		Get
			Return Me.m_semanticTypeGUID
		End Get
	End Property
	Public ReadOnly Property SemanticTypeGUIDSpecified As Boolean
		Get
			Return Me.m_semanticTypeGUIDSpecified
		End Get
	End Property

	Public Property UniqueIdentity As String
		Get
			Return Me.m_uniqueIdentity
		End Get
		Set(value As String)
			Me.m_uniqueIdentity = value
			' VB string equality treats Nothing and an empty string as equal. For example, value
			' Smith against label Smith gives True. This assignment overwrites any LabelIsIdentity
			' read from XML, and it throws if End or its ChartItem is Nothing.
			Me.m_labelIsIdentity = Me.m_uniqueIdentity = Me.m_end.ChartItem.Label
			Me.m_labelIsIdentitySpecified = True
		End Set
	End Property

	Public ReadOnly Property LabelIsIdentity As Boolean
		Get
			Return Me.m_labelIsIdentity
		End Get
	End Property
	Public ReadOnly Property LabelIsIdentitySpecified As Boolean
		Get
			Return Me.m_labelIsIdentitySpecified
		End Get
	End Property

	Public Sub ReadAttributeValues(reader As XmlReader)
		With reader
			While (.MoveToNextAttribute())
				Dim name As String = .Name
				
				.ReadAttributeValue()
				
				Select Case name
					Case "EntityId"
						m_entityId = .Value
                           m_entityIdSpecified = True
					Case "Identity"
						m_identity = .Value
                           m_identitySpecified = True
						' Writes the field directly, bypassing the setter, so LabelIsIdentity is
						' not recomputed here.
						m_uniqueIdentity = m_identity
					Case "LabelIsIdentity"
						m_labelIsIdentity = XmlConvert.ToBoolean(.Value)
						m_labelIsIdentitySpecified = True
					Case "SemanticTypeGuid"
						m_semanticTypeGUID = .Value
						m_semanticTypeGUIDSpecified = True
				End Select
			End While
		End With
	End Sub

End Class
