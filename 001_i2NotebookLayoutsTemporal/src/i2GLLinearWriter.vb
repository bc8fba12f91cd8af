' Animates chart items from reset positions to the positions held in the assigned graph, and draws
' an intermediate frame on each pass. Chart, Graph and Options must be set through the
' _Ii2ChartWriter properties before WriteChart is called; the constructor only supplies an empty
' options bag. WriteChart works on a copy of the graph. The assigned graph keeps the target
' positions while the copy carries the moving ones, and each moved copy entry goes to the chart
' through WritePositionedItem. Redraw is suspended for the whole run, with explicit redraws
' between passes, and is resumed on both the normal path and the error path.
Imports Interop
Friend Class i2GLLinearWriter
    Implements _Ii2ChartWriter

    Private coGraph As i2GLGraph
    Private coChart As cyriRo.LNChart
    Private coOptions As i2PropertyBags.LNPropertyBag

    ''' <summary>
    ''' Gives every new writer a non-null options bag, so Options can be read before a caller
    ''' assigns one.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrorHandler

        coOptions = New i2PropertyBags.CPropertyBagClass
        Exit Sub
ErrorHandler:
        ErrorManager.ReRaise(Err, "i2GLLinearWriter.Class_Initialize")
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Each property accessor only stores or returns its backing field, and any error is re-raised
    ''' with the accessor's name added.
    ''' </summary>
    Private Property Ii2ChartWriter_Chart() As cyriRo.LNChart Implements _Ii2ChartWriter.Chart
        Get
            On Error GoTo ErrorHandler

            Ii2ChartWriter_Chart = coChart
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GLLinearWriter.Ii2ChartWriter_Chart (Get)")

        End Get
        Set(ByVal Value As cyriRo.LNChart)
            On Error GoTo ErrorHandler

            coChart = Value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GLLinearWriter.Ii2ChartWriter_Chart (Set)")

        End Set
    End Property

    Private Property Ii2ChartWriter_Graph() As i2GLGraph Implements _Ii2ChartWriter.Graph
        Get
            On Error GoTo ErrorHandler

            Ii2ChartWriter_Graph = coGraph
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GLLinearWriter.Ii2ChartWriter_Graph (Get)")

        End Get
        Set(ByVal Value As i2GLGraph)
            On Error GoTo ErrorHandler

            coGraph = Value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GLLinearWriter.Ii2ChartWriter_Graph (Set)")

        End Set
    End Property

    Private Property Ii2ChartWriter_Options() As i2PropertyBags.LNPropertyBag Implements _Ii2ChartWriter.Options
        Get
            On Error GoTo ErrorHandler

            Ii2ChartWriter_Options = coOptions
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GLLinearWriter.Ii2ChartWriter_Options (Get)")

        End Get
        Set(ByVal Value As i2PropertyBags.LNPropertyBag)
            On Error GoTo ErrorHandler

            coOptions = Value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GLLinearWriter.Ii2ChartWriter_Options (Set)")

        End Set
    End Property

    ''' <summary>
    ''' Progress maps pass and item onto the caller's range. Example: with min 10, max 90, four
    ''' items and an estimated five passes, item 3 of pass 2 gives (4*2+3)/20 = 0.55, so the
    ''' reported value is 10 + CInt(80*0.55) = 54.
    ''' </summary>
    Private Sub Ii2ChartWriter_WriteChart(ByVal pbUseProgressBar As Boolean, ByVal poHourglass As PlginLib.Ci2VBHourGlass7, ByVal plMinProgressPct As Integer, ByVal plMaxProgressPct As Integer) Implements _Ii2ChartWriter.WriteChart
        Dim loTempGraph As i2GLGraph
        Dim loItem As cyriRo.LNPositionedItem
        Dim lsngCurrentProgress As Double
        Dim lsngLastProgressAvailable As Double
        Dim llPctProgress As Double
        Dim llLastProgressPct As Integer
        Dim llIndex As Integer
        Dim llCurrentIncrement As Integer
        Dim llNeededIncrements As Integer
        Dim lbContinue As Boolean
        Dim llProgressRange As Integer
        Dim llProgressPct As Integer
        Dim llTotalItemPasses As Integer
        Dim llItemCount As Integer
        Dim LItem As i2GLItemType
        Dim llFurthestDistance As Integer
        Dim LNItem As i2GLItemType
        Dim llX As Integer
        Dim llY As Integer

        On Error GoTo ErrorHandler

        ' While redraw is suspended, frames become visible only through the ForceRedraw at the end
        ' of each pass.
        coChart.SuspendRedraw()

        ' Moving the copy rather than coGraph keeps the targets intact for measuring the remaining
        ' distance on every pass; the positions the copy holds after ResetPositions form the
        ' starting frame.
        loTempGraph = coGraph.Copy
        loTempGraph.ResetPositions()

        'First find the item that is furthest away and make that the start point.
        'Loop on all items.
        For llIndex = 0 To loTempGraph.Count - 1
            LItem = loTempGraph.Item(llIndex)
            LNItem = coGraph.Item(llIndex)
            ' Distances are target minus current, per axis. Only the largest single-axis distance
            ' is kept, and both axes are tested for every item.
            llX = CInt(LNItem.X - LItem.X)
            llY = CInt(LNItem.Y - LItem.Y)
            'Is this the furthest item?
            If Math.Abs(llX) > llFurthestDistance Then
                llFurthestDistance = Math.Abs(llX)
                lsngCurrentProgress = LItem.X
                lsngLastProgressAvailable = LNItem.X
            End If
            If Math.Abs(llY) > llFurthestDistance Then
                llFurthestDistance = Math.Abs(llY)
                lsngCurrentProgress = LItem.Y
                lsngLastProgressAvailable = LNItem.Y
            End If
        Next

        llTotalItemPasses = 0
        lbContinue = False

        ' Simulates the 10% approach along the single furthest axis only to count passes for the
        ' progress bar, and moves no item. The count includes the final pass on which the rounded
        ' distance is 0. Because CInt rounds to the nearest integer, the simulation stops once
        ' less than about half a unit remains.
        Do
            ' Calculate the pixels left to move from the current position to the
            ' end of the journey.
            llX = CInt(lsngLastProgressAvailable - lsngCurrentProgress)

            ' Move 10% of the remaining distance.
            lsngCurrentProgress = lsngCurrentProgress + llX * 0.1
            ' If we just moved then we must keep going,
            ' else we can finish.
            lbContinue = (llX <> 0)

            llTotalItemPasses = llTotalItemPasses + 1
        Loop While lbContinue

        ' llTotalItemPasses is the number of passes we need to do.
        llCurrentIncrement = 0

        llItemCount = loTempGraph.Count
        llNeededIncrements = llItemCount * llTotalItemPasses

        llProgressRange = plMaxProgressPct - plMinProgressPct


        llLastProgressPct = 0
        Do
            lbContinue = False

            ' Each pass moves every item by 10% of its own rounded remaining distance on each
            ' axis, so far items take big steps and near items small ones. The loop ends only when
            ' no item has a nonzero rounded distance on either axis.
            For llIndex = 0 To loTempGraph.Count - 1
                LItem = loTempGraph.Item(llIndex)
                LNItem = coGraph.Item(llIndex)
                llX = CInt(LNItem.X - LItem.X)
                llY = CInt(LNItem.Y - LItem.Y)

                ' Increment the position by 10% of the distance.
                LItem.X = LItem.X + llX * 0.1
                LItem.Y = LItem.Y + llY * 0.1

                lbContinue = lbContinue Or (llX <> 0) Or (llY <> 0)

                ' Writing the entry back keeps the copy's position current for the next pass's
                ' distance.
                loTempGraph.Item(llIndex) = LItem

                ' An entry whose Reference is not a positioned chart item fails this cast and ends
                ' the run through the error handler.
                loItem = CType(LItem.Reference, cyriRo.LNPositionedItem)
                WritePositionedItem(loItem, LItem)

                If pbUseProgressBar Then
                    llPctProgress = (llItemCount * llCurrentIncrement + llIndex) / llNeededIncrements
                    llProgressPct = CInt(llProgressRange * llPctProgress)
                    llProgressPct = llProgressPct + plMinProgressPct
                    ' Calling SetProgress only when the integer percentage changes avoids an
                    ' hourglass update for every item.
                    If llProgressPct <> llLastProgressPct Then
                        llLastProgressPct = llProgressPct
                        poHourglass.SetProgress(llProgressPct)
                    End If
                End If
            Next

            ' Shows one animation frame per pass while redraw stays suspended.
            coChart.ForceRedraw()
            llCurrentIncrement = llCurrentIncrement + 1
        Loop While lbContinue
        coChart.ResumeRedraw()

        Exit Sub

ErrorHandler:
        ' Resuming redraw before re-raising keeps a failed animation from leaving the chart
        ' suspended.
        coChart.ResumeRedraw()
        ErrorManager.ReRaise(Err, "i2GLLinearWriter.Ii2ChartWriter_WriteChart")
    End Sub

End Class
