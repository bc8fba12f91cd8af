' Declares the COM-visible settings for a theme layout: how gaps between themes are set, how
' themes are ordered, whether they are aligned or straightened, and the scope. Unlike the grouped,
' ordered and proportional layouts it has no specified period or ambiguous-date members.
Option Explicit

Imports i2.Notebook
Imports i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums
Imports System.Runtime.InteropServices


'===============================================================
'Interfaces

<ComVisible(True)> _
<Guid("29C4FFD2-28D6-4C95-8DEF-A666763F5B70")> _
Public Interface IThemeLayout
    '----------------------------------------------------------------

    ReadOnly Property Chart() As Interop.cyriRo.LNChart

    Property SeparationOption() As i2TemporalLayoutsEnums.i2tlThemeSepOptionsEnum

    Property Separation() As Double

    Property SeparationGridPoints() As Double

    Property OrderOption() As i2TemporalLayoutsEnums.i2tlThemeOrderEnum

    Property OrderAttribute() As Integer

    Property OrderCustomAttribute() As String

    Property OrderDescending() As Boolean

    Property AlignThemes() As Boolean

    Property StraightenThemes() As Boolean

    Property ApplyTo() As i2tlApplyToOptionsEnum

    Sub PropertySheetHelp()
End Interface
