' Reads the one attribute a label's begin tag can carry, LabelId, and keeps a flag recording
' whether the file gave it. The XmlEnd passed to the constructor is kept, and the XmlLabelStyle is
' created empty and filled by its own reader call.
Imports System.Xml

''' <summary>
''' Provides access to the properites explicitly defined in the element begin tag in
''' the XML chart file.
''' </summary>
Friend Class XmlLabel

	Public Sub New(ByVal [end] As XmlEnd)
		m_end = [end]
		m_style = New XmlLabelStyle
	End Sub

	Public ReadOnly Property [End]() As XmlEnd
		Get
			Return m_end
		End Get
	End Property

	Public ReadOnly Property LabelId() As String
		Get
			Return m_labelId
		End Get
	End Property

	Public ReadOnly Property LabelIdSpecified() As Boolean
		Get
			Return m_labelIdSpecified
		End Get
	End Property

	Public ReadOnly Property Style() As XmlLabelStyle
		Get
			Return m_style
		End Get
	End Property

	Public Sub ReadAttributeValues(ByVal reader As XmlReader)
		With reader
			While .MoveToNextAttribute()
				Dim attributeName As String = .Name
				.ReadAttributeValue()
				' Any other attribute name is skipped, so when LabelId is absent m_labelId stays
				' Nothing and LabelIdSpecified stays False.
				Select Case attributeName
					Case "LabelId"
						m_labelId = .Value
						m_labelIdSpecified = True
				End Select
			End While
		End With
	End Sub

	Private m_end As XmlEnd
	Private m_labelId As String
	Private m_style As XmlLabelStyle
	Private m_labelIdSpecified As Boolean

End Class
