' Declares the COM-visible settings for a proportional layout, where WidthSetting picks one of
' three width modes and SpecifiedWidth or SpecifiedTimescale hold the value a mode needs; scope,
' period and ambiguous-date members match the other layouts.
Option Explicit

Imports i2.Notebook
Imports i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums
Imports System.Runtime.InteropServices


'===============================================================
'Interfaces

<ComVisible(True)> _
<Guid("29C4FFD8-28D6-4C95-8DEF-A666763F5B70")> _
Public Interface IProportionalLayout

    ReadOnly Property Chart() As Interop.cyriRo.LNChart
    Property WidthSetting() As i2TemporalLayoutsEnums.i2tlWidthOptionsEnum
    Property SpecifiedWidth() As Double
    ''' <summary>
    ''' Shares i2tlTimescaleOptionsEnum with the grouped layout's interval unit.
    ''' </summary>
    Property SpecifiedTimescale() As i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum
    Property ApplyTo() As i2tlApplyToOptionsEnum
    Property SpecifiedPeriodFrom() As Date
    Property SpecifiedPeriodTo() As Date
    Property AmbiguousFromDateAction() As i2tlAmbiguousDateActionsEnum
    Property AmbiguousToDateAction() As i2tlAmbiguousDateActionsEnum
    Sub PropertySheetHelp()
End Interface
