' Declares the COM-visible print settings for the temporal layouts: alignment, boundary direction
' and overlap handling as enums, a PrintPages flag, and the chart, which is read-only here.
Option Explicit

Imports i2.Notebook
Imports System.Runtime.InteropServices


'===============================================================
'Interfaces

<Guid("29C4FFCC-28D6-4C95-8DEF-A666763F5B70")> _
<ComVisible(True)> _
Public Interface IPrintLayout
    ReadOnly Property Chart() As Interop.cyriRo.LNChart
    Property PrintAlign() As i2TemporalLayoutsEnums.i2tlPrintAlignEnum
    Property PrintBoundaries() As i2TemporalLayoutsEnums.i2tlPrintBoundariesEnum
    Property PrintOverlapping() As i2TemporalLayoutsEnums.i2tlPrintOverlappingEnum
    Property PrintPages() As Boolean
    Sub PropertySheetHelp()
End Interface
