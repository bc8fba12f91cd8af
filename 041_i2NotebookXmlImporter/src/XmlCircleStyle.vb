' Holds a circle's style attributes read from XML, and pairs each typed value with a flag that
' records whether the attribute was present. ReadAttributeValues is the only writer. It walks the
' attributes, converts each one it recognises into its field and raises that field's flag, and the
' read-only properties expose the results. Callers should test a Specified flag before using its
' value, because an absent attribute leaves the value at its type default.
Imports System
Imports System.Xml
Imports System.Drawing
Imports i2.Notebook.Windows.Forms
Imports i2.Notebook

Friend Class XmlCircleStyle
	
	''' <summary>
	''' Until read, each value holds its type default (an empty Color, False, 0, 0.0 or Nothing),
	''' which looks like a real setting unless the matching flag is checked.
	''' </summary>
	Private m_backColor As Color
	Private m_filled As Boolean
	Private m_lineWidth As Integer
	Private m_autosized As Boolean
	Private m_diameter As Double
	Private m_type As String
	Private m_typeIdRef As String
	Private m_strength As String
	Private m_strengthIdRef As String

	''' <summary>
	''' Flags are only ever set to True and nothing clears them, so reusing an instance for a second
	''' element keeps the flags from the first.
	''' </summary>
	Private m_backColorSpecified As Boolean
	Private m_filledSpecified As Boolean
	Private m_lineWidthSpecified As Boolean
       Private m_autosizedSpecified  As Boolean
	Private m_diameterSpecified As Boolean
	Private m_typeSpecified As Boolean
	Private m_typeIdRefSpecified As Boolean
	Private m_strengthSpecified As Boolean
	Private m_strengthIdRefSpecified As Boolean

       Public ReadOnly Property BackColor As Color
		Get
			Return Me.m_backColor
		End Get
	End Property
	
	Public ReadOnly Property BackColorSpecified As Boolean
		Get
			Return Me.m_backColorSpecified
		End Get
	End Property

	Public ReadOnly Property Filled As Boolean
		Get
			Return Me.m_filled
		End Get
	End Property
	
	Public ReadOnly Property FilledSpecified As Boolean
		Get
			Return Me.m_filledSpecified
		End Get
	End Property
	
	Public ReadOnly Property LineWidth As Integer
		Get
			Return Me.m_lineWidth
		End Get
	End Property
	
	Public ReadOnly Property LineWidthSpecified As Boolean
		Get
			Return Me.m_lineWidthSpecified
		End Get
	End Property

	Public ReadOnly Property Autosized As Boolean
		Get
			Return Me.m_autosized
		End Get
	End Property
	
	Public ReadOnly Property AutosizedSpecified As Boolean
		Get
			Return Me.m_autosizedSpecified
		End Get
	End Property

	Public ReadOnly Property Diameter As Double
		Get
			Return Me.m_diameter
		End Get
	End Property
	
	Public ReadOnly Property DiameterSpecified As Boolean
		Get
			Return Me.m_diameterSpecified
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


	Public ReadOnly Property Strength As String
		Get
			Return Me.m_strength
		End Get
	End Property
	
	Public ReadOnly Property StrengthSpecified As Boolean
		Get
			Return Me.m_strengthSpecified
		End Get
	End Property

	Public ReadOnly Property StrengthIdRef As String
		Get
			Return Me.m_strengthIdRef
		End Get
	End Property
	
	Public ReadOnly Property StrengthIdRefSpecified As Boolean
		Get
			Return Me.m_strengthIdRefSpecified
		End Get
	End Property
	Public Sub ReadAttributeValues(reader As XmlReader)
		With reader
			While (.MoveToNextAttribute())
				' The name is taken before ReadAttributeValue, because that call moves the reader
				' onto the attribute's text node, whose Name is empty.
				Dim name As String = .Name
				
				.ReadAttributeValue()
				
				' Attributes not named here are ignored. The XML spellings differ from the
				' property names in places: Autosize feeds Autosized, and EntityTypeReference
				' feeds TypeIdRef.
				Select Case name
					Case "BackColour"
						' The integer is a Win32 colour in 0x00BBGGRR order, so 255 gives red and
						' 16711680 gives blue, both fully opaque.
						Me.m_backColor = ColorTranslator.FromWin32(XmlConvert.ToInt32(.Value))
						Me.m_backColorSpecified = True
					Case "Filled"
						' XmlConvert accepts only true, false, 1 or 0. Text such as True or yes
						' throws and stops the loop, leaving later attributes unread.
						Me.m_filled = XmlConvert.ToBoolean(.Value)
						Me.m_filledSpecified = True
					Case "LineWidth"
						m_lineWidth = XmlConvert.ToInt32(.Value)
						Me.m_lineWidthSpecified = True
					Case "Autosize"
						Me.m_autosized = XmlConvert.ToBoolean(.Value)
						Me.m_autosizedSpecified = True
					Case "Diameter"
						' Parsed with invariant culture, so 12.5 works in any locale and 12,5
						' throws.
						Me.m_diameter = XmlConvert.ToDouble(.Value)
						Me.m_diameterSpecified = True
					Case "Type"
						Me.m_type = .Value
						Me.m_typeSpecified = True
					Case "EntityTypeReference"
						Me.m_typeIdRef = .Value
						Me.m_typeIdRefSpecified = True
					Case "Strength"
						Me.m_strength = .Value
						Me.m_strengthSpecified = True
					Case "StrengthReference"
						Me.m_strengthIdRef = .Value
						Me.m_strengthIdRefSpecified = True
				End Select
			End While
		End With
	End Sub
End Class
