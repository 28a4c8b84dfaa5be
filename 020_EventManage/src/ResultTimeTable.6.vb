Imports EventClassResult

Partial Public Class ResultTimeTable
    Inherits System.Windows.Forms.Form

#Region "自動計算"
    ''' <summary>
    ''' Applies the auto-fill switch to the dependent controls, the court headers and the title. It
    ''' runs on every toggle, so each step has to leave the same state however often it is repeated.
    ''' </summary>
    Private Sub cbAuto_CheckedChanged(sender As Object, e As EventArgs) Handles cbAuto.CheckedChanged
        If setting.Log Then
            Log("cbAuto:" + cbAuto.Checked.ToString() + " tsmiCourt:" + tsmiCourt.Checked.ToString() + " tsmiOrder:" + tsmiOrder.Checked.ToString() + " tsmiLeagueCourt:" + tsmiLeagueCourt.Checked.ToString(), "ResultTimeTable:cbAuto_CheckedChanged", False, Nothing)
        End If
        gbUmpireCheck.Enabled = cbAuto.Checked
        tsmiAutoway.Enabled = cbAuto.Checked
        txtTerm.Enabled = cbAuto.Checked
        Dim wwstatus = ""
        If cbAuto.Checked Then
            Select Case AutoMode
                Case AutoWay.Court
                    tsmiCourt.Checked = True
                    ' This text goes into the window title. With Name "サブ" and Court mode the
                    ' title reads "サブ - 自動:コートごと - タイムテーブル".
                    wwstatus = "コートごと"
                Case AutoWay.Order
                    tsmiOrder.Checked = True
                    wwstatus = "流し込み"
                Case AutoWay.LeagueCourt
                    tsmiLeagueCourt.Checked = True
                    wwstatus = "リーグはコートごと"
            End Select
        Else
            If SuspendRowinAutoMode >= 0 Then
                DataGridView1.Rows(SuspendRowinAutoMode).HeaderCell.Style.BackColor = DefaultBackColor
                ' -1 marks that no row is suspended.
                SuspendRowinAutoMode = -1
            End If
        End If
        ' Makes sure one umpire option is always ticked. If none is, it falls back to loser as
        ' umpire and winner as linesman.
        If tsmiUumpireLoserWinner.Checked = False AndAlso
            tsmiUumpireLoserMain.Checked = False AndAlso
            tsmiUumpireLoserSub.Checked = False AndAlso
            tsmiUumpireNothing.Checked = False Then
            tsmiUumpireLoserWinner.Checked = True
        End If

        ' Printing "possible" sheets is only offered with auto mode off. Disabling the box also
        ' unticks it through cbPrintPossible_EnabledChanged.
        cbPrintPossible.Enabled = Not cbAuto.Checked
        If SuspendRowinAutoMode >= 0 Then
            ' While auto mode is on, the suspended row header shows red. With it off, the header
            ' returns to the default color.
            DataGridView1.Rows(SuspendRowinAutoMode).HeaderCell.Style.BackColor = CType(IIf(cbAuto.Checked, Color.Red, DefaultBackColor), Color)
        End If
        For Each col As DataGridViewCourtColumn In DataGridView1.Columns
            col.HeaderCell.Style.BackColor = CType(IIf(col.OnGame = False, cc.Disable, cc.OnGame), Color)
            ' Tests a bit of AutoMode, so grouping is enabled only for auto modes that carry that
            ' bit.
            col.EnableGroup(cbAuto.Checked AndAlso (AutoMode And 2) > 0)
            col.Checkable = cbAuto.Checked
        Next

        Me.Text = Me.Name + CType(IIf(cbAuto.Checked, " - 自動:" + wwstatus, ""), String) + " - タイムテーブル"

        If setting.Log Then
            Log("cbAuto:" + cbAuto.Checked.ToString() + " tsmiCourt:" + tsmiCourt.Checked.ToString() + " tsmiOrder:" + tsmiOrder.Checked.ToString() + " tsmiLeagueCourt:" + tsmiLeagueCourt.Checked.ToString() + " Mode:" + AutoMode.ToString(), "ResultTimeTable:cbAuto_CheckedChanged End", False, Nothing)
        End If
    End Sub
    Private Sub cbPrintPossible_EnabledChanged(sender As Object, e As EventArgs) Handles cbPrintPossible.EnabledChanged
        If cbPrintPossible.Enabled = False Then
            cbPrintPossible.Checked = False
        End If
    End Sub
#End Region

#Region "印刷処理"
    Private Sub tsmiPrint1Game_Click(sender As Object, e As EventArgs) Handles tsmiPrint1Game.Click
        If MsgBox("タイムテーブル１列目のスコアシートを印刷しますか？", MsgBoxStyle.OkCancel, "確認") = Global.Microsoft.VisualBasic.MsgBoxResult.Cancel Then Exit Sub
        Dim blPrint As Boolean = False
        For Each cell As DataGridViewCheckBoxLabelCellEx In DataGridView1.Rows(0).Cells
            ' Cell Tag is the 1-based court number, so the column index is Tag - 1. Empty cells
            ' and tablet courts are skipped.
            If cell.Value = "" OrElse CType(DataGridView1.Columns(cell.Tag - 1), DataGridViewCourtColumn).EnableTablet Then
                Continue For
            End If
            ' The first row also prints matches already on game. PrintAll below prints only NotYet
            ' matches.
            If EventClassResult.MatchResults.GetGameStat(CType(cell.Value, String)) = MatchResult.GameStatus.NotStart OrElse
                EventClassResult.MatchResults.GetGameStat(CType(cell.Value, String)) = MatchResult.GameStatus.OnGame Then
                If EventClassResult.MatchResults.Item(CType(cell.Value, String)).printed = False Then
                    ' The printed flag is set and saved only after a successful print. A failed
                    ' print leaves the match eligible for the next attempt.
                    If PrintScoreSheet(CType(cell.Value, String), CInt(cell.Tag)) Then
                        blPrint = True
                        cell.Checked = True
                        EventClassResult.MatchResults.Item(CType(cell.Value, String)).printed = True
                        EventClassResult.MatchResults.WriteResult(CType(cell.Value, String))
                    End If
                End If
            End If
        Next
        If Not blPrint Then MsgBox("印刷する試合がありません", MsgBoxStyle.Information, "エラー")
    End Sub
    Private Sub PrintAll()
        For Each row As DataGridViewRow In DataGridView1.Rows
            For Each cell As DataGridViewCheckBoxLabelCellEx In row.Cells
                If cell.Value = "" OrElse CType(DataGridView1.Columns(cell.Tag - 1), DataGridViewCourtColumn).EnableTablet Then
                    Continue For
                End If
                If EventClassResult.MatchResults.GetGameStat(CType(cell.Value, String)) = MatchResult.GameStatus.NotStart AndAlso
                    EventClassResult.MatchResults.Item(CType(cell.Value, String)).printed = False Then
                    If PrintScoreSheet(CType(cell.Value, String), CInt(cell.Tag)) Then
                        cell.Checked = True
                        EventClassResult.MatchResults.Item(CType(cell.Value, String)).printed = True
                        EventClassResult.MatchResults.WriteResult(CType(cell.Value, String))
                    End If
                End If
            Next
        Next
    End Sub
    Friend Function PrintScoreSheet(ByVal strGameno As String, ByVal iCourt As Integer) As Boolean
        ' The event class key is the part of the game number before the first "-".
        If EventClassResult.EventClasses(strGameno.Split("-"c)(0)).type = 0 Then
            'リーグ戦はスコアシートはない
            Return False
        End If
        Dim strPara = EventClassResult.PrintScoreSheetStr(strGameno, iCourt, Me.Name = "サブ")
        If strPara = "" Then Return False
        ' The quoted printer name goes in as the first argument. With printer P1 and parameters x,
        ' the result is ` "P1" x`.
        strPara = " """ + setting.MainPrinter + """ """ + strPara
        Try
            ' Shell waits at most 500 ms and then continues. True is returned whether or not the
            ' process has finished, and an exception (for example, exe not found) yields False.
            Shell("PrintScoreSheet.exe" + strPara, AppWinStyle.MinimizedFocus, True, 500)
        Catch ex As Exception
            Log("ResultTimeTable.vb: " + strPara + vbCrLf + ex.Message, "PrintScoreSheet(" + strGameno + ")", True, ex)
            Return False
        End Try
        Return True
    End Function
#End Region

#Region "Drag Drop Course change"
    Private Sub DataGridView1_DragEnter(sender As Object, e As DragEventArgs) Handles DataGridView1.DragEnter

        ' Defaults to refusing the drop, so every early exit below leaves the drop refused.
        e.Effect = DragDropEffects.None
        If Not e.Data.GetDataPresent(GetType(DataGridViewCheckBoxLabelCellEx)) Then Exit Sub
        ' Outside drag-edit mode, a match on game cannot be dropped onto a tablet court (tablet
        ' network) or onto a court already on game (otherwise).
        If setting.Network AndAlso setting.NetworkTablet AndAlso Not cbDragEdit.Checked Then
            Dim cell = CType(e.Data.GetData(GetType(DataGridViewCheckBoxLabelCellEx)), DataGridViewCheckBoxLabelCellEx)
            Dim hInfo = DataGridView1.HitTest(DataGridView1.PointToClient(New Point(e.X, e.Y)).X, DataGridView1.PointToClient(New Point(e.X, e.Y)).Y)
            If EventClassResult.MatchResults.GetGameStat(CType(cell.Value, String)) = MatchResult.GameStatus.OnGame AndAlso
                CType(DataGridView1.Columns(hInfo.ColumnIndex), DataGridViewCourtColumn).EnableTablet Then
                Exit Sub
            End If
        ElseIf Not cbDragEdit.Checked Then
            Dim cell = CType(e.Data.GetData(GetType(DataGridViewCheckBoxLabelCellEx)), DataGridViewCheckBoxLabelCellEx)
            Dim hInfo = DataGridView1.HitTest(DataGridView1.PointToClient(New Point(e.X, e.Y)).X, DataGridView1.PointToClient(New Point(e.X, e.Y)).Y)
            If EventClassResult.MatchResults.GetGameStat(CType(cell.Value, String)) = MatchResult.GameStatus.OnGame AndAlso
                CType(DataGridView1.Columns(hInfo.ColumnIndex), DataGridViewCourtColumn).OnGame Then
                Exit Sub
            End If
        End If
        e.Effect = DragDropEffects.Move
    End Sub
    Private Sub DataGridView1_DragDrop(sender As Object, e As DragEventArgs) Handles DataGridView1.DragDrop
        If e.Effect <> DragDropEffects.Move Then Exit Sub
        If e.Data.GetDataPresent(GetType(DataGridViewCheckBoxLabelCellEx)) Then
            Dim sourceCell = CType(e.Data.GetData(GetType(DataGridViewCheckBoxLabelCellEx)), DataGridViewCheckBoxLabelCellEx)
            Dim hInfo = DataGridView1.HitTest(DataGridView1.PointToClient(New Point(e.X, e.Y)).X, DataGridView1.PointToClient(New Point(e.X, e.Y)).Y)
            ' DragButton is recorded in ItemDrag. A left drag moves a match; a right drag offers
            ' the context menu.
            If DragButton = MouseButtons.Left Then
                If cbDragEdit.Checked Then
                    ' In drag-edit mode the two cells are swapped as they are, with no umpire or
                    ' status handling. The layout is then saved.
                    DataGridView1.CellReplace(sourceCell.ColumnIndex, sourceCell.RowIndex, hInfo.ColumnIndex, hInfo.RowIndex)
                    UpdateCell(CType(DataGridView1.Rows(hInfo.RowIndex).Cells(hInfo.ColumnIndex), DataGridViewCheckBoxLabelCellEx))
                    UpdateCell(sourceCell)

                    EventClassResult.UpdateColumnsInfo(False, DataGridView1.Columns, SuspendRowinAutoMode)
                    EventClassResult.WriteConfig(Name, DataGridView1.GetCellList(-1))
                Else
                    ' The column index is 0-based and court numbers are 1-based. Return codes 1
                    ' and 2 report a player clashing with the umpire or the linesman.
                    Select Case CourtNoChange(CType(sourceCell.Value, String), hInfo.ColumnIndex + 1)
                        Case 1
                            MessageDialog.ShowDialog("対戦者と主審が同じ人です")
                        Case 2
                            MessageDialog.ShowDialog("対戦者と線審が同じ人です")
                    End Select
                End If
            ElseIf DragButton = MouseButtons.Right Then
                If DataGridView1.Item(hInfo.ColumnIndex, hInfo.RowIndex).Value = "" Then Exit Sub
                ' The menu appears only when the target cell holds a match and either auto mode is
                ' on or that match is scored or protested.
                If isAutoModeEnabled OrElse
                    EventClassResult.MatchResults.GetGameStat(CType(DataGridView1.Item(hInfo.ColumnIndex, hInfo.RowIndex).Value, String)) = MatchResult.GameStatus.GameFinished OrElse
                    EventClassResult.MatchResults.GetGameStat(CType(DataGridView1.Item(hInfo.ColumnIndex, hInfo.RowIndex).Value, String)) = MatchResult.GameStatus.Temporary Then
                    tsmiGameno.Text = "試合番号:" + CType(sourceCell.Value, String)
                    ' The menu Tag carries the source game number first and the target game number
                    ' second.
                    ContextMenuStrip2.Tag = New String() {CType(sourceCell.Value, String), CType(DataGridView1.Item(hInfo.ColumnIndex, hInfo.RowIndex).Value, String)}
                    ContextMenuStrip2.Show(DataGridView1, DataGridView1.PointToClient(New Point(e.X, e.Y)))
                End If
            End If
        End If
    End Sub
    Private Sub DataGridView1_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles DataGridView1.ItemDrag
        ' Dragging is allowed in edit mode, from a non-tablet court, or for a match not on game.
        If cbDragEdit.Checked OrElse
            (Not CType(DataGridView1.Columns(e.Item.Tag - 1), DataGridViewCourtColumn).EnableTablet OrElse
            EventClassResult.MatchResults.GetGameStat(CType(e.Item.Value, String)) <> MatchResult.GameStatus.OnGame) Then
            If Not e.Item.Value = "" Then
                DragButton = e.Button
                DataGridView1.DoDragDrop(e.Item, DragDropEffects.Move)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns -1 in drag-edit mode or when the match is not on the grid. Otherwise it returns 0 or
    ''' the CheckUmipre clash code. `no` is a 1-based court number.
    ''' </summary>
    Public Function CourtNoChange(ByVal gameno As String, ByVal no As Integer) As Integer
        If cbDragEdit.Checked Then Return -1
        Dim iCourt = GetCourtNum(gameno)
        If iCourt = 0 Then Return -1

        Dim ret = 0
        Dim fromCell = CType(DataGridView1.FindCell(gameno), DataGridViewCheckBoxLabelCellEx)

        If iCourt <> no Then
            If EventClassResult.MatchResults.GetGameStat(gameno) = MatchResult.GameStatus.OnGame Then
                ' The header color serves as the on-game state. If the target court is busy, its
                ' current match is moved to the source court; otherwise the on-game mark follows
                ' the moved match.
                If DataGridView1.Columns(no - 1).HeaderCell.Style.BackColor = cc.OnGame Then
                    Dim swapCell = CType(DataGridView1.FindCell(GetOngameCourt(no)), DataGridViewCheckBoxLabelCellEx)
                    swapCell.RefreshValue(iCourt)
                    DataGridView1.InvalidateCell(swapCell)
                Else
                    SetCourtOnGame(iCourt, False)
                    SetCourtOnGame(no, True)
                End If
            End If
            fromCell.RefreshValue(no)
            DataGridView1.InvalidateCell(fromCell)

            EventClassResult.UpdateColumnsInfo(False, DataGridView1.Columns, SuspendRowinAutoMode)
            EventClassResult.WriteConfig(Name, DataGridView1.GetCellList(-1))
        End If
        ' This also runs when the court is unchanged. Umpires are rewritten only for matches not
        ' yet started that allow overwriting.
        If EventClassResult.MatchResults(gameno).blUmpireOverwrite AndAlso EventClassResult.MatchResults.GetGameStat(gameno) = MatchResult.GameStatus.NotStart Then
            Dim strUmpire() As String = New String() {"", ""}
            Dim strLinesman() As String = New String() {"", ""}
            ' Umpires come from the last match entered on the target court.
            Dim Mae As String = CType(DataGridView1.Columns(no - 1), DataGridViewCourtColumn).LastInputGame(True)
            GetUmpire(Mae, no, strUmpire, strLinesman)
            ret = CheckUmipre(New Integer() {CInt(EventClassResult.MatchResults.GetPlayers(gameno, 0, False)), CInt(EventClassResult.MatchResults.GetPlayers(gameno, 1, False))}, strUmpire, strLinesman)
            EventClassResult.MatchResults(gameno).strUmpire = strUmpire
            EventClassResult.MatchResults(gameno).strLinesman = strLinesman
            EventClassResult.MatchResults.WriteResult(gameno)
        End If
        ' Only the form named "サブ" notifies tablets of the table change.
        If CBool(ResultMain.Net.isEnable) AndAlso Me.Name = "サブ" Then
            ResultMain.Net.SendMessage(DataType.CMD_UPDATETABLE, clsRemoteClient.ClientType.Gateway, "", CStr(2))
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Leaves both arrays as passed when there is no previous match or it has no winner (winner
    ''' &lt; 0). IIf evaluates both branches, so both names are always looked up.
    ''' </summary>
    Private Sub GetUmpire(ByVal strGameNo As String, ByVal iCourt As Integer, ByRef strUmpire() As String, ByRef strLinesman() As String)
        If strGameNo = "" Then Exit Sub
        Dim winner = EventClassResult.MatchResults(strGameNo).winner
        If winner < 0 Then Exit Sub
        Dim Umpire = EventClassResult.Entrants(EventClassResult.MatchResults.GetPlayers(strGameNo, EventClassResult.MatchResults(strGameNo).loser, False)).LongName()
        Dim Linesman = EventClassResult.Entrants(EventClassResult.MatchResults.GetPlayers(strGameNo, winner, False)).LongName()
        strUmpire = CType(IIf(tsmiUumpireLoserWinner.Checked OrElse tsmiUumpireLoserMain.Checked, Umpire, New String() {"", ""}), String())
        strLinesman = CType(IIf(tsmiUumpireLoserWinner.Checked,
                                Linesman,
                                IIf(tsmiUumpireLoserSub.Checked,
                                    Umpire,
                                    New String() {"", ""})), String())
        ' Fills an empty linesman slot from the loser of the second entry returned by
        ' GetFinshedGameinCourt. This happens only for game numbers with exactly one "-" and for
        ' tournament or league-then-tournament classes that set UmpireTwice.
        If strLinesman(1) = "" Then
            Dim Before = GetFinshedGameinCourt(iCourt)
            If Before.Count > 1 AndAlso Before(1).GameNo.Split("-"c).Length = 2 Then
                If EventClassResult.EventClasses(Before(1).ClassName).PlayMethod = EventClass.PMType.Tornament OrElse EventClassResult.EventClasses(Before(1).ClassName).PlayMethod = EventClass.PMType.LeageTornament Then
                    Dim UmpireTwice As Boolean
                    If EventClassResult.EventClasses(Before(1).ClassName).PlayMethod = EventClass.PMType.Tornament Then
                        UmpireTwice = EventClassResult.EventClasses(Before(1).ClassName).pm.UmpireTwice
                    Else
                        ' League-then-tournament classes read the setting from their tournament, pm(0).
                        UmpireTwice = EventClassResult.EventClasses(Before(1).ClassName).pm(0).UmpireTwice
                    End If
                    If UmpireTwice Then
                        If strLinesman(0) = "" Then
                            strLinesman(0) = EventClassResult.Entrants(
                                EventClassResult.MatchResults.GetPlayers(Before(1).GameNo, Before(1).loser, False)).LongName(1)
                        Else
                            strLinesman(1) = EventClassResult.Entrants(
                                EventClassResult.MatchResults.GetPlayers(Before(1).GameNo, Before(1).loser, False)).LongName(1)
                        End If
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Replaces placeholder names in slot 0 with entrant names. strRenban points at the caller's
    ''' arrays, so the writes change them directly.
    ''' </summary>
    Private Sub GetArangedUmpire(ByRef strUmpire() As String, ByRef strLinesman() As String)
        For Each strRenban In New String()() {strUmpire, strLinesman}
            Dim strings = strRenban(0).Split("/"c)
            ' The placeholder form is class/block/rank, with a known class, a one-character block
            ' and a one-digit rank. Example: "X/A/2" resolves to the entrant ranked 2 in block A
            ' once that league is finished.
            If strings.Length = 3 AndAlso EventClassResult.EventClasses.Contains(strings(0)) AndAlso
                IsNumeric(strings(2)) AndAlso strings(1).Length = 1 AndAlso strings(2).Length = 1 Then
                If EventClassResult.MatchResults.IsLeagueFinished(strings(0), strings(1)) Then
                    For Each res In EventClassResult.MatchResults.GetLeagueDecision(strings(0), strings(1))
                        If res(1) = CDbl(strings(2)) Then
                            strRenban(0) = EventClassResult.Entrants(res(0)).LongName(1)
                            strRenban(1) = EventClassResult.Entrants(res(0)).LongName(2)
                            Exit For
                        End If
                    Next
                Else
                    ' Until the league is finished, the placeholder reads "A ブロック 2 位".
                    strRenban(0) = strings(1) + " ブロック " + CStr(strings(2)) + " 位"
                End If
            Else
                ' The form is game number plus "-W" or "-L", split at the last dash. Example:
                ' "3-12-W" means the winner of game "3-12".
                Dim iDash As Integer = strRenban(0).LastIndexOf("-"c)
                If iDash > 0 AndAlso EventClassResult.MatchResults.ContainsKey(strRenban(0).Substring(0, iDash)) Then
                    If strRenban(0).EndsWith("-L") OrElse strRenban(0).EndsWith("-W") Then
                        Dim GameNo = strRenban(0).Substring(0, iDash)
                        Dim player = EventClassResult.MatchResults.GetPlayers(GameNo, If(strRenban(0).EndsWith("-W"),
                                        EventClassResult.MatchResults(GameNo).winner,
                                        EventClassResult.MatchResults(GameNo).loser), False)
                        ' A player number of 0 or less means the match is undecided, so a
                        ' descriptive text is shown instead.
                        If player > 0 Then
                            strRenban(0) = EventClassResult.Entrants(player).LongName(1)
                            strRenban(1) = EventClassResult.Entrants(player).LongName(2)
                        Else
                            strRenban(0) = "試合番号:" + GameNo + " の" + CStr(IIf(strRenban(0).EndsWith("-L"), "敗者", "勝者"))
                        End If
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns 0 when the match is not on the grid. Otherwise it returns the 1-based court number
    ''' from the cell Tag.
    ''' </summary>
    Public Function GetCourtNum(ByVal GameNo As String) As Integer

        Dim FromCell = CType(DataGridView1.FindCell(GameNo), DataGridViewCheckBoxLabelCellEx)
        If FromCell Is Nothing Then
            Return 0
        End If
        Return CType(FromCell.Tag, Integer)
    End Function

#End Region


End Class
