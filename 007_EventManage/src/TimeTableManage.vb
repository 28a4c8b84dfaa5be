Imports EventClassSetting

''' <summary>
''' タイムテーブル編集：種目ごとの回戦(EachClassGames)をメイン／サブアリーナのコート×時間帯に設定し、
''' TimeTable.cfgに保存する
''' </summary>
Public Class TimeTableManage
    Public Const MainArena As String = "メインアリーナ"
    Public Const SubArena As String = "サブアリーナ"
    Private ecgs As New Dictionary(Of String, EachClassGames)
    Private Info As New TimeTableInfo
    Private ClassGameList() As ClassGames
    ''' <summary>元に戻す用：操作した種目のキー("":コートの入替え)と操作前の両アリーナの内容</summary>
    Private UndoList As New Stack(Of KeyValuePair(Of String, KeyValuePair(Of String, Integer)()()))
    Private blChanged As Boolean = False
    '一括設定の条件
    Private AutoGrid As ListDataGridView
    Private AutoCourts As List(Of Integer)
    Private AutoBlockCourts As Dictionary(Of String, List(Of Integer))
    Private AutoDecideOrder As Integer = 1

    Private Sub TimeTableManage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Common.SetControlFont(Me, Nothing)
        With TimeTableMain.TimeTableList
            Me.Text &= "　" & .GymName
            ClassGameList = TimeTableMain.CheckExistedTimeTable()
            dtpStart.Value = IIf(.dtTime = Nothing, Today.AddHours(9), Today.Add(.dtTime.TimeOfDay))
            nudTerm.Value = IIf(.GameTerm > 0, .GameTerm, 30)
            SetGrid(dgvMain, .MainArenaCourt, .List(1))
            If .SubArenaCourt > 0 Then
                SetGrid(dgvSub, .SubArenaCourt, .List(2))
            Else
                TabControl1.TabPages.Remove(tpSub)
            End If
        End With
        For Each ec As EventClass In SettingCommon.EventClasses.Values(False, 0)
            Dim ecg As New EachClassGames(ec)
            ecg.Height = FlowLayoutPanel1.ClientSize.Height - SystemInformation.HorizontalScrollBarHeight - 8
            ecgs.Add(ec.key, ecg)
            FlowLayoutPanel1.Controls.Add(ecg)
        Next
        blChanged = False
    End Sub

    Private Sub TimeTableManage_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Info.StartPosition = FormStartPosition.Manual
        Info.Location = New Point(0, Screen.PrimaryScreen.WorkingArea.Bottom - Info.Height)
        Info.Show(Me)
        ' 保存されていたタイムテーブルの設定済みの回戦を各種目に戻す
        For Each cg As ClassGames In ClassGameList
            If ecgs.ContainsKey(cg.key) Then ecgs(cg.key).CheckListView(cg.block, cg.floor)
        Next
        Me.Activate()
    End Sub

    Private Sub SetGrid(dg As ListDataGridView, courts As Integer, list As List(Of KeyValuePair(Of String, Integer)))
        For i As Integer = 1 To courts
            dg.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = CStr(i), .SortMode = DataGridViewColumnSortMode.NotSortable})
        Next
        Dim games As Integer = 0
        For Each ec As EventClass In SettingCommon.EventClasses.Values(False, 0)
            games += TimeTableMain.MatchResults.MatchResultInClass(ec.key, 0, False).Count
        Next
        dg.Rows.Add(Math.Max(CInt(Math.Ceiling(Math.Max(games, list.Count) / courts)), 1))
        dg.SetCellList(list)
        SetRowTime(dg)
    End Sub

    Private Sub SetRowTime(dg As ListDataGridView)
        Dim dt As DateTime = dtpStart.Value
        For Each r As DataGridViewRow In dg.Rows
            r.HeaderCell.Value = dt.ToString("H:mm")
            dt = dt.AddMinutes(nudTerm.Value)
        Next
    End Sub

    Private Sub Time_ValueChanged(sender As Object, e As EventArgs) Handles dtpStart.ValueChanged, nudTerm.ValueChanged
        SetRowTime(dgvMain)
        SetRowTime(dgvSub)
        blChanged = True
    End Sub

    Private Sub dgv_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles dgvMain.RowsAdded, dgvSub.RowsAdded
        SetRowTime(DirectCast(sender, ListDataGridView))
    End Sub

    Private ReadOnly Property CurrentGrid As ListDataGridView
        Get
            Return IIf(TabControl1.SelectedTab Is tpSub, dgvSub, dgvMain)
        End Get
    End Property

    Private Function ArenaGrid(arena As String) As ListDataGridView
        Return IIf(arena = SubArena, dgvSub, dgvMain)
    End Function

    Private Function ArenaName(dg As ListDataGridView) As String
        Return IIf(dg Is dgvSub, SubArena, MainArena)
    End Function

    ''' <summary>回戦またはブロックの行に入る試合(試合番号と階層、ブロック単位は階層0)</summary>
    Friend Function GamesOf(lvi As ListViewItem) As List(Of KeyValuePair(Of String, Integer))
        Dim st() As String = CType(lvi.Tag, String())
        Dim lst As New List(Of KeyValuePair(Of String, Integer))
        If st(1) = "T" Then
            For Each kvp As KeyValuePair(Of String, MatchResult) In TimeTableMain.MatchResults.MatchResultInClass(st(0), CInt(st(2)), False)
                lst.Add(New KeyValuePair(Of String, Integer)(kvp.Key, CInt(st(2))))
            Next
        Else
            For Each kvp As KeyValuePair(Of String, MatchResult) In TimeTableMain.MatchResults.MatchResultInClass(st(0), 0, False)
                Dim k() As String = kvp.Key.Split("-"c)
                If (k.Length = 3 AndAlso k(1) = st(2)) OrElse (k.Length = 2 AndAlso SettingCommon.EventClasses.IsNeedGamenoChanged(st(0), st(2))) Then
                    lst.Add(New KeyValuePair(Of String, Integer)(kvp.Key, 0))
                End If
            Next
        End If
        Return lst
    End Function

    ''' <summary>種目の試合が置かれている最後の位置(1から)。無ければ0</summary>
    Private Function LastPos(dg As ListDataGridView, cls As String) As Integer
        Dim cl() As KeyValuePair(Of String, Integer) = dg.GetCellList(-1)
        For i As Integer = cl.Length - 1 To 0 Step -1
            If cl(i).Key IsNot Nothing AndAlso cl(i).Key.Split("-"c)(0) = cls Then Return i + 1
        Next
        Return 0
    End Function

    ''' <summary>
    ''' 試合をstartの位置から空いているコートに順に置く。前の回戦の試合と同じ時間帯にならないよう
    ''' CheckCellbyFloorで(ブロック単位の試合はRoundFreeでも)確かめ、足りなければ行を足す
    ''' </summary>
    Private Function PlaceGames(dg As ListDataGridView, games As List(Of KeyValuePair(Of String, Integer)), start As Integer, auto As Boolean) As Boolean
        Dim cols As Integer = dg.ColumnCount
        If cols = 0 Then Return False
        For Each g As KeyValuePair(Of String, Integer) In games
            Dim courts As List(Of Integer) = IIf(auto, AutoCourts, Nothing)
            Dim k() As String = g.Key.Split("-"c)
            If auto AndAlso AutoBlockCourts IsNot Nothing AndAlso k.Length = 3 AndAlso AutoBlockCourts.ContainsKey(k(0) & "-" & k(1)) Then courts = AutoBlockCourts(k(0) & "-" & k(1))
            If courts IsNot Nothing AndAlso courts.Count = 0 Then Return False
            Dim prefix As String = g.Key.Substring(0, g.Key.LastIndexOf("-"c))
            Dim p As Integer = start
            Dim x, y As Integer
            Do
                x = (p - 1) Mod cols
                y = (p - 1) \ cols
                If y >= dg.RowCount Then dg.Rows.Add(1)
                If (courts Is Nothing OrElse courts.Contains(x)) AndAlso CStr(dg(x, y).Value) = "" AndAlso dg.CheckCellbyFloor(x, y, prefix, g.Value, auto) AndAlso (g.Value > 0 OrElse RoundFree(dg, y, g.Key)) Then Exit Do
                p += 1
            Loop
            dg(x, y).Tag = g.Value
            dg(x, y).Value = g.Key
        Next
        Return True
    End Function

    ''' <summary>ブロック単位(階層0)の試合：行yに同じブロックの別の回戦の試合が無ければTrue</summary>
    Private Function RoundFree(dg As ListDataGridView, y As Integer, gameno As String) As Boolean
        Dim prefix As String = gameno.Substring(0, gameno.LastIndexOf("-"c))
        For Each c As DataGridViewCell In dg.Rows(y).Cells
            Dim v As String = CStr(c.Value)
            If v <> "" AndAlso v.Substring(0, v.LastIndexOf("-"c)) = prefix AndAlso TimeTableMain.MatchResults(v).floor <> TimeTableMain.MatchResults(gameno).floor Then Return False
        Next
        Return True
    End Function

    Private Sub PushUndo(key As String)
        UndoList.Push(New KeyValuePair(Of String, KeyValuePair(Of String, Integer)()())(key, {dgvMain.GetCellList(-1), dgvSub.GetCellList(-1)}))
        blChanged = True
    End Sub

    Private Function SetRows(lvis As List(Of ListViewItem), dg As ListDataGridView, start As Integer) As Boolean
        If lvis.Count = 0 OrElse dg.ColumnCount = 0 Then Return False
        PushUndo(CType(lvis(0).Tag, String())(0))
        For Each lvi As ListViewItem In lvis
            Dim st() As String = CType(lvi.Tag, String())
            PlaceGames(dg, GamesOf(lvi), Math.Max(start, LastPos(dg, st(0)) + 1), False)
            lvi.SubItems(0).Tag = ArenaName(dg)
        Next
        Return True
    End Function

    ''' <summary>EachClassGamesのダブルクリック：選択中のアリーナに設定する</summary>
    Public Function SetTimeTableForECG(lvis As List(Of ListViewItem)) As Boolean
        Dim dg As ListDataGridView = CurrentGrid
        Dim start As Integer = Integer.MaxValue
        For Each c As DataGridViewCell In dg.SelectedCells
            start = Math.Min(start, c.RowIndex * dg.ColumnCount + c.ColumnIndex + 1)
        Next
        Return SetRows(lvis, dg, IIf(start = Integer.MaxValue, 1, start))
    End Function

    Public Function CancelTimeTableForECG(lvis As List(Of ListViewItem), arena As String) As Boolean
        If lvis.Count = 0 Then Return False
        PushUndo(CType(lvis(0).Tag, String())(0))
        For Each lvi As ListViewItem In lvis
            For Each g As KeyValuePair(Of String, Integer) In GamesOf(lvi)
                For Each dg As ListDataGridView In IIf(arena = "", {dgvMain, dgvSub}, {ArenaGrid(arena)})
                    For Each r As DataGridViewRow In dg.Rows
                        For Each c As DataGridViewCell In r.Cells
                            If CStr(c.Value) = g.Key Then
                                c.Tag = -1
                                c.Value = ""
                            End If
                        Next
                    Next
                Next
            Next
            lvi.SubItems(0).Tag = Nothing
        Next
        Return True
    End Function

    Public Sub SetInfoPercent(key As String, games As Integer)
        Info.SetPercent(key, games, ecgs(key).GetClassStatus())
    End Sub

    ''' <summary>選ばれた回戦の試合をタイムテーブル上で選択状態にする</summary>
    Public Sub SetSelectedGamenoForECG(lvi As ListViewItem)
        Dim keys As New HashSet(Of String)(GamesOf(lvi).Select(Function(g) g.Key))
        For Each dg As ListDataGridView In {dgvMain, dgvSub}
            Dim found As DataGridViewCell = Nothing
            For Each r As DataGridViewRow In dg.Rows
                For Each c As DataGridViewCell In r.Cells
                    If keys.Contains(CStr(c.Value)) Then
                        If found Is Nothing Then
                            found = c
                            dg.ClearSelection()
                        End If
                        c.Selected = True
                    End If
                Next
            Next
            If found IsNot Nothing Then
                If dg Is dgvSub Then TabControl1.SelectedTab = tpSub Else TabControl1.SelectedTab = tpMain
                dg.FirstDisplayedScrollingRowIndex = found.RowIndex
            End If
        Next
    End Sub

    Public Function GetArenaNameForECG(gameno As String) As String
        If gameno = "" Then Return ""
        For Each dg As ListDataGridView In {dgvMain, dgvSub}
            If dg.ColumnCount > 0 AndAlso dg.FindCell(gameno) IsNot Nothing Then Return ArenaName(dg)
        Next
        Return ""
    End Function

    ''' <summary>一括設定：種目の次の回戦を一括設定の条件で設定する</summary>
    Public Sub SetTimeTableAuto(lvi As ListViewItem)
        Dim st() As String = CType(lvi.Tag, String())
        Dim games As List(Of KeyValuePair(Of String, Integer)) = GamesOf(lvi)
        If AutoDecideOrder > 1 AndAlso (AutoDecideOrder = 3 OrElse CInt(st(2)) <= 2) Then
            ' 対戦者が決まっている試合(両者とも参加者番号)を先にする
            games = games.OrderBy(Function(g) IIf(TimeTableMain.MatchResults(g.Key).SaveString.Split(","c)(3) = "0" AndAlso TimeTableMain.MatchResults(g.Key).SaveString.Split(","c)(5) = "0", 0, 1)).ToList()
        End If
        PushUndo(st(0))
        Dim start As Integer = LastPos(AutoGrid, st(0)) + 1
        ' 予選リーグの順位で決まる試合は、その種目の最後の試合の次の行から置く
        If start > 1 AndAlso games.Any(Function(g) TimeTableMain.MatchResults(g.Key).SaveString.Split(","c)(3) = "2") Then start = ((start - 2) \ AutoGrid.ColumnCount + 1) * AutoGrid.ColumnCount + 1
        PlaceGames(AutoGrid, games, start, True)
        lvi.SubItems(0).Tag = ArenaName(AutoGrid)
    End Sub

    Public Sub SetVisibleECG(key As String, visible As Boolean)
        If ecgs.ContainsKey(key) Then ecgs(key).Visible = visible
    End Sub

    ''' <summary>種目情報から：種目を表示し、blSetならば残りの回戦をすべて設定する</summary>
    Public Sub SetListViewActive(key As String, blSet As Boolean)
        If Not ecgs.ContainsKey(key) Then Exit Sub
        Dim ecg As EachClassGames = ecgs(key)
        ecg.Visible = True
        FlowLayoutPanel1.ScrollControlIntoView(ecg)
        Dim lv As ListView = IIf(ecg.CheckBox1.Checked, ecg.ListView2, ecg.ListView1)
        If lv.Items.Count = 0 Then Exit Sub
        lv.Focus()
        If blSet Then
            lv.Items(lv.Items.Count - 1).Selected = True
            ecg.SetTimeTable(lv, False)
        End If
    End Sub

    Private Sub btnAuto_Click(sender As Object, e As EventArgs) Handles btnAuto.Click
        Dim ac As New AutoCond(TabControl1.SelectedTab.Text)
        ' 一括設定は回戦ごとに行うので、ブロックごとの表示で設定済みの無い種目は回戦の表示に切り替えて対象にする
        ac.Kind = ecgs.Where(Function(p) p.Value.LeftGames(1) > 0 AndAlso (Not p.Value.CheckBox1.Checked OrElse p.Value.LeftGames(2) = 0)).Select(Function(p) p.Key).ToList()
        If ac.ShowDialog(Me) = DialogResult.OK Then SetTimeTableBatch(ac)
    End Sub

    ''' <summary>一括設定の条件で、優先順位の順に各種目の次の回戦を一つずつ設定し、全回戦が終わるまで繰り返す</summary>
    Friend Sub SetTimeTableBatch(ac As AutoCond)
        AutoGrid = CurrentGrid
        AutoCourts = New List(Of Integer)(ac.Court)
        AutoDecideOrder = ac.DecideOrder
        Dim prior As AutoCond.ClassPrior() = ac.Priority
        Dim pending As List(Of String) = ac.Kind.Where(Function(k) ecgs.ContainsKey(k)).OrderBy(Function(k) PriorIndex(k, prior)).ThenByDescending(Function(k) ecgs(k).LeftGames(0)).ToList()
        If AutoCourts.Count = 0 OrElse pending.Count = 0 Then Exit Sub
        For Each k As String In pending
            ecgs(k).CheckBox1.Checked = False
        Next
        AutoBlockCourts = Nothing
        If ac.SetWay = 2 OrElse ac.SetWay = 3 Then
            ' リーグのブロックごとにコートを固定する(2:１ブロック１コート、3:コートが余ればブロックに複数)
            Dim blocks As New List(Of String)
            For Each k As String In pending
                Dim ec As EventClass = SettingCommon.EventClasses(k)
                Dim pml As PM_League = Nothing
                If ec.PlayMethod = EventClass.PMType.League Then pml = ec.pm
                If ec.PlayMethod = EventClass.PMType.LeageTornament OrElse ec.PlayMethod = EventClass.PMType.LeagueLeague Then pml = ec.pm(1)
                If pml Is Nothing Then Continue For
                For Each b As PM_League.PM_LeagueBlock In pml.block
                    If Not SettingCommon.EventClasses.IsNeedGamenoChanged(k, b.name) Then blocks.Add(k & "-" & b.name)
                Next
            Next
            AutoBlockCourts = New Dictionary(Of String, List(Of Integer))
            For i As Integer = 0 To blocks.Count - 1
                Dim n As Integer = i
                If ac.SetWay = 3 AndAlso blocks.Count < AutoCourts.Count Then
                    AutoBlockCourts.Add(blocks(i), AutoCourts.Where(Function(c, j) j Mod blocks.Count = n).ToList())
                Else
                    AutoBlockCourts.Add(blocks(i), New List(Of Integer)({AutoCourts(i Mod AutoCourts.Count)}))
                End If
            Next
        End If
        Dim done As New List(Of String)
        Do While pending.Count > 0
            For Each k As String In pending.ToList()
                If ecgs(k).SetTimeTableAuto() Then pending.Remove(k) : done.Add(k)
            Next
        Loop
        For Each k As String In done
            SetInfoPercent(k, TimeTableMain.MatchResults.MatchResultInClass(k, 0, False).Count - ecgs(k).LeftGames(0))
        Next
    End Sub

    Private Function PriorIndex(key As String, prior() As AutoCond.ClassPrior) As Integer
        Dim cp As Integer = -1
        If key.Substring(1, 1) = "S" Then
            cp = AutoCond.ClassPrior.Singles
        ElseIf key.Substring(0, 1) = "X" Then
            cp = AutoCond.ClassPrior.Mix
        ElseIf key.Substring(1, 1) = "D" Then
            cp = AutoCond.ClassPrior.Doubles
        End If
        Dim i As Integer = Array.IndexOf(prior, CType(cp, AutoCond.ClassPrior))
        Return IIf(cp < 0 OrElse i < 0, prior.Length, i)
    End Function

    Private Sub btnUndo_Click(sender As Object, e As EventArgs) Handles btnUndo.Click
        If UndoList.Count = 0 Then Exit Sub
        Dim u = UndoList.Pop()
        RestoreGrid(dgvMain, u.Value(0))
        RestoreGrid(dgvSub, u.Value(1))
        If u.Key <> "" Then ecgs(u.Key).Undo()
    End Sub

    Private Sub RestoreGrid(dg As ListDataGridView, cl() As KeyValuePair(Of String, Integer))
        If dg.ColumnCount = 0 Then Exit Sub
        dg.ClearCell()
        dg.SetCellList(New List(Of KeyValuePair(Of String, Integer))(cl))
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        If MsgBox("タイムテーブルをすべてクリアしますか？", MsgBoxStyle.YesNo, "確認") <> MsgBoxResult.Yes Then Exit Sub
        For Each dg As ListDataGridView In {dgvMain, dgvSub}
            If dg.ColumnCount > 0 Then dg.ClearCell()
        Next
        For Each ecg As EachClassGames In ecgs.Values
            ecg.Clear()
        Next
        UndoList.Clear()
        blChanged = True
    End Sub

    Private Sub btnInfo_Click(sender As Object, e As EventArgs) Handles btnInfo.Click
        Info.Visible = True
        Info.Activate()
    End Sub

    ''' <summary>TimeTable.cfgと組合せ(ブロック内審判)を保存する。残試合が無くなれば組合せ編集のロックを外す</summary>
    Public Sub SaveTimeTable()
        With TimeTableMain.TimeTableList
            .MainList = TrimList(dgvMain)
            .SubList = TrimList(dgvSub)
            .SetTime(dtpStart.Value.Hour, dtpStart.Value.Minute)
            .GameTerm = nudTerm.Value
            .LeftGame = Info.GetLeaveGames()
            .NoTimeTable = False
            .WriteConfig("")
            ' ブロック内審判の設定(EachClassGamesの審判欄)は組合せのファイルに保存される
            SettingCommon.GamePair.WriteConfig()
            If .LeftGame = 0 Then SettingCommon.GamePair.DeleteGamePairLock()
        End With
        blChanged = False
    End Sub

    Private Function TrimList(dg As ListDataGridView) As KeyValuePair(Of String, Integer)()
        Dim cl As List(Of KeyValuePair(Of String, Integer)) = dg.GetCellList(-1).ToList()
        While cl.Count > 0 AndAlso cl(cl.Count - 1).Key = ""
            cl.RemoveAt(cl.Count - 1)
        End While
        Return cl.ToArray()
    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SaveTimeTable()
        MessageDialog.ShowDialog("保存しました" & IIf(TimeTableMain.TimeTableList.LeftGame > 0, vbCrLf & "(未設定の試合が " & TimeTableMain.TimeTableList.LeftGame & " 試合あります)", ""))
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub TimeTableManage_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If blChanged Then
            Select Case MsgBox("タイムテーブルを保存しますか？", MsgBoxStyle.YesNoCancel, "確認")
                Case MsgBoxResult.Yes : SaveTimeTable()
                Case MsgBoxResult.Cancel : e.Cancel = True : Exit Sub
            End Select
        End If
        Info.Close(True)
    End Sub

    ' 回戦のドラッグ(EachClassGamesから)と、設定済みの試合の入替え(同じアリーナの中で)
    Private Sub dgv_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles dgvMain.ItemDrag, dgvSub.ItemDrag
        Dim c As DataGridViewCell = DirectCast(e.Item, DataGridViewCell)
        If CStr(c.Value) <> "" Then DirectCast(sender, ListDataGridView).DoDragDrop(c, DragDropEffects.Move)
    End Sub

    Private Function DropCell(dg As ListDataGridView, e As DragEventArgs) As DataGridViewCell
        Dim pt As Point = dg.PointToClient(New Point(e.X, e.Y))
        Dim ht As DataGridView.HitTestInfo = dg.HitTest(pt.X, pt.Y)
        If ht.ColumnIndex < 0 OrElse ht.RowIndex < 0 Then Return Nothing
        Return dg(ht.ColumnIndex, ht.RowIndex)
    End Function

    Private Sub dgv_DragOver(sender As Object, e As DragEventArgs) Handles dgvMain.DragOver, dgvSub.DragOver
        Dim dg As ListDataGridView = DirectCast(sender, ListDataGridView)
        If DropCell(dg, e) Is Nothing Then
            e.Effect = DragDropEffects.None
        ElseIf e.Data.GetDataPresent(GetType(List(Of ListViewItem))) Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(GetType(DataGridViewTextBoxCell)) AndAlso DirectCast(e.Data.GetData(GetType(DataGridViewTextBoxCell)), DataGridViewCell).DataGridView Is dg Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub dgv_DragDrop(sender As Object, e As DragEventArgs) Handles dgvMain.DragDrop, dgvSub.DragDrop
        Dim dg As ListDataGridView = DirectCast(sender, ListDataGridView)
        Dim c As DataGridViewCell = DropCell(dg, e)
        e.Effect = DragDropEffects.None
        If c Is Nothing Then Exit Sub
        If e.Data.GetDataPresent(GetType(List(Of ListViewItem))) Then
            If SetRows(DirectCast(e.Data.GetData(GetType(List(Of ListViewItem))), List(Of ListViewItem)), dg, c.RowIndex * dg.ColumnCount + c.ColumnIndex + 1) Then e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(GetType(DataGridViewTextBoxCell)) Then
            Dim src As DataGridViewCell = DirectCast(e.Data.GetData(GetType(DataGridViewTextBoxCell)), DataGridViewCell)
            If src.DataGridView Is dg Then
                PushUndo("")
                dg.CellReplace(src.ColumnIndex, src.RowIndex, c.ColumnIndex, c.RowIndex)
                e.Effect = DragDropEffects.Move
            End If
        End If
    End Sub
End Class
