''' <summary>
''' Holds a desktop position and a first-run flag as plain read-write properties whose setters store
''' values unchecked, with no side effects.
''' </summary>
Class PersistedData

	''' <summary>
	''' Stays at the default Point (0, 0) until DesktopLocation is assigned.
	''' </summary>
	Private m_desktopLocation As System.Drawing.Point
	Friend Property DesktopLocation() As System.Drawing.Point
		Get
			Return Me.m_desktopLocation
		End Get
		Set(ByVal Value As System.Drawing.Point)
			Me.m_desktopLocation = Value
		End Set
	End Property

	Private m_isFirstRun As Boolean

	''' <summary>
	''' Reads False until the property is assigned.
	''' </summary>
	Friend Property IsFirstRun() As Boolean
		Get
			Return Me.m_isFirstRun
		End Get
		Set(ByVal Value As Boolean)
			Me.m_isFirstRun = Value
		End Set
	End Property

End Class
