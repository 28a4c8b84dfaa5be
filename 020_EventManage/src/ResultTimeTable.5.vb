Imports System.ComponentModel
Imports EventClassResult
Partial Public Class ResultTimeTable
    Inherits System.Windows.Forms.Form

    Private Sub 試合中ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim c = CType(DataGridView1.SelectedCells(0), DataGridViewCheckBoxLabelCellEx)
        If c IsNot Nothing AndAlso c.Value <> "" Then
            With c
                ' The cell tag is the 1-based court number, so its column index is Tag - 1. For
                ' tablet courts the state change is sent as a message rather than applied here.
                If CType(DataGridView1.Columns(.Tag - 1), DataGridViewCourtColumn).EnableTablet Then
                    Dim strID As String
                    ' On the main form court 3 gives "M/3", and on any other form it gives "S/3".
                    strID = IIf(Name = "メイン", "M/", "S/") & .Tag
                    Select Case MatchResults.GetGameStat(.Value)
                        Case 1 'On Game
                            Net.SendMessage(DataType.GetNextGame, clsRemoteClient.ClientType.Gateway, strID, .Value.ToString)
                        Case 2 'Over
                            Net.SendMessage(DataType.SetGameNumber, clsRemoteClient.ClientType.Gateway, strID, .Value.ToString)
                    End Select
                Else
                    Select Case MatchResults.GetGameStat(.Value)
                        Case MatchResult.GameStatus.NotStart
                            ' The status changes only if the court accepts the change.
                            If SetCourtOnGame(.Tag, True) Then
                                MatchResults(.Value).GameStat = MatchResult.GameStatus.OnGame
                                ' The start time is set only when empty, so toggling back to
                                ' Scheduled and then in play again keeps the first start time.
                                If MatchResults(.Value).tmGameStart = "" Then MatchResults(.Value).tmGameStart = Now.ToString("HH:mm")
                                MatchResults.WriteResult(.Value)
                                UpdateCell(c)
                            End If
                        Case MatchResult.GameStatus.OnGame
                            If SetCourtOnGame(.Tag, False) Then
                                MatchResults(.Value).GameStat = MatchResult.GameStatus.NotStart
                                MatchResults.WriteResult(.Value)
                                UpdateCell(c)
                            End If
                    End Select
                End If
            End With
        End If
    End Sub
    Private Sub 保留ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim c = CType(DataGridView1.SelectedCells(0), DataGridViewCheckBoxLabelCellEx)
        If c IsNot Nothing AndAlso c.Value <> "" Then
            With c
                ' Postpone is a toggle. Scheduled and NoGame become Postpone, and Postpone becomes
                ' Scheduled. Any other status exits without writing.
                Select Case MatchResults.GetGameStat(.Value)
                    Case MatchResult.GameStatus.NotStart
                        MatchResults(.Value).GameStat = MatchResult.GameStatus.PostPone
                    Case MatchResult.GameStatus.PostPone
                        MatchResults(.Value).GameStat = MatchResult.GameStatus.NotStart
                        Mainform.RemovePostPoneFlag(.Value)
                    Case MatchResult.GameStatus.None
                        MatchResults(.Value).GameStat = MatchResult.GameStatus.PostPone
                    Case Else
                        Exit Sub
                End Select
                MatchResults.WriteResult(.Value)
                UpdateCell(c)
            End With
        End If
    End Sub


    Private Sub コートToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' The sender tag is the match ID and its text is the 1-based target court. A result of 1
        ' means a player is also the umpire, and 2 means a player is also a line judge.
        Select Case CourtNoChange(sender.Tag, sender.Text)
            Case 1
                MsgBox("対戦者と主審が同じ人です", MsgBoxStyle.Information, "注意")
            Case 2
                MsgBox("対戦者と線審が同じ人です", MsgBoxStyle.Information, "注意")
        End Select
    End Sub

    Private Sub 審判ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim c = CType(DataGridView1.SelectedCells(0), DataGridViewCheckBoxLabelCellEx)
        If c IsNot Nothing AndAlso c.Value <> "" Then
            ' Both officials are reset to two empty slots.
            MatchResults(c.Value).strUmpire = {"", ""}
            MatchResults(c.Value).strLinesman = {"", ""}
            MatchResults(c.Value).blUmpireOverwrite = True
            MatchResults.WriteResult(c.Value)
        End If
    End Sub

    Public Function PostPoneGame(gameno As String, blPostPone As Boolean) As Boolean
        Dim c As DataGridViewCheckBoxLabelCellEx = CType(DataGridView1.FindCell(gameno), DataGridViewCheckBoxLabelCellEx)
        ' This returns False when the match has no cell in the grid.
        If c Is Nothing OrElse c.Value = "" Then
            Return False
        Else
            ' This sets the status directly and does not call RemovePostPoneFlag.
            MatchResults(gameno).GameStat = IIf(blPostPone, MatchResult.GameStatus.PostPone, MatchResult.GameStatus.NotStart)
            MatchResults.WriteResult(gameno)
            UpdateCell(c)
            Return True
        End If
    End Function
    Private Sub LastGame_Click(sender As Object, e As EventArgs)
        ' The part of the tag before the first hyphen is the event class key. Type 0 opens team
        ' result input, and any other type opens individual input.
        If EventClasses(sender.Tag.ToString.Split("-"c)(0)).type = 0 Then
            Dim r As New ResultTeamInput(sender.Tag)
            If Not r.error_ Then r.ShowDialog()
        Else
            Dim r As New ResultInput(sender.Tag)
            If Not r.error_ Then r.ShowDialog()
        End If
    End Sub

    Private Sub tsmiCourGroup_Click(sender As Object, e As EventArgs)
        'コースグループ設定
        Dim mySorter As New List(Of Object)
        For i As Integer = 0 To DataGridView1.RowCount - 1
            ' This pairs each row index with its header text for the court group dialog.
            mySorter.Add(New KeyValuePair(Of Integer, String)(i, CType(DataGridView1.Rows(i).HeaderCell.Value, String)))
        Next
        Dim c As New CourtGroupSet(mySorter.ToArray)
        ' Column info, including the suspended row, is saved before the dialog opens. Headers are
        ' refreshed after it closes.
        UpdateColumnsInfo(False, DataGridView1.Columns, SuspendRowinAutoMode)
        c.AddCourt(Name)
        c.ShowDialog(Me)
        For Each coloumn As DataGridViewCourtColumn In DataGridView1.Columns
            coloumn.HeaderCellTextUpdate()
        Next
    End Sub

    ''' <summary>
    ''' The menu is rebuilt on every opening. A right-click on a column header wins over one on a
    ''' row header, and a cell menu is built only when neither is set. Both markers are reset to -1
    ''' once used, so the next opening falls back to the selected cell.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        e.Cancel = False
        ContextMenuStrip1.Items.Clear()
        With DataGridView1
            Dim c As DataGridViewCheckBoxLabelCellEx
            If RightClickColumn >= 0 Then 'カラムの上で右クリック
                'コートグループ設定
                Dim c1 As New ToolStripMenuItem("コートグループの設定") With {
                    .DisplayStyle = ToolStripItemDisplayStyle.Text,
                    .Name = "tsmiCourGroup",
                    .Tag = RightClickColumn
                }
                AddHandler c1.Click, AddressOf tsmiCourGroup_Click
                ' Items inserted at index 0 appear in reverse order of insertion, so the last-game
                ' entry shows above the court-group entry.
                ContextMenuStrip1.Items.Insert(0, c1)

                Dim str As String = CType(.Columns(RightClickColumn), DataGridViewCourtColumn).LastInputGame(True)
                If str <> "" Then
                    Dim tsm As New ToolStripMenuItem("最後に入力した試合を表示")
                    tsm.DisplayStyle = ToolStripItemDisplayStyle.Text
                    tsm.Name = "LastGame"
                    tsm.Tag = str
                    AddHandler tsm.Click, AddressOf LastGame_Click
                    Me.ContextMenuStrip1.Items.Insert(0, tsm)
                End If
                RightClickColumn = -1
                Exit Sub
            End If
            If RightClickRow >= 0 Then '行の上で右クリック
                Dim tsm As New ToolStripMenuItem("1行印刷")
                tsm.DisplayStyle = ToolStripItemDisplayStyle.Text
                tsm.Name = "tsmiPrintRow"
                tsm.Tag = RightClickRow
                AddHandler tsm.Click, AddressOf 印刷ToolStripMenuItem2_Click
                Me.ContextMenuStrip1.Items.Insert(0, tsm)
                If isAutoModeEnabled Then
                    Dim tsmSuspend As New ToolStripMenuItem("この行以降の進行を一時停止")
                    tsmSuspend.DisplayStyle = ToolStripItemDisplayStyle.Text
                    ' The item shows checked when this row is already the suspended one.
                    tsmSuspend.Checked = SuspendRowinAutoMode = RightClickRow
                    tsmSuspend.Name = "tsmiSuspendRow"
                    tsmSuspend.Tag = RightClickRow
                    RightClickRow = -1
                    AddHandler tsmSuspend.Click, AddressOf tsmiSuspendRow_Click
                    Me.ContextMenuStrip1.Items.Insert(0, tsmSuspend)
                End If
                RightClickRow = -1
                Exit Sub
            End If
            ' An empty or unselected cell has no menu.
            If .SelectedCells.Count = 0 OrElse .SelectedCells(0).Value = "" Then e.Cancel = True : Exit Sub
            c = CType(.SelectedCells(0), DataGridViewCheckBoxLabelCellEx)

            ' Single-sheet printing is offered only for non-team classes, where type > 0.
            If EventClasses(c.Value.ToString.Split("-"c)(0)).type > 0 Then
                '1枚印刷
                Dim tsm As New ToolStripMenuItem("1枚印刷")
                tsm.DisplayStyle = ToolStripItemDisplayStyle.Text
                tsm.Name = "Print1"
                AddHandler tsm.Click, AddressOf 印刷ToolStripMenuItem_Click
                Me.ContextMenuStrip1.Items.Insert(0, tsm)
            End If

            Dim gameStat As MatchResult.GameStatus = MatchResults.GetGameStat(c.Value)
            Select Case gameStat
                Case MatchResult.GameStatus.NotStart, MatchResult.GameStatus.OnGame
                    Dim t As New ToolStripMenuItem("試合中")
                    t.CheckOnClick = True
                    t.DisplayStyle = ToolStripItemDisplayStyle.Text
                    t.Checked = (gameStat = MatchResult.GameStatus.OnGame)
                    t.Name = "OnGame"
                    AddHandler t.Click, AddressOf 試合中ToolStripMenuItem_Click
                    Me.ContextMenuStrip1.Items.Insert(0, t)

                    If Not cbDragEdit.Checked Then 'ドラッグ編集中は試合番号入れ替えをしない
                        t = New ToolStripMenuItem("コート変更")
                        t.DisplayStyle = ToolStripItemDisplayStyle.Text
                        t.Name = "ChengeCourt"
                        Dim tsm As New List(Of ToolStripMenuItem)
                        ' Columns are 0-based but court numbers and c.Tag are 1-based. With 4
                        ' courts and the cell on court 2, courts 1, 3 and 4 are offered. A match
                        ' already in play is not offered a court whose column is itself in play.
                        For i As Integer = 0 To CourtNum - 1
                            If i + 1 <> c.Tag Then
                                If Not (gameStat = MatchResult.GameStatus.OnGame AndAlso CType(DataGridView1.Columns(i), DataGridViewCourtColumn).OnGame) Then
                                    tsm.Add(New ToolStripMenuItem With {.Text = (i + 1).ToString, .Tag = c.Value})
                                    AddHandler tsm(tsm.Count - 1).Click, AddressOf コートToolStripMenuItem_Click
                                End If
                            End If
                        Next
                        t.DropDownItems.AddRange(tsm.ToArray)
                        ' This uses Add rather than Insert, so the court submenu follows the items
                        ' inserted at the top.
                        Me.ContextMenuStrip1.Items.Add(t)
                    End If
            End Select
            Select Case gameStat
                ' These are the same statuses the postpone handler accepts.
                Case MatchResult.GameStatus.NotStart, MatchResult.GameStatus.PostPone, MatchResult.GameStatus.None
                    Dim t As New ToolStripMenuItem("保留")
                    t.CheckOnClick = True
                    t.DisplayStyle = ToolStripItemDisplayStyle.Text
                    t.Checked = (gameStat = MatchResult.GameStatus.PostPone)
                    t.Name = "Postpone"
                    AddHandler t.Click, AddressOf 保留ToolStripMenuItem_Click
                    Me.ContextMenuStrip1.Items.Add(t)
            End Select
            Dim t1 As New ToolStripMenuItem("審判設定をクリア")
            AddHandler t1.Click, New EventHandler(AddressOf 審判ToolStripMenuItem_Click)
            Me.ContextMenuStrip1.Items.Add(t1)
            If ContextMenuStrip1.Items.Count = 0 Then e.Cancel = True

        End With
    End Sub

    Private Sub 印刷ToolStripMenuItem_Click(sender As Object, e As EventArgs)

        Dim c = CType(DataGridView1.SelectedCells(0), DataGridViewCheckBoxLabelCellEx)
        If c IsNot Nothing AndAlso c.Value <> "" AndAlso MsgBox("スコアシートを印刷しますか？", MsgBoxStyle.OkCancel, c.Value) = MsgBoxResult.Ok Then
            PrintScoreSheet(c.Value, c.Tag)
            ' Reprinting is allowed, but the printed flag is written only on the first print.
            If Not MatchResults(c.Value).printed Then
                c.Checked = True
                MatchResults(c.Value).printed = True
                MatchResults.WriteResult(c.Value)
            End If
        End If
    End Sub
    Private Sub 印刷ToolStripMenuItem2_Click(sender As Object, e As EventArgs)

        If IsNumeric(sender.Tag) AndAlso sender.Tag >= 0 Then
            Dim r As DataGridViewRow = DataGridView1.Rows(sender.Tag)
            If MsgBox("スコアシートを印刷しますか？", MsgBoxStyle.OkCancel, r.HeaderCell.Value) = MsgBoxResult.Ok Then
                For Each c As DataGridViewCheckBoxLabelCellEx In r.Cells
                    ' Only unprinted matches that are Scheduled or in play are printed. The flag
                    ' is set only when printing succeeds, so a failed sheet is printed again next
                    ' time.
                    If c.Value <> "" AndAlso (MatchResults.GetGameStat(c.Value) = MatchResult.GameStatus.NotStart OrElse MatchResults.GetGameStat(c.Value) = MatchResult.GameStatus.OnGame) Then
                        If Not MatchResults(c.Value).printed Then
                            If PrintScoreSheet(c.Value, c.Tag) Then
                                c.Checked = True
                                MatchResults(c.Value).printed = True
                                MatchResults.WriteResult(c.Value)
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub tsmiSuspendRow_Click(sender As Object, e As EventArgs)
        If IsNumeric(sender.Tag) AndAlso sender.Tag >= 0 Then
            Dim selectedRow As Integer = CType(sender.Tag, Integer)
            ' The old highlight is cleared first. Choosing the suspended row again lifts the
            ' suspension, and -1 means no row is suspended.
            If SuspendRowinAutoMode >= 0 Then DataGridView1.Rows(SuspendRowinAutoMode).HeaderCell.Style.BackColor = DefaultBackColor
            If SuspendRowinAutoMode = selectedRow Then
                SuspendRowinAutoMode = -1
            Else
                DataGridView1.Rows(selectedRow).HeaderCell.Style.BackColor = Color.Red
                SuspendRowinAutoMode = selectedRow
            End If
        End If
    End Sub

    Private Sub ContextMenu2_Click(sender As Object, e As EventArgs) Handles tsmiUmpireLinesman.Click, tsmiUmpire.Click, tsmiLinesman.Click
        ' The tag holds two match IDs: index 0 is the match receiving officials and index 1 is the
        ' match they come from.
        Dim str() As String = ContextMenuStrip2.Tag
        ' Once the source match is Over or Decided, real names are stored: its loser as umpire,
        ' and its winner or loser as line judge. Before that, only the first slot gets a reference
        ' such as "A-12-L" or "A-12-W" for source "A-12".
        If MatchResults.GetGameStat(str(1)) = MatchResult.GameStatus.GameFinished OrElse MatchResults.GetGameStat(str(1)) = MatchResult.GameStatus.Temporary Then
            If sender Is tsmiUmpireLinesman OrElse sender Is tsmiUmpire Then MatchResults(str(0)).strUmpire = Entrants(MatchResults.GetPlayers(str(1), MatchResults(str(1)).loser, False)).LongName
            If sender Is tsmiUmpireLinesman Then MatchResults(str(0)).strLinesman = Entrants(MatchResults.GetPlayers(str(1), MatchResults(str(1)).winner, False)).LongName
            If sender Is tsmiLinesman Then MatchResults(str(0)).strLinesman = Entrants(MatchResults.GetPlayers(str(1), MatchResults(str(1)).loser, False)).LongName
        Else
            If sender Is tsmiUmpireLinesman OrElse sender Is tsmiUmpire Then MatchResults(str(0)).strUmpire(0) = str(1) + "-L"
            If sender Is tsmiUmpireLinesman Then MatchResults(str(0)).strLinesman(0) = str(1) + "-W"
            If sender Is tsmiLinesman Then MatchResults(str(0)).strLinesman(0) = str(1) + "-L"
        End If
        ' An assignment turns the overwrite flag off, while clearing the officials turns it on.
        MatchResults(str(0)).blUmpireOverwrite = False
        MatchResults.WriteResult(str(0))
    End Sub

End Class
