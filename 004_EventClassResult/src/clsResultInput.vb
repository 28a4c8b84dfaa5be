Imports EventManage
''' <summary>
''' The individual result entry form that ResultInput (020), ResultInputWeb (017) and
''' ResultClientInput (016) build on. The constructor creates all the shared controls, so a form
''' without a designer of its own (016) still has them. The derived form fills the game and saves it.
''' </summary>
Public Class clsResultInput
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by the derived constructor when the game can't be shown; the callers read it as error_.
    ''' </summary>
    Public inzError As Boolean = False
    Public ReadOnly Property error_() As Boolean
        Get
            Return inzError
        End Get
    End Property

    ' While Ctrl is held (also in the retirement dialog, which passes it on), one click in a
    ' score list enters the score.
    Private blCtrl As Boolean = False

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Fills the two pick lists from the points (TextBox1) and the cap (TextBox3). With 21 points and
    ''' a cap of 30, lbLeft holds: Ｘ, 21-0 to 21-19, 22-20 to 30-28, 30-29. lbRight is its mirror.
    ''' </summary>
    Protected Sub SetLbContents()
        Dim pt As Integer = CInt(Val(TextBox1.Text))
        Dim mx As Integer = CInt(Val(TextBox3.Text))
        lbLeft.Items.Clear()
        lbRight.Items.Clear()
        lbLeft.Items.Add(New AlignListBoxItem("", "Ｘ"))
        lbRight.Items.Add(New AlignListBoxItem("Ｘ", ""))
        For i As Integer = 0 To pt - 2
            lbLeft.Items.Add(New AlignListBoxItem(pt.ToString, i.ToString))
            lbRight.Items.Add(New AlignListBoxItem(i.ToString, pt.ToString))
        Next
        For i As Integer = pt + 1 To mx
            lbLeft.Items.Add(New AlignListBoxItem(i.ToString, (i - 2).ToString))
            lbRight.Items.Add(New AlignListBoxItem((i - 2).ToString, i.ToString))
        Next
        If mx > pt Then
            lbLeft.Items.Add(New AlignListBoxItem(mx.ToString, (mx - 1).ToString))
            lbRight.Items.Add(New AlignListBoxItem((mx - 1).ToString, mx.ToString))
        End If
    End Sub

    ''' <summary>
    ''' Lays the players, the game counts and the entered scores out in one row centred over the
    ''' two pick lists, and the times and officials to the right of them. In court mode
    ''' (blNextMatchMode) the two buttons that record a win and go on to the next game are shown
    ''' under the players.
    ''' </summary>
    Protected Sub SetPos(ByVal blNextMatchMode As Boolean)
        Dim mid As Integer = (lbLeft.Left + lbRight.Right) \ 2
        lbScore.Left = mid - lbScore.Width \ 2
        TextBox6.Left = lbScore.Left - 8 - TextBox6.Width
        TextBox7.Left = lbScore.Right + 8
        txtPlayer11.Left = TextBox6.Left - 8 - txtPlayer11.Width
        txtPlayer12.Left = txtPlayer11.Left
        txtTeam11.Left = txtPlayer11.Left - 4 - txtTeam11.Width
        txtTeam12.Left = txtTeam11.Left
        txtPlayer21.Left = TextBox7.Right + 8
        txtPlayer22.Left = txtPlayer21.Left
        txtTeam21.Left = txtPlayer21.Right + 4
        txtTeam22.Left = txtTeam21.Left

        For Each c As Control In New Control() {Label10, Label11, Label12, Label13}
            c.Left = lbRight.Right + 10
        Next
        For Each c As Control In New Control() {txtStart, txtEnd, txtShuttle, txtUmpire1}
            c.Left = Label10.Left + 10
        Next

        btnLNextPrint.Visible = blNextMatchMode
        btnRNextPrint.Visible = blNextMatchMode
        If blNextMatchMode Then
            Dim bottom As Integer = IIf(txtPlayer12.Visible, txtPlayer12.Bottom, txtPlayer11.Bottom)
            btnLNextPrint.Top = bottom + 5
            btnRNextPrint.Top = bottom + 5
            btnLNextPrint.Left = txtPlayer11.Left
            btnRNextPrint.Left = txtPlayer21.Left
            ' The panel moves down under the buttons, so the form grows by as much.
            Me.ClientSize = New Size(Me.ClientSize.Width, Me.ClientSize.Height + btnLNextPrint.Height + 5)
        End If
    End Sub

    ''' <summary>
    ''' Enters the score picked in lbLeft (left wins) or lbRight (right wins). Row 0 is the
    ''' retirement row: it asks for the points reached and gives the game count to the other side.
    ''' </summary>
    Private Sub lbSelect_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbLeft.DoubleClick, lbRight.DoubleClick
        Dim lvw As ListView = CType(sender, ListView)
        If lvw.SelectedItems.Count = 0 Then Exit Sub

        Dim half As Integer = Math.Ceiling(TextBox2.Value / 2)
        ' No more scores once a side has the games it needs or a retirement is entered.
        If CInt(TextBox6.Text) >= half OrElse CInt(TextBox7.Text) >= half Then Exit Sub
        For Each itm As ListViewItem In lbScore.Items
            If itm.Tag IsNot Nothing AndAlso itm.Tag = -1 Then Exit Sub
        Next

        Dim blLeft As Boolean = lvw Is lbLeft
        Dim sel As AlignListBoxItem = CType(lvw.SelectedItems(0), AlignListBoxItem)
        If sel.Index = 0 Then
            Dim frmD As New DropOutInput(
                txtPlayer11.Text & IIf(txtPlayer12.Visible, vbCrLf & txtPlayer12.Text, ""),
                txtPlayer21.Text & IIf(txtPlayer22.Visible, vbCrLf & txtPlayer22.Text, ""), Not blLeft)
            If frmD.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            lbScore.Items.Add(New AlignListBoxItem(frmD.PointL, frmD.PointR)).Tag = -1
            TextBox6.Text = IIf(blLeft, half, 0)
            TextBox7.Text = IIf(blLeft, 0, half)
        Else
            lbScore.Items.Add(New AlignListBoxItem(Trim(sel.SubItems(1).Text), Trim(sel.SubItems(3).Text)))
            If blLeft Then
                TextBox6.Text = CInt(TextBox6.Text) + 1
            Else
                TextBox7.Text = CInt(TextBox7.Text) + 1
            End If
        End If
    End Sub

    Private Sub lbSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbLeft.Click, lbRight.Click
        If blCtrl Then lbSelect_DoubleClick(sender, e)
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        lbScore.Items.Clear()
        TextBox6.Text = 0
        TextBox7.Text = 0
    End Sub

    ''' <summary>
    ''' Takes back the last entered score and recounts the games from the rest.
    ''' </summary>
    Private Sub RemoveLastScore()
        If lbScore.Items.Count = 0 Then Exit Sub
        lbScore.Items.RemoveAt(lbScore.Items.Count - 1)
        Dim l As Integer = 0, r As Integer = 0
        For Each itm As AlignListBoxItem In lbScore.Items
            Dim p As Integer() = itm(TextBox1.Value)
            If p(0) > p(1) Then l += 1 Else r += 1
        Next
        TextBox6.Text = l
        TextBox7.Text = r
    End Sub

    ''' <summary>
    ''' Keyboard entry: Ctrl held = one click enters a score; in a score list Space enters the
    ''' selected score, Left/Right switch between the lists, and Back takes back the last score.
    ''' </summary>
    Public Sub Form1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.ControlKey Then
            blCtrl = True
            Exit Sub
        End If
        If Not (lbLeft.Focused OrElse lbRight.Focused) Then Exit Sub
        Dim lvw As ListView = IIf(lbLeft.Focused, lbLeft, lbRight)
        Select Case e.KeyCode
            Case Keys.Space
                lbSelect_DoubleClick(lvw, e)
            Case Keys.Left, Keys.Right
                Dim other As ListView = IIf(e.KeyCode = Keys.Left, lbLeft, lbRight)
                If other IsNot lvw AndAlso lvw.SelectedItems.Count > 0 AndAlso lvw.SelectedItems(0).Index < other.Items.Count Then
                    other.Items(lvw.SelectedItems(0).Index).Selected = True
                End If
                other.Focus()
            Case Keys.Back
                RemoveLastScore()
            Case Else
                Exit Sub
        End Select
        e.Handled = True
    End Sub

    Public Sub Form1_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.ControlKey Then blCtrl = False
    End Sub

    Private Sub TextBox3_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating, TextBox3.Validating
        ' The points to win must not exceed the cap.
        If TextBox1.Value > TextBox3.Value Then
            e.Cancel = True
            MsgBox("ポイント以上の点数を設定してください", MsgBoxStyle.Exclamation, "エラー")
        End If
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated, TextBox3.Validated
        SetLbContents()
    End Sub

    Private Sub btnVoice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVoice.Click
        With EventClassResult.RecogResultDetail
            If .Point <> TextBox1.Value Then .ChangePoint(True, TextBox1.Value)
            If .Opened Then .Close() Else .Open()
        End With
    End Sub

    ''' <summary>
    ''' Spoken commands: "取消" takes back a score, "戻る" saves, "クリア" clears, "棄権,左|右" opens
    ''' the retirement of that side, and "l,r" enters that score.
    ''' </summary>
    Private Sub Recog_RecogText(ByVal tp As clsRecogVoice.RecogType, ByVal text As String)
        If tp <> clsRecogVoice.RecogType.Recognized Then Exit Sub
        Dim cmd As String() = text.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
        If cmd.Length = 0 Then Exit Sub
        Select Case cmd(0)
            Case "取消"
                RemoveLastScore()
            Case "戻る"
                btnInput.PerformClick()
            Case "クリア"
                btnClear.PerformClick()
            Case "棄権"
                If cmd.Length < 2 Then Exit Sub
                Dim lvw As ListView = IIf(cmd(1) = "左", lbRight, lbLeft)
                lvw.Items(0).Selected = True
                lbSelect_DoubleClick(lvw, Nothing)
            Case Else
                If cmd.Length < 2 OrElse Not IsNumeric(cmd(0)) OrElse Not IsNumeric(cmd(1)) Then Exit Sub
                Dim blLeft As Boolean = CInt(cmd(0)) > CInt(cmd(1))
                Dim lvw As ListView = IIf(blLeft, lbLeft, lbRight)
                Dim col As Integer = IIf(blLeft, 3, 1)
                Dim point As String = IIf(blLeft, cmd(1), cmd(0))
                For Each lvi As ListViewItem In lvw.Items
                    If lvi.SubItems(col).Text.Trim = point Then
                        lvi.Selected = True
                        lbSelect_DoubleClick(lvw, Nothing)
                        Exit For
                    End If
                Next
        End Select
    End Sub

    Private Sub Recog_StatusChanged(ByVal opened As Boolean)
        If Me.IsHandleCreated Then Me.BeginInvoke(New MethodInvoker(Sub() btnVoice.Text = IIf(opened, "認識中", "音声入力")))
    End Sub

    Private Sub clsResultInput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AddHandler EventClassResult.RecogResultDetail.RecogText, AddressOf Recog_RecogText
        AddHandler EventClassResult.RecogResultDetail.StatusChanged, AddressOf Recog_StatusChanged
    End Sub

    Private Sub clsResultInput_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        RemoveHandler EventClassResult.RecogResultDetail.RecogText, AddressOf Recog_RecogText
        RemoveHandler EventClassResult.RecogResultDetail.StatusChanged, AddressOf Recog_StatusChanged
        If EventClassResult.RecogResultDetail.Opened Then EventClassResult.RecogResultDetail.Close()
    End Sub
End Class
