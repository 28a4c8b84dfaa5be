' Dialog form for entering the detailed result of one match: the score of each set, the players,
' the start and end times and the shuttle count. The constructor fills two lists of legal set
' scores from the game point and the score cap: one list for left-side wins and one for right-side
' wins. It then restores any saved sets into lbScore and puts each side's count of sets won into
' TextBox6 and TextBox7. Picks made by double-click, or by voice through a recognizer shared in
' EventClassResult, add rows until one side has the sets it needs. btnInput_Click then writes the
' rows, times and shuttle count back into the MatchTeamResultDetail passed in, and closes the
' form.
Imports System.ComponentModel


Public Class TeamResultDetail
    ''' <summary>
    ''' The result object that the form edits in place; btnInput_Click writes scores, times and
    ''' shuttle count into it before closing.
    ''' </summary>
    Private mtrdResult As EventManage.MatchTeamResultDetail = Nothing
    ''' <summary>
    ''' pi and no are used only by Button1_Click, which passes them to the print delegate.
    ''' </summary>
    Private pi As PrinterInfo
    Private no As Integer

    ''' <summary>
    ''' Shared by the three txtTime handlers for one keystroke. KeyDown resets wrong_char and
    ''' records the caret in text_pos. KeyPress may set wrong_char to a rejected character.
    ''' TextChanged reads both to restore the caret and strip the character.
    ''' </summary>
    Private wrong_char As String
    Private text_pos As Integer


    ''' <summary>
    ''' Created on the first press of btnHelp and reused after that.
    ''' </summary>
    Private tool As EventManage.ToolTip


    ''' <summary>
    ''' TextBox1 receives the points that win a set, TextBox2 the number of sets and TextBox3 the
    ''' score cap. ent is indexed by Left_Type, so it must hold both sides, and each entrant's
    ''' Value(index) yields a name and a tag value.
    ''' </summary>
    Public Sub New(ByVal gamename As String, ByVal gameno As String, ByVal pt As Int32, ByVal sets As Int32, ByVal maxpt As Integer, ByVal type As String, ByVal result As EventManage.MatchTeamResultDetail, ByVal ent As EventManage.Entrant(), ByVal pr As PrinterInfo, ByVal n As Integer)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        btnHelp.Image = New Bitmap(btnHelp.Width, btnHelp.Height)
        ' Draws the system information icon into a bitmap the size of the button, 2 px smaller on
        ' each axis so it fits inside the border.
        Dim gr As Graphics = Graphics.FromImage(btnHelp.Image)
        gr.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Bilinear
        gr.DrawIcon(SystemIcons.Information, New Rectangle(0, 0, btnHelp.Width - 2, btnHelp.Height - 2))
        gr.Dispose()

        EventManage.Common.SetControlFont(Me, Nothing)

        mtrdResult = result

        txtGameNo.Text = gamename
        ' The Tag keeps the game number separately from the displayed name; Button1_Click prints
        ' using its first space-separated token.
        txtGameNo.Tag = gameno

        pi = pr
        no = n

        TextBox1.Text = pt.ToString
        TextBox2.Text = sets.ToString
        TextBox3.Text = maxpt.ToString

        lblTeam1.Text = ent(EventClassResult.Left_Type.LEFT_SIDE).TeamName
        lblTeam2.Text = ent(EventClassResult.Left_Type.RIGHT_SIDE).TeamName

        ' The candidate lists must be filled before the columns are auto-sized, because
        ' ColumnContent sizing measures the items already present.
        SetLbContents()

        'リストボックスを左右にセットしていく
        Dim col_width_all As Integer = 0
        With lbLeft
            For i As Int32 = 1 To 3
                .Columns(i).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                col_width_all += .Columns(i).Width
                ' lbScore copies lbLeft's column widths so that its rows line up with the
                ' candidate rows.
                lbScore.Columns(i).Width = .Columns(i).Width
            Next
            ' The list width is the column sum plus room for a vertical scroll bar and 5 px of
            ' slack.
            .Width = col_width_all + SystemInformation.VerticalScrollBarWidth + 5
            lbScore.Width = col_width_all
        End With
        col_width_all = 0
        With lbRight
            ' The right list sits 10 px right of the left one, and its columns are sized the same
            ' way.
            .Left = lbLeft.Right + 10
            For i As Int32 = 1 To 3
                .Columns(i).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                col_width_all += .Columns(i).Width
            Next
            .Width = col_width_all + SystemInformation.VerticalScrollBarWidth + 5
        End With


        '得点状況リストにセット
        Dim dropped As Boolean = False
        ' The Tags act as running set counters while the saved points are read; they are copied to
        ' Text only once, after the loop.
        TextBox6.Tag = 0
        TextBox7.Tag = 0

        ' Each entry is expected in the form "left:right"; entries that are Nothing are skipped.
        Dim strP As String() = result.PointString(True, TextBox1.Value)
        For i As Integer = 0 To strP.Length - 1
            If (strP(i) IsNot Nothing) Then
                Dim p As String() = strP(i).Split(":")
                Dim ali_item As New AlignListBoxItem(p(0).Trim, p(1).Trim)
                ' When the saved result has a dropper, every restored row gets Tag -1.
                ' lbSelect_DoubleClick treats that as a forfeit already entered and refuses
                ' further picks.
                If result.dropper >= 0 Then
                    ali_item.Tag = -1
                End If
                lbScore.Items.Add(ali_item)
                ' A non-numeric point marks a forfeit. The other side is given the sets needed to
                ' win, and later rows are no longer counted.
                If p(0).Trim <> "" AndAlso Not IsNumeric(p(0).Trim) Then
                    TextBox6.Tag = 0
                    ' With 3 sets, Ceiling(1.5) = 2 sets go to the right side; with 1 set,
                    ' Ceiling(0.5) = 1.
                    TextBox7.Tag = CInt(Math.Ceiling(sets / 2))
                    dropped = True
                ElseIf p(1).Trim <> "" AndAlso Not IsNumeric(p(1).Trim) Then
                    TextBox6.Tag = CInt(Math.Ceiling(sets / 2))
                    TextBox7.Tag = 0
                    dropped = True
                ElseIf Not dropped Then
                    ' A tied row counts for neither side.
                    If Val(p(0)) > Val(p(1)) Then
                        TextBox6.Tag += 1
                    End If
                    If Val(p(0)) < Val(p(1)) Then
                        TextBox7.Tag += 1
                    End If
                End If
            End If
        Next
        ' With no saved points, the counters' Text is left as the designer set it.
        If strP.Length > 0 Then
            TextBox6.Text = TextBox6.Tag
            TextBox7.Text = TextBox7.Tag
        End If

        'メンバーセット
        txtPlayer11.Text = ent(Left_Type.LEFT_SIDE).Value(result.LPlayer0)(0)
        txtPlayer11.Tag = ent(Left_Type.LEFT_SIDE).Value(result.LPlayer0)(1)
        txtPlayer21.Text = ent(Left_Type.RIGHT_SIDE).Value(result.RPlayer0)(0)
        txtPlayer21.Tag = ent(Left_Type.RIGHT_SIDE).Value(result.RPlayer0)(1)
        ' Only type "D" shows and fills the second player box on each side.
        If type = "D" Then
            txtPlayer12.Visible = True
            txtPlayer12.Text = ent(Left_Type.LEFT_SIDE).Value(result.LPlayer1)(0)
            txtPlayer12.Tag = ent(Left_Type.LEFT_SIDE).Value(result.LPlayer1)(1)

            txtPlayer22.Visible = True
            txtPlayer22.Text = ent(Left_Type.RIGHT_SIDE).Value(result.RPlayer1)(0)
            txtPlayer22.Tag = ent(Left_Type.RIGHT_SIDE).Value(result.RPlayer1)(1)
        End If
        txtStart.Text = result.tmGameStart
        txtEnd.Text = result.tmGameEnd
        ' A shuttle count of 0 is shown as an empty box, and btnInput_Click turns an empty box
        ' back into 0.
        txtShuttle.Text = IIf(result.NumofShuttles = 0, "", result.NumofShuttles)

        Dim dic As New AutoCompleteStringCollection

        ' The score row is laid out from left to right with 10 px gaps: left players, left set
        ' count, lbScore, right set count, right players.
        TextBox6.Left = txtPlayer11.Right + 10
        lbScore.Left = TextBox6.Right + 10
        TextBox7.Left = lbScore.Right + 10
        txtPlayer21.Left = TextBox7.Right + 10
        txtPlayer22.Left = TextBox7.Right + 10

        Label10.Left = lbRight.Right + 10
        ' The start, end and shuttle boxes all align to Label10.Left + 10. Labels 10 to 12 share
        ' the same Left, so this indents every box equally.
        txtStart.Left = Label10.Left + 10
        Label11.Left = lbRight.Right + 10
        txtEnd.Left = Label10.Left + 10
        Label12.Left = lbRight.Right + 10
        txtShuttle.Left = Label10.Left + 10

        lblTeam1.Left = txtPlayer11.Left
        lblTeam2.Left = txtPlayer21.Left

        btnHelp.Left = btnVoice.Right + btnHelp.Margin.Left
        btnHelp.Top = btnVoice.Top
    End Sub

    ''' <summary>
    ''' Each double-click on a candidate row in lbLeft credits a set to the left side, and in
    ''' lbRight to the right side. The voice handler also calls this with a row preselected and
    ''' Nothing as the event args.
    ''' </summary>
    Private Sub lbSelect_DoubleClick(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles lbLeft.DoubleClick, lbRight.DoubleClick

        If CType(sender, ListView).SelectedItems.Count = 0 Then Exit Sub

        Dim intHalfSet As Integer = Math.Ceiling(TextBox2.Value / 2)

        ' Stops adding once either side already has Ceiling(sets / 2) sets; for 3 sets that is 2.
        If CInt(TextBox6.Text) >= intHalfSet OrElse CInt(TextBox7.Text) >= intHalfSet Then Exit Sub

        For i As Integer = 0 To lbScore.Items.Count - 1
            If lbScore.Items(i).Tag = -1 Then
                'すでに棄権が押されている場合は選択できない
                Exit Sub
            End If
        Next

        Dim itmSelP As AlignListBoxItem = CType(CType(sender, ListView).SelectedItems(0), AlignListBoxItem)

        ' Row 0 in each list is the forfeit row built by SetLbContents. DropOutInput supplies the
        ' points for that row, and the picking side is given every set it needs at once.
        If itmSelP.Index = 0 Then
            Dim frmD As New DropOutInput( _
                txtPlayer11.Text & IIf(txtPlayer12.Visible, vbCrLf & txtPlayer12.Text, ""), _
                txtPlayer21.Text & IIf(txtPlayer22.Visible, vbCrLf & txtPlayer22.Text, ""), _
                (sender.name <> "lbLeft"))
            If frmD.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                ' Tag -1 marks the row as a forfeit, which blocks any later picks.
                lbScore.Items.Add(New AlignListBoxItem(frmD.PointL, frmD.PointR)).Tag = -1
                If sender.name = "lbLeft" Then
                    TextBox6.Text = Math.Ceiling(TextBox2.Value / 2)
                    TextBox7.Text = 0
                Else
                    TextBox6.Text = 0
                    TextBox7.Text = Math.Ceiling(TextBox2.Value / 2)
                End If
            End If
        Else

            ' Sub-items 1 and 3 hold the left and right points of the picked row.
            lbScore.Items.Add(New AlignListBoxItem(Trim(itmSelP.SubItems(1).Text), Trim(itmSelP.SubItems(3).Text)))
            If sender.name = "lbLeft" Then
                TextBox6.Text += 1
            Else
                TextBox7.Text += 1
            End If
        End If
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Clears only the picked sets; the result object is untouched until btnInput_Click.
        lbScore.Items.Clear()
        TextBox6.Text = 0
        TextBox7.Text = 0
    End Sub

    ''' <summary>
    ''' Serves both btnInput and btnInputNext; both save and close.
    ''' </summary>
    Private Sub btnInput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInput.Click, btnInputNext.Click

        ' The score is saved only when one side has exactly the sets needed. Otherwise any stored
        ' score is cleared.
        If CInt(TextBox6.Text) = Math.Ceiling(TextBox2.Value / 2) OrElse CInt(TextBox7.Text) = Math.Ceiling(TextBox2.Value / 2) Then
            '一方が規定セットに達したら、あるいは棄権が入力されていたら
            Dim intS As Integer = 0
            ' The array holds at least Ceiling(sets / 2) rows, even when a forfeit ended the match
            ' early.
            Dim intP(IIf(lbScore.Items.Count > Math.Ceiling(TextBox2.Value / 2), lbScore.Items.Count - 1, Math.Ceiling(TextBox2.Value / 2) - 1))() As Integer
            For intS = 0 To lbScore.Items.Count - 1
                intP(intS) = CType(lbScore.Items(intS), AlignListBoxItem)(TextBox1.Value)
            Next
            ' After the loop, intS equals the row count. Example: 3 sets with a forfeit in the
            ' first set leaves one row, so intS = 1 < 2, and row 1 is padded with a dropout pair.
            If intS < Math.Ceiling(TextBox2.Value / 2) Then
                '棄権の場合
                Dim intDP As Integer() = {TextBox1.Value, EventManage.MatchResult.DropoutPoint}
                ' The winner gets the game point and the loser gets DropoutPoint in each padded
                ' row. Left trailing means the right side won.
                If CInt(TextBox6.Text) < CInt(TextBox7.Text) Then
                    intDP = {EventManage.MatchResult.DropoutPoint, TextBox1.Value}
                End If
                For intS = intS To Math.Ceiling(TextBox2.Value / 2) - 1
                    intP(intS) = intDP
                Next
            End If
            mtrdResult.SetResult(intP)
        Else
            ' Clears the stored result only if one exists.
            If mtrdResult.PointString(True, TextBox1.Value)(0) IsNot Nothing Then mtrdResult.SetResult(Nothing)
            lbScore.Clear()
            TextBox6.Text = 0
            TextBox7.Text = 0
        End If

        Dim tmEnd As String = txtEnd.Text
        ' A blank end time is stamped with the current time, but only when the saved result now
        ' has a winner.
        If tmEnd = "" AndAlso mtrdResult.winner >= 0 Then tmEnd = Now.ToString("HH:mm")

        mtrdResult.tmGameStart = txtStart.Text
        mtrdResult.tmGameEnd = tmEnd
        mtrdResult.NumofShuttles = IIf(txtShuttle.Text = "", 0, txtShuttle.Text)

        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs first for each key. A backspace with the caret just after the colon at index 2 moves
    ''' the caret to 2, so the hour digit is deleted rather than the colon.
    ''' </summary>
    Private Sub txtTime_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtStart.KeyDown, txtEnd.KeyDown

        Dim tb As TextBox = CType(sender, TextBox)
        text_pos = tb.SelectionStart
        wrong_char = ""

        If e.KeyCode = Keys.Back Then
            wrong_char = "Back"
            If tb.SelectionStart = 3 Then tb.SelectionStart -= 1
        ElseIf e.KeyCode = Keys.Delete Then
            wrong_char = "Delete"
        End If

    End Sub

    ''' <summary>
    ''' KeyDown has already set wrong_char for Back and Delete, so those keys are not overwritten
    ''' here.
    ''' </summary>
    Private Sub txtTime_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtStart.KeyPress, txtEnd.KeyPress

        ' Any non-digit typed is remembered so TextChanged can strip every occurrence of it. The
        ' colon is not: TextChanged puts it back after the first two digits itself.
        If wrong_char = "" AndAlso Not IsNumeric(e.KeyChar) AndAlso e.KeyChar <> ":"c Then
            wrong_char = e.KeyChar
        End If

    End Sub

    Private Sub txtTime_TextChanged(sender As Object, e As System.EventArgs) Handles txtStart.TextChanged, txtEnd.TextChanged

        Dim tb As TextBox = CType(sender, TextBox)

        ' Backspace puts the caret one before its old spot, a rejected character keeps the caret
        ' where it was, and an accepted digit moves it one place forward.
        If wrong_char = "Back" Then
            tb.SelectionStart = text_pos - 1
        ElseIf wrong_char <> "" Then
            tb.Text = tb.Text.Replace(wrong_char, "")
            tb.SelectionStart = text_pos
        Else
            tb.SelectionStart = text_pos + 1
        End If

        ' The colon is always rebuilt after the first two digits. Example: typing 1,2,3,4 gives
        ' "12:34", and a single digit shows with no colon. A caret landing on the colon is moved
        ' past it.
        If tb.Text.Replace(":", "").Length >= 2 Then
            tb.Text = tb.Text.Replace(":", "").Insert(2, ":")
            If tb.SelectionStart = 2 Then tb.SelectionStart = 3
        Else
            tb.Text = tb.Text.Replace(":", "")
        End If

    End Sub

    ''' <summary>
    ''' An empty time is accepted. Otherwise the text needs an hour of 0–23 and a minute of 0–59, or
    ''' focus stays in the box.
    ''' </summary>
    Private Sub txtTime_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtStart.Validating, txtEnd.Validating

        Dim tb As TextBox = CType(sender, TextBox)
        If tb.Text = "" Then Exit Sub
        Dim tm As String() = tb.Text.Split(":")
        If tm.Length < 2 OrElse Not IsNumeric(tm(0)) OrElse Not IsNumeric(tm(1)) OrElse tm(0) > 23 OrElse tm(1) > 59 Then
            e.Cancel = True
            MsgBox("時刻を入力して下さい", MsgBoxStyle.OkOnly, "エラー")
        End If

    End Sub

    ''' <summary>
    ''' Only 1 or 3 sets are allowed. Every win threshold in the form is Ceiling(TextBox2 / 2), so
    ''' only 1 or 2 sets are needed to win.
    ''' </summary>
    Private Sub TextBox2_Validating(ByVal sender As Object, _
            ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating
        If TextBox2.Value <> 1 AndAlso TextBox2.Value <> 3 Then
            e.Cancel = True
            MsgBox("1か3しか入力できません", MsgBoxStyle.Exclamation, "エラー")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the candidate lists whenever the game point or the cap passes validation.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated, TextBox3.Validated
        SetLbContents()
    End Sub

    ''' <summary>
    ''' Handles both boxes so the game point can never exceed the cap, whichever box was edited.
    ''' </summary>
    Private Sub TextBox3_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating, TextBox3.Validating
        If CInt(TextBox1.Text) > TextBox3.Value Then
            e.Cancel = True
            MsgBox("ポイント以上の点数を設定してください", MsgBoxStyle.Exclamation, "エラー")
        End If
    End Sub

    ''' <summary>
    ''' The left list holds left-side wins and the right list mirrors it, each starting with the
    ''' forfeit row. Example for game point 21 and cap 30: X, then 21-0 to 21-19, then 22-20 to
    ''' 30-28, and finally 30-29.
    ''' </summary>
    Private Sub SetLbContents()

        With lbLeft
            Dim itm As AlignListBoxItem
            .Items.Clear()
            itm = New AlignListBoxItem("", "Ｘ")
            .Items.Add(itm)
            For i As Integer = 0 To CInt(TextBox1.Text) - 2
                itm = New AlignListBoxItem(CInt(TextBox1.Text).ToString, i.ToString)
                .Items.Add(itm)
            Next
            For i As Integer = CInt(TextBox1.Text) + 1 To CInt(TextBox3.Text)
                itm = New AlignListBoxItem(i.ToString, (i - 2).ToString)
                .Items.Add(itm)
            Next
            itm = New AlignListBoxItem(CInt(TextBox3.Text).ToString, (CInt(TextBox3.Text) - 1).ToString)
            .Items.Add(itm)
        End With

        With lbRight
            Dim itm As AlignListBoxItem
            .Items.Clear()

            itm = New AlignListBoxItem("Ｘ", "")
            .Items.Add(itm)
            For i As Integer = 0 To CInt(TextBox1.Text) - 2
                itm = New AlignListBoxItem(i.ToString, CInt(TextBox1.Text).ToString)
                .Items.Add(itm)
            Next
            For i As Integer = CInt(TextBox1.Text) + 1 To CInt(TextBox3.Text)
                itm = New AlignListBoxItem((i - 2).ToString, i.ToString)
                .Items.Add(itm)
            Next
            itm = New AlignListBoxItem((CInt(TextBox3.Text) - 1).ToString, CInt(TextBox3.Text).ToString)
            .Items.Add(itm)
        End With

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Passes the umpire, the first word of the game number and the stored number to the
        ' printer delegate.
        pi.PrintPara.Invoke(pi.Umpire, txtGameNo.Tag.ToString.Split(" ")(0), no)
    End Sub


    Private Sub btnVoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVoice.Click

        ' The button text doubles as a busy flag while the recognizer is being built.
        If btnVoice.Text = "初期化中" Then Exit Sub

        ' The recognizer lives in EventClassResult so it outlives this form. It is created once,
        ' set to the current cap, and then toggled open or closed on each click.
        If EventClassResult.RecogResultDetail Is Nothing Then
            btnVoice.Text = "初期化中"
            btnVoice.Update()
            EventClassResult.RecogResultDetail = New clsRecogVoice(True, CInt(TextBox3.Text), clsRecogVoice.RecogType.Recognized)
            ' Handlers are attached here only when the recognizer is new; when it already exists,
            ' TeamResultDetail_Load attaches them.
            AddHandler EventClassResult.RecogResultDetail.RecogText, AddressOf RecogResultDetail_RecogText
            AddHandler EventClassResult.RecogResultDetail.StatusChanged, AddressOf RecogResultDetail_StatusChanged
        End If

        If EventClassResult.RecogResultDetail.Point <> CInt(TextBox3.Text) Then
            EventClassResult.RecogResultDetail.ChangePoint(True, CInt(TextBox3.Text))
        End If

        If EventClassResult.RecogResultDetail.Opened Then
            EventClassResult.RecogResultDetail.Close()
        Else
            EventClassResult.RecogResultDetail.Open()
        End If

    End Sub

    Private Sub RecogResultDetail_RecogText(ByVal tp As clsRecogVoice.RecogType, ByVal text As String)

        If tp = clsRecogVoice.RecogType.Recognized Then
            ' Commands arrive as comma-separated words; the first word picks the action.
            Dim strCommand As String() = text.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
            Select Case strCommand(0)
                Case "取消"
                    ' Removes the last row and recounts the sets. Any row where left is not
                    ' greater counts for the right side.
                    If lbScore.Items.Count = 0 Then Exit Sub
                    Dim intPointL As Integer = 0
                    Dim intPointR As Integer = 0
                    lbScore.Items.RemoveAt(lbScore.Items.Count - 1)
                    For intI As Integer = 0 To lbScore.Items.Count - 1
                        Dim point As Integer() = CType(lbScore.Items(intI), AlignListBoxItem)(CInt(TextBox3.Text))
                        If point(0) > point(1) Then
                            intPointL += 1
                        Else
                            intPointR += 1
                        End If
                    Next
                    TextBox6.Text = intPointL
                    TextBox7.Text = intPointR
                Case "戻る"
                    btnInput.PerformClick()
                Case "クリア"
                    btnClear.PerformClick()
                Case "棄権"
                    If strCommand.Length < 2 Then Exit Sub
                    ' "左" means the left side forfeits, so the forfeit row of lbRight is picked
                    ' and the right side wins.
                    Dim lvw As ListView = IIf(strCommand(1) = "左", lbRight, lbLeft)
                    lvw.Items(0).Selected = True
                    Call lbSelect_DoubleClick(lvw, Nothing)
                Case "次へ"
                    btnInputNext.PerformClick()
                Case Else
                    If strCommand.Length < 2 OrElse Not IsNumeric(strCommand(0)) OrElse Not IsNumeric(strCommand(1)) Then Exit Sub
                    Dim lvw As ListView
                    Dim col As Integer
                    Dim point As String
                    ' The larger value picks the list, and the loser's point finds the row.
                    ' Example: "21,15" searches lbLeft column 3 for "15" and picks 21-15. Equal
                    ' values go to lbRight.
                    If CInt(strCommand(0)) > CInt(strCommand(1)) Then
                        lvw = lbLeft : col = 3 : point = strCommand(1)
                    Else
                        lvw = lbRight : col = 1 : point = strCommand(0)
                    End If
                    For Each lvi As ListViewItem In lvw.Items
                        If lvi.SubItems(col).Text.Trim = point Then
                            lvi.Selected = True
                            Exit For
                        End If
                    Next
                    Call lbSelect_DoubleClick(lvw, Nothing)
            End Select
        End If

    End Sub

    Private Delegate Sub StatusChangedDelegate()
    Private Sub RecogResultDetail_StatusChanged(ByVal opened As Boolean)
        ' Recognizer events may arrive off the UI thread, so the button text is set through
        ' Invoke.
        Me.Invoke(New StatusChangedDelegate(Sub() btnVoice.Text = IIf(opened, "認識中", "音声入力")))
    End Sub

    Private Sub TeamResultDetail_Closed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If EventClassResult.RecogResultDetail IsNot Nothing Then
            RemoveHandler EventClassResult.RecogResultDetail.RecogText, AddressOf RecogResultDetail_RecogText
            RemoveHandler EventClassResult.RecogResultDetail.StatusChanged, AddressOf RecogResultDetail_StatusChanged
            ' Recognition is left running only when the form closed with DialogResult.Yes; its
            ' handlers are always detached.
            If EventClassResult.RecogResultDetail.Opened = True AndAlso Me.DialogResult <> Windows.Forms.DialogResult.Yes Then
                EventClassResult.RecogResultDetail.Close()
            End If
        End If
    End Sub

    Private Sub TeamResultDetail_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        If EventClassResult.RecogResultDetail IsNot Nothing Then
            AddHandler EventClassResult.RecogResultDetail.RecogText, AddressOf RecogResultDetail_RecogText
            AddHandler EventClassResult.RecogResultDetail.StatusChanged, AddressOf RecogResultDetail_StatusChanged
            If EventClassResult.RecogResultDetail.Opened = True Then btnVoice.Text = "認識中"
        End If

    End Sub

    ''' <summary>
    ''' The help tooltip stays up only while the button is held down: MouseDown shows it below the
    ''' button, and MouseUp hides it.
    ''' </summary>
    Private Sub btnHelp_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnHelp.MouseDown
        If tool Is Nothing Then tool = New EventManage.ToolTip
        tool.DisableTimer()
        tool.Show("音声入力ボタンをクリックすることで音声による得点入力を行います" & vbCrLf & "（ＰＣマイクを使用します）" & vbCrLf & "音声による入力は以下の音声コマンドを発声することで認識されます" _
                  & vbCrLf & " 左ポイント 右ポイント |例 ラブ トゥエンティワン" _
                  & vbCrLf & " 棄権 左/右　　　　　　|例 棄権 左（スコアシートの左側が棄権する場合）" _
                  & vbCrLf & " 戻る　　　　　　　　　|入力内容を保存してウィンドウを閉じます" _
                  & vbCrLf & " 次へ　　　　　　　　　|入力内容を保存して次の試合のウィンドウを開きます" _
                  & vbCrLf & " クリア　　　　　　　　|得点（セット）をクリアします" _
                  & vbCrLf & " 取消　　　　　　　　　|得点（セット）を一つ取消します", btnHelp, 0, btnHelp.Height + btnHelp.Margin.Vertical)
    End Sub

    Private Sub btnHelp_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnHelp.MouseUp
        If tool IsNot Nothing AndAlso tool.Active Then
            tool.Hide(btnHelp)
        End If
    End Sub

End Class
