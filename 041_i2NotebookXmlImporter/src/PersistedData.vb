' Keeps the importer's remembered settings in memory: the validation mode, the last XSL and XML
' file names, a window position, and flags for chart choice, layout, transform and first run. Each
' property reads and writes one private field with no checks, so any assigned value comes back
' unchanged.
Option Explicit On

Imports System.Drawing

Friend Class PersistedData
  Friend Property EnhancedValidation() As Boolean
    Get
      Return m_enhancedValidation
    End Get
    Set(ByVal Value As Boolean)
      m_enhancedValidation = Value
    End Set
  End Property
  Friend Property LastXslFileName() As String
    Get
      Return m_lastXslFileName
    End Get
    Set(ByVal Value As String)
      m_lastXslFileName = Value
    End Set
  End Property
  Friend Property LastXmlFileName() As String
    Get
      Return m_lastXmlFileName
    End Get
    Set(ByVal Value As String)
      m_lastXmlFileName = Value
    End Set
  End Property
  Friend Property DesktopLocation() As Point
    Get
      ' Point is a structure, so the caller gets a copy; setting X or Y on the returned value
      ' leaves the stored location unchanged until the setter is called.
      Dim pt As Point
      pt = m_desktopLocation
      Return pt
    End Get
    Set(ByVal value As Point)
      m_desktopLocation = value
    End Set
  End Property
  Friend Property UseNewChart() As Boolean
    Get
      Return m_useNewChart
    End Get
    Set(ByVal value As Boolean)
      m_useNewChart = value
    End Set
  End Property
  Friend Property UseLayout() As Boolean
    Get
      Return m_useLayout
    End Get
    Set(ByVal value As Boolean)
      m_useLayout = value
    End Set
  End Property
  Friend Property TransformEnabled() As Boolean
    Get
      Return m_transformEnabled
    End Get
    Set(ByVal value As Boolean)
      m_transformEnabled = value
    End Set
  End Property
  Friend Property IsFirstRun() As Boolean
    Get
      Return m_isFirstRun
    End Get
    Set(ByVal value As Boolean)
      m_isFirstRun = value
    End Set
  End Property

  ''' <summary>
  ''' Until set, the Boolean fields are False, the strings are Nothing (not empty) and the point is
  ''' (0, 0).
  ''' </summary>
  Private m_isFirstRun As Boolean
  Private m_transformEnabled As Boolean
  Private m_useLayout As Boolean
  Private m_useNewChart As Boolean
  Private m_desktopLocation As Point
  Private m_lastXmlFileName As String
  Private m_lastXslFileName As String
  Private m_enhancedValidation As Boolean
End Class
