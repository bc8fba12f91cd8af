' Reads an icon's enlargement, type name, type reference and shading colour from XML attributes
' into fields paired with presence flags, which the read-only properties expose.
' ReadAttributeValues is the only writer and leaves unrecognised attributes alone.
Imports System
Imports System.Xml
Imports i2.Notebook.Windows.Forms
Imports i2.Notebook

Friend Class XmlIconStyle
	Private m_iconEnlargement As Interop.cyriRo.IconEnlargement
	Private m_iconShadingColour As Integer
	Private m_overrideIconShadingColour As Boolean
	Private m_type As String
	Private m_typeIdRef As String
	
	''' <summary>
	''' Flags are only ever set to True and never cleared.
	''' </summary>
	Private m_iconEnlargementSpecified As Boolean
	Private m_iconShadingColourSpecified As Boolean
	Private m_typeSpecified As Boolean
	Private m_typeIdRefSpecified As Boolean

	Public ReadOnly Property IconEnlargement As Interop.cyriRo.IconEnlargement
		Get
			Return Me.m_iconEnlargement
		End Get
	End Property
	
	Public ReadOnly Property IconEnlargementSpecified As Boolean
		Get
			Return Me.m_iconEnlargementSpecified
		End Get
	End Property

	Public ReadOnly Property IconShadingColour As Integer
		Get
			Return Me.m_iconShadingColour
		End Get
	End Property
	
	Public ReadOnly Property IconShadingColourSpecified As Boolean
		Get
			Return Me.m_iconShadingColourSpecified
		End Get
	End Property

	Public ReadOnly Property Type As String
		Get
			Return Me.m_type
		End Get
	End Property
	
	Public ReadOnly Property TypeSpecified As Boolean
		Get
			Return Me.m_typeSpecified
		End Get
	End Property

	Public ReadOnly Property TypeIdRef As String
		Get
			Return Me.m_typeIdRef
		End Get
	End Property
	
	Public ReadOnly Property TypeIdRefSpecified As Boolean
		Get
			Return Me.m_typeIdRefSpecified
		End Get
	End Property

	Public Sub ReadAttributeValues(reader As XmlReader)
		With reader
			While (.MoveToNextAttribute())
				' Taken before ReadAttributeValue moves the reader to the value node, whose Name
				' is empty.
				Dim name As String = .Name
				
				.ReadAttributeValue()
				
				' Enlargement is converted by XmlChartConvert, and EntityTypeReference is the XML
				' name behind TypeIdRef.
				Select Case name
					Case "Enlargement"
						m_iconEnlargement = XmlChartConvert.ToIconEnlargement(.Value)
						m_iconEnlargementSpecified = True
					Case "Type"
						m_type = .Value
						m_typeSpecified = True
					Case "EntityTypeReference"
						m_typeIdRef = .Value
						m_typeIdRefSpecified = True
					Case "IconShadingColour"
						' Kept as a raw Int32 rather than a Color; hexadecimal or non-numeric text
						' throws.
						m_iconShadingColour = XmlConvert.ToInt32(.Value)
						m_iconShadingColourSpecified = True
				End Select
			End While
		End With
	End Sub
End Class
