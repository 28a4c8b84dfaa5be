Imports System.Threading
Imports EventClassResult
Imports EventClassResult.EventClassResult

Partial Public Class ResultTimeTable
    Inherits System.Windows.Forms.Form

    Public Function GetOngameCourt(Court As Integer) As String
        For r As Integer = 0 To DataGridView1.RowCount - 1
            For c As Integer = 0 To DataGridView1.ColumnCount - 1
                Dim dgcell As DataGridViewCheckBoxLabelCellEx = DataGridView1.Rows(r).Cells(c)
                If dgcell.Tag = Court AndAlso dgcell.Value <> "" AndAlso MatchResults.GetGameStat(dgcell.Value) = MatchResult.GameStatus.OnGame Then
                    Return dgcell.Value.ToString
                End If
            Next
        Next
        Return ""
    End Function

    Private Sub SubmitSkipGame(gameno As Object)

        ' The timer for this game is disposed and removed before anything else, so it cannot fire
        ' again for the same game. Nothing further happens unless the game is still 試合待機.
        If RecheckGamenos.ContainsKey(gameno.ToString) Then
            RecheckGamenos(gameno.ToString).Dispose()
            RecheckGamenos.Remove(gameno.ToString)
            If MatchResults.GetGameStat(gameno.ToString) = MatchResult.GameStatus.NotStart Then
                ' Blocks until no other automatic search holds the event. Every exit below must
                ' call Set again, or later searches on this event wait indefinitely.
                AutomodeSearchEvent.WaitOne()
                Dim autoCourt As New Dictionary(Of Integer, DataGridViewCourtColumn)
                For Each col As DataGridViewCourtColumn In DataGridView1.Columns
                    If col.AutoMode AndAlso Not col.OnGame AndAlso Not col.EnableTablet Then
                        ' Keys are 1-based court numbers, so column 0 is court 1. Only courts in
                        ' auto mode, not in play and not driven by a tablet qualify.
                        autoCourt.Add(col.Index + 1, col)
                    End If
                Next
                If autoCourt.Count = 0 Then
                    'Invokeのないコート、かつtablet使用なし＝通常進行、ということで次の試合は表示されている
                    AutomodeSearchEvent.Set()
                    Exit Sub
                End If
                'leaguecourtはコートが指定されているケースが大半のため
                Dim CourtNoDef As Integer = 0
                ' Bit 1 of AutoMode, or a league game under LeagueCourt, ties the game to the
                ' court its cell already sits on. Otherwise CourtNoDef stays 0 and any qualifying
                ' court is accepted.
                If (AutoMode And 1) > 0 OrElse (EventClasses.IsLeague(gameno) AndAlso AutoMode = AutoWay.LeagueCourt) Then
                    CourtNoDef = DataGridView1.FindCell(gameno).Tag
                End If
                Dim strMessage As String = ""
                ' Courts are tried by the hour and minute of their last update, earliest first.
                ' The date is ignored, so "2350" sorts after "0010" of the next day. Courts
                ' updated in the same minute keep their dictionary order.
                For Each kv As KeyValuePair(Of Integer, DataGridViewCourtColumn) In autoCourt.OrderBy(Function(pred) pred.Value.LastUpdateDate.ToString("HHmm"))
                    Dim CNo As Integer = kv.Key
                    If CourtNoDef <= 0 OrElse CNo = CourtNoDef Then    'courtno==' は、コート指定なしの場合
                        Dim umpire As String() = {"", ""}
                        Dim linesman As String() = {"", ""}
                        If MatchResults(gameno.ToString).blUmpireOverwrite Then
                            GetUmpire(kv.Value.LastInputGame(True), CNo, umpire, linesman)
                        Else
                            umpire = MatchResults(gameno.ToString).strUmpire
                            linesman = MatchResults(gameno.ToString).strLinesman
                            GetArangedUmpire(umpire, linesman)
                        End If

                        ' A non-Nothing result rejects this court for the game, and the loop goes
                        ' on to the next court.
                        If GameInputCheck(gameno.ToString, umpire, linesman) Is Nothing Then
                            Dim dgc As DataGridViewCheckBoxLabelCellEx = DataGridView1.FindCell(gameno.ToString)
                            MatchResults(gameno.ToString).strUmpire = umpire
                            MatchResults(gameno.ToString).strLinesman = linesman

                            DataGridView1.SuspendLayout()
                            ' Moving the game to another court rebuilds the column info and saves
                            ' the cell layout before NextGame is set on the court held in the
                            ' cell's Tag.
                            If dgc.Tag <> CNo Then
                                dgc.RefreshValue(CNo)
                                UpdateColumnsInfo(False, DataGridView1.Columns, SuspendRowinAutoMode)
                                WriteConfig(Name, DataGridView1.GetCellList(-1))
                            End If
                            DataGridView1.Columns.Item(dgc.Tag - 1).NextGame = gameno.ToString

                            ' False means the court was already in play. The game then keeps its
                            ' status and is only queued as that court's NextGame.
                            If SetCourtOnGame(dgc.Tag, True) Then
                                MatchResults(gameno.ToString).GameStat = MatchResult.GameStatus.OnGame
                            End If
                            ' The sheet is printed once per game. The warning about players who
                            ' umpire is collected only when that first print succeeds.
                            If Not MatchResults(gameno.ToString).printed Then
                                If PrintScoreSheet(gameno.ToString, dgc.Tag) Then
                                    MatchResults(gameno.ToString).printed = True
                                    strMessage &= WarnPlayerIsUmpire(gameno.ToString)
                                End If
                            End If
                            MatchResults.WriteResult(gameno.ToString)
                            UpdateCell(dgc)
                            DataGridView1.ResumeLayout()
                            ToastMessage("時間が経過したため試合を開始できます", gameno.ToString, False)
                            ' Only the first court that passes the check receives the game.
                            Exit For
                        End If
                    End If
                Next
                If strMessage <> "" Then
                    strMessage &= vbCrLf & "ダブルクリックで閉じます"
                    ' Invoke runs the message on the thread that owns the form.
                    Me.Invoke(New MovableMessageDelegate(Sub() ShowMovableMessage(strMessage)))
                End If
                AutomodeSearchEvent.Set()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the text in the movable message, or adds it to the one already open, so that the
    ''' close hint stays at its end (as UpdateScore does).
    ''' </summary>
    Private Sub ShowMovableMessage(ByVal text As String)
        If frmMsg Is Nothing OrElse frmMsg.IsDisposed Then
            frmMsg = New MovableMessage(text, New Point(0, 0)) With {.EnableDoubleClickClose = True, .StartPosition = FormStartPosition.CenterScreen, .BackColor = Color.LightBlue}
            frmMsg.Show()
        Else
            frmMsg.LabelText = frmMsg.LabelText.Replace(vbCrLf & "ダブルクリックで閉じます", "") & text
        End If
    End Sub

    Public Function GetNextGame(iCourt As Integer) As String
        If cbAuto.Checked Then
            ' In auto mode a game already queued for the court is reused while it is 試合待機 or 試合中,
            ' so repeated calls return the same game.
            Dim nextgame As String = CType(DataGridView1.Columns.Item(iCourt - 1), DataGridViewCourtColumn).NextGame
            If nextgame <> "" Then
                If MatchResults.GetGameStat(nextgame) = MatchResult.GameStatus.NotStart OrElse MatchResults.GetGameStat(nextgame) = MatchResult.GameStatus.OnGame Then
                    Return nextgame
                End If
            End If
        End If
        Dim searchReasons As Reasons = New Reasons()
        Dim umpire As String() = Nothing
        Dim linesman As String() = Nothing
        Dim dgc As DataGridViewCheckBoxLabelCellEx = GetNextGameSearchAuto(iCourt, searchReasons, umpire, linesman, True)
        If dgc Is Nothing Then
            ' Failure is reported in the returned text. Callers must test for the "error" first
            ' line rather than for an empty string.
            Return "error" & vbCrLf & IIf(searchReasons.Exists(""), searchReasons.Message, "実施する試合が残っていません")
        Else
            MatchResults(dgc.Value).strUmpire = umpire
            MatchResults(dgc.Value).strLinesman = linesman
            MatchResults.WriteResult(dgc.Value)
            UpdateCell(dgc)
            Return dgc.Value.ToString
        End If
    End Function

    ''' <summary>
    ''' Returns the 終了 and 終了待ち games placed on the court, newest first by Ticks.
    ''' </summary>
    Private Function GetFinshedGameinCourt(court As Integer) As List(Of MatchResult)
        Dim indb As KeyValuePair(Of String, Integer)() = DataGridView1.GetCellList(court)
        Dim all As New List(Of MatchResult)(MatchResults.GetMatchByStat(MatchResult.GameStatus.GameFinished))
        all.AddRange(New List(Of MatchResult)(MatchResults.GetMatchByStat(MatchResult.GameStatus.Temporary)))
        '検索を早くするため
        Dim [set] As New HashSet(Of String)
        For Each kv As KeyValuePair(Of String, Integer) In indb
            [set].Add(kv.Key)
        Next
        Dim matches = From mr As MatchResult In all Where [set].Contains(mr.Gameno) Order By mr.Ticks Descending
        Return New List(Of MatchResult)(matches)
    End Function

    Public Function SetCourtOnGame(CourtNo As Integer, OnGame As Boolean) As Boolean
        Dim doc As DataGridViewCourtColumn = DataGridView1.Columns.Item(CourtNo - 1)

        ' Marking a busy court returns False, while freeing an already free court returns True, so
        ' False always means the court was already in play.
        If OnGame AndAlso doc.OnGame Then
            Return False
        ElseIf Not OnGame AndAlso Not doc.OnGame Then
            Return True
        End If

        doc.OnGame = OnGame
        doc.HeaderCell.Style.BackColor = IIf(OnGame, cc.OnGame, cc.Disable)
        Return True
    End Function

    Private Sub CheckOnGameCourt()
        Dim hs As New HashSet(Of Integer)
        With DataGridView1
            For row As Integer = 0 To .RowCount - 1
                For col As Integer = 0 To CourtNum - 1
                    If .Item(col, row).Value <> "" Then
                        '並行試合中がある
                        If MatchResults.GetGameStat(.Item(col, row).Value) = MatchResult.GameStatus.OnGame Then
                            ' At most one 試合中 game is kept per court number (the cell Tag). The
                            ' scan goes row by row, so the game in the earliest row keeps its
                            ' status and later ones go back to 試合待機.
                            If hs.Contains(.Item(col, row).Tag) Then
                                'すでに登録されているコートだった
                                MatchResults(DataGridView1.Item(col, row).Value).GameStat = MatchResult.GameStatus.NotStart
                                MatchResults.WriteResult(.Item(col, row).Value)
                                UpdateCell(.Item(col, row))
                            Else
                                hs.Add(.Item(col, row).Tag)
                            End If
                        End If
                    End If
                Next
            Next

            ' Courts left without any 試合中 game are freed. This loop never marks a court as in
            ' play.
            For i As Integer = 1 To CourtNum
                If Not hs.Contains(i) Then
                    SetCourtOnGame(i, False)
                End If
            Next
        End With
    End Sub

    Public Sub AutoWayUpdate(blStart As Boolean)
        frmParent.AutoWayUpdate(blStart)
    End Sub

    Public ReadOnly Property isAutoModeEnabled As Boolean
        Get
            ' Automatic progression needs both the checkbox and chkAutoWay.
            Return cbAuto.Checked AndAlso chkAutoWay
        End Get
    End Property

    Public Sub SetCourttoTablet(iCourtNo As Integer, blOn As Boolean)
        CType(DataGridView1.Columns.Item(iCourtNo - 1), DataGridViewCourtColumn).EnableTablet = blOn
        ' A tablet court is excluded from automatic progression, so its in-play game returns to
        ' 試合待機 and the court is freed.
        If blOn Then
            Dim gameno As String = GetOngameCourt(iCourtNo)
            If gameno <> "" Then
                If SetCourtOnGame(iCourtNo, False) Then
                    MatchResults(gameno).GameStat = MatchResult.GameStatus.NotStart
                    MatchResults.WriteResult(gameno)
                    UpdateCell(gameno)
                End If
            End If
        End If
    End Sub

    Private Sub DataGridView1_CellToolTipTextNeeded(sender As Object, e As DataGridViewCellToolTipTextNeededEventArgs) Handles DataGridView1.CellToolTipTextNeeded
        If e.ColumnIndex < 0 Then Exit Sub
        Dim r As Rectangle = DataGridView1.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
        If e.RowIndex < 0 Then
            If cbAuto.Checked Then
                ' The built-in cell tooltip is turned off while ToolTip1 shows the custom text.
                ' CellMouseLeave turns it back on.
                DataGridView1.ShowCellToolTips = False
                ToolTip1.Show("自動進行の対象外にするにはチェックを外してください", DataGridView1, r.Right, r.Top + r.Height \ 2, 3500)
                Exit Sub
            End If
            Exit Sub
        End If
        Dim startponit As String = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value

        If startponit = "" Then Exit Sub
        DataGridView1.ShowCellToolTips = False
        Dim status As MatchResult.GameStatus = MatchResults.GetGameStat(startponit)

        Dim strTT As String = startponit
        If EventClasses(MatchResults(startponit).ClassName).PlayMethod = EventClass.PMType.LeageTornament OrElse EventClasses(MatchResults(startponit).ClassName).PlayMethod = EventClass.PMType.Tornament Then
            ' A game with no game above it in the draw is marked as the final.
            If MatchResults.GetAboveGameno(startponit).Count = 0 Then
                strTT &= "(決勝)"
            End If
        End If
        Select Case status
            Case MatchResult.GameStatus.GameFinished, MatchResult.GameStatus.DropOut
                strTT &= "　終了"
            Case MatchResult.GameStatus.NotStart
                strTT &= "　開始前"
            Case MatchResult.GameStatus.OnGame
                strTT &= "　試合中"
            Case MatchResult.GameStatus.PostPone
                strTT &= "　保留中"
            ' A game awaiting its score gets its own message and no player lines.
            Case MatchResult.GameStatus.Temporary
                Dim League As String = IIf(EventClasses.IsLeague(startponit), vbCrLf & "得点を入力するまでリーグ順位は確定しません", "")
                ToolTip1.Show("試合は終了していますが得点が入力されていません" & League, DataGridView1, r.Right, r.Top + r.Height \ 2, 3500)
                Return
        End Select
        strTT &= vbCrLf & vbTab
        Try
            Dim plA As Integer = MatchResults.GetPlayers(startponit, 0, True)
            Dim plB As Integer = MatchResults.GetPlayers(startponit, 1, True)
            If status = MatchResult.GameStatus.NotStart Then
                strTT &= Entrants(plA).LongName(1) & " " & GetPlayerStatus(plA, 1) & vbCrLf
                If Entrants(plA).name2 <> "" Then
                    strTT &= Entrants(plA).LongName(2) & " " & GetPlayerStatus(plA, 2) & vbCrLf
                End If

                strTT &= vbTab & Entrants(plB).LongName(1) & " " & GetPlayerStatus(plB, 1)
                If Entrants(plB).name2 <> "" Then
                    strTT &= vbCrLf & Entrants(plB).LongName(2) & " " & GetPlayerStatus(plB, 2)
                End If

                Dim reason As String = SkipReasons.Item(startponit)
                If reason <> "" Then
                    strTT = strTT & vbCrLf & vbCrLf & "試合を飛ばしました(" & reason & ")"
                End If

                ToolTip1.Show(strTT, DataGridView1, r.Right, r.Top + r.Height \ 2, 5000)
                Return

            Else
                If plA > 0 Then
                    ' Names are padded with full-width spaces to 11 characters so the second side
                    ' lines up in a column.
                    strTT &= Entrants(plA).name1.PadRight(11, "　")
                Else
                    strTT &= "".PadRight(11, "　")
                End If
                If plB > 0 Then
                    strTT &= Entrants(plB).name1
                End If
                If plA > 0 AndAlso Entrants(plA).name2 <> "" Then
                    strTT &= vbCrLf & Entrants(plA).name2.PadRight(11, "　")
                End If
                If plB > 0 AndAlso Entrants(plB).name2 <> "" Then strTT &= IIf(plA > 0, "", vbCrLf & "".PadRight(11, "　")) & Entrants(plB).name2
                If MatchResults(startponit).winner > -1 Then
                    Dim wp As Integer() = GetWinPoint(startponit)
                    Dim strS As String() = MatchResults(startponit).PointString(True, wp(0))
                    For i As Integer = 0 To strS.Length - 1
                        If strS(i) IsNot Nothing Then
                            strTT &= vbCrLf & strS(i).Replace(":", "-").PadLeft(13, "　")
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        ToolTip1.Show(strTT, DataGridView1, r.Right, r.Top + r.Height \ 2, 3500)
    End Sub

    Private Sub DataGridView1_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellMouseLeave
        If Not DataGridView1.ShowCellToolTips Then
            ToolTip1.Hide(DataGridView1)
            DataGridView1.ShowCellToolTips = True
        End If
    End Sub

    Private Function GetPlayerStatus(EntrantsNo As Long, position As Integer) As String
        Dim EntrantName As String = Entrants(EntrantsNo).LongName(position)
        Dim matchs() As MatchResult = MatchResults.GetMatchByStat(MatchResult.GameStatus.OnGame)
        For i As Integer = 0 To matchs.Length - 1
            Dim iCourt As Integer = GetCourtNum(matchs(i).GameNo)
            ' Court 0 means the game is not on this grid, so it is reported as being on the other
            ' timetable, メイン or サブ.
            Dim strCourt As String = IIf(iCourt = 0, IIf(Name = "メイン", "サブ", "メイン"), iCourt.ToString & "コート")
            For pos As Integer = 0 To 1
                Dim plA As Long = MatchResults.GetPlayers(matchs(i).GameNo, pos, False)
                For j As Integer = 1 To 2
                    ' The first in-play game that matches decides the status. Within each side,
                    ' playing is checked before umpiring and line judging.
                    If Entrant.Compare(Entrants(plA).LongName(j), EntrantName) Then
                        Return "試合中(" & strCourt & ")"
                    End If
                Next
                If MatchResults(matchs(i).GameNo).strUmpire(pos) <> "" AndAlso Entrant.Compare(EntrantName, MatchResults(matchs(i).GameNo).strUmpire(pos)) Then Return "主審中(" & strCourt & ")"
                If MatchResults(matchs(i).GameNo).strLinesman(pos) <> "" AndAlso Entrant.Compare(EntrantName, MatchResults(matchs(i).GameNo).strLinesman(pos)) Then Return "線審中(" & strCourt & ")"
            Next
        Next
        ' Returned when the entrant has no duty in any 試合中 game.
        Return "あき"
    End Function

    Private Sub TimeTable_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Tooltips are shown only while this form is active.
        DataGridView1.ShowCellToolTips = True
    End Sub

    Private Sub TimeTable_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        DataGridView1.ShowCellToolTips = False
    End Sub

    Private Sub MenuItem_Click(sender As Object, e As EventArgs) Handles tsmiOrder.Click, tsmiCourt.Click, tsmiUumpireLoserWinner.Click, tsmiUumpireLoserMain.Click, tsmiUumpireLoserSub.Click, tsmiUumpireNothing.Click, tsmiLeagueCourt.Click
        ' A click only ever checks an item. The CheckedChanged handlers uncheck the others, so
        ' each menu behaves like a radio group.
        CType(sender, ToolStripMenuItem).Checked = True
    End Sub

    Private Sub tsmiAutowayItem_CheckedChanged(sender As Object, e As EventArgs) Handles tsmiOrder.CheckedChanged, tsmiCourt.CheckedChanged, tsmiLeagueCourt.CheckedChanged
        ' Mode changes take effect only while cbAuto is checked. An item checked while auto is off
        ' leaves AutoMode unchanged.
        If CType(sender, ToolStripMenuItem).Checked AndAlso cbAuto.Checked Then
            For Each ts As ToolStripMenuItem In tsmiAutoway.DropDownItems
                If Not sender.Equals(ts) Then
                    ts.Checked = False
                End If
            Next
            Dim strMode As String = ""
            If tsmiCourt.Checked Then
                AutoMode = AutoWay.Court
                strMode = "コートごと"
            End If
            If tsmiOrder.Checked Then
                AutoMode = AutoWay.Order
                strMode = "流し込み"
            End If
            If tsmiLeagueCourt.Checked Then
                AutoMode = AutoWay.LeagueCourt
                strMode = "リーグはコートごと"
            End If
            For Each doc As DataGridViewCourtColumn In DataGridView1.Columns
                doc.HeaderCell.Style.BackColor = IIf(Not doc.OnGame, cc.Disable, cc.OnGame)
                ' Bit 2 of AutoMode turns on column grouping.
                doc.EnableGroup((AutoMode And 2) > 0)
            Next
            Me.Text = Me.Name & " - 自動:" & strMode & " - タイムテーブル"
            If setting.Log Then Log(
                $"cbAuto:{cbAuto.Checked} tsmiCourt:{tsmiCourt.Checked} tsmiOrder:{tsmiOrder.Checked} tsmiLeagueCourt:{tsmiLeagueCourt.Checked} Mode:{AutoMode.ToString}",
                $"ResultTimeTable:tsmiAutowayItem_CheckedChanged End", False, Nothing)
        End If
    End Sub

    Private Sub tsmiAutoumpireItem_CheckedChanged(sender As Object, e As EventArgs) Handles tsmiUumpireLoserWinner.CheckedChanged, tsmiUumpireLoserMain.CheckedChanged, tsmiUumpireLoserSub.CheckedChanged, tsmiUumpireNothing.CheckedChanged
        If CType(sender, ToolStripMenuItem).Checked Then
            For Each ts As ToolStripMenuItem In tsmiAutoumpire.DropDownItems
                If Not sender.Equals(ts) Then
                    ts.Checked = False
                End If
            Next
        End If
    End Sub

    Private Sub tsmiNetwork_DropDownOpening(sender As Object, e As EventArgs) Handles tsmiNetwork.DropDownOpening
        ' Receiving requires an internet access object that is not currently active.
        If tsmiReceiveResult.Available Then tsmiReceiveResult.Enabled = ResultMain.tmInternetAccess IsNot Nothing AndAlso Not ResultMain.tmInternetAccess.isActive
        If tsmiUploadTimetable.Available Then
            tsmiUploadTimetable.Enabled = ResultMain.tmInternetAccess Is Nothing OrElse Not ResultMain.tmInternetAccess.isActive
            ' While upload is disabled by an active transfer, it is shown checked.
            If Not tsmiUploadTimetable.Enabled Then
                tsmiUploadTimetable.Checked = True
            End If
        End If
    End Sub
End Class
