''' <summary>
''' Lists the rounds of one event class so they can be placed on the timetable in order. ListView1
''' shows one row per turn with its match count. For league-based classes, a second list (ListView2)
''' is built at load: one row per league block, followed by final tournament turns or a final block.
''' CheckBox1 switches which of the two lists is visible. A checked row means scheduled: rows are
''' checked from the top by SetTimeTable, CheckListView and SetTimeTableAuto, only the last checked
''' row can be cancelled, and each step is pushed on UndoStack. Each change is reported to the
''' parent's parent, a TimeTableManage, together with the scheduled game total.
''' </summary>
Public Class EachClassGames
    ''' <summary>
    ''' The event class whose rounds and blocks are listed; its key identifies the class in every
    ''' call to match results, game-pair settings and the parent screen.
    ''' </summary>
    Private ec As EventClass
    ''' <summary>
    ''' While True, user clicks on item checkboxes are refused by the two check handlers. Code that
    ''' changes checks itself sets it False first and True afterwards. It stays False until Load
    ''' finishes.
    ''' </summary>
    Private ListviewAllowCheck As Boolean = False
    ''' <summary>
    ''' One undoable step: the indices of the items it changed, whether it checked them (SET_LVI
    ''' True) or unchecked one (False), and whether the block view was showing.
    ''' </summary>
    Private Structure UndoInfo
        Public LVI_Index As Stack(Of Integer)
        Public SET_LVI As Boolean
        Public DSP_BLOCK As Boolean
        Public Sub New(ByVal SetListViewItem As Boolean, ByVal DisplayEveryBlock As Boolean)
            SET_LVI = SetListViewItem
            DSP_BLOCK = DisplayEveryBlock
            LVI_Index = New Stack(Of Integer)
        End Sub
    End Structure
    ''' <summary>
    ''' Most recent step on top; Undo pops one entry and Clear empties it.
    ''' </summary>
    Private UndoStack As New Stack(Of UndoInfo)
    ''' <summary>
    ''' Created in Load only for league-based classes, so it stays Nothing for a pure tournament.
    ''' </summary>
    Friend WithEvents ListView2 As ListView
    ''' <summary>
    ''' Records whether the umpire tooltip is showing, so the tooltip is shown once on entering that
    ''' column and hidden once on leaving it.
    ''' </summary>
    Private ToolActive As Boolean = False
    Public Sub New(ByVal e As EventClass)
        InitializeComponent()
        ec = e
    End Sub

    Private Sub EachClassGames_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Common.SetControlFont(Me, Nothing)
        ' Turn 0 is treated as the class's total match count. The loop below subtracts each turn's
        ' count from it, kept in Label2.Tag, until nothing is left.
        Dim matchResultCount As Integer = TimeTableMain.MatchResults.MatchResultInClass(ec.key, 0, False).Count
        Label1.Text = ec.EventName
        Label2.Tag = matchResultCount
        Label2.Text = CStr(Label2.Tag) & " 試合"
        Dim pm As PM_League = Nothing
        Dim num As Integer = 0
        ' num becomes the first turn labelled as a final round. It stays 0 for a tournament or a
        ' plain league, where every turn is an ordinary round.
        Select Case ec.PlayMethod
            Case EventClass.PMType.Tornament
                Label3.Text = EventClass.PlayMethodString(ec.PlayMethod)
                ' A tournament has no block view, so the toggle is hidden and the list moves up
                ' into its place.
                CheckBox1.Visible = False
                ListView1.Top = Label3.Bottom + 3
            Case EventClass.PMType.League
                Label3.Text = EventClass.PlayMethodString(ec.PlayMethod)
                pm = DirectCast(ec.pm, PM_League)
            Case EventClass.PMType.LeageTornament
                Label3.Text = EventClass.PlayMethodString(ec.PlayMethod)
                pm = DirectCast(ec.pm(1), PM_League)
                num = pm.MaxEntries
                ' Rounds needed for a full league of num entries, plus one. For 5 entries, (25 -
                ' 5) / 2 = 10 games at 2 per round gives 5 rounds, so finals start at turn 6. For
                ' 4 entries, 6 / 2 = 3 rounds, so finals start at turn 4.
                num = CInt(Math.Ceiling((num * num - num) / 2 / Math.Floor(num / 2)) + 1)
            Case EventClass.PMType.LeagueLeague
                Label3.Text = EventClass.PlayMethodString(ec.PlayMethod)
                pm = DirectCast(ec.pm(1), PM_League)
                num = pm.MaxEntries
                num = CInt(Math.Ceiling((num * num - num) / 2 / Math.Floor(num / 2)) + 1)
        End Select
        '
        Dim turn As Integer = 1
        Dim ketsu As Integer = 1
        ' Stops when every match is accounted for, or after turn 49 at most.
        While CInt(Label2.Tag) > 0 AndAlso turn < 50
            matchResultCount = TimeTableMain.MatchResults.MatchResultInClass(ec.key, turn, False).Count
            Label2.Tag = CInt(Label2.Tag) - matchResultCount
            Dim lvi As ListViewItem = ListView1.Items.Add("")
            Dim tn As String
            If turn < num OrElse num = 0 Then
                tn = CStr(turn) & " 回戦"
            Else
                ' Final rounds are numbered from 1 again.
                tn = "決勝 " & CStr(ketsu) & " 回戦"
                ketsu += 1
            End If
            lvi.SubItems.Add(tn)
            lvi.SubItems.Add(CStr(matchResultCount) & " 試合")
            ' Tag holds the class key, the kind ("T" for a turn, "L" for a league block) and the
            ' turn number or block name; CheckListView and the umpire click read it back.
            lvi.Tag = New String() {ec.key, "T", CStr(turn)}
            turn += 1
        End While
        '
        Dim ListView1Width As Integer = 0
        With ListView1
            ListView1Width += (.Width - .ClientSize.Width)
            For Each ch As ColumnHeader In .Columns
                ch.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                ListView1Width += ch.Width
            Next
        End With
        ListView1Width += SystemInformation.VerticalScrollBarWidth
        '
        Dim ListView2Width As Integer = 0
        If Not pm Is Nothing Then
            ListView2 = New ListView
            With Me.ListView2
                .Columns.Add("済")
                .Columns.Add("名前")
                .Columns.Add("試合数")
                .Columns.Add("審判")
                .Visible = False
                .Location = ListView1.Location
                .Name = "ListView2"
                .Anchor = ListView1.Anchor
                .CheckBoxes = True
                .FullRowSelect = True
                .GridLines = True
                .HeaderStyle = ColumnHeaderStyle.Nonclickable
                .View = View.Details
                ' Owner draw lets DrawSubItem paint the umpire column as a checkbox.
                .OwnerDraw = True
            End With
            Dim dicLBs As Dictionary(Of String, PM_League.PM_LeagueBlock).ValueCollection = pm.block
            For Each lb As PM_League.PM_LeagueBlock In dicLBs
                Dim lvi As ListViewItem = ListView2.Items.Add("")
                '
                Dim bk As String = lb.name
                Dim gp As GamePairLeague = TryCast(EventClassSetting.SettingCommon.GamePair.GetList(ec.key, EventClass.PMType.League), GamePairLeague)
                lvi.SubItems.Add(bk & " ブロック")
                ' Games in the block are all pairings of its entries from LeagueOrder, minus the
                ' pairs marked as not held.
                Dim n As Integer = gp.NoHeld(bk).Count()
                lvi.SubItems.Add(CStr(Common.setting.LeagueOrder(lb.entries).Length - n) & " 試合")
                ' The umpire flag is stored as "True"/"False" text in a subitem named "check",
                ' which the mouse handlers look for.
                lvi.SubItems.Add(CStr(gp.BlockUmpire(bk))).Name = "check"
                lvi.Tag = New String() {ec.key, "L", lb.name}
            Next
            ' After the blocks, list the final tournament turns from num onward, stopping at the
            ' first turn with no matches.
            If ec.PlayMethod = EventClass.PMType.LeageTornament Then
                ketsu = 1
                Dim i As Integer = num
                Do
                    matchResultCount = TimeTableMain.MatchResults.MatchResultInClass(ec.key, i, False).Count
                    If matchResultCount = 0 Then Exit Do
                    Dim lvi As ListViewItem = ListView2.Items.Add("")
                    lvi.SubItems.Add("決勝Ｔ " & ketsu & " 回戦")
                    lvi.SubItems.Add(CStr(matchResultCount) & " 試合")
                    lvi.Tag = New String() {ec.key, "T", CStr(i)}
                    i += 1
                    ketsu += 1
                Loop
            ElseIf ec.PlayMethod = EventClass.PMType.LeagueLeague Then
                ' These rows, labelled as the final block, take their blocks from ec.pm(0) and
                ' their pairing data from the list stored under the class key plus "-@".
                pm = DirectCast(ec.pm(0), PM_League)
                dicLBs = pm.block
                For Each lb As PM_League.PM_LeagueBlock In dicLBs
                    Dim gp As GamePairLeague = TryCast(EventClassSetting.SettingCommon.GamePair.GetList(ec.key & "-@", EventClass.PMType.League), GamePairLeague)
                    Dim n As Integer = gp.NoHeld("@").Count()
                    Dim lvi As ListViewItem = ListView2.Items.Add("")
                    lvi.SubItems.Add("決勝ブロック")
                    lvi.SubItems.Add(CStr(Common.setting.LeagueOrder(lb.entries).Length - n) & " 試合")
                    lvi.SubItems.Add(CStr(gp.BlockUmpire("@"))).Name = "check"
                    lvi.Tag = New String() {ec.key, "L", lb.name}
                Next
            End If
            Me.Controls.Add(ListView2)
            ' Width is the border, plus the autosized columns, plus room for a vertical scrollbar,
            ' the same as for ListView1.
            ListView2Width += (ListView2.Width - ListView2.ClientSize.Width)
            For Each ch As ColumnHeader In ListView2.Columns
                ch.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                ListView2Width += ch.Width
            Next
            ListView2Width += SystemInformation.VerticalScrollBarWidth
            ListView2.Size = New Size(ListView2Width, ListView1.Height)
            ' Both lists share size and position, so switching between them leaves the layout
            ' unchanged.
            ListView1.Width = ListView2Width
        End If
        Me.Width = CInt(IIf(ListView1Width > ListView2Width, ListView1Width, ListView2Width))
        ' From here on, checks change only through scheduling, cancelling, Undo, Clear and
        ' CheckListView.
        ListviewAllowCheck = True
    End Sub

    Private Sub ListView_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles ListView1.ItemCheck, ListView2.ItemCheck
        ' Refuses a user toggle by keeping the current state. It then makes the clicked item the
        ' only selected one, so later handlers act on it.
        If ListviewAllowCheck Then
            e.NewValue = e.CurrentValue
        End If
        For Each ln As ListViewItem In DirectCast(sender, ListView).SelectedItems
            If ln.Index <> e.Index Then
                ln.Selected = False
            End If
        Next
        DirectCast(sender, ListView).Items(e.Index).Selected = True
    End Sub

    ''' <summary>
    ''' Mono ignores the NewValue set in ItemCheck, so a refused change is undone here.
    ''' </summary>
    Private Sub ListView_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles ListView1.ItemChecked, ListView2.ItemChecked
        If ListviewAllowCheck Then
            ' Reverting the check raises this event again, so the flag is cleared meanwhile to
            ' keep the revert itself from being reverted.
            ListviewAllowCheck = False
            e.Item.Checked = Not e.Item.Checked
            ListviewAllowCheck = True
        End If
    End Sub

    Private Sub ListView_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles ListView1.ItemDrag, ListView2.ItemDrag
        SetTimeTable(DirectCast(sender, ListView), True)
    End Sub

    Private Sub ListView_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick, ListView2.DoubleClick
        ' A double-click cancels a scheduled item or schedules an unscheduled one.
        If DirectCast(sender, ListView).SelectedItems(0).Checked Then
            CancelTimeTable(DirectCast(sender, ListView))
        Else
            SetTimeTable(DirectCast(sender, ListView), False)
        End If
    End Sub

    ''' <summary>
    ''' Schedules the selected item together with every unchecked item before it, so rows are placed
    ''' in list order. The items go to the parent either by drag and drop, which succeeds only when
    ''' the drop reports Copy, or by a direct call. On success they are checked and one undo step
    ''' records all their indices.
    ''' </summary>
    Public Sub SetTimeTable(ByVal lv As ListView, ByVal blItemDrag As Boolean)
        If lv.SelectedItems.Count = 0 Then Exit Sub
        If lv.SelectedItems(0).Checked Then Exit Sub
        '
        Dim lvis As New List(Of ListViewItem)
        For i As Integer = 0 To lv.SelectedItems(0).Index
            If Not lv.Items(i).Checked Then lvis.Add(lv.Items(i))
        Next
        Dim result As Boolean
        If blItemDrag Then
            result = (Me.DoDragDrop(lvis, DragDropEffects.Copy) = DragDropEffects.Copy)
        Else
            result = DirectCast(Me.Parent.Parent, TimeTableManage).SetTimeTableForECG(lvis)
        End If
        If result Then
            ' Records the visible view so Undo can restore it for cancel steps.
            Dim ui As New UndoInfo(True, CheckBox1.Checked)
            ListviewAllowCheck = False
            For i As Integer = 0 To lv.SelectedItems(0).Index
                If Not lv.Items(i).Checked Then
                    lv.Items(i).Checked = True
                    ui.LVI_Index.Push(lv.Items(i).Index)
                End If
            Next
            ListviewAllowCheck = True
            UndoStack.Push(ui)
            DirectCast(Me.Parent.Parent, TimeTableManage).SetInfoPercent(ec.key, ScheduledGames)
        End If
    End Sub

    ''' <summary>
    ''' Only the last scheduled item may be cancelled; if any later item is checked, nothing
    ''' happens. The arena name kept in the first subitem's Tag is passed to the parent with the
    ''' item.
    ''' </summary>
    Private Sub CancelTimeTable(ByVal lv As ListView)
        If lv.SelectedItems.Count = 0 Then Exit Sub
        If lv.SelectedItems(0).Checked Then
            For i As Integer = lv.SelectedItems(0).Index + 1 To lv.Items.Count - 1
                If lv.Items(i).Checked Then
                    Exit Sub
                End If
            Next
            Dim lvis As New List(Of ListViewItem)(New ListViewItem() {lv.SelectedItems(0)})
            If DirectCast(Me.Parent.Parent, TimeTableManage).CancelTimeTableForECG(lvis, CStr(lv.SelectedItems(0).SubItems(0).Tag)) Then
                Dim ui As New UndoInfo(False, CheckBox1.Checked)
                ListviewAllowCheck = False
                lv.SelectedItems(0).Checked = False
                ui.LVI_Index.Push(lv.SelectedItems(0).Index)
                ListviewAllowCheck = True
                UndoStack.Push(ui)
                DirectCast(Me.Parent.Parent, TimeTableManage).SetInfoPercent(ec.key, ScheduledGames)
            End If
        End If
    End Sub

    Private Sub ListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged, ListView2.SelectedIndexChanged
        Dim lv As ListView = DirectCast(sender, ListView)
        ' A non-zero count converts to True.
        If lv.SelectedItems.Count Then
            DirectCast(Me.Parent.Parent, TimeTableManage).SetSelectedGamenoForECG(lv.SelectedItems(0))
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            ListView1.Visible = False
            ListView2.Visible = True
        Else
            ListView1.Visible = True
            ListView2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Switches views only while nothing is scheduled in the list picked by the current state. When
    ''' leaving the block view, each block whose umpire flag is on is switched off by replaying a
    ''' mouse-down on its umpire cell, which also updates the game-pair setting.
    ''' </summary>
    Private Sub CheckBox1_Click(sender As Object, e As EventArgs) Handles CheckBox1.Click
        Dim lv As ListView = CType(IIf(CheckBox1.Checked, ListView2, ListView1), ListView)
        For Each li As ListViewItem In lv.Items
            If li.Checked Then Exit Sub
        Next
        If CheckBox1.Checked Then
            For Each li As ListViewItem In lv.Items
                If li.Tag(1) = "L" AndAlso CBool(li.SubItems(3).Text) = True Then
                    ListView2_Click(Nothing, New MouseEventArgs(MouseButtons.Left, 1, li.SubItems(3).Bounds.Left, li.SubItems(3).Bounds.Top, 0))
                End If
            Next
        End If
        CheckBox1.Checked = Not CheckBox1.Checked
    End Sub

    ''' <summary>
    ''' Reverses the latest step. For a cancel step, the view shown at that time is restored first.
    ''' Each recorded index is then set to the opposite of the step, so scheduled items are
    ''' unchecked and a cancelled one is checked again.
    ''' </summary>
    Public Sub Undo()
        Dim ui As UndoInfo = UndoStack.Pop()
        ListviewAllowCheck = False
        If ui.SET_LVI = False Then
            CheckBox1.Checked = ui.DSP_BLOCK
        End If
        Dim lv As ListView = CType(IIf(CheckBox1.Checked, ListView2, ListView1), ListView)
        While ui.LVI_Index.Count > 0
            lv.Items(ui.LVI_Index.Pop()).Checked = Not ui.SET_LVI
        End While
        ListviewAllowCheck = True
        DirectCast(Me.Parent.Parent, TimeTableManage).SetInfoPercent(ec.key, ScheduledGames)
    End Sub

    ''' <summary>
    ''' Drops all undo history, unchecks every item in both lists, then reports the new total.
    ''' </summary>
    Public Sub Clear()
        UndoStack.Clear()
        ListviewAllowCheck = False
        For Each li As ListViewItem In ListView1.Items
            li.Checked = False
        Next
        If Not ListView2 Is Nothing Then
            For Each li As ListViewItem In ListView2.Items
                li.Checked = False
            Next
        End If
        ListviewAllowCheck = True
        DirectCast(Me.Parent.Parent, TimeTableManage).SetInfoPercent(ec.key, ScheduledGames)
    End Sub

    ''' <summary>
    ''' Marks the first index items of one list as scheduled; for example, index 3 checks items 0, 1
    ''' and 2, and later items keep their state. With index 0 on ListView1, the block view is chosen
    ''' when the toggle is visible.
    ''' </summary>
    Public Sub CheckListView(ByVal blListView2 As Boolean, ByVal index As Integer)
        Dim lv As ListView = CType(IIf(blListView2, ListView2, ListView1), ListView)
        CheckBox1.Checked = blListView2 OrElse (index = 0 AndAlso CheckBox1.Visible)
        Me.ListviewAllowCheck = False
        For Each li As ListViewItem In lv.Items
            If index > li.Index Then
                li.Checked = True
                Dim gameno As String = ""
                Dim st() As String = CType(li.Tag, String())
                If st(1) = "T" Then
                    ' For a turn, the first game number among that turn's matches is used.
                    For Each kvp As KeyValuePair(Of String, MatchResult) In TimeTableMain.MatchResults.MatchResultInClass(st(0), CInt(st(2)), False)
                        gameno = kvp.Key
                        Exit For
                    Next
                ElseIf st(1) = "L" Then
                    gameno = CStr(TimeTableMain.MatchResults.GetGameNoText(st(0), st(2), 1))
                End If
                ' The arena name is kept in the first subitem's Tag, where CancelTimeTable reads
                ' it.
                li.SubItems(0).Tag = DirectCast(Me.Parent.Parent, TimeTableManage).GetArenaNameForECG(gameno)
            End If
        Next
        Me.ListviewAllowCheck = True
        DirectCast(Me.Parent.Parent, TimeTableManage).SetInfoPercent(ec.key, ScheduledGames)
    End Sub

    ''' <summary>
    ''' Returns the name column of the last scheduled item in the visible list, or an empty string
    ''' if none is scheduled.
    ''' </summary>
    Public Function GetClassStatus() As String
        Dim lv As ListView = CType(IIf(CheckBox1.Checked, ListView2, ListView1), ListView)
        For i As Integer = lv.Items.Count - 1 To 0 Step -1
            Dim lvi As ListViewItem = lv.Items(i)
            If lvi.Checked Then
                Return lvi.SubItems(1).Text
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Sums the leading number of the games column over the checked items of the visible list; for
    ''' example, "12 試合" adds 12.
    ''' </summary>
    Private ReadOnly Property ScheduledGames() As Integer
        Get
            Dim lv As ListView = CType(IIf(CheckBox1.Checked, ListView2, ListView1), ListView)
            Dim games As Integer = 0
            For Each li As ListViewItem In lv.Items
                If li.Checked Then
                    Dim st() As String = li.SubItems(2).Text.Split(CChar(" "))
                    games += CInt(st(0))
                End If
            Next
            Return games
        End Get
    End Property


    ''' <summary>
    ''' Returns three numbers for the visible list: unscheduled games, unscheduled items and
    ''' scheduled items. For rows of 4, 2 and 2 games with only the first checked, it gives {4, 2,
    ''' 1}.
    ''' </summary>
    Public ReadOnly Property LeftGames() As List(Of Integer)
        Get
            Dim lv As ListView = CType(IIf(CheckBox1.Checked, ListView2, ListView1), ListView)
            Dim gameCount As Integer = 0
            Dim leftNotSet As Integer = 0
            Dim leftSet As Integer = 0
            For Each li As ListViewItem In lv.Items
                If li.Checked = False Then
                    Dim st() As String = li.SubItems(2).Text.Split(CChar(" "))
                    gameCount += CInt(st(0))
                    leftNotSet += 1
                Else
                    leftSet += 1
                End If
            Next
            Return New List(Of Integer)(New Integer() {gameCount, leftNotSet, leftSet})
        End Get
    End Property

    ''' <summary>
    ''' Schedules the turn after the last checked one in ListView1 and returns True once every item
    ''' is scheduled. The scan runs down to -1, so with nothing checked it starts at item 0. For
    ''' example, with 4 items and items 0 and 1 checked, item 2 is scheduled and False is returned.
    ''' </summary>
    Public Function SetTimeTableAuto() As Boolean
        Dim lv As ListView = ListView1
        For i As Integer = lv.Items.Count - 1 To -1 Step -1
            If i = -1 OrElse lv.Items(i).Checked Then
                If i = lv.Items.Count - 1 Then Return True
                i += 1
                DirectCast(Me.Parent.Parent, TimeTableManage).SetTimeTableAuto(lv.Items(i))
                Dim ui As New UndoInfo(True, CheckBox1.Checked)
                ListviewAllowCheck = False
                lv.Items(i).Checked = True
                ListviewAllowCheck = True
                ui.LVI_Index.Push(lv.Items(i).Index)
                UndoStack.Push(ui)
                Return (lv.Items(i).Index = (lv.Items.Count - 1))
            End If
        Next
        Return False
    End Function

    Private Sub ListView2_DrawColumnHeader(sender As Object, e As DrawListViewColumnHeaderEventArgs) Handles ListView2.DrawColumnHeader
        e.DrawDefault = True
    End Sub

    Private Sub ListView2_DrawSubItem(sender As Object, e As DrawListViewSubItemEventArgs) Handles ListView2.DrawSubItem
        ' Column 3 holds the umpire flag as "True"/"False" text and is drawn as a checkbox.
        If e.ColumnIndex = 3 Then
            ControlPaint.DrawCheckBox(e.Graphics, e.Bounds, CType(IIf(CBool(e.SubItem.Text), ButtonState.Checked, ButtonState.Normal), ButtonState))
        Else
            e.DrawDefault = True
        End If
    End Sub

    ''' <summary>
    ''' Handles MouseDown. A hit on an umpire cell flips its text and stores the new flag for that
    ''' block in the game-pair settings, using the "-@" key when the block is "@".
    ''' </summary>
    Private Sub ListView2_Click(sender As Object, e As MouseEventArgs) Handles ListView2.MouseDown
        Dim h As ListViewHitTestInfo = ListView2.HitTest(e.Location)
        If Not h.SubItem Is Nothing Then
            If h.SubItem.Name = "check" Then
                h.SubItem.Text = CStr(Not CBool(h.SubItem.Text))
                Dim key As String = CStr(ec.key & CType(IIf(h.Item.Tag(2) = "@", "-@", ""), String))
                Dim gp As GamePairLeague = TryCast(EventClassSetting.SettingCommon.GamePair.GetList(key, EventClass.PMType.League), GamePairLeague)
                gp.BlockUmpire(h.Item.Tag(2)) = CBool(h.SubItem.Text)
            End If
        End If
    End Sub

    Private Sub ListView2_MouseMove(sender As Object, e As MouseEventArgs) Handles ListView2.MouseMove
        Dim tp As ToolTip = DirectCast(Parent.Parent, TimeTableManage).ToolTip1
        Dim li As ListViewItem = ListView2.GetItemAt(e.X, e.Y)
        ' Rows without an umpire column, such as final tournament turns, get no tooltip.
        If (li Is Nothing) OrElse li.SubItems.Count <= 3 Then
            If ToolActive Then
                tp.Hide(ListView2)
                ToolActive = False
            End If
            Return
        End If
        ' The tooltip, which says checking sets umpires from players in the same block, shows only
        ' while the pointer is over the umpire column.
        If li.SubItems(3).Bounds.Left < e.X AndAlso e.X < li.SubItems(3).Bounds.Right Then
            If ToolActive = False Then
                tp.Show("チェックすると同一ブロック内の選手で審判を設定します", ListView2, li.SubItems(3).Bounds.Right, li.SubItems(3).Bounds.Bottom)
                ToolActive = True
            End If
        Else
            If ToolActive Then
                tp.Hide(ListView2)
                ToolActive = False
            End If
        End If
    End Sub

    Private Sub ListView2_MouseLeave(sender As Object, e As EventArgs) Handles ListView2.MouseLeave
        ' Resets the flag so the tooltip can show again on the next entry.
        ToolActive = False
        DirectCast(Parent.Parent, TimeTableManage).ToolTip1.Hide(ListView2)
    End Sub

End Class
