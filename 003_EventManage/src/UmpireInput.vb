' Lets the operator enter umpire and linesman names for each match, laid out court by court for
' one arena and one time slot, with a second grid showing the players of another slot. The
' constructor splits each arena's timetable into slots of one game per court (dTT). ComboBox3
' picks the arena and rebuilds the columns through SetColumn, while ComboBox1 and ComboBox2 pick
' slots and rebuild the rows through SetData. Both grids pull their values from
' EventClassResult.MatchResults in CellValueNeeded, and edits, key presses and pastes go back
' through SetCellData or KeyDown, which store the names and call WriteResult. The form also
' exports officials to CSV, prints score sheets through the external PrintScoreSheet.exe, keeps
' award template choices in setting and starts uploads; onPrinting and the ScoreSheet.tmp file
' guard both printing and closing.
Imports System.IO

Public Class UmpireInput
    ''' <summary>
    ''' Per arena (0 main, 1 sub), maps a time-slot number to the game keys played in it, one per
    ''' court in court order. An element stays Nothing when the constructor stopped before reaching
    ''' it, and it stays empty when that arena has no courts.
    ''' </summary>
    Private dTT(1) As Dictionary(Of Integer, List(Of String))
    ''' <summary>
    ''' Courts per arena, indexed like dTT. It sets the slot size in the constructor and the number
    ''' of grid columns in SetColumn.
    ''' </summary>
    Private CourtNum() As Integer = {EventClassResult.TimeTableList.MainArenaCourt, EventClassResult.TimeTableList.SubArenaCourt}
    ''' <summary>
    ''' Entrant names offered as autocomplete suggestions in the officials grid's edit box.
    ''' </summary>
    Private acsc As New AutoCompleteStringCollection
    ''' <summary>
    ''' True while this form sends score sheets to print. It blocks a second print run and makes
    ''' closing ask for confirmation.
    ''' </summary>
    Private onPrinting As Boolean = False
    ''' <summary>
    ''' Mono's clipboard carries DataFormats.Text as Latin-1, so there the copies and the paste
    ''' use UnicodeText.
    ''' </summary>
    Private ReadOnly TextFormat As String = If(Type.GetType("Mono.Runtime") Is Nothing, DataFormats.Text, DataFormats.UnicodeText)

    ''' <summary>
    ''' Builds the slot tables and combo items before the arena combo triggers the first grid fill,
    ''' because SetColumn, SetData and CellValueNeeded all read dTT and the slot combos.
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        SetControlFont(Me, Nothing)
        DataGridView1.RowTemplate.HeaderCell = New DataGridViewNoMarkRowHeaderCell
        DataGridView2.RowTemplate.HeaderCell = New DataGridViewNoMarkRowHeaderCell

        ' Builds dTT for the main arena (i = 0) from TimeTableList.List(1) and for the sub arena
        ' (i = 1) from List(2).
        For i As Integer = 0 To 1
            Dim lst As List(Of KeyValuePair(Of String, Integer)) = EventClassResult.TimeTableList.List(i + 1)
            ' An empty timetable stops the loop, so an empty main list leaves the sub arena
            ' unbuilt as well.
            If lst.Count = 0 Then Exit For
            dTT(i) = New Dictionary(Of Integer, List(Of String))
            Dim no As Integer = 0 '時間帯番号
            Dim dt As DateTime = EventClassResult.TimeTableList.dtTime '開始時刻
            Dim ind As Integer = 0 'タイムテーブルインデックス

            ' With no courts the arena keeps an empty dictionary, and a main arena without courts
            ' also stops the sub arena from being built.
            If CourtNum(i) = 0 Then Exit For

            ' Cuts the list into slots of CourtNum(i) games. With 3 courts and 7 games, slot 0
            ' holds games 0–2, slot 1 holds games 3–5 and slot 2 holds only game 6, so the last
            ' slot may be shorter.
            While ind < lst.Count
                Dim slotKeys As New List(Of String)
                For c As Integer = 0 To CourtNum(i) - 1
                    slotKeys.Add(lst(ind).Key)
                    ind += 1
                    If ind >= lst.Count Then Exit For
                Next
                dTT(i).Add(no, slotKeys)

                ' Slot items are added from the main arena only, as (slot number, start time)
                ' pairs. Both combos also serve the sub arena, which is why later lookups check
                ' dTT(arena).ContainsKey.
                If i = 0 Then
                    ComboBox1.Items.Add(New KeyValuePair(Of Integer, String)(no, dt.ToString("HH:mm")))
                    ComboBox2.Items.Add(New KeyValuePair(Of Integer, String)(no, dt.ToString("HH:mm")))
                End If

                ' Each slot starts GameTerm minutes after the previous one. From a start of 09:00
                ' with a term of 20, the labels are 09:00, 09:20 and 09:40.
                dt = dt.AddMinutes(EventClassResult.TimeTableList.GameTerm)
                no += 1
            End While
        Next

        ComboBox1.DisplayMember = "Value"
        ComboBox2.DisplayMember = "Value"

        ' Both long names of an entrant become autocomplete candidates; the second is added only
        ' when it is set.
        For Each ent As Entrant In EventClassResult.Entrants.Values
            acsc.Add(ent.LongName(1))
            If ent.LongName(2) <> "" Then
                acsc.Add(ent.LongName(2))
            End If
        Next
        ' The sub arena is offered only when it has courts and a non-empty timetable.
        If CourtNum(1) > 0 AndAlso EventClassResult.TimeTableList.List(2).Count > 0 Then
            ComboBox3.Items.Add("サブ")
        End If
        ' Selecting the first arena raises ComboBox3_SelectedIndexChanged when the index changes.
        ' That handler builds the columns and fills both grids.
        ComboBox3.SelectedIndex = 0

        ComboBoxInz(cmbElravanK, setting.AwardElravanTemplate)
        ComboBoxInz(cmbElravanT, setting.AwardElravanTemplateTeam)
        ComboBoxInz(cmbMSS, setting.AwardSinglesTemplate)
        ComboBoxInz(cmbMSD, setting.AwardDoublesTemplate)
        ComboBoxInz(cmbMST, setting.AwardTeamTemplate)
        ' PrintAward is stored 1-based and the format combo is 0-based. Index 0 shows the Word
        ' template panel and index 1 shows the .cfg one (see cmbFormat_SelectedIndexChanged).
        cmbFormat.SelectedIndex = setting.PrintAward - 1
        ' Trial mode disables the timetable upload, and only a non-trial run enables the sub-arena
        ' settings upload.
        If setting.InTrial Then
            btnHtml.Enabled = False
        End If
        If Not setting.InTrial Then
            btnSubarena.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Sets up a template picker. Item 0 shows the current template's name without its extension,
    ''' item 1 is the entry that opens a file dialog in cmb_SelectedIndexChanged, and Tag keeps the
    ''' full path that is saved on close.
    ''' </summary>
    Private Sub ComboBoxInz(cmb As ComboBox, template As String)
        cmb.Items.Add(Path.GetFileNameWithoutExtension(template))
        cmb.Items.Add("(選択)")

        cmb.Tag = template
        cmb.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Persists the award format and writes back only the templates of the chosen format, taken
    ''' from each combo's Tag, then saves the configuration.
    ''' </summary>
    Private Sub UmpireInput_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        setting.PrintAward = cmbFormat.SelectedIndex + 1
        If setting.PrintAward = 1 Then
            setting.AwardSinglesTemplate = cmbMSS.Tag
            setting.AwardDoublesTemplate = cmbMSD.Tag
            setting.AwardTeamTemplate = cmbMST.Tag
        Else
            setting.AwardElravanTemplate = cmbElravanK.Tag
            setting.AwardElravanTemplateTeam = cmbElravanT.Tag
        End If
        SetConfig()
    End Sub

    ''' <summary>
    ''' Asks before closing while score sheets may still be printing: this form is sending them, the
    ''' external printer program is running, or its temp file remains.
    ''' </summary>
    Private Sub UmpireInput_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' GetProcessesByName takes a process name without the .exe extension.
        Dim scr() As Process = Process.GetProcessesByName("PrintScoreSheet.exe".Replace(".exe", ""))
        Dim blScr As Boolean = False
        Try
            For Each s As Process In scr
                If Not s.HasExited Then
                    blScr = True
                End If
                ' Close releases the Process handle only; it does not end the printing program.
                s.Close()
            Next
        Catch
        End Try
        ' Answering No cancels the close. Yes lets the form close without stopping the external
        ' program.
        If onPrinting OrElse blScr OrElse File.Exists(ConfigDir & "\ScoreSheet.tmp") Then
            If MsgBox("印刷を中断して終了してもいいですか？", MsgBoxStyle.YesNo, "印刷中") = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sizes the form to fit both grids and the group boxes below them.
    ''' </summary>
    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim rect As Rectangle = Screen.PrimaryScreen.WorkingArea
        Dim w As Integer = 0
        Dim h As Integer = 0

        With DataGridView1
            ' With no rows there is nothing to assign, so the form closes at once.
            If .RowCount = 0 Then
                Me.Close()
                Exit Sub
            End If

            ' Height per grid is rows × (row height + 1 px), plus the header, the top offset and
            ' room for a horizontal scrollbar. Width assumes every column is as wide as column 0,
            ' which SetColumn gives all columns.
            h += (DataGridView1.Rows(0).Height + 1) * DataGridView1.RowCount
            h += .ColumnHeadersHeight + .Top + SystemInformation.HorizontalScrollBarHeight
            w += (.Columns(0).Width + 1) * .ColumnCount
            w += .RowHeadersWidth + .Left
        End With

        ' h1 is the upper grid's share of the height and becomes the splitter distance, so the
        ' upper panel fits DataGridView1.
        Dim h1 As Integer = h
        h += SplitContainer1.SplitterWidth

        With DataGridView2
            h += (DataGridView2.Rows(0).Height + 1) * DataGridView2.RowCount
            h += .ColumnHeadersHeight + .Top + SystemInformation.HorizontalScrollBarHeight
        End With

        ' Adds the group box's border and caption, measured as the difference between its outer
        ' size and its DisplayRectangle.
        w += (GroupBox1.Width - GroupBox1.DisplayRectangle.Width)
        GroupBox1.Height = h + (GroupBox1.Height - GroupBox1.DisplayRectangle.Height)
        GroupBox1.Top = ComboBox3.Bottom + 1
        GroupBox2.Top = GroupBox1.Bottom + 10
        GroupBox3.Top = GroupBox2.Top
        GroupBox4.Top = GroupBox3.Bottom + 10
        SplitContainer1.SplitterDistance = h1
        btnGroup.Left = btnHtml.Right + 10
        ' A window wider than the working area is clamped to the screen width and moved to the
        ' left edge. Otherwise the width is kept at least wide enough to show GroupBox3, plus a
        ' margin equal to GroupBox2's left offset.
        If Me.Width - Me.ClientSize.Width + w > rect.Width Then
            w = rect.Width
            Me.Left = 1
        Else
            w = Me.Width + w - Me.ClientSize.Width
            If w < GroupBox3.Right Then
                w = GroupBox3.Right + GroupBox2.Left
            End If
        End If
        ClientSize = New Size(w, GroupBox4.Bottom + 10)
        ' If the bottom runs past the working area but the window would fit in it, the form moves
        ' up so it ends at the working area's bottom.
        If Me.Bottom > rect.Height AndAlso Me.Height < rect.Height Then
            Me.Top = rect.Height - Me.Height
        End If
        ' The grids fill their splitter panels below the buttons placed above them.
        DataGridView1.Size = New Size(SplitContainer1.Panel1.Width, SplitContainer1.Panel1.Height - btnUmpireExcel.Bottom)
        DataGridView2.Size = New Size(SplitContainer1.Panel2.Width, SplitContainer1.Panel2.Height - btnPaste.Bottom)
    End Sub
    ''' <summary>
    ''' Adds one column per court of the given arena to both grids. Column index c − 1 holds court
    ''' c, which matches the game's position in its dTT slot.
    ''' </summary>
    Private Sub SetColumn(arena As Integer)
        Try
            Dim width As Integer = 0
            For i As Integer = 0 To 1
                With CType(IIf(i = 0, Me.DataGridView1, Me.DataGridView2), DataGridView)
                    ' c = 0 is a probe column whose header of nine full-width spaces is autosized;
                    ' it is added only to measure a width and is then removed. Courts 1..CourtNum
                    ' all get that width, so every column is equal.
                    For c As Integer = 0 To CourtNum(arena)
                        Dim col As New DataGridViewTextBoxColumn()
                        col.HeaderText = IIf(c = 0, New String("　"c, 9), CStr(c))
                        col.AutoSizeMode = IIf(c = 0, DataGridViewAutoSizeColumnMode.ColumnHeader, DataGridViewAutoSizeColumnMode.None)
                        ' NotSortable is needed for FullColumnSelect, which the copy menus switch
                        ' to. WinForms refuses that mode while any column sorts automatically.
                        col.SortMode = DataGridViewColumnSortMode.NotSortable
                        .Columns.Add(col)
                        If c = 0 Then
                            width = col.Width
                            .Columns.Clear()
                        Else
                            col.Width = width
                        End If
                    Next
                End With
            Next

        Catch ex As Exception
            Log("Arena:" & arena & vbCrLf & ex.Message, Me.GetType.Assembly.GetName.Name & ":SetColumn", , ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the five rows of one grid for the slot picked in sender: ComboBox1 feeds the
    ''' officials grid and ComboBox2 feeds the players grid. Cells stay empty here, because
    ''' CellValueNeeded supplies them.
    ''' </summary>
    Private Sub SetData(sender As ComboBox)
        Dim arena As Integer = ComboBox3.SelectedIndex
        Dim blfirst As Boolean = sender.Name = "ComboBox1"
        Dim dg As DataGridView = CType(IIf(blfirst, Me.DataGridView1, Me.DataGridView2), DataGridView)
        Try
            ' SelectedItem is a (slot number, time label) pair. With nothing selected this throws,
            ' and the error is logged.
            Dim no As Integer = sender.SelectedItem.Key
            With dg
                .Rows.Clear()
                .Rows.Add(5)
                ' Row 0 is the read-only game-number row. Rows 1–4 hold the two umpires and two
                ' linesmen, or the first and second players of the left and right sides.
                For c As Integer = 0 To If(dTT(arena).ContainsKey(no), dTT(arena)(no).Count - 1, 0)
                    .Rows(0).HeaderCell.Value = "試合番号"
                    .Rows(0).ReadOnly = True
                    .Rows(1).HeaderCell.Value = IIf(blfirst, "主審１", "左選手１")
                    .Rows(2).HeaderCell.Value = IIf(blfirst, "主審２", "右選手１")
                    .Rows(3).HeaderCell.Value = IIf(blfirst, "線審１", "左選手２")
                    .Rows(4).HeaderCell.Value = IIf(blfirst, "線審２", "右選手２")
                Next
                ' Tag keeps each row's original position, so CellValueNeeded still finds the right
                ' field after the players grid reorders its rows.
                For i As Integer = 0 To .RowCount - 1
                    .Rows(i).Tag = i
                Next
            End With

        Catch ex As Exception
            Log("Arena:" & arena & " " & sender.Name & ":" & blfirst & vbCrLf & ex.Message, Me.GetType.Assembly.GetName.Name & ":SetData", , ex)
        End Try
    End Sub
    ''' <summary>
    ''' A new slot rebuilds the grid. For the players grid, the simulated corner click then moves
    ''' the row at position 3 up to position 2, so the rows read by Tag as 0, 1, 3, 2, 4 and both
    ''' left-side players come first.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged, ComboBox2.SelectedIndexChanged
        SetData(sender)
        If sender.Name = "ComboBox2" Then
            DataGridView_CellClick(DataGridView2, New DataGridViewCellEventArgs(-1, -1))
        End If
    End Sub
    ''' <summary>
    ''' Editing starts on a double-click only below the game-number row and only in columns that
    ''' have a game.
    ''' </summary>
    Private Sub DataGridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.RowIndex > 0 AndAlso e.ColumnIndex >= 0 AndAlso CType(sender, DataGridView).Rows(0).Cells(e.ColumnIndex).Value <> "" Then
            CType(sender, DataGridView).BeginEdit(True)
        End If
    End Sub
    ''' <summary>
    ''' A column-header click selects that column's game-number cell. On the players grid, a click
    ''' on the top-left corner moves the row at position 3 to position 2, which toggles the order:
    ''' tags 0,1,2,3,4 become 0,1,3,2,4 and then back again.
    ''' </summary>
    Private Sub DataGridView_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick, DataGridView2.CellClick
        If e.RowIndex < 0 AndAlso e.ColumnIndex >= 0 Then
            CType(sender, DataGridView).Rows(0).Cells(e.ColumnIndex).Selected = True
        ElseIf e.RowIndex < 0 AndAlso e.ColumnIndex < 0 AndAlso sender.Equals(Me.DataGridView2) Then
            With Me.DataGridView2
                .SuspendLayout()
                Dim r As DataGridViewRow = .Rows(3)
                .Rows.Remove(r)
                .Rows.Insert(2, r)
                .ResumeLayout()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Gives the officials grid's text editor autocomplete from entrant names, suggesting and
    ''' appending as the user types.
    ''' </summary>
    Private Sub DataGridView_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        Dim tb As TextBox = TryCast(e.Control, TextBox)
        If tb IsNot Nothing Then
            tb.AutoCompleteMode = AutoCompleteMode.SuggestAppend
            tb.AutoCompleteSource = AutoCompleteSource.CustomSource
            tb.AutoCompleteCustomSource = acsc
        End If
    End Sub
    ''' <summary>
    ''' The tooltips match the gestures handled above: header cells of the officials grid hint at
    ''' double-click entry, and the players grid's corner hints at reordering.
    ''' </summary>
    Private Sub DataGridView_CellToolTipTextNeeded(sender As Object, e As DataGridViewCellToolTipTextNeededEventArgs) Handles DataGridView1.CellToolTipTextNeeded, DataGridView2.CellToolTipTextNeeded
        If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then
            If sender.Equals(Me.DataGridView1) Then
                e.ToolTipText = "ダブルクリックで入力します"
            End If
        End If
        If e.ColumnIndex < 0 AndAlso e.RowIndex < 0 AndAlso sender.Equals(Me.DataGridView2) Then
            e.ToolTipText = "クリックで表示順を変更します"
        End If
    End Sub

    ''' <summary>
    ''' Supplies every cell of both virtual-mode grids from the current arena's slot. Row Tag 0
    ''' shows the game key, the officials grid maps Tags 1–4 to umpire 0, umpire 1, linesman 0 and
    ''' linesman 1, and the players grid looks up entrant names.
    ''' </summary>
    Private Sub DataGridView_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles DataGridView1.CellValueNeeded, DataGridView2.CellValueNeeded
        Dim bl As Boolean = sender.Name = "DataGridView1"
        Dim no As Integer = CType(IIf(bl, Me.ComboBox1.SelectedItem, Me.ComboBox2.SelectedItem), KeyValuePair(Of Integer, String)).Key
        ' Columns past the last game of a short slot, and slots the arena lacks, stay blank.
        If Not dTT(ComboBox3.SelectedIndex).ContainsKey(no) OrElse dTT(ComboBox3.SelectedIndex)(no).Count <= e.ColumnIndex Then Exit Sub
        Dim game As String = dTT(ComboBox3.SelectedIndex)(no)(e.ColumnIndex)
        If game = "" Then
            Exit Sub
        End If

        With CType(sender, DataGridView)
            Try
                ' Rows are chosen by Tag rather than RowIndex, so the reordered players grid still
                ' gets the right value.
                If .Rows(e.RowIndex).Tag = 0 Then
                    e.Value = game
                ElseIf bl Then
                    Select Case .Rows(e.RowIndex).Tag
                        Case 1
                            e.Value = EventClassResult.MatchResults(game).strUmpire(0)
                        Case 2
                            e.Value = EventClassResult.MatchResults(game).strUmpire(1)
                        Case 3
                            e.Value = EventClassResult.MatchResults(game).strLinesman(0)
                        Case 4
                            e.Value = EventClassResult.MatchResults(game).strLinesman(1)
                    End Select
                Else
                    ' Side and name index from Tag: Tag 1 gives side 0, name 1; Tag 2 gives side
                    ' 1, name 1; Tag 3 gives side 0, name 2; Tag 4 gives side 1, name 2. For Tag
                    ' 3, (3 + 1) Mod 2 = 0 and 3 \ 3 + 1 = 2.
                    Dim player As Integer
                    player = (.Rows(e.RowIndex).Tag + 1) Mod 2
                    Dim team As Integer
                    team = .Rows(e.RowIndex).Tag \ 3 + 1
                    Dim id As Integer
                    id = EventClassResult.MatchResults.GetPlayers(game, player, True)
                    ' An id of 0 means no entrant and shows as blank. Any lookup error is
                    ' swallowed below, leaving the cell empty.
                    If id = 0 Then
                        e.Value = ""
                    Else
                        e.Value = EventClassResult.Entrants(id).LongName(team)
                    End If
                End If
            Catch
            End Try
        End With
    End Sub
    ''' <summary>
    ''' A typed value is saved straight to the match result. The virtual-mode grid hands it over
    ''' in CellValuePushed (Mono raises no CellParsing).
    ''' </summary>
    Private Sub DataGridView_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles DataGridView1.CellValuePushed
        SetCellData(e.RowIndex, e.ColumnIndex, e.Value)
    End Sub
    ''' <summary>
    ''' On the officials grid, Delete clears the selected cell, and Ctrl+V or Shift+Insert puts the
    ''' whole clipboard text into it. The value is stored in the match result and saved at once.
    ''' </summary>
    Private Sub DataGridView_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        Dim dg As DataGridView = CType(sender, DataGridView)
        ' Only the first selected cell is used, and the game key in its column names the match.
        If dg.SelectedCells.Count = 0 Then Exit Sub
        Dim row As Integer = dg.SelectedCells(0).RowIndex
        Dim col As Integer = dg.SelectedCells(0).ColumnIndex
        Dim id As String = CType(sender, DataGridView).Rows(0).Cells(col).Value
        ' The game-number row and columns without a match are ignored.
        If row <= 0 OrElse col < 0 OrElse EventClassResult.MatchResults(id) Is Nothing Then Exit Sub

        Dim c As String = Nothing
        If e.KeyCode = Keys.Delete Then
            c = ""
        ElseIf (e.KeyCode = Keys.V AndAlso e.Control) OrElse (e.KeyCode = Keys.Insert AndAlso e.Shift) Then
            If Clipboard.ContainsText Then
                c = Clipboard.GetText
            End If
        End If

        ' Any other key leaves c as Nothing, and nothing changes.
        If c Is Nothing Then Exit Sub

        Select Case row
            Case 1
                EventClassResult.MatchResults(id).strUmpire(0) = c
            Case 2
                EventClassResult.MatchResults(id).strUmpire(1) = c
            Case 3
                EventClassResult.MatchResults(id).strLinesman(0) = c
            Case 4
                EventClassResult.MatchResults(id).strLinesman(1) = c
        End Select
        ' The change is saved, and UpdateCellValue makes the cell ask CellValueNeeded again so it
        ' shows the new value.
        EventClassResult.MatchResults.WriteResult(id)
        dg.UpdateCellValue(col, row)
    End Sub
    ''' <summary>
    ''' Copies the selected officials cells as text only. When the grid yields no clipboard content,
    ''' the first selected cell is copied by value.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        Dim selection As DataGridViewSelectedCellCollection = DataGridView1.SelectedCells
        If selection.Count = 0 Then Exit Sub

        Dim d As DataObject = DataGridView1.GetClipboardContent
        If d Is Nothing Then
            Clipboard.SetDataObject(selection(0).Value)
            Exit Sub
        End If

        ' The grid's data object carries several formats. Reading back just the text and setting
        ' it again leaves only text on the clipboard.
        Clipboard.SetDataObject(d)
        Clipboard.SetDataObject(Clipboard.GetData(TextFormat))
    End Sub
    ''' <summary>
    ''' Copies the selected player cells as text only, the same way as the officials copy.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        If DataGridView2.SelectedCells.Count = 0 Then Exit Sub

        Clipboard.SetDataObject(DataGridView2.GetClipboardContent)
        Clipboard.SetDataObject(Clipboard.GetData(TextFormat))

    End Sub
    ''' <summary>
    ''' Copies the whole column of the first selected player cell. The grid briefly switches to
    ''' column selection, selects that column, copies it as text and then returns to cell selection.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        Dim selection As DataGridViewSelectedCellCollection = DataGridView2.SelectedCells
        If selection.Count = 0 Then Exit Sub
        Dim c As Integer = selection(0).ColumnIndex
        DataGridView2.SelectionMode = DataGridViewSelectionMode.FullColumnSelect
        DataGridView2.Columns(c).Selected = True
        Clipboard.SetDataObject(DataGridView2.GetClipboardContent)
        Clipboard.SetDataObject(Clipboard.GetData(TextFormat))
        DataGridView2.SelectionMode = DataGridViewSelectionMode.CellSelect
    End Sub

    ''' <summary>
    ''' Copies every column of the players grid as text, then returns to single-cell selection.
    ''' </summary>
    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        DataGridView2.MultiSelect = True
        DataGridView2.SelectionMode = DataGridViewSelectionMode.FullColumnSelect
        DataGridView2.SelectAll()
        Clipboard.SetDataObject(DataGridView2.GetClipboardContent)
        Clipboard.SetDataObject(Clipboard.GetData(TextFormat))
        DataGridView2.MultiSelect = False
        DataGridView2.SelectionMode = DataGridViewSelectionMode.CellSelect
    End Sub

    ''' <summary>
    ''' Pastes clipboard text into the officials grid. One line goes into the selected cell, several
    ''' lines go into the selected column, and tab-separated lines go into columns starting at the
    ''' first.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        Dim d As IDataObject = Clipboard.GetDataObject()
        If d Is Nothing OrElse Not d.GetDataPresent(TextFormat) OrElse DataGridView1.SelectedCells.Count = 0 Then Exit Sub
        Dim s As String = CStr(d.GetData(TextFormat))
        ' Blank lines are dropped, so a trailing newline does not count as a row.
        Dim rows() As String = s.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim game As String = CStr(DataGridView1.Rows(0).Cells(DataGridView1.SelectedCells(0).ColumnIndex).Value)
        If rows.Length = 1 Then
            SetCellData(DataGridView1.SelectedCells(0).RowIndex, DataGridView1.SelectedCells(0).ColumnIndex, rows(0))
            DataGridView1.InvalidateCell(DataGridView1.SelectedCells(0))
        ElseIf rows.Length > 1 AndAlso Not rows(0).Contains(vbTab) Then
            SetColumnData(DataGridView1.SelectedCells(0).ColumnIndex, rows)
        ElseIf rows.Length > 1 Then

            ' For a tab-separated block, the first line is skipped like the game-number row and at
            ' most the next four lines are used. The column count is the smallest of the grid's
            ' column count and each line's field count.
            Dim n As Integer = Math.Min(4, rows.Length - 1)
            Dim data(n)() As String
            Dim cols As Integer = DataGridView1.ColumnCount
            For i As Integer = 1 To n
                data(i) = rows(i).Split(vbTab)
                cols = Math.Min(cols, data(i).Length)
            Next

            ' For example, lines "A<Tab>B" after the first give ar = {"", A, A, …} for column 0
            ' and {"", B, B, …} for column 1. ar(0) stays empty because SetColumnData starts at
            ' row 1.
            For c As Integer = 0 To cols - 1
                Dim ar(n) As String
                ar(0) = ""
                For i As Integer = 1 To n
                    ar(i) = data(i)(c)
                Next
                SetColumnData(c, ar)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Writes ar(1) onward to rows 1, 2, … of one column, then redraws that column. ar(0) is
    ''' ignored.
    ''' </summary>
    Private Sub SetColumnData(col As Integer, ar() As String)
        For i As Integer = 1 To ar.Length - 1
            SetCellData(i, col, ar(i))
        Next
        DataGridView1.InvalidateColumn(col)
    End Sub

    ''' <summary>
    ''' Stores one official's name for the match in the given column and saves the match. Row 0 is
    ''' ignored.
    ''' </summary>
    Private Sub SetCellData(row As Integer, col As Integer, str As String)
        Dim game As String = CStr(DataGridView1.Rows(0).Cells(col).Value)
        ' A column whose game-number cell has no value stops here, so columns beyond the slot's
        ' games are never written.
        If game Is Nothing Then Exit Sub

        Select Case row
            Case 0
                Exit Sub
            Case 1
                EventClassResult.MatchResults(game).strUmpire(0) = str
            Case 2
                EventClassResult.MatchResults(game).strUmpire(1) = str
            Case 3
                EventClassResult.MatchResults(game).strLinesman(0) = str
            Case 4
                EventClassResult.MatchResults(game).strLinesman(1) = str
        End Select

        ' blUmpireOverwrite becomes True only when this entry clears the last of the four names,
        ' and any entry that is not empty sets it False. For example, clearing umpire 1 while
        ' linesman 2 is still set leaves it False.
        If str = "" AndAlso EventClassResult.MatchResults(game).strUmpire(0) = "" AndAlso EventClassResult.MatchResults(game).strUmpire(1) = "" AndAlso EventClassResult.MatchResults(game).strLinesman(0) = "" AndAlso EventClassResult.MatchResults(game).strLinesman(1) = "" Then
            EventClassResult.MatchResults(game).blUmpireOverwrite = True
        Else
            EventClassResult.MatchResults(game).blUmpireOverwrite = False
        End If


        EventClassResult.MatchResults.WriteResult(game)
    End Sub

    ''' <summary>
    ''' The paste button runs the same paste as the context menu.
    ''' </summary>
    Private Sub btnPaste_Click(sender As Object, e As EventArgs) Handles btnPaste.Click
        ToolStripMenuItem3_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Switching arena rebuilds both grids' columns and reselects the slots. The upper grid goes to
    ''' the first slot, and the lower grid goes to the second, or to the first when there is only
    ''' one.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        Try
            DataGridView1.Columns.Clear()
            DataGridView2.Columns.Clear()
            SetColumn(ComboBox3.SelectedIndex)
            ' When the index is already the target, no change event fires, so the rows are rebuilt
            ' directly.
            If ComboBox1.SelectedIndex <> 0 Then
                ComboBox1.SelectedIndex = 0
            Else
                SetData(ComboBox1)
            End If
            If ComboBox2.SelectedIndex <> 1 Then
                ComboBox2.SelectedIndex = IIf(ComboBox2.Items.Count = 1, 0, 1)
            Else
                ComboBox_SelectedIndexChanged(ComboBox2, Nothing)
            End If

        Catch ex As Exception
            Log("Combo1:" & ComboBox1.SelectedIndex & " Combo2:" & ComboBox2.SelectedIndex & vbCrLf & ex.Message, Me.GetType.Assembly.GetName.Name & ":ComboBox3_SelectedIndexChanged", , ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes 初回審判.csv in the event folder. For each arena with courts it writes the court numbers
    ''' and game keys of the slot chosen in ComboBox1. Then, for umpires and then linesmen, it
    ''' writes a row of the first official's names, a row of the second's, and a row of their teams.
    ''' </summary>
    Private Sub btnUmpireExcel_Click(sender As Object, e As EventArgs) Handles btnUmpireExcel.Click
        Dim fn As String = "初回審判.csv"
        Dim sw As StreamWriter = Nothing
        ' ComboBox1's slot index sets the list offset: with 4 courts and slot 2, entries 8–11 are
        ' written. The sub arena uses the same slot index with its own court count.
        Dim arena As Integer = ComboBox1.SelectedIndex
        Dim lst As List(Of KeyValuePair(Of String, Integer))
        Try
            sw = New StreamWriter(EventDir & "\" & fn, False, ste)

            For ar As Integer = 1 To 2
                Dim c As Integer = IIf(ar = 1, EventClassResult.TimeTableList.MainArenaCourt, EventClassResult.TimeTableList.SubArenaCourt)
                ' An arena without courts is skipped. An empty timetable ends the export, so an
                ' empty main list also skips the sub arena.
                If c <= 0 Then Continue For

                lst = EventClassResult.TimeTableList.List(ar)
                If lst.Count = 0 Then Exit For

                sw.WriteLine(IIf(ar = 1, "メインアリーナ", vbCrLf & "サブアリーナ"))
                sw.Write("コート,")
                For i As Integer = 1 To c
                    sw.Write(i & ",")
                Next
                sw.Write(vbCrLf & "試合,")
                ' Each court loop stops at the end of the list, so a short last slot writes fewer
                ' cells.
                For i As Integer = 0 To c - 1
                    If i + arena * c >= lst.Count Then Exit For
                    sw.Write(lst(i + arena * c).Key & ",")
                Next

                For libt As Integer = 0 To 1
                    sw.Write(vbCrLf & "審判,")
                    For i As Integer = 0 To c - 1
                        If i + arena * c >= lst.Count Then Exit For
                        sw.Write(GetName(EventClassResult.MatchResults, lst(i + arena * c).Key, libt, 0, False) & ",")
                    Next
                    sw.Write(vbCrLf & ",")
                    For i As Integer = 0 To c - 1
                        If i + arena * c >= lst.Count Then Exit For
                        sw.Write(GetName(EventClassResult.MatchResults, lst(i + arena * c).Key, libt, 1, False) & ",")
                    Next
                    sw.Write(vbCrLf & ",")
                    ' In the team row, the two officials' team names share one quoted cell, joined
                    ' by a line break only when they differ and the second is not empty. The
                    ' quotes keep the break inside the CSV cell.
                    For i As Integer = 0 To c - 1
                        If i + arena * c >= lst.Count Then Exit For
                        Dim team As String = GetName(EventClassResult.MatchResults, lst(i + arena * c).Key, libt, 0, True)
                        If team <> GetName(EventClassResult.MatchResults, lst(i + arena * c).Key, libt, 1, True) Then
                            If "" <> GetName(EventClassResult.MatchResults, lst(i + arena * c).Key, libt, 1, True) Then
                                team &= vbCrLf & GetName(EventClassResult.MatchResults, lst(i + arena * c).Key, libt, 1, True)
                            End If
                        End If
                        sw.Write("""" & team & """,")
                    Next
                Next
                sw.WriteLine()
            Next

            sw.Close()
            sw = Nothing

            ' The form stays hidden until the program that opened the CSV exits, when a new process was started.
            If MsgBox(fn & " を作成しました" & vbCrLf & "今すぐ開きますか？", vbYesNo, "確認") = vbYes Then
                Me.Visible = False
                Try
                    Dim p As New Process()
                    p.StartInfo.FileName = EventDir & "\" & fn
                    If p.Start() Then p.WaitForExit()
                    p.Close()
                Finally
                    Me.Visible = True
                End Try
            End If

        Catch ex As Exception
            MessageDialog.ShowDialog("作成できませんでした" & vbCrLf & ex.Message)
        End Try
        If sw IsNot Nothing Then sw.Close()
    End Sub

    ''' <summary>
    ''' Splits an official's entry written as "X(Y)": closing parentheses are removed and the text
    ''' is split at "(", giving X when team is False and Y when team is True. An entry without "("
    ''' gives "" for the team, since the missing part throws and is caught. ind 0 reads umpires; any
    ''' other value reads linesmen.
    ''' </summary>
    Private Function GetName(MatchResults As MatchResultCollection, key As String, ind As Integer, p As Integer, team As Boolean) As String
        Dim str As String
        Try
            str = CStr(IIf(ind = 0, MatchResults(key).strUmpire(p), MatchResults(key).strLinesman(p))).Replace(")", "").Split("("c)(IIf(team, 1, 0))
        Catch
            str = ""
        End Try
        Return str
    End Function

    ''' <summary>
    ''' Prints score sheets for the matches in the upper grid's columns that are ready to play (NotStart) or
    ''' in play (OnGame). onPrinting and the temp file both block a second print run.
    ''' </summary>
    Private Sub btnPrint1Game_Click(sender As Object, e As EventArgs) Handles btnScore1.Click
        If onPrinting OrElse File.Exists(ConfigDir & "\ScoreSheet.tmp") Then
            MsgBox("印刷中です", MsgBoxStyle.Exclamation, "印刷エラー")
            Exit Sub
        End If
        onPrinting = True
        ' Cancelling the printer dialog clears onPrinting before leaving.
        Dim psd As New PrintSettingDialog("")
        psd.ChangeText(ComboBox3.SelectedItem & "アリーナ　一列スコアシート印刷", "")
        If psd.ShowDialog(Me) = DialogResult.Cancel Then
            onPrinting = False
            Exit Sub
        End If
        Dim PrinterName As String = psd.PrinterName
        Dim ar As Integer = ComboBox3.SelectedIndex
        Try
            ' Walks the upper grid's columns as court i + 1, taking each game key from the
            ' game-number row. Columns without a key are skipped.
            For i As Integer = 0 To CourtNum(ar) - 1
                Dim key As String = CType(DataGridView1.Rows(0).Cells(i).Value, String)
                If key Is Nothing Then Continue For
                Dim gst As MatchResult.GameStatus = EventClassResult.MatchResults.GetGameStat(key)
                If gst = MatchResult.GameStatus.NotStart OrElse gst = MatchResult.GameStatus.OnGame Then
                    ' The third argument tells the score-sheet string whether the sub arena is
                    ' selected.
                    Dim s As String = EventClassResult.PrintScoreSheetStr(key, i + 1, ComboBox3.SelectedItem.ToString = "サブ")
                    If s <> "" Then
                        ' The printer name is wrapped in quotes and put in front of the match's
                        ' argument string.
                        s = " """ & PrinterName & """ """ & s
                        Try
                            ' Shell waits at most 500 ms for the printing program, so the loop
                            ' moves on while it may still run. A match is marked printed and saved
                            ' once the launch has not thrown; a failure is logged and the next
                            ' court is tried.
                            Shell("PrintScoreSheet.exe" & s, AppWinStyle.MinimizedFocus, True, 500)
                            EventClassResult.MatchResults(key).printed = True
                            EventClassResult.MatchResults.WriteResult(key)
                        Catch ex As Exception
                            Log("試合番号:" & key & vbCrLf & ex.Message, Me.GetType.Assembly.GetName.Name & ":PrintScoreSheet", True, ex)
                        End Try
                    End If
                End If
            Next
        Catch ex As Exception
            Log("一列目印刷エラー" & vbCrLf & ex.Message, Me.GetType.Assembly.GetName.Name & ":btnPrint1Game_Click", True, ex)
        End Try
        onPrinting = False
    End Sub

    ''' <summary>
    ''' Prints score sheets for every non-team match in the selected arena's timetable that is ready
    ''' or in play. It writes one tab-separated line per match to ScoreSheet.tmp and runs
    ''' PrintScoreSheet.exe on that file.
    ''' </summary>
    Private Sub btnPrintPossible_Click(sender As Object, e As EventArgs) Handles btnScoreA.Click
        Dim sw As System.IO.StreamWriter = Nothing
        Dim lstpt As New List(Of String)
        Dim blOK As Boolean = True
        Dim bl As Boolean = True
        Try
            Dim pfn As String = ConfigDir & "\ScoreSheet.tmp"
            If onPrinting OrElse File.Exists(pfn) Then
                MsgBox("印刷中です", MsgBoxStyle.Exclamation, "印刷エラー")
                Exit Sub
            End If
            onPrinting = True
            Dim psd As New PrintSettingDialog("")

            psd.ChangeText(ComboBox3.SelectedItem & "アリーナ　印刷可能なスコアシート印刷", "")
            If psd.ShowDialog(Me) = DialogResult.Cancel Then
                onPrinting = False
                Exit Sub
            End If

            Cursor = Cursors.WaitCursor

            For Each kv As KeyValuePair(Of String, Integer) In EventClassResult.TimeTableList.List(ComboBox3.SelectedIndex + 1)
                ' Empty keys are skipped. The class is looked up by the key's part before the
                ' first "-", and team classes are left out.
                If kv.Key = "" Then Continue For
                If EventClassResult.EventClasses(kv.Key.ToString.Split("-"c)(0)).type = EventClass.TYPE_TEAM Then Continue For
                Dim st As MatchResult.GameStatus = EventClassResult.MatchResults.GetGameStat(kv.Key)
                If st <> MatchResult.GameStatus.NotStart AndAlso st <> MatchResult.GameStatus.OnGame Then Continue For

                Dim Player1 As Integer = EventClassResult.MatchResults.GetPlayers(kv.Key, 0, False)
                Dim Player2 As Integer = EventClassResult.MatchResults.GetPlayers(kv.Key, 1, False)
                ' The temp file is created at the first printable match, with the printer name as
                ' its first line. While it exists, this form treats a print run as in progress.
                If bl Then
                    bl = False
                    sw = New StreamWriter(pfn, False, ste)
                    sw.WriteLine(psd.PrinterName)
                End If

                ' Affiliation text is team1, plus "・" and team2 when team2 is set and different.
                ' For example, "A" and "B" give "A・B", while "A" and "", or "A" and "A", give "A".
                Dim pl1 As String = EventClassResult.Entrants(Player1).team1 & IIf(EventClassResult.Entrants(Player1).team1 = EventClassResult.Entrants(Player1).team2 OrElse EventClassResult.Entrants(Player1).team2 = "", "", "・" & EventClassResult.Entrants(Player1).team2)
                Dim pl2 As String = EventClassResult.Entrants(Player2).team1 & IIf(EventClassResult.Entrants(Player2).team1 = EventClassResult.Entrants(Player2).team2 OrElse EventClassResult.Entrants(Player2).team2 = "", "", "・" & EventClassResult.Entrants(Player2).team2)
                Dim umpire As String = EventClassResult.DivideUmpire(EventClassResult.MatchResults(kv.Key).strUmpire)
                Dim linesman As String = EventClassResult.DivideUmpire(EventClassResult.MatchResults(kv.Key).strLinesman)
                ' The point string is filled only when PrintPointSetting is on. In the line below,
                ' the court field is blank when PrintwithoutCourt is set, and the second-last
                ' field is 1 for the sub arena and 0 otherwise.
                Dim point As String = IIf(setting.PrintPointSetting, EventClassResult.EventClasses.GetPointStr(kv.Key), "")
                Dim s As String = setting.AssociationName & vbTab & EventClassResult.EventName & vbTab & EventClassResult.MatchResults(kv.Key).strLongGameNo & vbTab & IIf(setting.PrintwithoutCourt, "", kv.Value) & vbTab &
                        EventClassResult.EventDate & vbTab & EventClassResult.EventClasses.Item(EventClassResult.MatchResults(kv.Key).ClassName).EventName & vbTab &
                        EventClassResult.Entrants(Player1).kana1 & vbTab & EventClassResult.Entrants(Player1).name1 & vbTab & EventClassResult.Entrants(Player1).kana2 & vbTab & EventClassResult.Entrants(Player1).name2 & vbTab &
                        EventClassResult.Entrants(Player2).kana1 & vbTab & EventClassResult.Entrants(Player2).name1 & vbTab & EventClassResult.Entrants(Player2).kana2 & vbTab & EventClassResult.Entrants(Player2).name2 & vbTab &
                         pl1 & vbTab & pl2 & vbTab & umpire & vbTab & kv.Key & vbTab & linesman & vbTab & IIf(ComboBox3.SelectedItem.ToString = "サブ", 1, 0) & vbTab & point
                sw.WriteLine(s)
                lstpt.Add(kv.Key)
            Next
            If sw IsNot Nothing Then sw.Close()
            sw = Nothing
            ' The external program runs only when at least one line was written, and Shell waits
            ' up to 5000 ms for it.
            If Not bl Then
                Shell("PrintScoreSheet.exe """ & pfn & """", AppWinStyle.MinimizedFocus, True, 5000)
            End If
        Catch ex As Exception
            If sw IsNot Nothing Then sw.Close()
            MsgBox(ex.Message & vbCrLf & "再度印刷して下さい", MsgBoxStyle.Exclamation, "印刷エラー")
            blOK = False
        End Try
        ' Matches are marked printed and saved only when no exception occurred; otherwise the user
        ' has been asked to print again.
        If blOK Then
            For Each s As String In lstpt
                EventClassResult.MatchResults(s).printed = True
                EventClassResult.MatchResults.WriteResult(s)
            Next
        End If
        Cursor = Cursors.Default
        onPrinting = False
    End Sub

    ''' <summary>
    ''' An upload result above 0 shows EventClassResult.Message and stops. Otherwise the timetable
    ''' upload form opens.
    ''' </summary>
    Private Sub btnHtml_Click(sender As Object, e As EventArgs) Handles btnHtml.Click
        Dim res As Integer = EventClassResult.CallUpload(10)
        If res > 0 Then
            MessageDialog.ShowDialog(EventClassResult.Message)
            Exit Sub
        End If
        Dim frm As New frmUploadTimetable
        frm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Opens the court grouping dialog with the time slots from ComboBox1, adding the selected
    ''' arena's courts first. Each AddCourt call follows a SetCourtSetting for the same arena.
    ''' </summary>
    Private Sub btnGroup_Click(sender As Object, e As EventArgs) Handles btnGroup.Click
        Dim tt(ComboBox1.Items.Count - 1) As Object
        ComboBox1.Items.CopyTo(tt, 0)
        Dim crg As New EventClassResult.CourtGroupSet(tt)

        If ComboBox3.SelectedIndex = 0 Then
            EventClassResult.SetCourtSetting(UmpireSettingMain.CourtMain)
            crg.AddCourt("メイン")
        End If
        If UmpireSettingMain.CourtSub IsNot Nothing Then
            EventClassResult.SetCourtSetting(UmpireSettingMain.CourtSub)
            crg.AddCourt("サブ")
        End If
        If ComboBox3.SelectedIndex = 1 Then
            EventClassResult.SetCourtSetting(UmpireSettingMain.CourtMain)
            crg.AddCourt("メイン")
        End If

        ' The form stays hidden while the modal dialog is open.
        Me.Hide()
        crg.ShowDialog(Me)
        Me.Show()
        ' Afterwards the main and then the sub settings are loaded and written with WriteConfig.
        ' When a sub arena exists, its settings are the ones left loaded.
        EventClassResult.SetCourtSetting(UmpireSettingMain.CourtMain)
        EventClassResult.WriteConfig("メイン", Nothing)

        If UmpireSettingMain.CourtSub IsNot Nothing Then
            EventClassResult.SetCourtSetting(UmpireSettingMain.CourtSub)
            EventClassResult.WriteConfig("サブ", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Index 0 shows and enables the Word template panel; any other index shows the .cfg panel.
    ''' </summary>
    Private Sub cmbFormat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFormat.SelectedIndexChanged
        pnlMS.Enabled = cmbFormat.SelectedIndex = 0
        pnlMS.Visible = pnlMS.Enabled
        pnlElravan.Enabled = Not pnlMS.Enabled
        pnlElravan.Visible = pnlElravan.Enabled
    End Sub

    ''' <summary>
    ''' Choosing "(選択)" at index 1 opens a file dialog at the current template's folder. A confirmed
    ''' file replaces item 0's text and the Tag, and the combo then goes back to index 0.
    ''' </summary>
    Private Sub cmb_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbElravanK.SelectedIndexChanged, cmbElravanT.SelectedIndexChanged, cmbMSS.SelectedIndexChanged, cmbMSD.SelectedIndexChanged, cmbMST.SelectedIndexChanged
        Dim cmb As ComboBox = CType(sender, ComboBox)
        If cmb.SelectedIndex = 1 Then
            Try
                Dim ofd As New OpenFileDialog
                ofd.FileName = cmb.Items(0)
                ofd.InitialDirectory = Path.GetDirectoryName(cmb.Tag)
                If cmbFormat.SelectedIndex = 0 Then
                    ofd.Filter = "Word文書|*.doc;*.docx"
                    ofd.DefaultExt = "doc"
                ElseIf cmbFormat.SelectedIndex = 1 Then
                    ofd.Filter = "賞状設定ファイル|*.cfg"
                    ofd.DefaultExt = "cfg"
                End If
                ofd.Title = "テンプレートファイル選択"
                ofd.ReadOnlyChecked = True
                If ofd.ShowDialog(Me) = DialogResult.OK Then
                    cmb.Items(0) = Path.GetFileNameWithoutExtension(ofd.FileName)
                    cmb.Tag = ofd.FileName
                End If
                ofd = Nothing
            Catch
            End Try
            ' Returning to index 0 raises this handler again, where index 0 does nothing.
            cmb.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Asks first, then uploads with code 11 and shows either the success text (result 0) or
    ''' EventClassResult.Message.
    ''' </summary>
    Private Sub btnSubarena_Click(sender As Object, e As EventArgs) Handles btnSubarena.Click
        If MsgBox("設定をアップロードしますか？", vbOKCancel, "確認") = MsgBoxResult.Cancel Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        MsgBox(IIf(EventClassResult.CallUpload(11) = 0, "アップロードしました", EventClassResult.Message), vbInformation, "アップロード")
        Me.Cursor = Cursors.Default
    End Sub
End Class
