' Declares assembly-internal contracts for chart readers, writers, layouts and a layout manager.
' Each carries Chart, Graph and Options members of the same types, so one chart, graph and option
' bag can be set on every stage; reading adds ChartInfo, while writing and layout steps take
' hourglass progress settings.
Option Explicit

Imports i2.Notebook
Imports i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums
Imports System.Runtime.InteropServices

'============================================================================
'=============================================================================
'Interfaces

Friend Interface _Ii2ChartReader

    Property Chart() As Interop.cyriRo.LNChart

    ''' <summary>
    ''' Read-only here, unlike the reader's other properties.
    ''' </summary>
    ReadOnly Property ChartInfo() As i2ChartInfo

    Property Graph() As i2GLGraph

    Property Options() As Interop.i2PropertyBags.LNPropertyBag

    Sub ReadChart()

End Interface

Friend Interface _Ii2ChartWriter

    Property Chart() As Interop.cyriRo.LNChart

    Property Graph() As i2GLGraph

    Property Options() As Interop.i2PropertyBags.LNPropertyBag

    ''' <summary>
    ''' The hourglass and minimum and maximum percentages match the trio SetProgressBar takes on
    ''' layouts and the manager.
    ''' </summary>
    Sub WriteChart(ByVal pbUseProgressBar As Boolean, _
            ByVal poHourglass As Interop.PlginLib.Ci2VBHourGlass7, _
                ByVal plMinProgressPct As Integer, _
                    ByVal plMaxProgressPct As Integer)

End Interface

Friend Interface _Ii2Layout

    Property Graph() As i2GLGraph


    Property Options() As Interop.i2PropertyBags.LNPropertyBag


    Property Chart() As Interop.cyriRo.LNChart


    Sub SetProgressBar(ByVal poHourglass As Interop.PlginLib.Ci2VBHourGlass7, _
                            ByVal plMinPct As Integer, _
                                    ByVal plMaxPct As Integer)

    Sub Run()

End Interface

Friend Interface _Ii2LayoutManager

    '---------------------------------------------------------------
    'Properties
    Property Chart() As Interop.cyriRo.LNChart


    Property Graph() As i2GLGraph


    Property Options() As Interop.i2PropertyBags.LNPropertyBag


    ''' <summary>
    ''' Typed as the concrete i2ChartReader and i2GLSimpleWriter classes rather than the
    ''' _Ii2ChartReader and _Ii2ChartWriter interfaces declared here.
    ''' </summary>
    Property Reader() As i2ChartReader


    Property Writer() As i2GLSimpleWriter


    Sub SetProgressBar(ByVal poHourglass As Interop.PlginLib.Ci2VBHourGlass7, _
                                ByVal plMinPct As Integer, _
                                        ByVal plMaxPct As Integer)
    '---------------------------------------------------------------
    'Methods

    Sub Run()

End Interface
