Partial Public Class LeaguePanel

    ''' <summary>
    ''' Shows the result of the game in square (x, y) and in its mirror (y, x): the game scores
    ''' from the row entrant's side, the games won on each side and the win mark. Above the
    ''' diagonal the row entrant is side 0 of the game, as the league pairs are made (lower
    ''' index first).
    ''' </summary>
    Private Sub UpdateCell(ByVal x As Integer, ByVal y As Integer)
        Dim gameno As String = CStr(oItems(x, y).Gameno).Trim
        If gameno = "" OrElse Not EventClassResult.MatchResults.ContainsKey(gameno) Then Exit Sub
        Dim mr As MatchResult = EventClassResult.MatchResults(gameno)
        Dim wp() As Integer = EventClassResult.GetWinPoint(gameno)
        Dim scores() As String = mr.PointString(False)

        For Each sq As Point In New Point() {New Point(x, y), New Point(y, x)}
            Dim side As Integer = IIf(sq.Y < sq.X, 0, 1)
            Dim txt As String = ""
            For Each s As String In scores
                If s Is Nothing Then Exit For
                Dim p() As String = s.Split(":"c)
                txt &= IIf(txt = "", "", vbCrLf) & PointText(p(side)) & "－" & PointText(p(1 - side))
            Next
            With oItems(sq.X, sq.Y)
                .Text = txt
                If mr.winner >= 0 AndAlso Not mr.NoHold Then
                    Dim r() As Integer = mr.Result(side, wp(0), wp(1))
                    .points(r(0), r(1))
                    .Winmark = IIf(mr.winner = side, SquareShape.EnumWinmark.Win, SquareShape.EnumWinmark.Lose)
                Else
                    .points(-1, -1)
                    .Winmark = SquareShape.EnumWinmark.None
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' "-99" (retired) is shown as "Ｘ", another negative score as its value with "x".
    ''' </summary>
    Private Shared Function PointText(ByVal p As String) As String
        If CInt(p) = MatchResult.DropoutPoint Then Return "Ｘ"
        If CInt(p) < 0 Then Return Math.Abs(CInt(p)) & "x"
        Return p
    End Function

    ''' <summary>
    ''' Fills the rank footers: the confirmed ranks once the block is decided, otherwise the
    ''' current standing once a game has a result, otherwise blanks.
    ''' </summary>
    Friend Sub DrawRank()
        Dim ranks()() As Integer = Nothing
        If EventClassResult.MatchResults.IsLeagueFinished(classname, block) Then
            ranks = EventClassResult.MatchResults.GetLeagueDecision(classname, block)
        Else
            For Each sq As SquareShape In oItems
                If sq.Gameno <> "" AndAlso EventClassResult.MatchResults.ContainsKey(sq.Gameno) AndAlso EventClassResult.MatchResults(sq.Gameno).winner >= 0 Then
                    ranks = EventClassResult.MatchResults.LeagueRank(classname, block)
                    Exit For
                End If
            Next
        End If
        For y As Integer = 0 To ColumnCount - 1
            rFooters(y).Text = ""
            If ranks Is Nothing Then Continue For
            For Each r As Integer() In ranks
                If r(0) = CLng(Headers(y)) AndAlso r(0) <> 0 Then rFooters(y).Text = r(1) & " 位"
            Next
        Next
        check.Checked = EventClassResult.MatchResults.IsLeagueFinished(classname, block)
    End Sub

    ''' <summary>
    ''' Ticking 順位を確定する records the block's ranks as shown in the footers; clearing it
    ''' removes them. Both are saved (MatchDecide.cfg).
    ''' </summary>
    Private Sub check_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles check.CheckedChanged
        If check.Checked = EventClassResult.MatchResults.IsLeagueFinished(classname, block) Then Exit Sub
        If check.Checked Then
            Dim lst As New List(Of Integer())
            For y As Integer = 0 To ColumnCount - 1
                If Val(rFooters(y).Text) = 0 OrElse CLng(Headers(y)) = 0 Then
                    MsgBox("全ての順位を入力してください", MsgBoxStyle.Exclamation, "順位の確定")
                    check.Checked = False
                    Exit Sub
                End If
                lst.Add(New Integer() {CLng(Headers(y)), Val(rFooters(y).Text)})
            Next
            EventClassResult.MatchResults.AddLeagueDecision(True, classname, block, lst)
        Else
            EventClassResult.MatchResults.AddLeagueDecision(False, classname, block, Nothing)
        End If
        EventClassResult.MatchResults.WriteConfig2()
        DrawRank()
    End Sub
End Class
