' Captures the attributes of an embedded or linked object's begin tag: Base64 data with its stated
' length, compression and link flags, a ProgID, a path, a size and a text position.
' ReadAttributeValues parses each recognised attribute, stores it and sets its Specified flag. It
' also works out RestoreSizeEnabled from whether the size attributes were written explicitly.
' Style attributes are kept in a separate XmlOleItemStyle created along with the object.
Imports System.Xml

''' <summary>
''' Provides access to the properites explicitly defined in the element begin tag in
''' the XML chart file.
''' </summary>
Friend Class XmlOleItem

	Public Sub New(ByVal entity As XmlEntity)
		m_entity = entity
		m_style = New XmlOleItemStyle
		' Starts True and can only be turned False by ReadAttributeValues, so with no Width or
		' Height attribute at all it stays True.
		m_restoreSizeEnabled = True
	End Sub

	Public ReadOnly Property Entity() As XmlEntity
		Get
			Return m_entity
		End Get
	End Property

	Public ReadOnly Property Data() As Byte()
		Get
			Return m_data
		End Get
	End Property

	Public ReadOnly Property DataSpecified() As Boolean
		Get
			Return m_dataSpecified
		End Get
	End Property

	Public ReadOnly Property DataLength() As Integer
		Get
			Return m_dataLength
		End Get
	End Property

	Public ReadOnly Property DataLengthSpecified() As Boolean
		Get
			Return m_dataLengthSpecified
		End Get
	End Property

	Public ReadOnly Property IsCompressed() As Boolean
		Get
			Return m_isCompressed
		End Get
	End Property

	Public ReadOnly Property IsCompressedSpecified() As Boolean
		Get
			Return m_isCompressedSpecified
		End Get
	End Property

	Public ReadOnly Property IsLinked() As Boolean
		Get
			Return m_isLinked
		End Get
	End Property

	Public ReadOnly Property IsLinkedSpecified() As Boolean
		Get
			Return m_isLinkedSpecified
		End Get
	End Property

	Public ReadOnly Property ProgId() As String
		Get
			Return m_progId
		End Get
	End Property

	Public ReadOnly Property ProgIdSpecified() As Boolean
		Get
			Return m_progIdSpecified
		End Get
	End Property

	Public ReadOnly Property Path() As String
		Get
			Return m_path
		End Get
	End Property

	Public ReadOnly Property PathSpecified() As Boolean
		Get
			Return m_pathSpecified
		End Get
	End Property

	Public ReadOnly Property Width() As Integer
		Get
			Return m_width
		End Get
	End Property

	Public ReadOnly Property WidthSpecified() As Boolean
		Get
			Return m_widthSpecified
		End Get
	End Property

	Public ReadOnly Property Height() As Integer
		Get
			Return m_height
		End Get
	End Property

	Public ReadOnly Property HeightSpecified() As Boolean
		Get
			Return m_heightSpecified
		End Get
	End Property

	Public ReadOnly Property TextX() As Integer
		Get
			Return m_textX
		End Get
	End Property

	Public ReadOnly Property TextXSpecified() As Boolean
		Get
			Return m_textXSpecified
		End Get
	End Property

	Public ReadOnly Property TextY() As Integer
		Get
			Return m_textY
		End Get
	End Property

	Public ReadOnly Property TextYSpecified() As Boolean
		Get
			Return m_textYSpecified
		End Get
	End Property

	Public ReadOnly Property Style() As XmlOleItemStyle
		Get
			Return m_style
		End Get
	End Property

	Public ReadOnly Property RestoreSizeEnabled() As Boolean
		Get
			Return m_restoreSizeEnabled
		End Get
	End Property

	Public Sub ReadAttributeValues(ByVal reader As XmlReader)
		With reader
			While .MoveToNextAttribute()
				Dim attributeName As String = .Name
				.ReadAttributeValue()
				Select Case attributeName
					Case "Data"
						' Convert.FromBase64String decodes the attribute text into a byte array
						' and throws FormatException on text that is not valid Base64. DataLength
						' is stored separately and is not compared with the decoded size here.
						m_data = Convert.FromBase64String(.Value)
						m_dataSpecified = True
					Case "DataLength"
						m_dataLength = XmlConvert.ToInt32(.Value)
						m_dataLengthSpecified = True
					Case "IsCompressed"
						' XmlConvert.ToBoolean accepts "true", "false", "1" and "0", and any other
						' text, such as "yes", throws FormatException.
						m_isCompressed = XmlConvert.ToBoolean(.Value)
						m_isCompressedSpecified = True
					Case "IsLinked"
						m_isLinked = XmlConvert.ToBoolean(.Value)
						m_isLinkedSpecified = True
					Case "ProgID"
						m_progId = .Value
						m_progIdSpecified = True
					Case "Path"
						m_path = .Value
						m_pathSpecified = True
					Case "Width"
						m_width = XmlConvert.ToInt32(.Value)
						m_widthSpecified = True
						' The reader's IsDefault is True only for an attribute supplied by a DTD
						' or schema default rather than written in the file. AndAlso makes a False
						' result stick: for example, Width="120" written explicitly gives False,
						' and a later defaulted Height cannot set it back to True.
						m_restoreSizeEnabled = m_restoreSizeEnabled AndAlso .IsDefault
					Case "Height"
						m_height = XmlConvert.ToInt32(.Value)
						m_heightSpecified = True
						' Height follows the same rule as Width, so either dimension written
						' explicitly is enough to turn RestoreSizeEnabled off.
						m_restoreSizeEnabled = m_restoreSizeEnabled AndAlso .IsDefault
					Case "TextX"
						' TextX and TextY are parsed like Width and Height but have no effect on
						' RestoreSizeEnabled.
						m_textX = XmlConvert.ToInt32(.Value)
						m_textXSpecified = True
					Case "TextY"
						m_textY = XmlConvert.ToInt32(.Value)
						m_textYSpecified = True
				End Select
			End While
		End With
	End Sub

	Private m_entity As XmlEntity
	Private m_data As Byte()
	Private m_dataLength As Integer
	Private m_isCompressed As Boolean
	Private m_isLinked As Boolean
	Private m_progId As String
	Private m_path As String
	Private m_width As Integer
	Private m_height As Integer
	Private m_textX As Integer
	Private m_textY As Integer
	Private m_style As XmlOleItemStyle
	Private m_restoreSizeEnabled As Boolean
	Private m_dataSpecified As Boolean
	Private m_dataLengthSpecified As Boolean
	Private m_isCompressedSpecified As Boolean
	Private m_isLinkedSpecified As Boolean
	Private m_progIdSpecified As Boolean
	Private m_pathSpecified As Boolean
	Private m_widthSpecified As Boolean
	Private m_heightSpecified As Boolean
	Private m_textXSpecified As Boolean
	Private m_textYSpecified As Boolean

End Class
