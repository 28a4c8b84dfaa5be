' Edits the teams entered in each event and the members of each team. Choosing an event in
' ComboBox1 fills ListView1 with that event's teams from MemberTeamEditMain.Entrants, and
' selecting a team fills DataGridView1 with its members plus one blank row whose button commits a
' new member. Pasting uses the same commit path, and the two share the PasteError and onPaste
' flags. When GamePair.CheckConfig reports the event, btnAdd switches from adding teams to a
' checkbox mode that swaps two teams' positions, tracked by ExchangeMsg and ExchangeRow. Entrant
' and event data are written back when the event changes and when the form closes.
Imports System.ComponentModel

Public Class MemberTeamEdit
    ''' <summary>
    ''' Set True by New when any event exists, so the first SelectedIndexChanged raised by binding
    ''' the combo in Load skips writing the config; Load resets it to False right after binding.
    ''' </summary>
    Friend blInz As Boolean = False
    Dim dgvHeaderWidth(2) As Integer
    ''' <summary>
    ''' Set by the commit handler and by DataError when a row is rejected; the paste loop reads it
    ''' to stop at the first bad row.
    ''' </summary>
    Dim PasteError As Boolean = False
    ''' <summary>
    ''' True while pasting, so CellValueChanged does not resize the form for every cell written.
    ''' </summary>
    Dim onPaste As Boolean = False
    ''' <summary>
    ''' Guards ItemChecked against re-entry while that handler unchecks or moves items itself.
    ''' </summary>
    Dim onExchange As Boolean = False
    ''' <summary>
    ''' Not Nothing while swap mode is active; closed and cleared when swap mode ends or the event
    ''' changes.
    ''' </summary>
    Dim ExchangeMsg As MovableMessage = Nothing
    ''' <summary>
    ''' Index of the first checked team in swap mode, or -1 when none is recorded.
    ''' </summary>
    Dim ExchangeRow As Integer
    Private Sub MemberTeamEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        'ファイルへの書き込み
        MemberTeamEditMain.Entrants.WriteConfig()
        MemberTeamEditMain.EventClasses.WriteConfig()
    End Sub

    Private Sub MemberTeamEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        Common.SetControlFont(Me, Nothing)
        DataGridView1.Font = New Font(Common.NormalFont.OriginalFontName, Common.NormalFont.Size + 1, FontStyle.Regular)
        ' btnAdd sits under Label5, the text box and its labels line up with the button, and the
        ' grid and team list start 2 pixels below it.
        btnAdd.Top = CType(Label5.Bottom, Integer)
        Label3.Top = CType(btnAdd.Top + btnAdd.Margin.Top, Integer)
        TextBox1.Top = Label3.Top
        Label4.Top = Label3.Top
        DataGridView1.Top = CType(btnAdd.Bottom + 2, Integer)
        ListView1.Top = DataGridView1.Top
        For ic As Integer = 0 To 2
            dgvHeaderWidth(ic) = Column1.Width
        Next
        ComboBox1.Font = DataGridView1.Font
        ComboBox1.DisplayMember = "EventName"
        ' Binding the data source raises SelectedIndexChanged for the first event while blInz is
        ' still True, so that first fill does not write the config.
        ComboBox1.DataSource = MemberTeamEditMain.EventClasses.Values(True, 1)
        blInz = False
        ' With no events there is nothing to edit, so the form hides and closes with
        ' DialogResult.No.
        If ComboBox1.Items.Count = 0 Then
            Me.DialogResult = DialogResult.No
            Me.Visible = False
            Me.Close()
        End If

        Label1.Left = ComboBox1.Right + 5
        Label2.Left = Label1.Left
        Label5.Left = Label1.Left
    End Sub

    ''' <summary>
    ''' Rebuilds the team list and the move menu for the chosen event, then saves the config except
    ''' on the initial fill.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim Evt As EventClass
        Dim strEvtKey As String
        Evt = DirectCast(ComboBox1.SelectedItem, EventClass)
        ' The tag records whether GamePair has a configuration for this event; True turns btnAdd
        ' into the swap button and disables ContextMenuStrip1.
        btnAdd.Tag = MemberTeamEditMain.GamePair.CheckConfig(Evt.key)
        ' Leave any swap in progress before the team list is rebuilt.
        If ExchangeMsg IsNot Nothing Then
            If ExchangeRow >= 0 Then ListView1.Items(ExchangeRow).Checked = False
            ListView1.CheckBoxes = False
            ExchangeMsg.Close()
            ExchangeMsg = Nothing
        End If
        btnAdd.Text = IIf(btnAdd.Tag, "入替", "追加")
        ContextMenuStrip1.Enabled = Not btnAdd.Tag
        ListView1.Items.Clear()
        DataGridView1.Rows.Clear()
        ' Each member number of the event is looked up in Entrants; the item keeps the entry
        ' number in Tag and shows the member count in its second column.
        For Each entry_no As Long In Evt.Member
            Dim en As Entrant = MemberTeamEditMain.Entrants(entry_no)
            Dim itmX As ListViewItem = ListView1.Items.Add(en.TeamName, en.TeamName, "")
            itmX.Tag = en.no
            itmX.SubItems.Add(en.Count)
        Next
        ListView1.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        ' The menu has three items only when an earlier selection inserted a move combo at index
        ' 0, which is dropped before a new one is built.
        If ContextMenuStrip1.Items.Count = 3 Then ContextMenuStrip1.Items.RemoveAt(0)
        Dim tlc As New ToolStripLabelCombo("移動")

        strEvtKey = CType(ComboBox1.SelectedItem, EventClass).key
        tlc.combo.DisplayMember = ComboBox1.DisplayMember
        ' Target events exclude the current one and any event GamePair reports, so teams are moved
        ' only between events without that configuration.
        For Each obj As Object In ComboBox1.Items
            Dim evtObj As EventClass = CType(obj, EventClass)
            If evtObj.key = strEvtKey Then Continue For
            If Not MemberTeamEditMain.GamePair.CheckConfig(evtObj.key) Then
                tlc.combo.Items.Add(evtObj)
            End If
        Next
        AddHandler tlc.combo.SelectedIndexChanged, AddressOf ContextMenuStripCombo_Click
        ' If no event qualifies, no move entry is inserted and the menu keeps only its fixed
        ' items.
        If tlc.combo.Items.Count > 0 Then
            ContextMenuStrip1.Items.Insert(0, tlc)
        End If
        If Not blInz Then
            MemberTeamEditMain.Entrants.WriteConfig()
            MemberTeamEditMain.EventClasses.WriteConfig()
        End If
    End Sub

    Private Sub ListView1_AfterLabelEdit(sender As Object, e As LabelEditEventArgs) Handles ListView1.AfterLabelEdit
        Dim EnTry As Entrant
        Dim entry_no As Long
        ' Nothing means the label was left unchanged; an empty name is refused, and so is a name
        ' already shown in the list.
        If e.Label Is Nothing Then Return
        If e.Label = "" Then
            e.CancelEdit = True
            Return
        End If
        ' The search is an exact match, not a prefix match, and looks at team names only, not
        ' subitems.
        If ListView1.FindItemWithText(e.Label, False, 0, False) IsNot Nothing Then
            e.CancelEdit = True
            MsgBox("すでに登録されています", MsgBoxStyle.Exclamation, "エラー")
            Return
        End If
        entry_no = ListView1.Items(e.Item).Tag
        EnTry = MemberTeamEditMain.Entrants(entry_no)
        ' The Entrant keyed by the item's tag takes the new team name.
        EnTry.TeamName = e.Label
        AddHandler (New Windows.Forms.Timer With {.Interval = 1, .Enabled = True}).Tick,
            Sub(s As Object, ea As EventArgs)
                ' Runs once after the event returns, when the item shows the new label; disposing
                ' the sender stops the timer.
                Me.ListView1.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.ColumnContent)
                s.Dispose()
            End Sub
    End Sub

    ''' <summary>
    ''' Shows the members of the selected team, one row per entry of Entrant.Values, plus a trailing
    ''' blank row with an 追加 button.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        Dim rwCnt As Integer
        Dim EnTry As Entrant

        DataGridView1.Rows.Clear()
        If ListView1.SelectedItems.Count = 0 Then Return
        rwCnt = 0
        EnTry = MemberTeamEditMain.Entrants(ListView1.SelectedItems(0).Tag)

        For Each kvp As KeyValuePair(Of Integer, String()) In EnTry.Values
            Dim gndr As String = "設定なし"
            ' Element 2 of each value is the gender code: M shows 男, W or F shows 女, anything else
            ' 設定なし; the code is kept in the cell tag and the row tag holds the member key.
            If kvp.Value(2) = "M" Then
                gndr = "男"
            ElseIf kvp.Value(2) = "W" OrElse kvp.Value(2) = "F" Then
                gndr = "女"
            End If

            rwCnt = DataGridView1.Rows.Add(kvp.Value(0), kvp.Value(1), gndr, IIf(Me.btnAdd.Enabled, "削除", ""))
            DataGridView1.Rows(rwCnt).Tag = kvp.Key
            DataGridView1.Rows(rwCnt).Cells(2).Tag = kvp.Value(2)
        Next
        ' The blank row has no row tag, which is how CellContentClick tells it apart from saved
        ' members with IsNumeric.
        rwCnt = DataGridView1.Rows.Add("", "", "設定なし", "追加")
        DataGridView1.Rows(rwCnt).Cells(2).Tag = ""
        DataGridView1.Rows(rwCnt).Cells(3).ToolTipText = "クリックもしくはTabボタンでカーソルをあわせてSpaceボタンで追加"
        rwCnt = 0
        ' Mono sizes the columns to their cells only after this, so they are sized here first.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then DataGridView1.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        For Each col As DataGridViewColumn In DataGridView1.Columns
            rwCnt += col.Width
        Next
        ' Form width fits the grid, e.g. columns totalling 290, margin 6 and scrollbar 17 give
        ' 318, and with grid left 200 and a window border of 16 the form becomes 200+10+318+16 =
        ' 544.
        rwCnt += DataGridView1.Margin.Size.Width + SystemInformation.VerticalScrollBarWidth + 5
        Me.Width = DataGridView1.Left + 10 + rwCnt + (Me.Width - Me.ClientSize.Width)

    End Sub

    Private Sub ListView1_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles ListView1.ItemChecked
        ' In swap mode the first check records ExchangeRow, unchecking that item clears it, and a
        ' second check asks to swap the two teams.
        If onExchange OrElse ExchangeMsg Is Nothing Then Return
        If ExchangeRow = e.Item.Index Then
            ExchangeRow = -1
        ElseIf ExchangeRow = -1 Then
            ExchangeRow = e.Item.Index
        Else
            onExchange = True
            If MsgBox(ListView1.Items(ExchangeRow).Text & " と " & e.Item.Text & " を入れ替えますか？",
                        MsgBoxStyle.YesNo, "確認") = vbYes Then
                ' The remove and reinsert order works in either direction, e.g. with A,B,C,D,E,
                ' ExchangeRow 1 and E checked at 4: E goes to 1 giving A,E,B,C,D, then B goes to 4
                ' giving A,E,C,D,B.
                Dim swapIndex As Integer = e.Item.Index
                Dim itm1 As ListViewItem() = {e.Item, ListView1.Items(ExchangeRow), Nothing}
                ' Removing items loses the selection, so the selected item is remembered and
                ' reselected at the end.
                If ListView1.SelectedItems.Count > 0 Then itm1(2) = ListView1.SelectedItems(0)
                ListView1.Items.Remove(itm1(0))
                ListView1.Items.Insert(ExchangeRow, itm1(0))
                ListView1.Items.Remove(itm1(1))
                ListView1.Items.Insert(swapIndex, itm1(1))
                MemberTeamEditMain.Entrants.Exchange(itm1(0).Tag, itm1(1).Tag)

                ' Tags are swapped after Entrants.Exchange, so each position keeps the entry
                ' number it held before the swap.
                swapIndex = itm1(0).Tag
                itm1(0).Tag = itm1(1).Tag
                itm1(1).Tag = swapIndex
                ExchangeRow = -1
                itm1(0).Checked = False
                itm1(1).Checked = False
                If itm1(2) IsNot Nothing Then itm1(2).Selected = True
            Else
                ' Declining only unchecks the second item, so the first choice stays recorded in
                ' ExchangeRow.
                ListView1.Items(e.Item.Index).Checked = False
            End If
            onExchange = False

        End If
    End Sub

    Private Sub DataGridView1_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        ' Parentheses are refused in any edited cell, and the cell stays in edit mode until they
        ' are removed.
        If e.FormattedValue.ToString.Contains(")") OrElse e.FormattedValue.ToString.Contains("(") Then
            MsgBox("「(」と「)」は使用できません", MsgBoxStyle.Exclamation, "入力エラー")
            e.Cancel = True
        End If
    End Sub

    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        '列ヘッダークリック
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
        ' Button cells are left to CellContentClick; only name, second column and gender edits are
        ' written here.
        If DataGridView1.Columns(e.ColumnIndex).CellType.Name = "DataGridViewButtonCell" Then Exit Sub
        Dim rw As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
        Dim EnTry As Entrant
        Dim tmp As Integer
        ' When the selected team's tag is not numeric, a gender change only updates the cell tag
        ' that the add path reads.
        If Not IsNumeric(ListView1.SelectedItems(0).Tag) AndAlso e.ColumnIndex = 2 Then
            Dim gndr As String = ""
            If rw.Cells(e.ColumnIndex).Value = "男" Then
                gndr = "M"
            ElseIf rw.Cells(e.ColumnIndex).Value = "女" Then
                gndr = "W"
            End If
            rw.Cells(e.ColumnIndex).Tag = gndr
            Exit Sub
        End If
        EnTry = MemberTeamEditMain.Entrants(ListView1.SelectedItems(0).Tag)
        ' Each Change call passes only the edited value, with Nothing in the other positions,
        ' keyed by the member key in the row tag.
        Select Case e.ColumnIndex
            Case 0
                EnTry.Change(rw.Tag, rw.Cells(e.ColumnIndex).Value, Nothing, Nothing)
            Case 1
                EnTry.Change(rw.Tag, Nothing, rw.Cells(e.ColumnIndex).Value, Nothing)
            Case 2
                ' 男 maps to M, 女 to W and 設定なし to an empty code; the cell tag mirrors the code
                ' passed to Change.
                Dim gndr As String = ""
                If rw.Cells(e.ColumnIndex).Value = "男" Then
                    gndr = "M"
                ElseIf rw.Cells(e.ColumnIndex).Value = "女" Then
                    gndr = "W"
                End If
                EnTry.Change(rw.Tag, Nothing, Nothing, gndr)
                rw.Cells(e.ColumnIndex).Tag = gndr
        End Select
        ' Skipped while pasting; each committed row resizes the form through CellContentClick
        ' instead.
        If Not onPaste Then
            If Type.GetType("Mono.Runtime") IsNot Nothing Then DataGridView1.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            For Each col As DataGridViewColumn In DataGridView1.Columns
                tmp += col.Width
            Next
            tmp += DataGridView1.Margin.Size.Width + SystemInformation.VerticalScrollBarWidth + 5
            Me.Width = DataGridView1.Left + 10 + tmp + (Me.Width - Me.ClientSize.Width)
            rw = Nothing
        End If
    End Sub

    ''' <summary>
    ''' On a saved member row the button deletes the member; on the blank row it validates and adds
    ''' the member; both paths then refresh the team's count and the form width.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        Dim tmp As Integer
        Dim tmpEvt As EventClass
        Dim rc As DataGridViewRowCollection
        Dim EnTry As Entrant
        '列ヘッダークリック
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
        If DataGridView1.Columns(e.ColumnIndex).CellType.Name <> "DataGridViewButtonCell" Then Exit Sub
        tmp = 0

        tmpEvt = DirectCast(ComboBox1.SelectedItem, EventClass)
        rc = DataGridView1.Rows
        EnTry = MemberTeamEditMain.Entrants(ListView1.SelectedItems(0).Tag)
        If IsNumeric(rc(e.RowIndex).Tag) Then
            ' Deletion is allowed only while btnAdd is enabled, matching rows that were drawn with
            ' a 削除 label.
            If Not btnAdd.Enabled Then Exit Sub
            EnTry.Delete(CLng(rc(e.RowIndex).Tag))
            rc.RemoveAt(e.RowIndex)
        Else
            ' An empty name aborts the add and sets PasteError, so a paste in progress stops at
            ' this row.
            If rc(e.RowIndex).Cells(0).Value = "" Then
                MsgBox("名前を入力して下さい", MsgBoxStyle.Exclamation, "エラー")
                PasteError = True
                Exit Sub
            End If
            ' Every column but the last (the button) is checked here, because values written by
            ' code do not pass through CellValidating.
            For ic As Integer = 0 To DataGridView1.ColumnCount - 2
                ' 団体戦や特別競技種目ではカッコダメ
                Dim cellText As String = Convert.ToString(rc(e.RowIndex).Cells(ic).Value)
                If cellText.Contains(")") OrElse cellText.Contains("(") Then
                    MsgBox("「(」と「)」は使用できません", MsgBoxStyle.Exclamation, "エラー")
                    PasteError = True
                    Exit Sub
                End If
            Next
            ' Add receives the name, the second column and the gender code from the cell tag; its
            ' return value becomes the row tag, turning the row into a saved member that its
            ' button now deletes.
            rc(e.RowIndex).Tag = EnTry.Add(rc(e.RowIndex).Cells(0).Value,
                                     rc(e.RowIndex).Cells(1).Value, rc(e.RowIndex).Cells(2).Tag, -1)
            rc(e.RowIndex).Cells(e.ColumnIndex).Value = IIf(Me.btnAdd.Enabled, "削除", "")
            ' A new blank row is appended below, which is the row the next pasted line fills.
            tmp = DataGridView1.Rows.Add("", "", "設定なし", "追加")
            DataGridView1.Rows(tmp).Cells(2).Tag = ""
            DataGridView1.Rows(tmp).Cells(3).ToolTipText = "クリックもしくはTabボタンでカーソルをあわせてSpaceボタンで追加"
        End If
        ListView1.SelectedItems(0).SubItems(1).Text = EnTry.Count.ToString

        tmp = 0
        If Type.GetType("Mono.Runtime") IsNot Nothing Then DataGridView1.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        For Each col As DataGridViewColumn In DataGridView1.Columns
            tmp += col.Width
        Next
        tmp += DataGridView1.Margin.Size.Width + SystemInformation.VerticalScrollBarWidth + 5
        Me.Width = DataGridView1.Left + 10 + tmp + (Me.Width - Me.ClientSize.Width)
        rc = Nothing
        EnTry = Nothing
    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
        ' A single click on a text or combo cell starts editing; button cells keep their own click
        ' handling.
        If Me.DataGridView1.Columns(e.ColumnIndex).CellType.Name = "DataGridViewButtonCell" Then
            Exit Sub
        End If
        DataGridView1.BeginEdit(False)
    End Sub

    Private Sub ContextMenuStrip12_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStrip1.Opening, ContextMenuStrip2.Opening
        ' Both menus stay closed without a selected team, so their handlers can read
        ' SelectedItems(0).
        If ListView1.SelectedItems.Count = 0 Then e.Cancel = True
    End Sub

    Private Sub ChgToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChgToolStripMenuItem.Click
        ListView1.SelectedItems(0).BeginEdit()
    End Sub

    Private Sub DelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DelToolStripMenuItem.Click
        Dim itmX As ListViewItem
        If MsgBox("削除してもいいですか？", MsgBoxStyle.OkCancel, "確認") = vbCancel Then Return
        itmX = ListView1.SelectedItems(0)
        ' The team is removed from the event first, then its Entrant is deleted, then the member
        ' grid that showed it is cleared.
        CType(ComboBox1.SelectedItem, EventClass).RemoveMember(itmX.Tag)
        MemberTeamEditMain.Entrants.Delete(itmX.Tag)
        ListView1.Items.Remove(itmX)
        DataGridView1.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Moves the selected team to the event chosen in the menu combo, unless that event already has
    ''' a team with the same name.
    ''' </summary>
    Private Sub ContextMenuStripCombo_Click(sender As Object, e As EventArgs)
        Dim cbo As EventClass
        Dim objSender As EventClass

        cbo = CType(ComboBox1.SelectedItem, EventClass)
        objSender = CType(sender.SelectedItem, EventClass)
        ' Resetting SelectedIndex at the end raises this handler again with no selection, which
        ' returns here.
        If objSender Is Nothing Then Return

        If cbo.key <> objSender.key Then
            Dim itmX As ListViewItem = ListView1.SelectedItems(0)
            For Each Cmm As Long In objSender.Member
                If MemberTeamEditMain.Entrants(Cmm).TeamName =
                        MemberTeamEditMain.Entrants(itmX.Tag).TeamName Then
                    MsgBox("すでに同じ名前のチームが存在します", MsgBoxStyle.Exclamation, "エラー")
                    Exit Sub
                End If
            Next

            cbo.RemoveMember(CType(itmX.Tag, Long))
            objSender.AddMember(CType(itmX.Tag, Long))
            ListView1.Items.Remove(itmX)
            DataGridView1.Rows.Clear()
        End If
        ContextMenuStrip1.Close()
        ' Clearing the choice lets the same event be picked again the next time the menu opens.
        CType(sender, ComboBox).SelectedIndex = -1
    End Sub

    Private Sub Cpy1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Cpy1ToolStripMenuItem.Click

        Dim ret As String = ""
        ' Copies the selected row's columns except the button as tab-separated text ending in a
        ' tab and CRLF, the format the paste handler reads.
        Dim rw As DataGridViewRow = Me.DataGridView1.SelectedRows(0)
        For ic As Integer = 0 To Me.DataGridView1.ColumnCount - 2
            ret &= rw.Cells(ic).Value & vbTab
        Next
        ret &= vbCrLf
        Clipboard.SetText(ret)
    End Sub
    Private Sub CpyAToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CpyAToolStripMenuItem.Click

        Dim ret As String = ""
        For Each rw As DataGridViewRow In Me.DataGridView1.Rows
            ' Rows with an empty name, such as the blank add row, are left out of the copy.
            If rw.Cells(0).Value <> "" Then
                For ic As Integer = 0 To Me.DataGridView1.ColumnCount - 2
                    ret &= rw.Cells(ic).Value & vbTab
                Next
                ret &= vbCrLf
            End If
        Next
        Clipboard.SetText(ret)
    End Sub

    ''' <summary>
    ''' Pastes CRLF-separated lines as new members: each line fills the blank row and is committed
    ''' through CellContentClick, which appends the next blank row.
    ''' </summary>
    Private Sub PstToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PstToolStripMenuItem.Click
        Dim val As String
        Dim rws() As String
        Dim cells() As String
        Dim rwCnt As Integer
        Me.SuspendLayout()
        onPaste = True
        val = Clipboard.GetText()
        rws = Clipboard.GetText().Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        ' Index of the blank row; line ir lands on row rwCnt + ir, because each commit adds
        ' exactly one row below.
        rwCnt = Me.DataGridView1.Rows.Count - 1
        For ir As Integer = 0 To rws.Length - 1
            cells = rws(ir).Split(New String() {vbTab}, StringSplitOptions.None)
            PasteError = False
            ' At most three values are written (name, second column, gender), so the trailing tab
            ' from the copy handlers is ignored; e.g. "a", tab, "b", tab, "男", tab fills cells 0
            ' to 2 and stops.
            For ic As Integer = 0 To cells.Length - 1
                Me.DataGridView1.Rows(rwCnt + ir).Cells(ic).Value = cells(ic)
                If PasteError OrElse ic = 2 Then Exit For
            Next
            If PasteError Then Exit For
            ' Commits the row as if its button were clicked; a rejection there stops the rest of
            ' the paste.
            DataGridView1_CellContentClick(Nothing, New DataGridViewCellEventArgs(DataGridView1.ColumnCount - 1, rwCnt + ir))
            If PasteError Then Exit For
        Next
        onPaste = False
        Me.ResumeLayout()
    End Sub

    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        ' A bad gender value is replaced by the combo column's first item and flagged with
        ' PasteError so a paste stops; every data error is cancelled.
        If e.ColumnIndex = 2 AndAlso e.RowIndex >= 0 Then
            PasteError = True
            DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value =
                CType(DataGridView1.Columns(e.ColumnIndex), DataGridViewComboBoxColumn).Items(0)
            MsgBox("性別が正しくありません", MsgBoxStyle.Exclamation, "エラー")
        End If
        e.Cancel = True

    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim newKey As Integer
        ' True in the tag means swap mode instead of adding a team.
        If btnAdd.Tag Then
            'Trueは入替
            If ListView1.CheckBoxes Then
                If ExchangeRow >= 0 Then ListView1.Items(ExchangeRow).Checked = False
                ListView1.CheckBoxes = False
                btnAdd.Text = "入替"
                ExchangeMsg.Close()
                ExchangeMsg = Nothing
            Else
                ' Starting swap mode shows checkboxes and a movable hint placed at the button's
                ' top-right corner in screen coordinates.
                ListView1.CheckBoxes = True
                btnAdd.Text = "終了"
                ListView1.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                Dim p As Point = Me.PointToScreen(New Point(btnAdd.Right, btnAdd.Top))
                ExchangeMsg = New MovableMessage("位置を入れ替える２チームをチェックしてください" & vbCrLf & "チェックをはずすと選択を取り消します", p)
                ExchangeMsg.Show(Me)
                ExchangeRow = -1
            End If
        Else
            If TextBox1.Text = "" Then
                MsgBox("チーム名を入力してください", MsgBoxStyle.Exclamation, "エラー")
            ElseIf ListView1.Items.Count > 0 AndAlso ListView1.FindItemWithText(TextBox1.Text, False, 0, False) IsNot Nothing Then
                MsgBox("すでに登録されています", MsgBoxStyle.Exclamation, "エラー")
            Else
                ' Entrants.Add returns the new entry number, which becomes the item tag and is
                ' then added to the selected event's members.
                newKey = MemberTeamEditMain.Entrants.Add(New Entrant(0) With {.TeamName = TextBox1.Text})
                Dim itmX As ListViewItem = ListView1.Items.Add(TextBox1.Text, TextBox1.Text, "")
                itmX.Tag = newKey
                itmX.SubItems.Add("0")
                itmX.Selected = True
                TextBox1.Text = ""
                CType(ComboBox1.SelectedItem, EventClass).AddMember(newKey)
                ListView1.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.ColumnContent)
            End If
        End If
    End Sub

    Public Sub New()

        ' The InitializeComponent() call is required for Windows Forms designer support.
        Me.InitializeComponent()
        ' Checked here, before Load binds ComboBox1, so blInz is already True when that binding
        ' first raises SelectedIndexChanged.
        If MemberTeamEditMain.EventClasses.Values(True, 1).Length > 0 Then blInz = True

    End Sub

    ''' <summary>
    ''' Set while a name cell is edited; WithEvents links its Converted event to
    ''' clsFurigana_Converted.
    ''' </summary>
    Private WithEvents clsTextBoxFuri As IMEComp.Furigana
    Private Sub DataGridView1_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) _
        Handles DataGridView1.EditingControlShowing
        ' Only the column headed 名前 gets reading conversion, with its editor's IME switched to
        ' hiragana.
        If TypeOf e.Control Is DataGridViewTextBoxEditingControl AndAlso DataGridView1.CurrentCell.OwningColumn.HeaderText = "名前" Then
            Dim tb As TextBox = CType(e.Control, TextBox)
            clsTextBoxFuri = New IMEComp.Furigana(tb)
            tb.ImeMode = Windows.Forms.ImeMode.Hiragana
        End If
    End Sub
    Private Sub clsFurigana_Converted(sender As Object, e As IMEComp.ConvertedEventArgs) Handles clsTextBoxFuri.Converted
        ' Each converted reading is appended to the cell right of the name cell, so that column
        ' collects the reading as the name is typed.
        DataGridView1.CurrentRow.Cells(DataGridView1.CurrentCell.OwningColumn.Index + 1).Value &= e.FuriganaString
    End Sub
    Private Sub DataGridView1_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValidated
        ' Dropping the converter once the cell is validated stops readings from reaching another
        ' row's cell.
        If Not clsTextBoxFuri Is Nothing Then clsTextBoxFuri = Nothing
    End Sub
End Class
