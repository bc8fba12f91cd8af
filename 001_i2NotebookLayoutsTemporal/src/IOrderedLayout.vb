' Declares the COM-visible settings for an ordered layout: one ItemSeparation spacing value, plus
' the same scope, period and ambiguous-date members as the grouped and proportional layouts, with
' the chart read-only.
Option Explicit

Imports i2.Notebook
Imports i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums
Imports System.Runtime.InteropServices


'===============================================================
'Interfaces

<ComVisible(True)> _
<Guid("29C4FFCF-28D6-4C95-8DEF-A666763F5B70")> _
Public Interface IOrderedLayout

    ReadOnly Property Chart() As Interop.cyriRo.LNChart
    Property ItemSeparation() As Double
    Property ApplyTo() As i2tlApplyToOptionsEnum
    Property SpecifiedPeriodFrom() As Date
    Property SpecifiedPeriodTo() As Date
    Property AmbiguousFromDateAction() As i2tlAmbiguousDateActionsEnum
    Property AmbiguousToDateAction() As i2tlAmbiguousDateActionsEnum
    Sub PropertySheetHelp()
End Interface
