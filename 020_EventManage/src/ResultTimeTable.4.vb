Imports EventClassResult
Partial Public Class ResultTimeTable
    Inherits System.Windows.Forms.Form

    Private Function GameInputCheck(ByVal strGameno As String, ByRef strLoser() As String, ByRef strWinner() As String) As ReasonPair
        Dim iPlayer() As Integer = {MatchResults.GetPlayers(strGameno, 0, False), MatchResults.GetPlayers(strGameno, 1, False)}
        If CheckOnGame(1, iPlayer, strGameno) Then
            Return New ReasonPair(SkipReason.試合中, "", Nothing)
        End If
        Dim AutoCheckKind As Boolean = IIf(Me.Name = "メイン", setting.AutoKindsFinishMain, setting.AutoKindsFinishSub)

        For n As Integer = 0 To 1
            If iPlayer(n) Then
                For j As Integer = 1 To Entrants(iPlayer(n)).Count
                    ' Entries are filled from index 1; the first empty name ends that entrant's
                    ' names.
                    If Entrants(iPlayer(n)).LongName(j) = "" Then
                        Exit For
                    End If
                    If txtTerm.Value > 0 Then
                        Dim dtPrevious As Date
                        dtPrevious = GetPreviousGameTime(Entrants(iPlayer(n)).LongName(j))
                        ' GetPreviousGameTime returns Nothing (Date.MinValue) when the name has no
                        ' finished match, so the rest check is skipped.
                        If dtPrevious <> Nothing Then
                            ' For example, a previous finish at 10:00 with a term of 20 blocks the
                            ' match until 10:20; at 10:05 the returned wait is 15 minutes.
                            If dtPrevious.AddMinutes(txtTerm.Value) > Now Then
                                Return New ReasonPair(SkipReason.試合間隔をあけるため, strGameno, dtPrevious.AddMinutes(txtTerm.Value).Subtract(Now))
                            End If
                        End If
                    End If
                    ' The rest interval is enforced even when the other-event check is off; only
                    ' the part below is skipped.
                    If AutoCheckKind = False Then
                        Continue For
                    End If
                    Dim strPlayers() As Long
                    strPlayers = Entrants.SearchMember(Entrants(iPlayer(n)).Values(j)(0), Entrants(iPlayer(n)).Values(j)(2))
                    For ii As Integer = 0 To strPlayers.Length - 1
                        ' The entrant being checked is skipped; the remaining ids are the same
                        ' member's entries elsewhere.
                        If strPlayers(ii) = iPlayer(n) Then
                            Continue For
                        End If
                        For Each ec As EventClass In EventClasses.Values(False, 2)
                            If ec.key = MatchResults(strGameno).ClassName Then
                                Continue For
                            End If
                            ' Both IsGameExist queries must hold for the other event to block this
                            ' match.
                            If MatchResults.IsGameExist(1, GamePair, ec.key, strPlayers(ii)) AndAlso MatchResults.IsGameExist(2, GamePair, ec.key, strPlayers(ii)) Then
                                Return New ReasonPair(SkipReason.別種目未終了, strGameno, Nothing)
                            End If
                        Next
                    Next
                Next
            End If
        Next

        ' The checks above always run; the court and umpire checks below run only when auto is on
        ' and a mode other than rbNoCheck is chosen.
        If cbAuto.Checked = False OrElse (rbNoCheck.Checked) Then
            Return Nothing
        End If


        If CheckOnGame(2, iPlayer, strGameno) Then
            Return New ReasonPair(SkipReason.試合中, "", Nothing)
        End If
        If rbUmpireandLinesman.Checked = True AndAlso CheckOnGame(3, iPlayer, strGameno) Then
            Return New ReasonPair(SkipReason.試合中, "", Nothing)
        End If

        ' strLoser is passed as the umpire list and strWinner as the linesman list.
        If CheckUmipre(iPlayer, strLoser, strWinner) > 0 Then
            Return New ReasonPair(SkipReason.選手と審判が同じ, strGameno, Nothing)
        End If

        Return Nothing
    End Function

    Private Function CheckUmipre(ByVal iPlayer() As Integer, ByVal strUmpire() As String, ByVal strLinsman() As String) As Integer
        For i As Integer = 0 To 1
            If iPlayer(i) Then
                ' strLinsman is indexed with the same j, so it must have at least as many elements
                ' as strUmpire. Returns 1 for an umpire match, 2 for a linesman match and 0 for
                ' none.
                For j As Integer = 0 To strUmpire.Length - 1
                    For s As Integer = 1 To 2
                        If Entrants(iPlayer(i)).LongName(s) = "" Then
                            Continue For
                        End If
                        If Entrant.Compare(Entrants(iPlayer(i)).LongName(s), strUmpire(j)) Then
                            Return 1
                        End If
                        If Entrant.Compare(Entrants(iPlayer(i)).LongName(s), strLinsman(j)) Then
                            Return 2
                        End If
                    Next
                Next
            End If
        Next
        Return 0
    End Function

    Private Function CheckOnGame(ByVal iFlg As Integer, ByVal iEntrantNo() As Integer, ByVal strGameno As String) As Boolean
        Dim strPlayer As New List(Of String)

        For i As Integer = 0 To iEntrantNo.Length - 1
            For j As Integer = 1 To 2
                strPlayer.Add(Entrants(iEntrantNo(i)).LongName(j))
            Next
        Next
        If iFlg = 1 Then
            ' FirstOrDefault gives 0 on an empty result, which never equals a flag of 1 to 3, so
            ' no hit means False.
            If iFlg = CheckOnGamePlayer(strPlayer.ToArray(), strGameno, True).FirstOrDefault() Then
                Return True
            End If
        Else
            If iFlg = CheckOnGameUmpire(strPlayer.ToArray(), strGameno, True).FirstOrDefault() Then
                Return True
            End If
        End If
        Return False
    End Function

    Private Function WarnPlayerIsUmpire(ByVal gameno As String) As String
        Dim strName As New List(Of String)
        For i As Integer = 0 To 1
            For j As Integer = 1 To 2
                strName.Add(Entrants(MatchResults.GetPlayers(gameno, i, False)).LongName(j))
            Next
        Next
        For i As Integer = 0 To 1
            strName.Add(MatchResults(gameno).strUmpire(i))
        Next
        For i As Integer = 0 To 1
            strName.Add(MatchResults(gameno).strLinesman(i))
        Next

        Dim strMsg As String = ""
        Dim curr() As MatchResult = MatchResults.GetMatchByStat(MatchResult.GameStatus.OnGame)
        For i As Integer = 0 To strName.Count - 1
            ' Empty names, such as an unassigned umpire, are skipped so they do not match each
            ' other.
            If strName(i) <> "" Then
                For Each r As MatchResult In curr
                    Dim iCourt As Integer = GetCourtNum(r.GameNo)
                    For j As Integer = 0 To 1
                        If r.GameNo <> gameno Then
                            For n As Integer = 1 To 2
                                If Entrant.Compare(strName(i), Entrants(MatchResults.GetPlayers(r.GameNo, j, False)).LongName(n)) Then
                                    ' strName holds the four player names at 0 to 3, the two
                                    ' umpires at 4 and 5 and the two linesmen at 6 and 7, so the
                                    ' index alone chooses the (主審) or (線審) label.
                                    strMsg &= "　" & IIf(i = 4 OrElse i = 5, "(主審)", IIf(i > 5, "(線審)", "")) & strName(i) & "は" & iCourt & "コートで試合中です" & vbCrLf
                                End If
                            Next
                            If Entrant.Compare(strName(i), MatchResults(r.GameNo).strUmpire(j)) Then
                                strMsg &= "　" & IIf(i = 4 OrElse i = 5, "(主審)", IIf(i > 5, "(線審)", "")) & strName(i) & "は" & iCourt & "コートで主審中です" & vbCrLf
                            End If
                            If Entrant.Compare(strName(i), MatchResults(r.GameNo).strLinesman(j)) Then
                                strMsg &= "　" & IIf(i = 4 OrElse i = 5, "(主審)", IIf(i > 5, "(線審)", "")) & strName(i) & "は" & iCourt & "コートで線審中です" & vbCrLf
                            End If
                        ElseIf i < 4 Then
                            If Entrant.Compare(strName(i), MatchResults(r.GameNo).strUmpire(j)) Then
                                strMsg &= "　" & strName(i) & "は同じコートで主審に設定されています" & vbCrLf
                            End If
                            If Entrant.Compare(strName(i), MatchResults(r.GameNo).strLinesman(j)) Then
                                strMsg &= "　" & strName(i) & "は同じコートで線審に設定されています" & vbCrLf
                            End If
                        End If
                    Next
                Next

            End If
        Next
        Dim iCourtNum As Integer = GetCourtNum(gameno)
        ' An empty string means no conflict; otherwise the game and court head the list and a
        ' blank line follows.
        Return IIf(strMsg = "", "", "試合番号 " & gameno & " (" & iCourtNum & "コート)" & vbCrLf & strMsg & vbCrLf)
    End Function

    Private Function GetPreviousGameTime(ByVal PlayerName As String) As Date
        Dim allmatchend As New List(Of MatchResult)(MatchResults.GetMatchByStat(MatchResult.GameStatus.GameFinished))
        allmatchend.AddRange(New List(Of MatchResult)(MatchResults.GetMatchByStat(MatchResult.GameStatus.Temporary)))
        ' Sorting by Ticks descending makes the first hit the most recent finish, counting both
        ' normal and problem finishes. The name is matched here with =, not Entrant.Compare.
        For Each prev In allmatchend.OrderByDescending(Function(pred) CType(pred.Ticks, Long))
            Dim iPlayer() As Integer = {MatchResults.GetPlayers(prev.GameNo, 0, True), MatchResults.GetPlayers(prev.GameNo, 1, True)}
            For n As Integer = 0 To 1
                If iPlayer(n) Then
                    For j As Integer = 1 To 2
                        If Entrants(iPlayer(n)).LongName(j) <> "" AndAlso Entrants(iPlayer(n)).LongName(j) = PlayerName Then
                            Return New Date(prev.Ticks)
                        End If
                    Next
                End If
            Next
        Next
        Return Nothing
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' クリックされたセルが存在するとき
            If e.ColumnIndex >= 0 Then
                If e.RowIndex >= 0 Then
                    ' クリックされたセルを選択状態にする
                    DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
                    ' クリックされたセルを取得する
                    SelCell = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)
                Else
                    RightClickColumn = e.ColumnIndex
                End If
            Else
                If e.RowIndex >= 0 Then
                    RightClickRow = e.RowIndex
                End If
            End If
        End If
    End Sub


    Private Sub tsmiPrintPossible_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiPrintPossible.Click
        If MsgBox("試合可能なスコアシートを印刷しますか？", MsgBoxStyle.OkCancel, "確認") = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        Dim stw As System.IO.StreamWriter = Nothing
        Dim lstGame As New List(Of String)
        Dim bRet As Boolean = True
        Dim bPrintFirst As Boolean = True
        DataGridView1.SuspendLayout()
        Try
            Dim strPath As String = ConfigDir & "\ScoreSheet.tmp"
            ' The existence of ScoreSheet.tmp is taken to mean a print is still running, so
            ' nothing new is written.
            If System.IO.File.Exists(strPath) Then
                MsgBox("印刷中です")
                ' The early exit skips the ResumeLayout at the end, so it is done here.
                DataGridView1.ResumeLayout()
                Exit Sub
            End If
            For Each row As DataGridViewRow In DataGridView1.Rows
                ' Every cell in the grid must be a DataGridViewCheckBoxLabelCellEx, or the cast
                ' throws and the run goes to the error path.
                For Each objCell As DataGridViewCheckBoxLabelCellEx In row.Cells
                    ' The event class key is the part of the game number before the first "-".
                    If objCell.Value = "" OrElse EventClasses(objCell.Value.ToString().Split("-")(0)).type = 0 Then
                        Continue For
                    End If
                    ' Tag holds the 1-based court column number; courts with tablet entry get no
                    ' paper sheet.
                    If CType(DataGridView1.Columns(objCell.Tag - 1), DataGridViewCourtColumn).EnableTablet = True Then
                        Continue For
                    End If
                    If MatchResults(objCell.Value).printed Then
                        Continue For
                    End If
                    ' Only 試合中, 手入力集計 and any status not listed reach the printing code.
                    Select Case MatchResults.GetGameStat(objCell.Value)
                        Case MatchResult.GameStatus.CantInput
                            Continue For
                        Case MatchResult.GameStatus.OnGame
                        Case MatchResult.GameStatus.GameFinished
                            Continue For
                        Case MatchResult.GameStatus.Temporary
                            Continue For
                        Case MatchResult.GameStatus.PostPone
                            Continue For
                        Case MatchResult.GameStatus.NotStart
                    End Select
                    Dim i1 As Integer = MatchResults.GetPlayers(objCell.Value, 0, False)
                    Dim i2 As Integer = MatchResults.GetPlayers(objCell.Value, 1, False)
                    If bPrintFirst Then
                        bPrintFirst = False
                        ' The file is created only when the first printable match is found, and
                        ' its first line is the printer name.
                        stw = New System.IO.StreamWriter(strPath, False, ste)
                        stw.WriteLine(setting.MainPrinter)
                    End If
                    ' Example: team1 "A" with team2 "B" gives "A・B"; an empty or identical team2
                    ' gives "A".
                    Dim strTeam1 As String = Entrants(i1).team1 & IIf(Entrants(i1).team1 = Entrants(i1).team2 OrElse Entrants(i1).team2 = "", "", "・" & Entrants(i1).team2)
                    Dim strTeam2 As String = Entrants(i2).team1 & IIf(Entrants(i2).team1 = Entrants(i2).team2 OrElse Entrants(i2).team2 = "", "", "・" & Entrants(i2).team2)
                    Dim strUmpire As String = DivideUmpire(MatchResults(objCell.Value).strUmpire)
                    Dim strLinesman As String = DivideUmpire(MatchResults(objCell.Value).strLinesman)

                    Dim strPoint As String = IIf(setting.PrintPointSetting, EventClasses.GetPointStr(objCell.Value), "")
                    ' The tab-separated field order must match what PrintScoreSheet.exe reads; the
                    ' last two fields are 1 for the "サブ" form (0 otherwise) and the point string.
                    Dim strBuf As String = setting.AssociationName & vbTab & EventName & vbTab & MatchResults(objCell.Value).strLongGameNo & vbTab &
                             IIf(setting.PrintwithoutCourt, "", objCell.Tag) & vbTab & EventDate & vbTab &
                             EventClasses(MatchResults(objCell.Value).ClassName).EventName & vbTab &
                             Entrants(i1).kana1 & vbTab & Entrants(i1).name1 & vbTab &
                             Entrants(i1).kana2 & vbTab & Entrants(i1).name2 & vbTab &
                             Entrants(i2).kana1 & vbTab & Entrants(i2).name1 & vbTab &
                             Entrants(i2).kana2 & vbTab & Entrants(i2).name2 & vbTab &
                             strTeam1 & vbTab & strTeam2 & vbTab &
                             strUmpire & vbTab &
                             objCell.Value & vbTab &
                             strLinesman & vbTab &
                             IIf(Me.Name = "サブ", 1, 0) & vbTab &
                             strPoint

                    stw.WriteLine(strBuf)
                    lstGame.Add(objCell.Value)
                    ' Cells are ticked as they are written and unticked again in the Catch if
                    ' printing fails.
                    objCell.Checked = True

                Next
            Next
            If Not stw Is Nothing Then
                stw.Close()
            End If
            stw = Nothing
            If Not bPrintFirst Then
                ' The call waits for the print program for at most 5000 ms before continuing.
                Shell("PrintScoreSheet.exe """ & strPath & """", AppWinStyle.MinimizedFocus, True, 5000)
            End If

        Catch ex As Exception
            If Not stw Is Nothing Then
                stw.Close()
            End If

            MsgBox(ex.Message & vbCrLf & "再度印刷して下さい", MsgBoxStyle.Exclamation, "印刷エラー")
            For Each strBuf As String In lstGame
                CType(DataGridView1.FindCell(strBuf), DataGridViewCheckBoxLabelCellEx).Checked = False
            Next


            bRet = False
        End Try
        DataGridView1.ResumeLayout()

        ' Matches are marked printed and saved only after success, so a failed run can be printed
        ' again.
        If bRet Then
            For Each strBuf As String In lstGame
                MatchResults(strBuf).printed = True
                MatchResults.WriteResult(strBuf)
            Next

        End If
    End Sub

End Class
