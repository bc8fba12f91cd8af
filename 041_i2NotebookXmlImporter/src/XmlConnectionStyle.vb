' Reads a connection's fan-out, link multiplicity and theme wiring settings from XML attributes
' into typed fields, each with a flag that records whether the attribute appeared.
' ReadAttributeValues sets them all, and the read-only properties expose the results.
Imports System
Imports System.Xml
Imports i2.Notebook.Windows.Forms
Imports i2.Notebook

Friend Class XmlConnectionStyle
	Private m_fanOut As Integer
	Private m_multiplicity As Interop.cyriRo.MultipleLinkStyle
	Private m_themeWiring As Interop.cyriRo.ThemeWiringOption
	
	Private m_fanOutSpecified As Boolean
	Private m_multiplicitySpecified As Boolean
	Private m_themeWiringSpecified As Boolean

       Public ReadOnly Property FanOut As Integer
		Get
			Return Me.m_fanOut
		End Get
	End Property
	
	Public ReadOnly Property FanOutSpecified As Boolean
		Get
			Return Me.m_fanOutSpecified
		End Get
	End Property

       Public ReadOnly Property Multiplicity As Interop.cyriRo.MultipleLinkStyle
		Get
			Return Me.m_multiplicity
		End Get
	End Property
	
	Public ReadOnly Property MultiplicitySpecified As Boolean
		Get
			Return Me.m_multiplicitySpecified
		End Get
	End Property

       Public ReadOnly Property ThemeWiring As Interop.cyriRo.ThemeWiringOption
		Get
			Return Me.m_themeWiring
		End Get
	End Property
	
	Public ReadOnly Property ThemeWiringSpecified As Boolean
		Get
			Return Me.m_themeWiringSpecified
		End Get
	End Property
	
	Public Sub ReadAttributeValues(reader As XmlReader)
		With reader
			While (.MoveToNextAttribute())
				' Captured before ReadAttributeValue moves the reader onto the value node, whose
				' Name is empty.
				Dim name As String = .Name
				
				.ReadAttributeValue()
				
				' Any attribute not listed is skipped, and the fields and flags for absent names
				' keep their previous values.
				Select Case name
					Case "FanOut"
						m_fanOut = XmlConvert.ToInt32(.Value)
						m_fanOutSpecified = True
					Case "Multiplicity"
						' XmlChartConvert does the text-to-enum conversion, so anything it returns
						' or throws for unknown text passes straight through to here.
						m_multiplicity = XmlChartConvert.ToMultipleLinkStyle(.Value)
						m_multiplicitySpecified = True
					Case "ThemeWiring"
						m_themeWiring = XmlChartConvert.ToThemeWiringOption(.Value)
						m_themeWiringSpecified = True
				End Select
			End While
		End With
	End Sub
End Class
