Imports System.Runtime.InteropServices
Imports i2.Notebook.Internal

''' <summary>
''' The fixed Guid values identify these interfaces to COM clients, so changing one breaks callers
''' that were built against the old value.
''' </summary>
<Guid("29C4FFDC-28D6-4C95-8DEF-A666763F5B70"), ComVisible(True)>
Public Interface IHierarchyLayout

Property HorizontalSep As Double
Property VerticalSep As Double
Property LayoutHorizontally As Boolean

Property AddCorners As Byte

    Property Root() As RootChoose

    Property RootAttribute() As String

    Property Chart() As Interop.cyriRo.LNChart

    Sub PropertySheetHelp()

End Interface

<ComVisible(True), Guid("4C4E612E-66E7-43a6-A5D5-06096BC6AD06")>
Public Interface IRange

Property m_Min As Integer
Property m_Max As Integer
    ''' <summary>
    ''' These members take the concrete Range class rather than IRange, so callers must pass Range
    ''' instances.
    ''' </summary>
    Function EntirelyBefore(ByRef objRange As Range) As Boolean
    Function EntirelyAfter(ByRef objRange As Range) As Boolean
    Sub MergeWith(ByRef objRange As Range)
End Interface


<Guid("3FBE9821-0CF5-4db0-9C55-35DFF2502582"), ComVisible(True)>
Public Interface IRangeList
    ''' <summary>
    ''' Bounds are stored as Integer, while FindBestGap takes and returns Double positions.
    ''' </summary>
    Sub AddRange(ByRef rangeMin As Integer, ByRef rangeMax As Integer)
    Function FindBestGap(ByVal rangeMin As Double, ByVal rangeMax As Double) As Double

End Interface

<ComVisible(True), Guid("0840150A-1DED-4f40-BA2D-D3B30CD26370")>
Public Enum RootChoose
    ''' <summary>
    ''' Values start at 1, so an unset zero value matches neither member.
    ''' </summary>
    rcRootSelection = 1
    rcRootAttribute = 2
End Enum
