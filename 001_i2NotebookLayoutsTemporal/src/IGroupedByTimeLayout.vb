' Declares the COM-visible settings contract for a grouped-by-time layout. It exposes the chart
' read-only, a grouping value with a timescale enum, spacing for grouped items and groups, the
' ApplyTo scope with a from/to period, and ambiguous-date actions for each end.
Option Explicit

Imports i2.Notebook
Imports i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums
Imports System.Runtime.InteropServices


'===============================================================
'Interfaces

<ComVisible(True)> _
<Guid("29C4FFD5-28D6-4C95-8DEF-A666763F5B70")> _
Public Interface IGroupedByTimeLayout
    ReadOnly Property Chart() As Interop.cyriRo.LNChart
    Property GroupItemsWithin() As Double
    Property GroupIntervalTimescale() As i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum
    Property GroupedItemsSeparation() As Double
    Property GroupSeparation() As Double
    Property ApplyTo() As i2tlApplyToOptionsEnum
    Property SpecifiedPeriodFrom() As Date
    Property SpecifiedPeriodTo() As Date
    Property AmbiguousFromDateAction() As i2tlAmbiguousDateActionsEnum
    Property AmbiguousToDateAction() As i2tlAmbiguousDateActionsEnum
    Sub PropertySheetHelp()
End Interface
