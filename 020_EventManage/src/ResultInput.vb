' Shows and records the result of one match, identified by a game number such as "A-1" whose part
' before the hyphen selects the event class. The constructor fills the form from the shared
' EventClassResult data: win points, both sides' entrants, stored game scores, times, shuttle
' count and officials. It also lines up the score lists. Both save paths build a score array for
' MatchResults.SetResult, then call SetGameInfo and WriteResult, and call WriteConfig2 only when
' SetResult reports a change. ResultMain.ResltInputOn lets only one instance run at a time;
' inzError marks a constructor that gave up.
Imports System.Windows.Forms.VisualStyles
Imports EventClass

Public Class ResultInput
	Inherits EventClassResult.clsResultInput

    Sub New(ByVal n As String)
        MyBase.New()

        ' If another input form already holds the flag, stop before InitializeComponent and leave
        ' the flag alone, because it belongs to the open form.
        If ResultMain.ResltInputOn Then
            inzError = True
            Exit Sub
        Else
            ResultMain.ResltInputOn = True
        End If

        'この呼び出しはデザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        SetControlFont(Me, Nothing)

        txtGameNo.Text = n

        ' Every failure path below clears ResltInputOn before setting inzError; otherwise no later
        ' input form could open.
        Try

            'ゲーム区分を設定
            Dim s() As String = n.Split("-"c)
            ' A number without a hyphen has no event-class key, so setup stops here.
            If s.Length < 2 Then
                ResultMain.ResltInputOn = False
                inzError = True
                Exit Sub
            End If
            Dim EventClass As EventClass = EventClassResult.EventClasses.Item(s(0))
            txtKind.Text = EventClass.EventName

            '勝利点数の設定
            Dim wp() As Integer = EventClassResult.GetWinPoint(n)
            ' TextBox1.Value is later passed as the point argument to PointString and
            ' AlignListBoxItem.Text. Ceiling(TextBox2.Value / 2) is the game count the save
            ' handlers test against.
            TextBox1.Text = wp(0).ToString
            TextBox2.Text = wp(1).ToString
            TextBox3.Text = wp(2).ToString

            '試合出場者IDの取得
            Dim P1ID As Integer = EventClassResult.MatchResults.GetPlayers(n, 0, True)
            Dim P2ID As Integer = EventClassResult.MatchResults.GetPlayers(n, 1, True)
            ' GetPlayers returns 0 when a side cannot be resolved, and Entrants cannot be indexed
            ' without both IDs.
            If P1ID = 0 Or P2ID = 0 Then
                ResultMain.ResltInputOn = False
                inzError = True
                Exit Sub
            End If

            '選手名とチームの設定
            txtPlayer11.Text = EventClassResult.Entrants(P1ID).name1
            ToolTip1.SetToolTip(txtPlayer11, EventClassResult.Entrants(P1ID).kana1)
            txtTeam11.Text = EventClassResult.Entrants(P1ID).team1
            ToolTip1.SetToolTip(txtTeam11, EventClassResult.Entrants(P1ID).team1)

            txtPlayer21.Text = EventClassResult.Entrants(P2ID).name1
            ToolTip1.SetToolTip(txtPlayer21, EventClassResult.Entrants(P2ID).kana1)
            txtTeam21.Text = EventClassResult.Entrants(P2ID).team1
            ToolTip1.SetToolTip(txtTeam21, EventClassResult.Entrants(P2ID).team1)

            ' Event type 2 has a second player and team per side, so the second row of boxes is
            ' shown only then.
            If EventClass.type = 2 Then
                txtPlayer12.Visible = True
                txtTeam12.Visible = True
                txtPlayer12.Text = EventClassResult.Entrants(P1ID).name2
                ToolTip1.SetToolTip(txtPlayer12, EventClassResult.Entrants(P1ID).kana2)
                txtTeam12.Text = EventClassResult.Entrants(P1ID).team2
                ToolTip1.SetToolTip(txtTeam12, EventClassResult.Entrants(P1ID).team2)

                txtPlayer22.Visible = True
                txtTeam22.Visible = True
                txtPlayer22.Text = EventClassResult.Entrants(P2ID).name2
                ToolTip1.SetToolTip(txtPlayer22, EventClassResult.Entrants(P2ID).kana2)
                txtTeam22.Text = EventClassResult.Entrants(P2ID).team2
                ToolTip1.SetToolTip(txtTeam22, EventClassResult.Entrants(P2ID).team2)

            End If

            Call SetLbContents()

            '予測リストと入力リストは、中央で向き合うように幅を調節する
            Dim lwidth As Integer = 0
            ' Each lbScore column copies the autosized width of the matching lbLeft column so the
            ' entered scores line up under the prediction list. Only lbLeft gets the scrollbar
            ' allowance plus 5 px.
            With lbLeft
                For i As Integer = 1 To 3
                    .Columns(i).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    lwidth += .Columns(i).Width
                    lbScore.Columns(i).Width = .Columns(i).Width
                Next
                .Width = lwidth + SystemInformation.VerticalScrollBarWidth + 5
                lbScore.Width = lwidth
            End With
            lwidth = 0
            With lbRight
                ' lbRight is placed 10 px to the right of lbLeft so the two lists face each other
                ' in the middle.
                .Left = lbLeft.Right + 10
                For i As Integer = 1 To 3
                    .Columns(i).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    lwidth += .Columns(i).Width
                Next
                .Width = lwidth + SystemInformation.VerticalScrollBarWidth + 5
            End With


            '入力済みデータのセット
            Dim result() As String = EventClassResult.MatchResults.Item(txtGameNo.Text).PointString(True, TextBox1.Value)
            Dim Status As MatchResult.GameStatus = EventClassResult.MatchResults.GetGameStat(n)
            ' For a DropOut match, stored scores and game counts are not loaded, so lbScore stays
            ' empty.
            If Status <> MatchResult.GameStatus.DropOut Then

                For i As Integer = 0 To result.Length - 1
                    If Not result(i) Is Nothing Then

                        Dim score() As String = result(i).Split(":"c)

                        Dim lvitem As New EventClassResult.AlignListBoxItem(score(0).Trim, score(1).Trim)
                        ' A Tag of -1 marks every loaded item when the stored result has a dropper
                        ' index of 0 or more.
                        If EventClassResult.MatchResults.Item(txtGameNo.Text).dropper >= 0 Then lvitem.Tag = -1
                        lbScore.Items.Add(lvitem)
                    End If
                Next

                If result.Length > 0 Then
                    TextBox6.Text = EventClassResult.MatchResults.Item(txtGameNo.Text).Result(0, 0, TextBox2.Value)(0)
                    TextBox7.Text = EventClassResult.MatchResults.Item(txtGameNo.Text).Result(1, 0, TextBox2.Value)(0)
                End If
            End If

            txtStart.Text = EventClassResult.MatchResults.Item(txtGameNo.Text).tmGameStart
            txtEnd.Text = EventClassResult.MatchResults.Item(txtGameNo.Text).tmGameEnd
            ' A shuttle count of 0 is shown as blank, and the save handlers turn a blank back into
            ' 0.
            txtShuttle.Text = IIf(EventClassResult.MatchResults.Item(txtGameNo.Text).NumofShuttles = 0, "", EventClassResult.MatchResults.Item(txtGameNo.Text).NumofShuttles)

            txtUmpire1.Text = EventClassResult.MatchResults.Item(txtGameNo.Text).strUmpire(0)
            txtUmpire2.Text = EventClassResult.MatchResults.Item(txtGameNo.Text).strUmpire(1)
            txtLine1.Text = EventClassResult.MatchResults.Item(txtGameNo.Text).strLinesman(0)
            txtLine2.Text = EventClassResult.MatchResults.Item(txtGameNo.Text).strLinesman(1)

            Dim strList As New Windows.Forms.AutoCompleteStringCollection
            ' The autocomplete list for all four official boxes holds each entrant's LongName(1),
            ' plus LongName(2) when it is not empty.
            For Each bq As Entrant In EventClassResult.Entrants.Values
                strList.Add(bq.LongName(1))
                If bq.LongName(2) <> "" Then strList.Add(bq.LongName(2))
            Next
            txtUmpire1.AutoCompleteCustomSource = strList
            txtUmpire2.AutoCompleteCustomSource = strList
            txtLine1.AutoCompleteCustomSource = strList
            txtLine2.AutoCompleteCustomSource = strList

            '試合一覧画面から呼ばれたときはコート表示で呼び出す
            Dim blNextMacthmode As Boolean = False
            ' The court layout is used only if the game has a court number above 0 on an auto-mode
            ' ttMain or ttSub (ttSub may be Nothing) and the match is OnGame or Temporary.
            If ((ResultMain.Mainform.ttMain.GetCourtNum(n) > 0 AndAlso ResultMain.Mainform.ttMain.isAutoModeEnabled) _
                OrElse (Not ResultMain.Mainform.ttSub Is Nothing AndAlso ResultMain.Mainform.ttSub.GetCourtNum(n) > 0 AndAlso ResultMain.Mainform.ttSub.isAutoModeEnabled)) _
                AndAlso (Status = MatchResult.GameStatus.OnGame OrElse Status = MatchResult.GameStatus.Temporary) Then

                blNextMacthmode = True
            End If

            SetPos(blNextMacthmode)

            ' These positions depend on where SetPos placed Label10, lbRight and the buttons, so
            ' they must run after it.
            txtUmpire2.Left = Label10.Left + 10
            Label14.Left = lbRight.Right + 10
            txtLine1.Left = Label10.Left + 10
            txtLine2.Left = Label10.Left + 10

            Button1.Left = txtShuttle.Right + 5
            Button2.Left = Button1.Left

            btnVoice.Top = btnClear.Top
            btnVoice.Left = btnInput.Right - btnVoice.Width

            ' In court layout, Label15 and panel1 move below the left next-print button.
            If blNextMacthmode Then
                Label15.Top = btnLNextPrint.Bottom + 5
                panel1.Top = Label15.Bottom
            End If

        Catch ex As Exception
            ResultMain.ResltInputOn = False
            inzError = True
        End Try

    End Sub
    Private Sub btnInput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInput.Click
        Cursor = Cursors.WaitCursor
        Dim blConfigChanged As Boolean = False

        ' A full result is saved only when either side's game count equals Ceiling(TextBox2.Value
        ' / 2). For example, TextBox2 = 3 gives 2.
        If CInt(TextBox6.Text) = Math.Ceiling(TextBox2.Value / 2) _
                OrElse CInt(TextBox7.Text) = Math.Ceiling(TextBox2.Value / 2) Then

            ' The array is sized to the larger of the entered game count and that threshold. For
            ' example, 1 entered game with threshold 2 gives 2 slots.
            Dim result(IIf(lbScore.Items.Count > Math.Ceiling(TextBox2.Value / 2), lbScore.Items.Count - 1, Math.Ceiling(TextBox2.Value / 2) - 1))() As Integer
            Dim i As Integer
            For i = 0 To lbScore.Items.Count - 1
                result(i) = CType(lbScore.Items(i), EventClassResult.AlignListBoxItem).Text(TextBox1.Value)
            Next

            ' After the loop, i equals the number of entered games. Missing games up to the
            ' threshold are filled with TextBox1.Value for the side ahead and
            ' MatchResult.DropoutPoint for the other. In the example, slot 1 becomes {21,
            ' DropoutPoint} when TextBox1 is 21 and the left side leads.
            If i < Math.Ceiling(TextBox2.Value / 2) Then
                Dim sc() As Integer = {TextBox1.Value, MatchResult.DropoutPoint}
                If CInt(TextBox6.Text) < CInt(TextBox7.Text) Then sc = {MatchResult.DropoutPoint, TextBox1.Value}
                For j = i To Math.Ceiling(TextBox2.Value / 2) - 1
                    result(j) = sc
                Next
            End If

            blConfigChanged = EventClassResult.MatchResults.SetResult(txtGameNo.Text, result, False)

        ElseIf EventClassResult.MatchResults.GetGameStat(txtGameNo.Text) <> MatchResult.GameStatus.DropOut _
            AndAlso Not EventClassResult.MatchResults.Item(txtGameNo.Text).PointString(True, TextBox1.Value)(0) Is Nothing Then
            blConfigChanged = EventClassResult.MatchResults.SetResult(txtGameNo.Text, Nothing, False)
        End If

        ' Blank umpire boxes set blUmpireOverwrite to True. Any change to the four officials sets
        ' it to False. Otherwise it keeps its value.
        If txtUmpire1.Text = "" AndAlso txtUmpire2.Text = "" Then
            EventClassResult.MatchResults.Item(txtGameNo.Text).blUmpireOverwrite = True
        ElseIf txtUmpire1.Text <> EventClassResult.MatchResults.Item(txtGameNo.Text).strUmpire(0) _
                OrElse txtUmpire2.Text <> EventClassResult.MatchResults.Item(txtGameNo.Text).strUmpire(1) _
                OrElse txtLine1.Text <> EventClassResult.MatchResults.Item(txtGameNo.Text).strLinesman(0) _
                OrElse txtLine2.Text <> EventClassResult.MatchResults.Item(txtGameNo.Text).strLinesman(1) Then
            EventClassResult.MatchResults.Item(txtGameNo.Text).blUmpireOverwrite = False
        End If

        Dim strEndtime As String = txtEnd.Text
        ' winner is read after SetResult, so a result decided just now stamps the current time as
        ' the end time when none was typed.
        If strEndtime = "" AndAlso EventClassResult.MatchResults.Item(txtGameNo.Text).winner >= 0 Then
            strEndtime = Now.ToString("HH:mm")
        End If
        EventClassResult.MatchResults.SetGameInfo(txtGameNo.Text, txtStart.Text, strEndtime, IIf(txtShuttle.Text = "", 0, txtShuttle.Text), {txtUmpire1.Text, txtUmpire2.Text}, {txtLine1.Text, txtLine2.Text})
        EventClassResult.MatchResults.WriteResult(txtGameNo.Text)

        ' The configuration file is rewritten only when SetResult reports that the result changed
        ' it.
        If blConfigChanged Then
            EventClassResult.MatchResults.WriteConfig2()
        End If

        Me.Close()
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Both next-print buttons share this handler. The pressed button's side gets TextBox1.Value in
    ''' every game up to the threshold, and the other side gets 0. For example, the left button with
    ''' 21 and 3 games gives {{21,0},{21,0}}.
    ''' </summary>
    Private Sub btnNextPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLNextPrint.Click, btnRNextPrint.Click
        Cursor = Cursors.WaitCursor

        Dim result(Math.Ceiling(TextBox2.Value / 2) - 1)() As Integer
        For i As Integer = 0 To result.Count - 1
            result(i) = {IIf(sender.Equals(btnLNextPrint), TextBox1.Value, 0), IIf(sender.Equals(btnRNextPrint), TextBox1.Value, 0)}
        Next
        Dim blConfigChanged As Boolean = EventClassResult.MatchResults.SetResult(txtGameNo.Text, result, True)

        ' The end time is always the current time here, unlike btnInput, which keeps a typed end
        ' time.
        EventClassResult.MatchResults.SetGameInfo(txtGameNo.Text, txtStart.Text, Now.ToString("HH:mm"), IIf(txtShuttle.Text = "", 0, txtShuttle.Text), {txtUmpire1.Text, txtUmpire2.Text}, {txtLine1.Text, txtLine2.Text})
        EventClassResult.MatchResults.WriteResult(txtGameNo.Text)
        If blConfigChanged Then
            EventClassResult.MatchResults.WriteConfig2()
        End If

        Me.Close()
        Cursor = Cursors.Default

    End Sub



    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button1.Click
        txtUmpire1.Text = ""
        txtUmpire2.Text = ""
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button2.Click
        txtLine1.Text = ""
        txtLine2.Text = ""
    End Sub

    Private Sub ResultInput_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Releasing the flag here lets the next ResultInput open, including after a normal save,
        ' since both save handlers close the form.
        ResultMain.ResltInputOn = False
    End Sub
End Class
