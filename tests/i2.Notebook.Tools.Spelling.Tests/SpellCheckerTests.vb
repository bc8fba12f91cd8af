Imports System.IO
Imports System.Windows.Forms
Imports HostExample
Imports i2.Notebook.Internal.Legend
Imports Interop.cyriRo
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' The spelling checker as the host example makes and runs it, on charts with misspelt text. The
''' correction dialog and the message boxes are answered from a timer, in the order given; what each
''' asked is recorded ("word: where found" for the dialog, the text for a message box).
''' </summary>
Public Class SpellCheckerTests
    Implements IDisposable

    Private Const Finished As String = "The spelling check of the chart is complete."
    Private ReadOnly key As String = "Software\SpellingTests" & Guid.NewGuid().ToString("N")
    Private ReadOnly lexFolder As String = Path.Combine(Path.GetTempPath(), "SpellingTests" & Guid.NewGuid().ToString("N"))
    Private ReadOnly chart As LNChart

    Public Sub New()
        ' The host's options key for the plug-in, with the user lexicon in a folder of this test.
        Using options = Registry.CurrentUser.CreateSubKey(key)
            options.SetValue("UserLexPath", lexFolder)
            options.SetValue("SelUserLexFile", "user.lex")
        End Using
        Host.App.Connector.RegistryKey = key
        Host.App.Charts.Add("")
        chart = Host.App.CurrentChart
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree(key, False)
        If Directory.Exists(lexFolder) Then Directory.Delete(lexFolder, True)
    End Sub

    Private Function Entity(label As String) As LNEntity
        Return chart.CreateIcon(chart.CurrentIconStyle, 0, 0, label, "")
    End Function

    ''' <summary>Runs the plug-in's command; each dialog gets the next answer (a button's text), then Ignore or OK.</summary>
    Private Function Run(ParamArray answers As String()) As List(Of String)
        Dim asked As New List(Of String)
        Dim pending As New Queue(Of String)(answers)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each form As Form In Application.OpenForms
                    If Not form.Visible Then Continue For
                    If form.GetType().Name = "Correction" Then
                        asked.Add(form.Controls.Find("MisSpelt", True)(0).Text & ": " & form.Controls.Find("stSource", True)(0).Text)
                    ElseIf form.GetType().Name = "MessageBoxForm" Then
                        asked.Add(CStr(form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)))
                    Else
                        Continue For
                    End If
                    Dim answer = If(pending.Count > 0, pending.Dequeue(), If(form.GetType().Name = "Correction", "Ignore", "OK"))
                    AllButtons(form).First(Function(b) b.Visible AndAlso b.Text = answer).PerformClick()
                    Exit For
                Next
            End Sub
        timer.Start()
        Try
            CType(Host.Create("SpellCheck.SpellChecker.7"), Ii2SyncCommand).DoCommand()
        Finally
            timer.Dispose()
        End Try
        Return asked
    End Function

    Private Shared Function AllButtons(parent As Control) As IEnumerable(Of Button)
        Return parent.Controls.OfType(Of Button)().Concat(parent.Controls.Cast(Of Control)().SelectMany(AddressOf AllButtons))
    End Function

    ' Text with non-Latin characters is checked masked; the change puts back the original characters.
    <Theory>
    <InlineData("Jonh Smith", "John Smith")>
    <InlineData("Jonh Москва", "John Москва")>
    Public Sub ChangeAllChangesTheOtherPlacesWithoutAsking(other As String, changed As String)
        Dim first = Entity("Jonh"), second = Entity(other)
        Assert.Equal({"Jonh: Entity Label", Finished}, Run("Change All", "OK"))
        Assert.Equal({"John", changed}, {first.Label, second.Label})
    End Sub

    ' With option 512 off, a word whose replacement differs only in case is passed over; the next word is still asked.
    <Fact>
    Public Sub AWordPassedOverForCaseDoesNotPassOverTheNext()
        Directory.CreateDirectory(lexFolder)
        File.WriteAllLines(Path.Combine(lexFolder, "user.lex"), {"paris" & vbTab & "A" & vbTab & "Paris", "teh" & vbTab & "A" & vbTab & "the"})
        Entity("paris teh")
        SSCEVB.SSCEVB_SetOption(SSCEVB.SSCEVB_GetSid(), 512, 0)
        Try
            Assert.Equal({"teh: Entity Label", Finished}, Run())
        Finally
            SSCEVB.SSCEVB_SetOption(SSCEVB.SSCEVB_GetSid(), 512, 1)
        End Try
    End Sub

    <Fact>
    Public Sub IgnoreAsksAgainAndIgnoreAllDoesNot()
        Dim first = Entity("Jonh"), second = Entity("Jonh Smith"), third = Entity("Jonh Brown")
        Assert.Equal({"Jonh: Entity Label", "Jonh: Entity Label", Finished}, Run("Ignore", "Ignore All", "OK"))
        Assert.Equal({"Jonh", "Jonh Smith", "Jonh Brown"}, {first.Label, second.Label, third.Label})
    End Sub

    <Fact>
    Public Sub AddPutsTheWordInTheUserLexiconForLaterRuns()
        Entity("Zorblax")
        Assert.Equal({"Zorblax: Entity Label", Finished}, Run("Add", "OK"))
        Assert.Contains("Zorblax", File.ReadAllLines(Path.Combine(lexFolder, "user.lex")))
        Host.App.Charts.Add("")
        Host.App.CurrentChart.CreateIcon(Host.App.CurrentChart.CurrentIconStyle, 0, 0, "Zorblax", "")
        Assert.Equal({Finished}, Run("OK"))
    End Sub

    <Fact>
    Public Sub DeleteTakesOutADoubledWord()
        Dim item = Entity("the the cat")
        Assert.Equal({"the: Entity Label", Finished}, Run("Delete", "OK"))
        Assert.Equal("the cat", item.Label)
    End Sub

    <Fact>
    Public Sub CloseStopsTheCheckAndLeavesTheText()
        Dim first = Entity("Jonh"), second = Entity("Mery")
        Assert.Equal({"Jonh: Entity Label", Finished}, Run("Close", "OK"))
        Assert.Equal({"Jonh", "Mery"}, {first.Label, second.Label})
    End Sub

    ' The selection is checked first; the rest of the chart only when the user asks for it.
    <Theory>
    <InlineData("Yes", "Jonh: Entity Label")>
    <InlineData("No", Nothing)>
    Public Sub SelectionFirstThenTheRestOnRequest(answer As String, rest As String)
        Entity("Jonh")
        Entity("Mery").Selected = True
        Dim expected As New List(Of String) From {"Mery: Entity Label", "The spelling check of the selection is complete. Do you want to check the rest of the chart?"}
        If rest IsNot Nothing Then expected.AddRange({rest, Finished})
        Assert.Equal(expected, Run("Ignore", answer, "Ignore", "OK"))
    End Sub

    ' The options under the host's key choose which items and which text are checked.
    <Theory>
    <InlineData(Nothing, 0, "Jonh: Entity Label|wiht: Item Description|Mery: Link Label")>
    <InlineData("i2ItemDescription", 0, "Jonh: Entity Label|Mery: Link Label")>
    <InlineData("i2Coverage", 1, "Jonh: Entity Label|wiht: Item Description")>
    <InlineData("i2Coverage", 2, "Mery: Link Label")>
    Public Sub OptionsChooseTheFieldsChecked(name As String, value As Integer, expected As String)
        If name IsNot Nothing Then Registry.CurrentUser.OpenSubKey(key, True).SetValue(name, value)
        Dim item = Entity("Jonh")
        item.Description = "A man wiht a hat"
        chart.CreateLink(chart.CurrentLinkStyle, item, Entity("Smith"), "Mery")
        Dim asked = Run()
        Assert.Equal(expected.Split("|"c).Concat({Finished}), asked)
    End Sub

    ' Labels, descriptions, cards, text attributes, link labels and the legend of an imported chart.
    <Fact>
    Public Sub EveryKindOfTextInTheChartIsCheckedAndCorrected()
        Host.Import(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Charts", "misspelt.xml"), AppDomain.CurrentDomain.BaseDirectory)
        Assert.Equal({"Vehicel: Legend Icon Entry", "Jonh: Entity Label", "blackk: Item Description", "Brwon: Summary of Card 1 of John Smith",
                      "statoin: Description of Card 1 of John Smith", "Smiht: Nickname of Mary Brown", "freinds: Link Label", Finished},
                     Run("Change", "Change", "Change", "Change", "Change", "Change", "Change", "OK"))

        Dim smith = chart.FindEntityByIdentity("Smith"), card = smith.Card(0), brown = chart.FindEntityByIdentity("Brown")
        Dim text As String = Nothing
        CType(chart, ILNLegend).GetItemProperties(0, 0, "", text, Nothing, 0, 0, 0, 0, 0)
        Dim links = chart.Links(ChartItemSelectionMask.ChartItemsAll, 0)
        Assert.Equal({"Vehicle", "John Smith", "A man in a black hat", "Meeting with Brown", "Seen at the station", "Mary Smith", "friends"},
                     {text, smith.Label, smith.Description, card.Summary, card.Text, CStr(brown.AttributeValue(brown.Attributes(0))), links.Current.Label})
    End Sub

    <Fact>
    Public Sub TheCommandHasAPicture()
        Assert.NotNull(CType(Host.Create("SpellCheck.SpellChecker.7"), Ii2CommandUI).Picture)
    End Sub

    ' The dialog's window (Mono's record of it) is not on screen once the plug-in is made: only while a word is corrected.
    <Fact>
    Public Sub TheDialogIsNotOnScreenBeforeAWordIsCorrected()
        Dim plugin = Host.Create("SpellCheck.SpellChecker.7")
        Dim dialog = CType(plugin.GetType().GetField("mfrmCorrection", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(plugin), Form)
        Dim hwnd = GetType(Form).Assembly.GetType("System.Windows.Forms.Hwnd")
        Assert.False(dialog.IsHandleCreated AndAlso CBool(hwnd.GetProperty("Mapped").GetValue(hwnd.GetMethod("ObjectFromHandle").Invoke(Nothing, {dialog.Handle}))))
    End Sub
End Class
