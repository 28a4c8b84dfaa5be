' Lets the user enter or correct one match's result, given a game number whose part before the
' first hyphen is the event class key. The constructor claims the shared ResultMain.ResltInputOn
' flag so that only one such form is open at a time. It then fills the controls from
' EventClassResult.MatchResults with the players, stored per-game scores, times, shuttle count and
' officials; on any failure it sets inzError and releases the flag. btnInput_Click turns the score
' list back into per-game point arrays for SetResult, saves the game info and writes the result
' before closing. Closing the form releases the flag.
Imports EventClassResult
Public Class ResultInputWeb

    Public Sub New(ByVal v_GameNo As String)
        MyBase.New()

        ' If another input form already holds the flag, this form fails before InitializeComponent
        ' and leaves the flag alone, because that form still owns it.
        If ResultMain.ResltInputOn Then
            inzError = True
            Exit Sub
        Else
            ResultMain.ResltInputOn = True
        End If

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Common.SetControlFont(Me, Nothing)

        txtGameNo.Text = v_GameNo

        Try
            ' A game number without a hyphen is rejected; for "A-12", s(0) is "A" and is used as
            ' the EventClasses key.
            Dim s() As String = v_GameNo.Split(CType("-", Char))
            If s.Length < 2 Then
                ResultMain.ResltInputOn = False
                inzError = True
                Exit Sub
            End If

            Dim clsCurrent As EventClass = EventClasses.Item(s(0))
            txtKind.Text = clsCurrent.EventName

            '得点の初期化
            Dim iWon() As Integer = EventClassResult.GetWinPoint(v_GameNo)
            ' TextBox1.Value is later passed to PointString and used as the winner's points for
            ' filled-in games. TextBox2.Value sets the threshold Math.Ceiling(TextBox2.Value / 2).
            TextBox1.Text = iWon(0).ToString
            TextBox2.Text = iWon(1).ToString
            TextBox3.Text = iWon(2).ToString

            Dim iPno1 As Integer = CInt(EventClassResult.MatchResults.GetPlayers(v_GameNo, 0, True))
            Dim iPno2 As Integer = CInt(EventClassResult.MatchResults.GetPlayers(v_GameNo, 1, True))
            ' A zero player number on either side aborts loading before any entrant lookup and
            ' releases the flag.
            If iPno1 = 0 Or iPno2 = 0 Then
                ResultMain.ResltInputOn = False
                inzError = True
                Exit Sub
            End If
            txtPlayer11.Text = EventClassResult.Entrants(iPno1).name1
            ToolTip1.SetToolTip(txtPlayer11, EventClassResult.Entrants(iPno1).kana1)
            txtTeam11.Text = EventClassResult.Entrants(iPno1).team1
            ToolTip1.SetToolTip(txtTeam11, EventClassResult.Entrants(iPno1).team1)
            txtPlayer21.Text = EventClassResult.Entrants(iPno2).name1
            ToolTip1.SetToolTip(txtPlayer21, EventClassResult.Entrants(iPno2).kana1)
            txtTeam21.Text = EventClassResult.Entrants(iPno2).team1
            ToolTip1.SetToolTip(txtTeam21, EventClassResult.Entrants(iPno2).team1)

            ' Events of type 2 show a second player and team row for each side.
            If clsCurrent.type = 2 Then
                '複数
                txtPlayer12.Visible = True
                txtTeam12.Visible = True
                txtPlayer12.Text = EventClassResult.Entrants(iPno1).name2
                ToolTip1.SetToolTip(txtPlayer12, EventClassResult.Entrants(iPno1).kana2)
                txtTeam12.Text = EventClassResult.Entrants(iPno1).team2
                ToolTip1.SetToolTip(txtTeam12, EventClassResult.Entrants(iPno1).team2)
                txtPlayer22.Visible = True
                txtTeam22.Visible = True
                txtPlayer22.Text = EventClassResult.Entrants(iPno2).name2
                ToolTip1.SetToolTip(txtPlayer22, EventClassResult.Entrants(iPno2).kana2)
                txtTeam22.Text = EventClassResult.Entrants(iPno2).team2
                ToolTip1.SetToolTip(txtTeam22, EventClassResult.Entrants(iPno2).team2)
            End If


            ' The lists must be filled before the column AutoResize below, because ColumnContent
            ' sizes each column to the items already present.
            SetLbContents()

            Dim w1 As Integer = 0
            With lbLeft
                For i As Integer = 1 To 3
                    .Columns(i).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    w1 += .Columns(i).Width
                    ' lbScore copies lbLeft's column widths so that its cells line up under
                    ' lbLeft. Each list's width adds the vertical scroll bar plus a 5-pixel
                    ' margin.
                    lbScore.Columns(i).Width = .Columns(i).Width
                Next
                .Width = w1 + SystemInformation.VerticalScrollBarWidth + 5
                lbScore.Width = w1
            End With

            w1 = 0
            With lbRight
                .Left = lbLeft.Right + 10
                For i As Integer = 1 To 3
                    .Columns(i).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    w1 += .Columns(i).Width
                Next
                .Width = w1 + SystemInformation.VerticalScrollBarWidth + 5
            End With

            Dim sScore() As String = EventClassResult.MatchResults(txtGameNo.Text).PointString(True, TextBox1.Value)

            ' Scores are shown only when the game is not DropOut. Each non-Nothing entry is split
            ' at ':' into a left and right value, giving one row.
            If EventClassResult.MatchResults.GetGameStat(v_GameNo) <> MatchResult.GameStatus.DropOut Then
                For i As Integer = 0 To sScore.Length - 1
                    If Not sScore(i) Is Nothing Then
                        Dim s2() As String = sScore(i).Split(CType(":", Char))
                        Dim item As New AlignListBoxItem(s2(0).Trim, s2(1).Trim)
                        ' When a dropper index of 0 or above is recorded, every score row is
                        ' tagged -1.
                        If MatchResults(txtGameNo.Text).dropper >= 0 Then
                            item.Tag = -1
                        End If
                        lbScore.Items.Add(item)
                    End If
                Next

                If sScore.Length > 0 Then
                    ' TextBox6 and TextBox7 hold the first value of Result for side 0 and side 1,
                    ' which btnInput_Click compares with the threshold.
                    TextBox6.Text = CStr(MatchResults(txtGameNo.Text).Result(0, 0, TextBox2.Value)(0))
                    TextBox7.Text = CStr(MatchResults(txtGameNo.Text).Result(1, 0, TextBox2.Value)(0))
                End If
            End If

            txtStart.Text = MatchResults(txtGameNo.Text).tmGameStart
            txtEnd.Text = MatchResults(txtGameNo.Text).tmGameEnd
            ' Zero shuttles is shown as blank, and btnInput_Click maps a blank back to 0.
            txtShuttle.Text = CStr(IIf(MatchResults(txtGameNo.Text).NumofShuttles = 0, "", MatchResults(txtGameNo.Text).NumofShuttles))
            txtUmpire1.Text = MatchResults(txtGameNo.Text).strUmpire(0)
            txtUmpire2.Text = MatchResults(txtGameNo.Text).strUmpire(1)
            txtLine1.Text = MatchResults(txtGameNo.Text).strLinesman(0)
            txtLine2.Text = MatchResults(txtGameNo.Text).strLinesman(1)
            Dim clsCollection As New AutoCompleteStringCollection
            ' The official fields autocomplete from each entrant's first long name, and from the
            ' second long name when it is not empty.
            For Each pt As Entrant In EventClassResult.Entrants.Values
                clsCollection.Add(pt.LongName(1))
                If pt.LongName(2) <> "" Then clsCollection.Add(pt.LongName(2))
            Next
            txtUmpire1.AutoCompleteCustomSource = clsCollection
            txtUmpire2.AutoCompleteCustomSource = clsCollection
            txtLine1.AutoCompleteCustomSource = clsCollection
            txtLine2.AutoCompleteCustomSource = clsCollection

            SetPos(False)

            txtUmpire2.Left = Label10.Left + 10
            Label14.Left = lbRight.Right + 10
            txtLine1.Left = Label10.Left + 10
            txtLine2.Left = Label10.Left + 10

            Button1.Left = txtShuttle.Right + 5
            Button2.Left = Button1.Left

            btnVoice.Top = btnClear.Top
            btnVoice.Left = btnInput.Right - btnVoice.Width

        Catch ex As Exception
            ' Any exception while loading releases the flag and marks inzError, just as the
            ' explicit early exits do.
            ResultMain.ResltInputOn = False
            inzError = True
        End Try

    End Sub

    Private Sub btnInput_Click(sender As Object, e As EventArgs) Handles btnInput.Click
        Me.Cursor = Cursors.WaitCursor
        ' Scores are stored only when either side's count equals Math.Ceiling(TextBox2.Value / 2);
        ' for example, TextBox2 = 3 gives 2.
        If CInt(TextBox6.Text) = Math.Ceiling(TextBox2.Value / 2) OrElse CInt(TextBox7.Text) = Math.Ceiling(TextBox2.Value / 2) Then
            ' The array length is the larger of the row count and the threshold. With threshold 2,
            ' one row gives two slots and three rows give three.
            Dim iResult(CInt(IIf(lbScore.Items.Count > Math.Ceiling(TextBox2.Value / 2), lbScore.Items.Count - 1, Math.Ceiling(TextBox2.Value / 2) - 1)))() As Integer '得点結果
            Dim i As Integer
            For i = 0 To lbScore.Items.Count - 1
                iResult(i) = CType(lbScore.Items(i), AlignListBoxItem).Text(TextBox1.Value)
            Next
            ' After the loop, i equals the row count, and the slots from i up to threshold - 1 are
            ' filled. The side with the higher count in TextBox6/TextBox7 gets TextBox1.Value and
            ' the other gets DropoutPoint; a tie favours the left side.
            If i < Math.Ceiling(TextBox2.Value / 2) Then
                'ブロックの時等'
                Dim iRem() As Integer = {TextBox1.Value, MatchResult.DropoutPoint}
                If CInt(TextBox6.Text) < CInt(TextBox7.Text) Then
                    iRem = New Integer() {MatchResult.DropoutPoint, TextBox1.Value}
                End If
                For j As Integer = i To CInt(Math.Ceiling(TextBox2.Value / 2) - 1)
                    iResult(j) = iRem
                Next
            End If
            If EventClassResult.MatchResults.SetResult(txtGameNo.Text, iResult, False) Then EventClassResult.MatchResults.WriteConfig2()
        ElseIf EventClassResult.MatchResults.GetGameStat(txtGameNo.Text) <> MatchResult.GameStatus.DropOut Then
            ' When neither side has reached the threshold and the game is not DropOut, SetResult
            ' is called with Nothing, but only if a first point string is already stored.
            If EventClassResult.MatchResults(txtGameNo.Text).PointString(True, TextBox1.Value)(0) IsNot Nothing Then
                If EventClassResult.MatchResults.SetResult(txtGameNo.Text, Nothing, False) Then EventClassResult.MatchResults.WriteConfig2()
            End If
        End If

        ' Blanking both umpires sets blUmpireOverwrite to True. Changing any of the four officials
        ' sets it to False. Otherwise the stored flag is kept.
        If txtUmpire1.Text = "" AndAlso txtUmpire2.Text = "" Then
            EventClassResult.MatchResults(txtGameNo.Text).blUmpireOverwrite = True
        ElseIf txtUmpire1.Text <> EventClassResult.MatchResults(txtGameNo.Text).strUmpire(0) OrElse _
            txtUmpire2.Text <> EventClassResult.MatchResults(txtGameNo.Text).strUmpire(1) OrElse _
            txtLine1.Text <> EventClassResult.MatchResults(txtGameNo.Text).strLinesman(0) OrElse _
            txtLine2.Text <> EventClassResult.MatchResults(txtGameNo.Text).strLinesman(1) Then
            EventClassResult.MatchResults(txtGameNo.Text).blUmpireOverwrite = False
        End If
        Dim strEnd As String = txtEnd.Text
        ' A blank end time is filled with the current HH:mm, but only once a winner index of 0 or
        ' above is recorded.
        If strEnd = "" AndAlso EventClassResult.MatchResults(txtGameNo.Text).winner >= 0 Then strEnd = Now.ToString("HH:mm")
        ' A blank shuttle field is saved as 0, matching the blank shown for zero when loading.
        EventClassResult.MatchResults.SetGameInfo(txtGameNo.Text, txtStart.Text, strEnd, CInt(IIf(txtShuttle.Text = "", 0, txtShuttle.Text)), _
                                             New String() {txtUmpire1.Text, txtUmpire2.Text}, _
                                             New String() {txtLine1.Text, txtLine2.Text})
        EventClassResult.MatchResults.WriteResult(txtGameNo.Text)

        ' Close raises FormClosed, which releases ResltInputOn; the cursor is reset afterwards.
        Me.Close()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Clears only the two umpire fields; btnInput_Click then saves them as blanks and sets
        ' blUmpireOverwrite to True.
        txtUmpire1.Text = ""
        txtUmpire2.Text = ""
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Clears only the two line judge fields, which btnInput_Click compares with the stored
        ' linesmen.
        txtLine1.Text = ""
        txtLine2.Text = ""
    End Sub

    Private Sub ResultInputWeb_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Releasing the flag here lets the next result form open, whether this form closed through
        ' btnInput_Click or any other way.
        ResultMain.ResltInputOn = False
    End Sub

End Class
