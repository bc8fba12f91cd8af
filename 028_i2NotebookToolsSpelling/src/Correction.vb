' A modal spelling-correction dialog that shows one word the checker flagged, with suggestions and
' the text around it, and returns the user's chosen action. DoIt fills the controls from the
' checker session, then calls ShowDialog. The Load handler places the form, connects the chart
' view and shows the chart item holding the word. Each button handler stores an action in
' mreturnVal, and sometimes a word in mstrReturn, then calls Finish to close the dialog. DoIt then
' hands both values back to its caller. SetConnector must be called before the form loads, or the
' chart view is never connected.
Option Explicit On

Imports WindowsForms = i2.Windows.Forms
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports i2.Notebook.Internal.CommonFunctions

Friend Class Correction
    Inherits WindowsForms.Form

    ''' <summary>
    ''' Help topic id passed with the help file to HelpFromFile.
    ''' </summary>
    Private Const helpContextId As Integer = 500
    ''' <summary>
    ''' Appended to the options BaseFolder in the Load handler to form the HelpWTH help file path.
    ''' </summary>
    Private Const helpFileWTH As String = "\anbcs.hlp"

    ''' <summary>
    ''' Holds the chart item only while ShowDialog runs in DoIt, so the Load handler can pass it to
    ''' DisplayIcon.
    ''' </summary>
    Private m_spellItem As Interop.cyriRo.LNChartItem

    ''' <summary>
    ''' Supplied by each DoIt call; gives the form position saved from earlier runs and the
    ''' first-run flag.
    ''' </summary>
    Private m_persistedData As PersistedData
    ''' <summary>
    ''' Stops ConnectView from connecting the same view twice across repeated loads; DisconnectView
    ''' clears it.
    ''' </summary>
    Private m_viewConnected As Boolean

    ''' <summary>
    ''' The word as passed to DoIt; Change puts it back into the Change To box when the user rejects
    ''' an unknown replacement.
    ''' </summary>
    Private m_lastWord As String = String.Empty

    ''' <summary>
    ''' Result of DoIt, set by every action handler before Finish.
    ''' </summary>
    Private mreturnVal As MForm.SpellingDlg
    ''' <summary>
    ''' Returned through DoIt's strWord; only Add, Ignore All, Change and Change All assign it.
    ''' </summary>
    Private mstrReturn As String
    ''' <summary>
    ''' True once the Change To text is edited or a different suggestion is picked; DoIt resets it
    ''' after filling the box.
    ''' </summary>
    Private mblnChanged As Boolean
    ''' <summary>
    ''' Delete mode, used for a repeated word: the Change button is swapped for Delete.
    ''' </summary>
    Private mblnDelete As Boolean

    ''' <summary>
    ''' Upper index of the suggestion arrays, so they hold TOTAL + 1 entries, and the limit passed
    ''' to the suggest call.
    ''' </summary>
    Const TOTAL As Short = 15
    ''' <summary>
    ''' Longest block of context text shown before it is trimmed around the word.
    ''' </summary>
    Const CONTEXTLEN As Short = 300

    Private mConnector As Interop.i2NotebookConnector.LNConnector

    Public Sub New()
        MyBase.New()
		
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The text and list boxes take the form's handle as they are added, and Mono puts the hidden form on
        ' screen when ShowInTaskbar then recreates that handle. ShowDialog makes it again.
        DestroyHandle()
    End Sub

    ''' <summary>
    ''' The exit path shared by every action. It undoes the delete-mode layout so the next use of
    ''' the form starts in normal mode, and setting DialogResult closes the modal dialog so DoIt
    ''' resumes after ShowDialog.
    ''' </summary>
    Public Sub Finish()
        If mblnDelete = True Then
            EnableDelete(False)
        End If
        txtChangeTo.Focus()
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' If the user changed Change To, the validated edited text is added; otherwise the word as
    ''' flagged is added. If validation fails, the dialog stays open.
    ''' </summary>
    Private Sub cbnAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbnAdd.Click
        If mblnChanged Then
            If txtChangeTo.Validator.Valid = False Then Exit Sub
            mstrReturn = txtChangeTo.Text
        Else
            mstrReturn = MisSpelt.Text
        End If
        mreturnVal = MForm.SpellingDlg.sdAdd
        Finish()
    End Sub

    Private Sub cbnDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbnDelete.Click
        mreturnVal = MForm.SpellingDlg.sdDelete
        Finish()
    End Sub

    Private Sub cbnIgnoreAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbnIgnoreAll.Click
        ' Ignore All returns the Change To text, not the flagged word.
        mstrReturn = txtChangeTo.Text
        mreturnVal = MForm.SpellingDlg.sdIgnoreAll
        Finish()
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        gobjHelper.Application.HelpFromFile(GetHelpFile(), helpContextId, String.Empty)
    End Sub

    Private Sub Correction_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles _
       MyBase.KeyPress

        ' Escape is routed to Cancel; a character code of 0 is marked handled so it goes no
        ' further.
        Select Case Asc(eventArgs.KeyChar)
            Case System.Windows.Forms.Keys.Escape
                cbnCancel_Click(cbnCancel, New System.EventArgs())
            Case 0
                eventArgs.Handled = True
        End Select
    End Sub

    Private Sub lstSuggest_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
       lstSuggest.SelectedIndexChanged
        ' Setting Text here also fires TextChanged, so picking a suggestion sets mblnChanged.
        txtChangeTo.Text = lstSuggest.Items(lstSuggest.SelectedIndex).Text
    End Sub

    Private Sub lstSuggest_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstSuggest.DoubleClick
        ' A double-click acts as Change with the suggestion that SelectedIndexChanged has already
        ' copied into the box.
        cbnChange_Click(cbnChange, New System.EventArgs())
    End Sub

    Private Sub cbnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbnCancel.Click
        mreturnVal = MForm.SpellingDlg.sdCancel
        Finish()
    End Sub

    Private Sub cbnChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbnChange.Click
        Dim strWord As String
        Dim strMsg As String

        If txtChangeTo.Validator.Valid = False Then Exit Sub

        strWord = txtChangeTo.Text
        ' The replacement is checked against the dictionaries; a nonzero result means it was not
        ' found, and the user must confirm it.
        If SSCEVB.SSCEVB_CheckWord(SSCEVB.SSCEVB_GetSid(), strWord, strWord) <> 0 Then
            strMsg = gobjHelper.Translator.Translate("You have chosen a word that is not found in the main or custom dictionaries. " + _
                    "Do you want to use this word and continue checking?")
            ' Answering No puts back the original word and keeps the dialog open with nothing
            ' returned.
            If i2.Notebook.Internal.MessageBoxHelper.Show(New i2.Notebook.Internal.MessageBoxHelper.Win32Window(New IntPtr(CInt(gobjHelper.Application.HWnd))), strMsg, gobjHelper.Application.Caption, System.Windows.Forms.MessageBoxButtons.YesNo) = DialogResult.No Then
                With txtChangeTo
                    .Text = m_lastWord
                    .SelectAll()
                    .Focus()
                End With
                Exit Sub
            End If
        End If

        mstrReturn = txtChangeTo.Text
        mreturnVal = MForm.SpellingDlg.sdChange
        Finish()
    End Sub

    Private Sub cbnChangeAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbnChangeAll.Click
        If txtChangeTo.Validator.Valid = False Then Exit Sub
        mstrReturn = txtChangeTo.Text
        mreturnVal = MForm.SpellingDlg.sdChangeAll
        Finish()
    End Sub

    Private Sub cbnIgnore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbnIgnore.Click
        mreturnVal = MForm.SpellingDlg.sdIgnore
        Finish()
    End Sub

    Private Sub RestoreFormPosition()

        Try
            ' The form keeps its current size; only the location comes from saved data.
            Dim persistedDesktopBounds = Me.DesktopBounds
            Dim screenWorkingArea = Screen.FromRectangle(persistedDesktopBounds).WorkingArea

            ' On the first run the designer start position is kept and the flag is cleared so
            ' later runs use the saved location.
            If m_persistedData.IsFirstRun Then
                ' On the first run, just place the form in the center of the screen
                m_persistedData.IsFirstRun = False
            Else
                Me.StartPosition = FormStartPosition.Manual
                persistedDesktopBounds.X = m_persistedData.DesktopLocation.X
                persistedDesktopBounds.Y = m_persistedData.DesktopLocation.Y
            End If

            ' The bounds pass through GetVisibleDesktopBounds before being applied; an
            ' ArithmeticException skips this and leaves the form where it is.
            Me.DesktopBounds = GetVisibleDesktopBounds(persistedDesktopBounds)
        Catch ex As ArithmeticException
        End Try

    End Sub

    ''' <summary>
    ''' sid is the checker session, and intBlkID is the block holding the word. description is shown
    ''' in stSource, and blnDel selects delete mode. The chosen action is returned, and strWord
    ''' receives mstrReturn.
    ''' </summary>
    Public Function DoIt( _
        ByVal strBlock As String, _
        ByRef item As Interop.cyriRo.LNChartItem, _
        ByVal sid As Short, _
        ByRef strWord As String, _
        ByRef intBlkID As Short, _
        ByRef description As String, _
        ByVal persisted As PersistedData, _
        Optional ByRef blnDel As Boolean = False) As MForm.SpellingDlg

        ' Suggest fills these from index 0; the copy loop below stops at the first empty string.
        Dim strSuggest(TOTAL) As String
        Dim iSid(TOTAL) As Short
        Dim i, Length, Start, hilite, ip, blockLength As Integer
        Dim percent, fuStartword, fuLen, fuOffset As Integer

        Dim firstVisibleLine As Integer
        Dim result As Integer
        Dim inResult As Integer
        Dim lineGap As Integer

        lineGap = 0
        blockLength = 0

        m_persistedData = persisted

        sLegend.Visible = False
        Axi2LinkView1.Visible = True

        i2.Notebook.Internal.TranslationHelper.TranslateForm(gobjHelper.Translator, Me)

        m_lastWord = strWord
        mblnDelete = blnDel
        If mblnDelete = True Then
            EnableDelete(True)
            txtChangeTo.Text = strWord
        End If
        If Not mblnDelete Then
            ' No suggestions are fetched in delete mode, so the list stays empty and Change To
            ' keeps the word itself.
            SSCEVB.SSCEVB_Suggest(sid, strWord, 50, strSuggest, iSid, TOTAL)
        End If
        fuLen = Len(strWord)

        lstSuggest.Items.Clear()
        i = 0
        Do While strSuggest(i) <> ""
            lstSuggest.Items.Add(strSuggest(i))
            i = i + 1
        Loop

        ' Fills the block Length and the hilite offset of the word, which is later used as its
        ' selection start in the context box.
        SSCEVB.SSCEVB_GetBlockInfo(sid, intBlkID, Length, Start, hilite, result)

        ' Long blocks are cut to about CONTEXTLEN characters centred on the word. With fuLen 10,
        ' inResult is 145; with hilite 500, the cut starts at character 355.
        If Length > CONTEXTLEN Then
            'determine the startpoint for the MISSPELT word.
            'displayable byt the length of the field
            'Find the mid point of the word and...
            'Remove half of the string less half of the length of the word.
            inResult = CInt((CONTEXTLEN - fuLen) / 2)
            'if the start of the hightlighted word - half of the contextlen
            'the start of the word +
            percent = hilite - inResult
            ' Mid is 1-based, so the start is clamped to 1 when the word sits near the top of the
            ' block.
            If percent < 1 Then percent = 1
            fuStartword = percent
            strBlock = Mid(strBlock, fuStartword, CONTEXTLEN)
            ' start text at the first space from last full word

            If hilite > inResult Then
                'find the index of the beginning of the first full word.
                ip = InStr(strBlock, " ")
                ' The leading partial word up to the first space, ip characters, is dropped and
                ' "..." adds 3, so fuOffset is the net shift. For example, ip 4 gives -1.
                fuOffset = 3 - ip

                strBlock = "..." & Mid(strBlock, ip + 1)
            End If
            blockLength = Len(strBlock)
            ' A space is searched for from six characters before the end; the text is cut after it
            ' and "..." is appended. If no space is found, the tail is kept.
            If CONTEXTLEN < Length And blockLength >= CONTEXTLEN Then
                ip = InStr(blockLength - 6, strBlock, " ")
                If ip > 0 Then
                    strBlock = Mid(strBlock, 1, ip) & "..."
                End If

            End If
            ' Moves hilite into the trimmed string's positions; with the numbers above, 500 - 355
            ' - 1 + 1 gives 145.
            hilite = hilite - fuStartword + fuOffset + 1
            'if you cut the string too short atl so the senetence will not be cut
        End If
        txtContext.Text = strBlock
        txtContext.SelectionStart = hilite
        txtContext.SelectionLength = fuLen
        ' These are Win32 edit-control messages. If the word's line is more than 4 lines from the
        ' top visible line, the box scrolls gap - 2 lines so the word shows near the top.
        firstVisibleLine = MForm.SendMessage(txtContext.Handle.ToInt32, MForm.EM_GETFIRSTVISIBLELINE, 0, 0)

        result = MForm.SendMessage(txtContext.Handle.ToInt32, MForm.EM_LINEFROMCHAR, hilite, 0)
        lineGap = Math.Abs(firstVisibleLine - result)
        If lineGap > 4 Then
            MForm.SendMessage(txtContext.Handle.ToInt32, MForm.EM_LINESCROLL, 0, lineGap - 2)
        End If

        stSource.Text = description

        MisSpelt.Text = strWord
        ' Setting SelectedIndex and Text fires TextChanged, so mblnChanged is reset afterwards so
        ' that only user edits count as a change.
        If lstSuggest.Items.Count > 0 Then
            lstSuggest.SelectedIndex = 0
            txtChangeTo.Text = lstSuggest.Items.Item(0).Text
            mblnChanged = False
        Else
            txtChangeTo.Text = strWord
            mblnChanged = False
        End If
        txtChangeTo.SelectAll()
        ' Add, Change and Change All stop when this validator reports the text invalid.
        txtChangeTo.Validator.ValidationString = "*"
        txtChangeTo.Validator.ValidationMode = i2.Windows.Forms.TextBoxValidationMode.Validate_Restore_Last_Valid
        txtChangeTo.Validator.ValidationStyle = i2.Windows.Forms.TextCtrlValidationStyles.EmptyString Or i2.Windows.Forms.TextCtrlValidationStyles.Valid

        ' The item is set only for the lifetime of the dialog so Load can display it, then
        ' released.
        m_spellItem = item
        ShowDialog()
        m_spellItem = Nothing

        ' Actions that do not set mstrReturn leave in strWord whatever it last held.
        strWord = mstrReturn
        DoIt = mreturnVal
    End Function

    Private Sub txtChangeTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtChangeTo.KeyDown
        Select Case e.KeyCode
            ' Enter in the Change To box always acts as Change, whatever AcceptButton is set to.
            Case System.Windows.Forms.Keys.Enter
                cbnChange_Click(cbnChange, New System.EventArgs())
                e.Handled = True
            Case Else
                e.Handled = False
        End Select

    End Sub

    Private Sub txtChangeTo_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtChangeTo.TextChanged
        mblnChanged = True
    End Sub

    ''' <summary>
    ''' The Change and Delete tab indexes are swapped, so whichever is visible takes the other's tab
    ''' slot; calling again with False swaps them back. Enter defaults to Delete in delete mode and
    ''' to Ignore otherwise.
    ''' </summary>
    Private Sub EnableDelete(ByRef blnOn As Boolean)

        Dim intTab As Integer

        intTab = cbnChange.TabIndex
        cbnChange.TabIndex = cbnDelete.TabIndex
        cbnChange.TabStop = Not (blnOn)
        cbnChange.Visible = Not (blnOn)
        cbnDelete.TabIndex = intTab
        cbnDelete.TabStop = blnOn
        cbnDelete.Visible = blnOn
        cbnChangeAll.Enabled = Not (blnOn)
        cbnIgnoreAll.Enabled = Not (blnOn)
        cbnAdd.Enabled = Not (blnOn)
        txtChangeTo.Enabled = Not (blnOn)
        If blnOn Then
            Me.AcceptButton = cbnDelete
        Else
            Me.AcceptButton = cbnIgnore
        End If

        '------------------------------------------------------
        sNotInDic.Visible = Not (blnOn)
        sRepeated.Visible = blnOn
        sChangeTo.Visible = Not (blnOn)
        sDelete.Visible = blnOn
        '-------------------------------------------------------

    End Sub

    Private Sub DisplayIcon(ByRef item As Interop.cyriRo.LNChartItem)

        ' The view is reset to visible, in case an earlier item showed the legend.
        If sLegend.Visible Then
            sLegend.Visible = False
            Axi2LinkView1.Visible = True
        End If

        Dim nleft, ntop, nwidth, nHeight As Integer
        Dim xpos, ypos As Integer
        Dim dScaleX, dScaleY As Double
        Dim theTheme As Interop.cyriRo.LNTheme
        Dim viewHeight, viewWidth As Integer
        Dim view As Interop.cyriRo.LNGraphicViewport

        view = Axi2LinkView1.GetViewInterface()
        ' Scaling is reset to 1 before the view size is read, so the fit below starts from full
        ' size.
        view.Scaling = 1.0
        viewHeight = view.ViewHeight
        viewWidth = view.ViewWidth

        ' With no item, which means a blank page, the legend is shown instead of the chart.
        If item Is Nothing Then ' blank page
            ZoomToLegend()
            Exit Sub
        End If

        viewHeight = view.ViewHeight
        viewWidth = view.ViewWidth

        'retrieve the origin and extent of the icon.
        If (item.ItemType And Interop.cyriRo.LNItemType.LNLinkItem) = Interop.cyriRo.LNItemType.LNLinkItem Then
            'if link item- use the label position to scroll to .

            item.GetExtent(nleft, ntop, nwidth, nHeight)

            'calculate where the view should go to given the label position
            xpos = nleft + nwidth \ 2
            ypos = ntop + nHeight \ 2

            ' LocateLabel overwrites xpos and ypos with the label position, so a link is centred
            ' on its label, not on its extent.
            LocateLabel(item, xpos, ypos)

        Else
            ' Items of the new icon type are read through LNTheme for the icon's own extent.
            If (item.ItemType And Interop.cyriRo.LNItemType.LNNewIcons) = Interop.cyriRo.LNItemType.LNNewIcons Then
                theTheme = item
                theTheme.GetIconExtent(nleft, ntop, nwidth, nHeight)
            Else
                item.GetExtent(nleft, ntop, nwidth, nHeight)
            End If

            'get the scale
            'if it is too large (by comparison with the current view) so that the scale
            'factor is less than 1
            If nwidth > viewWidth Then
                dScaleX = viewWidth / nwidth
            End If

            If nHeight > viewHeight Then
                dScaleY = viewHeight / nHeight
            End If

            'Now check which scale is larger/smaller and set that for the icon
            If dScaleX <> 0 Then
                view.Scaling = CSng(dScaleX)
            End If
            If dScaleY <> 0 Then
                If dScaleX = 0 OrElse dScaleY < dScaleX Then
                    view.Scaling = CSng(dScaleY)
                End If
            End If

            'calculate where the view should go to given the top left of the 
            'item origin of icon
            xpos = nleft + nwidth \ 2
            ypos = ntop + nHeight \ 2
        End If

        ' Scrolls so the target point sits at the centre of the view.
        view.ScrollTo(xpos - viewWidth \ 2, ypos - viewHeight \ 2)

    End Sub

    'retrieve the link connector object so it can be attached to the view
    'of the link labels in the dialog box
    Public Sub SetConnector(ByRef Connector As Interop.i2NotebookConnector.LNConnector)
        'set the connector
        If Connector Is Nothing Then Exit Sub
        ' A Nothing argument is ignored, so any connector set earlier is kept.
        mConnector = Connector
    End Sub

    Friend Sub ConnectView()

        ' Does nothing without both a chart and a connector; connects at most once until
        ' DisconnectView runs.
        If gobjChart Is Nothing Then Exit Sub
        If mConnector Is Nothing Then Exit Sub

        If m_viewConnected = False Then
            mConnector.Connect(gobjChart, Axi2LinkView1.GetOcx)
            m_viewConnected = True
        End If
    End Sub

    Friend Sub DisconnectView()

        If gobjChart Is Nothing Then Exit Sub
        If mConnector Is Nothing Then Exit Sub

        ' Clears the flag so a later ConnectView connects again.
        mConnector.RemoveView(Axi2LinkView1.GetOcx)
        m_viewConnected = False
    End Sub

    Public Sub LocateLabel(ByRef item As Interop.cyriRo.LNLink, ByRef x As Integer, ByRef y As Integer)

        'retrieve the corners that correspond to the label position
        Dim percent As Double
        Dim label_position As Integer
        Dim corner As Interop.cyriRo.LNCorner
        Dim corner2 As Interop.cyriRo.LNCorner
        Dim corner_Count As Integer
        Dim one As Interop.cyriRo.LNEnd
        Dim two As Interop.cyriRo.LNEnd

        ' LabelSegment picks the segment: 0 runs from End1 to the first corner, CornerCount runs
        ' from the last corner to End2, and any other value runs between corners n - 1 and n.
        ' LabelPos is a percentage along that segment.
        label_position = item.LabelSegment
        percent = item.LabelPos / 100
        corner_Count = item.CornerCount
        one = item.End1
        two = item.End2

        If corner_Count > 0 Then

            '---------------------------------------------------------------------------
            If label_position = 0 Then
                'get the end of the first segment of the link from the end 1 coordinates
                'to the 1st corner
                corner = item.Corner(label_position)
                x = CalculateOffset(one.X, corner.X, percent)
                y = CalculateOffset(one.Y, corner.Y, percent)

            ElseIf label_position = corner_Count Then
                'get the end of the last segment of the link from the last corner
                'to the end 2 coordinates
                corner = item.Corner(label_position - 1)

                x = CalculateOffset(corner.X, two.X, percent)
                y = CalculateOffset(corner.Y, two.Y, percent)

            Else
                'get the segment between the two corners either side of the label
                corner = item.Corner(label_position - 1)
                corner2 = item.Corner(label_position)

                x = CalculateOffset(corner.X, corner2.X, percent)
                y = CalculateOffset(corner.Y, corner2.Y, percent)

            End If
        Else
            '---------------------------------------------------------------------------
            x = CalculateOffset(one.X, two.X, percent)
            y = CalculateOffset(one.Y, two.Y, percent)

        End If

    End Sub

    ''' <summary>
    ''' A linear step from start toward endPos. For example, 100 to 300 at 0.25 gives 100 + 50 =
    ''' 150. CInt rounds to the nearest value, with halves going to even.
    ''' </summary>
    Private Function CalculateOffset(ByRef start As Integer, ByRef endPos As Integer, ByRef percent As Double) As Integer
        'Calculate the percentage along the two given points
        CalculateOffset = start + CInt((endPos - start) * percent)
    End Function

    ''' <summary>
    ''' Shows the legend text in place of the chart view; used for a blank page.
    ''' </summary>
    Private Sub ZoomToLegend()
        sLegend.Visible = True
        Axi2LinkView1.Visible = False
    End Sub

    Private Sub InitialiseViewControls()

        Axi2LinkView1.BorderWidth = 0
        ' The view is sized 3 pixels smaller than the edge frame and placed at its top-left; the
        ' legend takes the same width and is centred vertically over it.
        Axi2LinkView1.Width = edge.Width - 3
        Axi2LinkView1.Height = edge.Height - 3
        Axi2LinkView1.SetBounds(0, 0, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

        'Set up the LabelText
        sLegend.Width = Axi2LinkView1.Width
        sLegend.SetBounds(0, Axi2LinkView1.Top + CInt(Axi2LinkView1.Height / 2.0) - CInt(sLegend.Height / 2.0), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

        If Not gobjChart Is Nothing Then
            ' BackColour is a Win32 colour value, converted so the view, legend and frame match
            ' the chart.
            Axi2LinkView1.BackColor = ColorTranslator.FromWin32(gobjChart.BackColour)
            sLegend.BackColor = ColorTranslator.FromWin32(gobjChart.BackColour)
            edge.BackColor = ColorTranslator.FromWin32(gobjChart.BackColour)
        End If

    End Sub

    Private Sub Correction_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim baseFolder As String

        ' Order matters: the view must be connected and sized before DisplayIcon scrolls and
        ' scales it.
        RestoreFormPosition()
        ConnectView()
        InitialiseViewControls()

        DisplayIcon(m_spellItem)

        Mirrored = gobjHelper.Translator.RightToLeft

        baseFolder = gobjHelper.Options.BaseFolder
        HelpWTH.HelpFile = baseFolder & helpFileWTH

        i2.Notebook.Internal.TranslationHelper.TranslateForm(gobjHelper.Translator, Me)

        'Added: To use system default font
        SetContainerFontToSystemFont(Me)
    End Sub

    ''' <summary>
    ''' Closing with a Cancel result, as from Escape or the title-bar X, is recorded as a Cancel
    ''' action.
    ''' </summary>
    Private Sub HandleFormClosing()
        ' Pressing Escape or X in the TitleBar should be the same as
        ' cancel button as this is a Modal form
        If (Me.DialogResult = System.Windows.Forms.DialogResult.Cancel) Then
            mreturnVal = MForm.SpellingDlg.sdCancel
            Finish()
        End If
    End Sub
    Private Sub Correction_Closing(ByVal sender As System.Object, _
                   ByVal e As System.ComponentModel.CancelEventArgs) _
                   Handles MyBase.Closing

        HandleFormClosing()

    End Sub


End Class
