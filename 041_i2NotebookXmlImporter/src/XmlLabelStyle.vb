Imports System.Xml

''' <summary>
''' Provides access to the properites explicitly defined in the element begin tag in
''' the XML chart file.
''' </summary>
Friend Class XmlLabelStyle

	Public Sub New()
	End Sub

	Public ReadOnly Property Alignment() As Interop.cyriRo.TextAlignment
		Get
			Return m_alignment
		End Get
	End Property

	Public ReadOnly Property AlignmentSpecified() As Boolean
		Get
			Return m_alignmentSpecified
		End Get
	End Property

	''' <summary>
	''' Only Alignment is read. AlignmentSpecified tells an absent attribute apart from the
	''' enum's default value.
	''' </summary>
	Public Sub ReadAttributeValues(ByVal reader As XmlReader)
		With reader
			While .MoveToNextAttribute()
				Dim attributeName As String = .Name
				.ReadAttributeValue()
				Select Case attributeName
					Case "Alignment"
						' If ToTextAlignment throws, the flag below is never set.
						m_alignment = XmlChartConvert.ToTextAlignment(.Value)
						m_alignmentSpecified = True
				End Select
			End While
		End With
	End Sub

	Private m_alignment As Interop.cyriRo.TextAlignment
	Private m_alignmentSpecified As Boolean

End Class
