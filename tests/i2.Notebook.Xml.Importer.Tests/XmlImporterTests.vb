Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Interop.cyriRo
Imports HostExample
Imports Xunit

''' <summary>The XML importer as the host example makes it: Tools > Import XML with its dialog, and the automation calls.</summary>
Public Class XmlImporterTests
    ''' <summary>
    ''' Every test asks the host for this ProgID through NewImporter, so each test starts from a
    ''' fresh importer over a fresh empty chart.
    ''' </summary>
    Private Const ProgId As String = "XmlImprt.CXmlImporter.7"

    Private Shared Function Sample(name As String) As String
        ' Samples are read from the Charts folder beside the test assembly, so paths do not depend
        ' on the working directory; the importer's error logs are expected in the same folder.
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Charts", name)
    End Function

    ''' <summary>The importer, made by the host over a new empty current chart.</summary>
    Private Shared Function NewImporter() As Object
        ' The chart is added before the importer is made, so the importer is made while this empty
        ' chart is current.
        Host.App.Charts.Add("")
        Return Host.Create(ProgId)
    End Function

    Private Shared Function Items(Optional chart As LNChart = Nothing) As List(Of LNChartItem)
        ' The CType to IEnumerable lets LINQ enumerate the collection the chart returns; with no
        ' chart given, it reads whichever chart is current at the time of the call, which can
        ' differ from the importer's chart once an import leaves a new chart open.
        Return CType(If(chart, Host.App.CurrentChart).ChartItems(ChartItemSelectionMask.ChartItemsAll, 0), IEnumerable).Cast(Of LNChartItem)().ToList()
    End Function

    ''' <summary>Runs Tools > Import XML: the dialog is given the file and options and OK, from a timer; returns the
    ''' message the importer shows at the end (closed with OK). The dialogs shown are added to dialogs, if given.</summary>
    Private Shared Function RunDialog(importer As Object, file As String, Optional xsl As String = Nothing,
                                      Optional layout As Boolean = False, Optional newChart As Boolean = False,
                                      Optional enhanced As Boolean = False, Optional dialogs As List(Of Form) = Nothing) As String
        ' This stays Nothing if no message box is seen before DoCommand returns, and only the last
        ' box's text is kept.
        Dim message As String = Nothing
        ' A Windows Forms timer ticks on the UI thread only while messages are pumped, which the
        ' modal loops of the dialog and the message box do while DoCommand blocks; that is how the
        ' answers arrive.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' Only the last visible open form is handled on each tick, so a message box shown
                ' over the dialog is taken first; a tick with no visible form does nothing.
                Dim form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
                If form Is Nothing Then Return
                ' find searches nested controls and takes the first match; a missing control
                ' throws inside the tick and fails the test.
                Dim find = Function(name As String) form.Controls.Find(name, True)(0)
                ' Forms are told apart by their type name, since their types are not referenced
                ' here.
                If form.GetType().Name = "ImporterForm" Then
                    ' The missing-file test expects the dialog to be recorded just once.
                    dialogs?.Add(form)
                    find("txtXmlFileName").Text = file
                    ' An empty xsl still ticks the conversion box and leaves the style sheet name
                    ' blank, which is how the prompt for a style sheet is reached.
                    CType(find("chkApplyConversion"), CheckBox).Checked = xsl IsNot Nothing
                    If xsl IsNot Nothing Then find("txtXslFileName").Text = xsl
                    CType(find("chkAutoLayout"), CheckBox).Checked = layout
                    CType(find("chkNewChart"), CheckBox).Checked = newChart
                    CType(find("chkValidation"), CheckBox).Checked = enhanced
                    ' OK is clicked from the message queue: in a message box it shows, the timer would not tick
                    ' while this handler runs.
                    form.BeginInvoke(New MethodInvoker(AddressOf CType(find("cmdOK"), Button).PerformClick))
                ElseIf form.GetType().Name = "MessageBoxForm" Then
                    ' The text is read by reflection from the message box form's private
                    ' msgbox_text field.
                    message = CStr(form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form))
                    ' Closing the box, rather than pressing one of its buttons, lets DoCommand
                    ' finish.
                    form.Close()
                End If
            End Sub
        timer.Start()
        Try
            ' DoCommand runs the whole Tools > Import XML flow on this thread; Finally disposes
            ' the timer even when it throws, so no tick can fire into a later test.
            CType(importer, Ii2SyncCommand).DoCommand()
        Finally
            timer.Dispose()
        End Try
        Return message
    End Function

    <Fact>
    Public Sub DialogImportsEntitiesLinksAttributesCardsDatesThemesEventsAndPalettes()
        Assert.Equal("Import completed successfully.", RunDialog(NewImporter(), Sample("chart.xml")))

        Dim chart = Host.App.CurrentChart
        ' ToDictionary throws on a repeated label, so this also checks that the eight items have
        ' eight different labels.
        Dim byLabel = Items().ToDictionary(Function(i) i.Label)
        Assert.Equal({"Anna Berg", "Ben Cole", "AB-123", "Meeting at the cafe", "Anna's day", "knows", "owns", "attended"}, byLabel.Keys)
        Dim anna = CType(byLabel("Anna Berg"), LNIcon)
        Assert.Equal("Person", anna.Style.Type.Name)
        ' Assert.Equal compares as Object here, so the value must be a Double equal to 39, not an
        ' integer.
        Assert.Equal(39.0, anna.AttributeValue(chart.AttributeClasses.Find("Age")))
        Assert.Equal("555-0101", anna.AttributeValue(chart.AttributeClasses.Find("Phone")))
        Assert.Equal(45.0, byLabel("Ben Cole").AttributeValue(chart.AttributeClasses.Find("Age")))
        Assert.Equal(1, anna.CardCount)
        Assert.Equal(New Date(1984, 5, 12), anna.DateTime)
        Assert.True(anna.DateSet)
        Assert.Equal("Vehicle", CType(byLabel("AB-123"), LNIcon).Style.Type.Name)
        Dim meeting = byLabel("Meeting at the cafe")
        Assert.IsAssignableFrom(Of LNEvent)(meeting)
        Assert.Equal(New Date(2024, 3, 2, 14, 30, 0), meeting.DateTime)
        Assert.IsAssignableFrom(Of LNTheme)(byLabel("Anna's day"))
        Dim owns = CType(byLabel("owns"), LNLink)
        ' The ends are cast to LNChartItem to read their labels; the pair order checks that the
        ' link runs from Ben Cole to AB-123.
        Assert.Equal({"Ben Cole", "AB-123"}, {CType(owns.End1, LNChartItem).Label, CType(owns.End2, LNChartItem).Label})
        Assert.Equal("Owner", owns.Style.Type.Name)
        Assert.Equal(ArrowStyle.ArrowOnHead, owns.Style.ArrowStyle)
        Assert.Equal(1, owns.CardCount)
        Dim palette = chart.Palettes.Find("People and cars")
        Assert.NotNull(palette.EntityTypes.Find("Vehicle"))
        Assert.NotNull(palette.LinkTypes.Find("Associate"))
    End Sub

    <Fact>
    Public Sub DialogReportsAMissingFileAndIsDestroyed()
        Dim dialogs As New List(Of Form)
        ' The message must repeat this full path exactly as it was passed to the dialog.
        Dim missing = Sample("missing.xml")

        Assert.Equal(missing & vbCrLf & "File not found." & vbCrLf & "Please verify the correct filename was given.",
                     RunDialog(NewImporter(), missing, dialogs:=dialogs))

        ' Left to the finalizer, the form took the host down (GDI+ InvalidParameter) as it let go of the message box.
        Assert.True(Assert.Single(dialogs).IsDisposed)
        Assert.Empty(Items())
    End Sub

    <Fact>
    Public Sub DialogAsksForAStyleSheetWhenNoneIsGiven()
        ' With the conversion box ticked and no style sheet name, the dialog refuses to go on and
        ' nothing reaches the chart.
        Assert.Equal("Please enter a valid filename.", RunDialog(NewImporter(), Sample("chart.xml"), xsl:=""))
        Assert.Empty(Items())
    End Sub

    <Theory>
    <InlineData("invalid.xml", False, "The file does not conform to the XML schema.", "(Standard Schema)")>
    <InlineData("dangling.xml", True, "The file does not conform to the XML schema.", "(Enhanced Schema)")>
    Public Sub DialogReportsAnInvalidFileWithItsLog(file As String, enhanced As Boolean, report As String, logEnd As String)
        Dim log = Path.ChangeExtension(Sample(file), ".log")
        ' Deleting a leftover log first means the END OF LOG check below reads only the log
        ' written by this run.
        If IO.File.Exists(log) Then IO.File.Delete(log)

        Dim message = RunDialog(NewImporter(), Sample(file), enhanced:=enhanced)

        Assert.Contains(report, message)
        Assert.Contains("Importer errors have been reported to " & log, message)
        ' logEnd shows which schema rejected the file: the standard one for invalid.xml, the
        ' enhanced one for dangling.xml when the enhanced-validation box is ticked.
        Assert.Contains("--- END OF LOG " & logEnd & " ---", IO.File.ReadAllText(log))
        Assert.Empty(Items())
    End Sub

    <Fact>
    Public Sub DialogAppliesTheStyleSheetsInTurnBeforeImporting()
        ' Style sheets are passed as one string separated by "; " and applied in turn; the second
        ' is a sheet from the output's XML\Schema folder, and the importer must still read the
        ' three people items from the result.
        Dim copy = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XML", "Schema", "Map ANB7 To ANB7 Transformed.xsl")
        Assert.Equal("Import completed successfully.", RunDialog(NewImporter(), Sample("people.xml"), xsl:=Sample("people.xsl") & "; " & copy))
        Assert.Equal({"Anna Berg", "Ben Cole", "knows"}, Items().Select(Function(i) i.Label))
    End Sub

    <Theory>
    <InlineData(False, 1)>
    <InlineData(True, 3)>
    Public Sub UseLayoutLaysOutTheNewItems(layout As Boolean, places As Integer)
        RunDialog(NewImporter(), Sample("stacked.xml"), layout:=layout)
        ' Counting distinct (X, Y) pairs of the ends gives a single place when stacked.xml is
        ' imported as it is, and three places once the layout is applied.
        Assert.Equal(places, Items().OfType(Of LNEnd)().Select(Function(e) (e.X, e.Y)).Distinct().Count())
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub ImportIntoAChartWithItemsGoesThroughANewChart(newChart As Boolean)
        Dim importer = NewImporter()
        Dim chart = Host.App.CurrentChart
        chart.CreateIcon(chart.CurrentIconStyle, 0, 0, "Already here", "")
        ' The chart count before the import tells whether a new chart is left open afterwards.
        Dim charts = CType(Host.App.Charts, IEnumerable).Cast(Of Object)().Count()

        Assert.Equal("Import completed successfully.", RunDialog(importer, Sample("chart.xml"), newChart:=newChart))

        ' Pasted back into the chart, the new chart closed; or left in the new chart, which is current.
        Assert.Equal(If(newChart, 1, 9), Items(chart).Count)
        Assert.Equal(If(newChart, charts + 1, charts), CType(Host.App.Charts, IEnumerable).Cast(Of Object)().Count())
        Assert.Equal(Not newChart, Host.App.CurrentChart Is chart)
        ' Items() reads the current chart: either the original, where the icon already there is
        ' filtered out, or the new chart, which holds only the eight imported items.
        Assert.Equal(8, Items().Where(Function(i) i.Label <> "Already here").Count())
    End Sub

    <Theory>
    <InlineData("file")>
    <InlineData("stream")>
    <InlineData("text")>
    <InlineData("bytes")>
    Public Sub AutomationImportsAFileStreamTextOrBytes(kind As String)
        Dim importer = CType(NewImporter(), LNXmlImporter)
        Dim file = Sample("chart.xml")
        ' The same chart is offered as a path, a COM stream, XML text and a byte array; each form
        ' must give eight items, three of them links.
        Select Case kind
            Case "file" : importer.Import(file)
            Case "stream" : importer.Import(New ComStream(New MemoryStream(IO.File.ReadAllBytes(file))))
            ' The file case and this case both pass a String, one holding a path and the other
            ' XML, so the importer tells them apart by content.
            Case "text" : importer.Import(IO.File.ReadAllText(file))
            Case "bytes" : importer.Import(IO.File.ReadAllBytes(file))
        End Select
        Assert.Equal(8, Items().Count)
        Assert.Equal(3, Items().OfType(Of LNLink)().Count())
    End Sub

    <Fact>
    Public Sub AutomationImportMergesItemsWithOneDatabaseKeyAndNoOthers()
        Dim importer = CType(NewImporter(), LNXmlImporter)
        ' Sorting the labels makes the check independent of chart order; only two labels may
        ' remain after the keyed items merge.
        importer.Import(Sample("keyed.xml"))
        Assert.Equal({"Anna Berg", "Ben Cole"}, Items().Select(Function(i) i.Label).OrderBy(Function(l) l))
    End Sub

    <Theory>
    <InlineData("stream", "The file does not conform to standard XML schema.")>
    <InlineData("bytes", "Not well formed XML.")>
    Public Sub AutomationImportRaisesAComErrorForInvalidXml(kind As String, report As String)
        Dim importer = CType(NewImporter(), LNXmlImporter)
        ' The stream case holds a well-formed file that fails the schema, while the bytes case is
        ' truncated and not well formed, so each error path is reached; neither may add items.
        Dim input As Object = If(kind = "stream", New ComStream(New MemoryStream(IO.File.ReadAllBytes(Sample("invalid.xml")))),
                                 Text.Encoding.UTF8.GetBytes("<Chart><ChartItem>"))
        Assert.Contains(report, Assert.Throws(Of COMException)(Sub() importer.Import(input)).Message)
        Assert.Empty(Items())
    End Sub

    <Fact>
    Public Sub AutomationTransformTurnsTextBytesOrADocumentIntoAChartTheImporterReads()
        Dim importer = CType(NewImporter(), LNXmlImporter)
        Dim xsl = IO.File.ReadAllText(Sample("people.xsl"))
        ' Transform returns the kind of value it was given: a string for text, a byte array for
        ' bytes, and a stream object, read below as an IStream, for a stream.
        Dim text = CStr(importer.Transform(IO.File.ReadAllText(Sample("people.xml")), xsl))
        Dim bytes = CType(importer.Transform(IO.File.ReadAllBytes(Sample("people.xml")), xsl), Byte())
        Dim document = importer.Transform(New ComStream(New MemoryStream(IO.File.ReadAllBytes(Sample("people.xml")))), xsl)

        For Each result In {text, bytes, document}
            ' Each result is imported into its own new chart, so Items() sees only that import.
            Host.App.Charts.Add("")
            importer.Import(result)
            Assert.Equal({"Anna Berg", "Ben Cole", "knows"}, Items().Select(Function(i) i.Label))
        Next

        ' A result larger than the writer's buffer: the document holds its bytes and no more, as the byte array does.
        Dim many = System.Text.Encoding.UTF8.GetBytes("<People>" + String.Concat(Enumerable.Range(0, 300).Select(Function(i) $"<Person Name=""{i}"" />")) + "</People>")
        Dim expected = CType(importer.Transform(many, xsl), Byte())
        Dim stat As ComTypes.STATSTG
        ' Flag 1 is STATFLAG_NONAME, which asks Stat for no name; cbSize is the stream's length in
        ' bytes.
        CType(importer.Transform(New ComStream(New MemoryStream(many)), xsl), ComTypes.IStream).Stat(stat, 1)
        Assert.Equal(CLng(expected.Length), stat.cbSize)
    End Sub

    <Fact>
    Public Sub AutomationTransformOfAFileWritesTheResultOverIt()
        Dim importer = CType(NewImporter(), LNXmlImporter)
        Dim file = Sample("people.transformed.xml")
        ' The sample is copied first because transforming a file path writes over that file;
        ' overwriting lets a rerun reuse the copy's name.
        IO.File.Copy(Sample("people.xml"), file, True)

        ' For a path, Transform returns the same path it was given.
        Assert.Equal(file, importer.Transform(file, Sample("people.xsl")))

        importer.Import(file)
        Assert.Equal({"Anna Berg", "Ben Cole", "knows"}, Items().Select(Function(i) i.Label))
    End Sub

    <Theory>
    <InlineData("chart.xml", False, Nothing)>
    <InlineData("invalid.xml", False, "does not conform to standard XML schema")>
    <InlineData("dangling.xml", False, Nothing)>
    <InlineData("dangling.xml", True, "does not conform to enhanced XML schema")>
    Public Sub ValidationReportsWhatTheSchemasReject(file As String, strict As Boolean, report As String)
        Dim importer = CType(NewImporter(), LNXmlImporter)
        Dim validate As Action = Sub()
                                     If strict Then importer.StrictValidation(Sample(file)) Else importer.SimpleValidation(Sample(file))
                                 End Sub
        ' A Nothing report means validation must pass; otherwise it must raise a COMException that
        ' names the rejecting schema and the log beside the sample. For example, dangling.xml
        ' passes the simple check but fails the strict one.
        If report Is Nothing Then
            validate()
        Else
            Dim e = Assert.Throws(Of COMException)(validate)
            Assert.Contains(report, e.Message)
            Assert.Contains(Path.ChangeExtension(Sample(file), ".log"), e.Message)
        End If
    End Sub
End Class
