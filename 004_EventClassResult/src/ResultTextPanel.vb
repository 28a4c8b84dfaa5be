' Shows and edits one game of a team match as a row: a title, left and right entry-number boxes
' with read-only name boxes (one slot per side for singles, two for doubles), a change checkbox
' per slot, a score list, and a won-games label per side. The constructor builds and lays out the
' controls, and SetContent must run next because every handler reads the detail and ent fields it
' fills. A typed number is checked by NoTextCheck, then NoTextInput writes it into the detail's
' Player or MCPlayer arrays and raises TextInput. Name boxes and unchecked change checkboxes open
' a menu of eligible entrants, and a picked item goes through the same NoTextInput path. Clicking
' the score list opens a TeamResultDetail dialog and copies its result back.
Imports System.ComponentModel
Imports EventManage

Public Class ResultTextPanel
    Inherits System.Windows.Forms.Panel

    ''' <summary>
    ''' In every event the first argument is the panel's own number from the constructor, side is 0
    ''' for left and 1 for right, and pos is the slot within a side.
    ''' </summary>
    Public Delegate Sub NumberReturnEventHandler(ByVal i As Integer, ByVal pos As Integer)
    Public Delegate Sub ResultGetEventHandler(ByVal i As Integer)
    Public Delegate Sub TextInputEventHandler(ByVal i As Integer, ByVal side As Integer, ByVal pos As Integer, ByVal mc As Boolean)
    ''' <summary>
    ''' top and left carry the position of the dialog that just closed, so a handler can open the
    ''' next one in the same place.
    ''' </summary>
    Public Delegate Sub NeedNextGameEventHandler(ByVal no As Integer, ByVal top As Integer, ByVal left As Integer)

    ''' <summary>
    ''' Index identifying this panel in every event it raises.
    ''' </summary>
    Private no As Integer
    Private point As Integer
    ''' <summary>
    ''' Number of score rows shown, and the base for Ceiling(game / 2), the games a side is given
    ''' when the other side's score is not a number.
    ''' </summary>
    Private game As Integer
    Private maxpoint As Integer
    ''' <summary>
    ''' "S" when the constructor's gt is 1, otherwise "D"; it decides whether each side has one slot
    ''' or two.
    ''' </summary>
    Private type As String
    ''' <summary>
    ''' Compared with field 2 of an entrant record to decide who may play in this game.
    ''' </summary>
    Private kind As String
    ''' <summary>
    ''' Filled by SetContent and written in place by NoTextInput, the checkbox handler and the
    ''' dialog call.
    ''' </summary>
    Dim detail As MatchTeamResultDetail = Nothing
    ''' <summary>
    ''' Index 0 is the left side's entrants and index 1 the right side's, picked by Tag(0) of the
    ''' control that was clicked.
    ''' </summary>
    Dim ent() As Entrant = Nothing
    Private gameno As String = ""
    Private pi As PrinterInfo
    Private lblGameName As New Label With {.Font = Common.TitleFont}
    ''' <summary>
    ''' These four arrays hold one box per side for singles and two for doubles, and each box's Tag
    ''' is {side, slot}.
    ''' </summary>
    Private txtLName() As TextBox
    Private txtRName() As TextBox
    Private txtLNo() As NumericTextBox
    Private txtRNo() As NumericTextBox
    Private lblLeft As New Label With {.BackColor = Color.LightSkyBlue, .TextAlign = ContentAlignment.MiddleCenter}
    Private lblRight As New Label With {.BackColor = Color.LightSkyBlue, .TextAlign = ContentAlignment.MiddleCenter}
    ''' <summary>
    ''' Its height is set from one row's height times the game count, so every game fits without
    ''' scrolling.
    ''' </summary>
    Private WithEvents lbScore As New ListView With {.View = View.Details, .HeaderStyle = ColumnHeaderStyle.None, .MultiSelect = False, .Height = 44}
    Private WithEvents cmsMenu As New ContextMenuStrip
    ''' <summary>
    ''' AutoCheck is off, so a click never toggles the box by itself; chLMC0_Click decides, and
    ''' Checked is set only after a pick. The Name is matched in that handler.
    ''' </summary>
    Private WithEvents chLMC0 As New CheckBox With {.AutoCheck = False, .AutoSize = True, .Tag = New Integer() {0, 0}, .Name = "chLMC0"}
    ''' <summary>
    ''' Left as Nothing for singles; the constructor creates it only for doubles, and the WithEvents
    ''' field hooks the click handler on assignment.
    ''' </summary>
    Private WithEvents chLMC1 As CheckBox = Nothing
    Private WithEvents chRMC0 As New CheckBox With {.AutoCheck = False, .AutoSize = True, .Tag = New Integer() {1, 0}, .Name = "chRMC0"}
    Private WithEvents chRMC1 As CheckBox = Nothing
    Private ToolTip1 As New EventManage.ToolTip
    ''' <summary>
    ''' Holds the checkbox whose click opened the menu; while it is set, a chosen number goes into
    ''' the MCPlayer arrays instead of Player.
    ''' </summary>
    Private chkSender As CheckBox = Nothing

    Public Event NumberReturn As NumberReturnEventHandler
    Public Event ResultGet As ResultGetEventHandler
    Public Event TextInput As TextInputEventHandler
    Public Event NeedNextGame As NeedNextGameEventHandler

    ''' <summary>
    ''' MaxStr is the longest title text in use, and the title label is sized to it so panels built
    ''' with the same MaxStr line up.
    ''' </summary>
    Public Sub New(ByVal n As Integer, ByVal gn As String, ByVal p As Integer, ByVal g As Integer, ByVal mp As Integer, ByVal gt As Integer, ByVal gk As String, ByVal pr As PrinterInfo, ByVal MaxStr As String)
        Me.no = n
        Me.point = p
        Me.game = g
        Me.maxpoint = mp
        Me.type = IIf(gt = 1, "S", "D")
        Me.kind = gk
        Me.pi = pr
        Common.SetControlFont(Me, Nothing)
        Me.lblGameName.Text = gn
        Me.lblGameName.Font = Common.TitleFont
        Me.Controls.Add(Me.chLMC0)
        Me.Controls.Add(Me.chRMC0)
        Dim strMsg As String = "選手変更する時にチェックします"
        Me.ToolTip1.SetToolTip(Me.chLMC0, strMsg)
        Me.ToolTip1.SetToolTip(Me.chRMC0, strMsg)
        Dim lg As Label
        If Me.type = "S" Then
            ReDim Me.txtLName(0)
            Me.txtLName(0) = CreateNameText(New Integer() {0, 0})
            ReDim Me.txtRName(0)
            Me.txtRName(0) = CreateNameText(New Integer() {1, 0})
            ReDim Me.txtLNo(0)
            Me.txtLNo(0) = CreateNoText(New Integer() {0, 0})
            ReDim Me.txtRNo(0)
            Me.txtRNo(0) = CreateNoText(New Integer() {1, 0})
        ElseIf Me.type = "D" Then
            ReDim Me.txtLName(1)
            Me.txtLName(0) = CreateNameText(New Integer() {0, 0})
            Me.txtLName(1) = CreateNameText(New Integer() {0, 1})
            ReDim Me.txtRName(1)
            Me.txtRName(0) = CreateNameText(New Integer() {1, 0})
            Me.txtRName(1) = CreateNameText(New Integer() {1, 1})
            ReDim Me.txtLNo(1)
            Me.txtLNo(0) = CreateNoText(New Integer() {0, 0})
            Me.txtLNo(1) = CreateNoText(New Integer() {0, 1})
            ReDim Me.txtRNo(1)
            Me.txtRNo(0) = CreateNoText(New Integer() {1, 0})
            Me.txtRNo(1) = CreateNoText(New Integer() {1, 1})
            Me.chLMC1 = New CheckBox With {.AutoCheck = False, .AutoSize = True, .Tag = New Integer() {0, 1}, .Name = "chLMC1"}
            Me.chRMC1 = New CheckBox With {.AutoCheck = False, .AutoSize = True, .Tag = New Integer() {1, 1}, .Name = "chRMC1"}
            Me.Controls.Add(Me.chLMC1)
            Me.Controls.Add(Me.chRMC1)
            Me.ToolTip1.SetToolTip(Me.chLMC1, strMsg)
            Me.ToolTip1.SetToolTip(Me.chRMC1, strMsg)
        End If
        Me.BorderStyle = BorderStyle.Fixed3D
        Me.Controls.Add(Me.lblGameName)
        Me.Controls.Add(Me.lblLeft)
        Me.Controls.Add(Me.lblRight)
        Me.Controls.Add(Me.lbScore)
        ' Three placeholder rows are added only to measure the columns; column 0 is kept at zero
        ' width.
        With Me.lbScore
            .Columns.Add("", 0, HorizontalAlignment.Left)
            .Columns.Add("", 60, HorizontalAlignment.Right)
            .Columns.Add("", 60, HorizontalAlignment.Center)
            .Columns.Add("", 60, HorizontalAlignment.Right)
            .Items.Add(New AlignListBoxItem("", "Ｘ"))
            .Items.Add(New AlignListBoxItem("", "Ｘ"))
            .Items.Add(New AlignListBoxItem("", "Ｘ"))
            ' The list width is the sum of the three auto-sized columns plus its border; for
            ' example 40 + 30 + 40 with a 4 px border gives 114.
            Dim wid As Integer = 0
            For i As Integer = 1 To 3
                .Columns(i).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                wid += .Columns(i).Width
            Next
            .Width = wid + .Width - .ClientSize.Width
            ' For example, rows of 17 px, game 3 and a 4 px border give 17 * 3 + 4 + 2 = 57 px;
            ' the placeholder rows are then cleared.
            .Height = .Items(0).Bounds.Height * Me.game + .Height - .ClientSize.Height + 2
            .Items.Clear()
        End With
        lg = New Label With {.Font = Me.lblGameName.Font, .Text = MaxStr}
        Me.lblGameName.Width = lg.PreferredWidth
        Me.lblGameName.Left = 1


        ' Controls are placed left to right, each from the right edge of the one before: title,
        ' number, name, checkbox, left label, score list, right label, right number, name and
        ' checkbox.
        Me.txtLNo(0).Left = Me.lblGameName.Right + 5
        Me.txtLNo(0).Top = 1
        Me.txtLName(0).Left = Me.txtLNo(0).Right + 5
        Me.txtLName(0).Top = Me.txtLNo(0).Top
        Me.chLMC0.Left = Me.txtLName(0).Right + 5
        Me.chLMC0.Top = (Me.txtLName(0).Height - Me.chLMC0.Height) \ 2 + Me.txtLName(0).Top

        ' The won-games labels are made wide enough for the two-digit text "11".
        lg = New Label With {.Font = Me.lblLeft.Font, .Text = "11"}
        Me.lblLeft.Width = lg.PreferredWidth
        Me.lblLeft.Height = lg.PreferredHeight
        Me.lblLeft.Left = Me.chLMC0.Right + 10
        Me.lblLeft.Top = Me.lbScore.Height \ 5
        Me.lbScore.Left = Me.lblLeft.Right + 10
        Me.lbScore.Top = Me.txtLNo(0).Top
        Me.lblRight.Width = Me.lblLeft.Width
        Me.lblRight.Height = Me.lblLeft.Height
        Me.lblRight.Left = Me.lbScore.Right + 10
        Me.lblRight.Top = Me.lblLeft.Top
        Me.txtRNo(0).Left = Me.lblRight.Right + 10
        Me.txtRNo(0).Top = Me.txtLNo(0).Top
        Me.txtRName(0).Left = Me.txtRNo(0).Right + 5
        Me.txtRName(0).Top = Me.txtLNo(0).Top
        Me.chRMC0.Left = Me.txtRName(0).Right + 5
        Me.chRMC0.Top = Me.chLMC0.Top
        ' The panel's width includes room for a vertical scrollbar on top of the last checkbox and
        ' the border.
        Me.Width = Me.chRMC0.Right + (Me.Width - Me.ClientSize.Width) + SystemInformation.VerticalScrollBarWidth
        Me.Height = Me.txtRName(0).Bottom + (Me.Height - Me.ClientSize.Height) + 1

        ' In doubles the second slot of each side goes 5 px below the first and the panel grows to
        ' fit it.
        If Me.type = "D" Then
            Me.txtLNo(1).Left = Me.txtLNo(0).Left
            Me.txtLNo(1).Top = Me.txtLNo(0).Bottom + 5
            Me.txtLName(1).Left = Me.txtLName(0).Left
            Me.txtLName(1).Top = Me.txtLName(0).Bottom + 5
            Me.chLMC1.Left = Me.chLMC0.Left
            Me.chLMC1.Top = (Me.txtLName(1).Height - Me.chLMC1.Height) \ 2 + Me.txtLName(1).Top
            Me.txtRNo(1).Left = Me.txtRNo(0).Left
            Me.txtRNo(1).Top = Me.txtRNo(0).Bottom + 5
            Me.txtRName(1).Left = Me.txtRName(0).Left
            Me.txtRName(1).Top = Me.txtRName(0).Bottom + 5
            Me.chRMC1.Left = Me.chRMC0.Left
            Me.chRMC1.Top = Me.chLMC1.Top
            Me.Height = Me.txtRName(1).Bottom + (Me.Height - Me.ClientSize.Height) + 1
        End If
        ' The panel and the score list are made to differ by 5 px in height, growing whichever is
        ' smaller.
        If Me.Height - 5 > Me.lbScore.Height Then
            Me.lbScore.Height = Me.Height - 5
        Else
            Me.Height = Me.lbScore.Height + 5
        End If
        ' In singles the single row is moved down to the title's top, a quarter of the panel
        ' height.
        Me.lblGameName.Top = Me.Height \ 4
        If Me.type = "S" Then
            Me.txtLNo(0).Top = Me.lblGameName.Top
            Me.txtLName(0).Top = Me.txtLNo(0).Top
            Me.chLMC0.Top = (Me.txtLName(0).Height - Me.chLMC0.Height) \ 2 + Me.txtLName(0).Top
            Me.txtRNo(0).Top = Me.txtLNo(0).Top
            Me.txtRName(0).Top = Me.txtLNo(0).Top
            Me.chRMC0.Top = Me.chLMC0.Top
        End If
        Common.SetControlFont(Me.cmsMenu, Nothing)
    End Sub

    ''' <summary>
    ''' The width comes from a throwaway box holding ten full-width characters; the real box is
    ''' read-only, so a name only changes through the menu opened on click.
    ''' </summary>
    Private Function CreateNameText(ByVal tag() As Integer) As TextBox
        Dim txt As New TextBox With {.Text = "あいうえおかきくけこ"}
        Dim txtWidth As Integer = txt.PreferredSize.Width
        txt = New TextBox With {.BackColor = Color.White, .BorderStyle = BorderStyle.FixedSingle, .TabStop = False, .Width = txtWidth, .ReadOnly = True, .Tag = tag}
        AddHandler txt.Click, AddressOf NameTextClick
        Me.Controls.Add(txt)
        Return txt
    End Function

    ''' <summary>
    ''' The width is measured from a throwaway box showing "30"; Validating checks the number and
    ''' Validated stores it, and Enter and Click select the whole text so typing replaces it.
    ''' </summary>
    Private Function CreateNoText(ByVal tag() As Integer) As NumericTextBox
        Dim txt As New NumericTextBox With {.Text = "30"}
        Dim txtWidth As Integer = txt.PreferredSize.Width
        txt = New NumericTextBox With {.TextAlign = HorizontalAlignment.Center, .Width = txtWidth, .MaxLength = 3, .ReadOnly = False, .Tag = tag}
        AddHandler txt.Validating, AddressOf NoTextCheck
        AddHandler txt.Validated, AddressOf NoTextInput
        AddHandler txt.KeyDown, AddressOf NoTextKeyDown
        AddHandler txt.Enter, AddressOf NoTextEnter
        AddHandler txt.Click, AddressOf NoTextEnter
        Me.Controls.Add(txt)
        Return txt
    End Function

    ''' <summary>
    ''' gn is kept for error messages and the dialog title; pl and pr become ent(0) and ent(1).
    ''' </summary>
    Public Sub SetContent(ByVal gn As String, ByVal dtl As MatchTeamResultDetail, ByVal pl As Entrant, ByVal pr As Entrant)
        Me.gameno = gn
        ' AndAlso binds tighter than OrElse, so the arrays are resized only when their length does
        ' not match the game type, to 1 for singles or 2 for doubles.
        If Me.type = "S" AndAlso dtl.Player0.Length = 2 OrElse Me.type = "D" AndAlso dtl.Player0.Length = 1 Then
            Array.Resize(dtl.Player0, IIf(Me.type = "S", 1, 2))
            Array.Resize(dtl.Player1, IIf(Me.type = "S", 1, 2))
            Array.Resize(dtl.MCPlayer0, IIf(Me.type = "S", 1, 2))
            Array.Resize(dtl.MCPlayer1, IIf(Me.type = "S", 1, 2))
        End If
        Me.detail = dtl
        Me.ent = {pl, pr}
        ' A slot is filled only when its number is a key of that side's entrants: field 0 becomes
        ' the name and field 1 the tooltip. A nonzero MCPlayer entry checks the box and locks the
        ' number box.
        If pl.Values.ContainsKey(dtl.LPlayer0) Then
            Me.txtLNo(0).Text = dtl.LPlayer0
            Me.txtLName(0).Text = pl.Value(dtl.LPlayer0)(0)
            Me.ToolTip1.SetToolTip(Me.txtLName(0), pl.Value(dtl.LPlayer0)(1))
            If dtl.MCPlayer0(0) > 0 Then
                Me.chLMC0.Checked = True
                Me.txtLNo(0).ReadOnly = True
            End If
        End If
        If pr.Values.ContainsKey(dtl.RPlayer0) Then
            Me.txtRNo(0).Text = dtl.RPlayer0
            Me.txtRName(0).Text = pr.Value(dtl.RPlayer0)(0)
            Me.ToolTip1.SetToolTip(Me.txtRName(0), pr.Value(dtl.RPlayer0)(1))
            If dtl.MCPlayer1(0) > 0 Then
                Me.txtRNo(0).ReadOnly = True
                Me.chRMC0.Checked = True
            End If
        End If
        If Me.type = "D" Then
            If pl.Values.ContainsKey(dtl.LPlayer1) Then
                Me.txtLNo(1).Text = dtl.LPlayer1
                Me.txtLName(1).Text = pl.Value(dtl.LPlayer1)(0)
                Me.ToolTip1.SetToolTip(Me.txtLName(1), pl.Value(dtl.LPlayer1)(1))
                If dtl.MCPlayer0(1) > 0 Then
                    Me.txtLNo(1).ReadOnly = True
                    Me.chLMC1.Checked = True
                End If
            End If
            If pr.Values.ContainsKey(dtl.RPlayer1) Then
                Me.txtRNo(1).Text = dtl.RPlayer1
                Me.txtRName(1).Text = pr.Value(dtl.RPlayer1)(0)
                Me.ToolTip1.SetToolTip(Me.txtRName(1), pr.Value(dtl.RPlayer1)(1))
                If dtl.MCPlayer1(1) > 0 Then
                    Me.txtRNo(1).ReadOnly = True
                    Me.chRMC1.Checked = True
                End If
            End If
        End If
        ' lblLeft.Tag and lblRight.Tag hold the games won by each side. A blank score is
        ' allowed, but a non-blank, non-numeric score on one side gives the other side the games
        ' needed to win. After that, later rows are still listed but no longer counted.
        Dim errored As Boolean = False
        Me.lblLeft.Tag = 0
        Me.lblRight.Tag = 0
        ' Each non-Nothing entry is "left:right". For example, with game 3 the rows "11:5", "8:11"
        ' and "11:9" give 2 to 1, and a tied row counts for neither side.
        Dim str() As String = dtl.PointString(True, point)
        For i As Integer = 0 To str.Length - 1
            If str(i) IsNot Nothing Then
                Dim sp() As String = str(i).Split(CChar(":"))
                Dim item As New AlignListBoxItem(sp(0).Trim, sp(1).Trim)
                Me.lbScore.Items.Add(item)
                ' A blank score is skipped, while a word on the left gives the right side
                ' Ceiling(3 / 2) = 2 when game is 3.
                If sp(0).Trim <> "" AndAlso Not IsNumeric(sp(0).Trim) Then
                    Me.lblLeft.Tag = 0
                    Me.lblRight.Tag = CInt(Math.Ceiling(Me.game / 2))
                    errored = True
                ElseIf sp(1).Trim <> "" AndAlso Not IsNumeric(sp(1).Trim) Then
                    Me.lblLeft.Tag = CInt(Math.Ceiling(Me.game / 2))
                    Me.lblRight.Tag = 0
                    errored = True
                ElseIf Not errored Then
                    If Val(sp(0)) > Val(sp(1)) Then
                        Me.lblLeft.Tag += 1
                    End If
                    If Val(sp(0)) < Val(sp(1)) Then
                        Me.lblRight.Tag += 1
                    End If
                End If
            End If
        Next
        ' When the score array is empty the labels keep their earlier text.
        If str.Length > 0 Then
            Me.lblLeft.Text = Me.lblLeft.Tag
            Me.lblRight.Text = Me.lblRight.Tag
        End If
    End Sub

    ''' <summary>
    ''' Also called from the checkbox handler with the checkbox as sender, whose Tag has the same
    ''' {side, slot} form; a slot whose checkbox is checked gets no menu.
    ''' </summary>
    Private Sub NameTextClick(ByVal sender As Object, ByVal e As EventArgs)
        If sender.Tag(0) = 0 AndAlso sender.Tag(1) = 0 AndAlso Me.chLMC0.Checked Then
            Exit Sub
        End If
        ' AndAlso means chLMC1 and chRMC1, which are Nothing in singles, are only read for a slot
        ' 1 sender, and slot 1 exists only in doubles.
        If sender.Tag(0) = 0 AndAlso sender.Tag(1) = 1 AndAlso Me.chLMC1.Checked Then
            Exit Sub
        End If
        If sender.Tag(0) = 1 AndAlso sender.Tag(1) = 0 AndAlso Me.chRMC0.Checked Then
            Exit Sub
        End If
        If sender.Tag(0) = 1 AndAlso sender.Tag(1) = 1 AndAlso Me.chRMC1.Checked Then
            Exit Sub
        End If

        Dim edm As Entrant = Me.ent(sender.Tag(0))

        Me.cmsMenu.Items.Clear()
        ' Eligibility: a blank field 2 allows anyone; kind M, W or F needs an equal field 2; kind
        ' X in doubles puts M in slot 0 and W or F in slot 1, and allows anyone in singles; kind A
        ' allows anyone; any other kind allows no one. NoTextCheck repeats this rule, so change
        ' both together.
        For Each ent As KeyValuePair(Of Integer, String()) In edm.Values
            Dim no As Integer = ent.Key
            Dim sel As Boolean = False
            If edm.Value(no)(2) = "" Then
                sel = True
            ElseIf Me.kind = "M" OrElse Me.kind = "W" OrElse Me.kind = "F" Then
                If Me.kind = edm.Value(no)(2) Then
                    sel = True
                End If
            ElseIf Me.kind = "X" Then
                If Me.type = "D" Then
                    If edm.Value(no)(2) = "M" AndAlso sender.Tag(1) = 0 Then
                        sel = True
                    End If
                    If (edm.Value(no)(2) = "W" OrElse edm.Value(no)(2) = "F") AndAlso sender.Tag(1) = 1 Then
                        sel = True
                    End If
                Else
                    sel = True
                End If
            ElseIf Me.kind = "A" Then
                sel = True
            End If
            If sel Then
                ' The number is right-aligned to width 2, so 7 shows as " 7. " followed by the
                ' name, and the item's Tag keeps the number for the click handler.
                Me.cmsMenu.Items.Add(String.Format("{0,2:#0}", no) & ". " & edm.Value(no)(0)).Tag = no
            End If
        Next
        If Me.cmsMenu.Items.Count = 0 Then
            ' A placeholder with a Nothing Tag is shown when no one qualifies, and the click
            ' handler ignores it.
            Me.cmsMenu.Items.Add("選択できる人がいません").Tag = Nothing
        End If
        ' The sender's {side, slot} is kept on the menu so the click handler knows which number
        ' box to fill.
        Me.cmsMenu.Tag = sender.Tag
        Me.cmsMenu.Show(sender, 5, 5)
    End Sub

    ''' <summary>
    ''' A blank box passes. Otherwise the number must be a key of that side's entrants and pass the
    ''' same rule as the menu; setting Cancel keeps the focus in the box.
    ''' </summary>
    Private Sub NoTextCheck(ByVal sender As Object, ByVal e As CancelEventArgs)
        If CType(sender, NumericTextBox).Text = "" Then
            Exit Sub
        End If
        Dim edm As Entrant = Me.ent(sender.Tag(0))
        If Not edm.Values.ContainsKey(CType(sender, NumericTextBox).Value) Then
            MsgBox("入力した順序番号はありません", MsgBoxStyle.Exclamation, "エラー")
            e.Cancel = True
            Exit Sub
        End If
        Dim no As Integer = CType(sender, NumericTextBox).Value
        Dim sel As Boolean = False
        If edm.Value(no)(2) = "" Then
            sel = True
        ElseIf Me.kind = "M" OrElse Me.kind = "W" OrElse Me.kind = "F" Then
            If Me.kind = edm.Value(no)(2) Then
                sel = True
            End If
        ElseIf Me.kind = "X" Then
            If Me.type = "D" Then
                If edm.Value(no)(2) = "M" AndAlso sender.Tag(1) = 0 Then
                    sel = True
                End If
                If (edm.Value(no)(2) = "W" OrElse edm.Value(no)(2) = "F") AndAlso sender.Tag(1) = 1 Then
                    sel = True
                End If
            Else
                sel = True
            End If
        ElseIf Me.kind = "A" Then
            sel = True
        End If
        If Not sel Then
            MsgBox("出られる種目ではありません", MsgBoxStyle.Exclamation, "エラー")
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Read-only boxes are skipped, which is why callers lock a box only after calling this. An
    ''' entrant with an empty name is stored as number 0.
    ''' </summary>
    Private Sub NoTextInput(ByVal sender As Object, ByVal e As EventArgs)
        If CType(sender, NumericTextBox).ReadOnly = False Then
            Dim nochange As Boolean = False
            Dim no As Integer = CType(sender, NumericTextBox).Value
            If Me.ent(sender.Tag(0)).Value(no)(0) = "" Then
                no = 0
            End If
            Try
                If sender.Tag(0) = 0 Then
                    Me.txtLName(sender.Tag(1)).Text = Me.ent(sender.Tag(0)).Value(no)(0)
                    ' With no checkbox pending, the number goes into Player and the event is
                    ' skipped when it equals the stored value; with one pending, it always goes
                    ' into MCPlayer and the event says so.
                    If Me.chkSender Is Nothing Then
                        If Me.detail.Player0(sender.Tag(1)) = no Then
                            nochange = True
                        Else
                            Me.detail.Player0(sender.Tag(1)) = no
                        End If
                    Else
                        Me.detail.MCPlayer0(sender.Tag(1)) = no
                    End If
                    Me.ToolTip1.SetToolTip(Me.txtLName(sender.Tag(1)), Me.ent(sender.Tag(0)).Value(no)(1))
                ElseIf sender.Tag(0) = 1 Then
                    Me.txtRName(sender.Tag(1)).Text = Me.ent(sender.Tag(0)).Value(no)(0)
                    If Me.chkSender Is Nothing Then
                        If Me.detail.Player1(sender.Tag(1)) = no Then
                            nochange = True
                        Else
                            Me.detail.Player1(sender.Tag(1)) = no
                        End If
                    Else
                        Me.detail.MCPlayer1(sender.Tag(1)) = no
                    End If
                    Me.ToolTip1.SetToolTip(Me.txtRName(sender.Tag(1)), Me.ent(sender.Tag(0)).Value(no)(1))
                End If
                If Not nochange Then
                    RaiseEvent TextInput(Me.no, sender.Tag(0), sender.Tag(1), Me.chkSender IsNot Nothing)
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & "result\" & Me.gameno & "-t")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' In doubles, Enter on slot 0 moves to slot 1 of the same side; otherwise NumberReturn passes
    ''' the side to the panel's owner.
    ''' </summary>
    Private Sub NoTextKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ' 複合ゲームまたはシングルの最後でReturn
            If sender.Tag(1) = 1 OrElse Me.type = "S" Then
                RaiseEvent NumberReturn(Me.no, sender.Tag(0))
            ElseIf sender.Tag(0) = 0 Then
                Me.txtLNo(1).Select()
            Else
                Me.txtRNo(1).Select()
            End If
        End If
    End Sub

    Private Sub NoTextEnter(ByVal sender As Object, ByVal e As EventArgs)
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' 0 focuses the left side's first number box and any other value the right side's.
    ''' </summary>
    Public Sub SetFocusNo(ByVal i As Integer)
        If i = 0 Then
            Me.txtLNo(0).Select()
        Else
            Me.txtRNo(0).Select()
        End If
    End Sub

    ''' <summary>
    ''' WinForms raises ItemClicked before Closed, so this runs after a pick is stored; clearing
    ''' here makes later typed numbers go to Player again, even when the menu closed without a pick.
    ''' </summary>
    Private Sub cmsMenu_Closed(ByVal sender As Object, ByVal e As ToolStripDropDownClosedEventArgs) Handles cmsMenu.Closed
        Me.chkSender = Nothing
    End Sub

    ''' <summary>
    ''' The target box comes from the {side, slot} kept on the menu. The number is written and
    ''' stored, and only then, if a checkbox opened the menu, is the box checked and the number box
    ''' locked.
    ''' </summary>
    Private Sub cmsMenu_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles cmsMenu.ItemClicked
        If e.ClickedItem.Tag Is Nothing Then
            Exit Sub
        End If
        Dim tb As NumericTextBox
        If Me.cmsMenu.Tag(0) = 0 Then
            tb = txtLNo(Me.cmsMenu.Tag(1))
        Else
            tb = txtRNo(Me.cmsMenu.Tag(1))
        End If
        tb.Text = e.ClickedItem.Tag
        NoTextInput(tb, Nothing)
        If Me.chkSender IsNot Nothing Then
            Me.chkSender.Checked = True
            tb.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' Also called from code with an array {top, left} as sender, which places the dialog at that
    ''' spot instead of its default position.
    ''' </summary>
    Public Sub lbScore_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbScore.MouseDown
        Dim dlg As New TeamResultDetail(Me.lblGameName.Text, Me.gameno & " " & OrderNo, Me.point, Me.game, Me.maxpoint, Me.type, Me.detail, Me.ent, Me.pi, Me.no)
        If IsArray(sender) Then
            dlg.StartPosition = FormStartPosition.Manual
            dlg.Top = sender(0)
            dlg.Left = sender(1)
        End If
        Dim rslt As DialogResult = dlg.ShowDialog(Me.Parent)
        ' OK and Yes both copy the dialog's score rows as clones and its two won-games texts, then
        ' raise ResultGet.
        If rslt = DialogResult.OK OrElse rslt = DialogResult.Yes Then
            Me.lbScore.Items.Clear()
            For Each item As AlignListBoxItem In dlg.lbScore.Items
                Me.lbScore.Items.Add(item.Clone())
            Next
            Me.lblLeft.Text = dlg.TextBox6.Text
            Me.lblRight.Text = dlg.TextBox7.Text
            RaiseEvent ResultGet(Me.no)
        End If
        ' Yes also asks the owner for the next game's dialog at this dialog's position; the dialog
        ' is disposed only after its controls have been read.
        If rslt = DialogResult.Yes Then
            RaiseEvent NeedNextGame(Me.no, dlg.Top, dlg.Left)
        End If
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' With AutoCheck off, Checked still holds the state from before the click.
    ''' </summary>
    Private Sub chLMC0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chRMC0.Click, chRMC1.Click, chLMC1.Click, chLMC0.Click
        ' Unchecking unlocks the number box, zeroes the MCPlayer slot and puts the Player number
        ' back in the box; TextInput is then raised with the flag True whatever NoTextInput
        ' decided.
        If DirectCast(sender, CheckBox).Checked Then
            DirectCast(sender, CheckBox).Checked = False
            Try
                Select Case sender.Name
                    Case "chLMC0", "chLMC1"
                        Me.txtLNo(sender.Tag(1)).ReadOnly = False
                        Me.detail.MCPlayer0(sender.Tag(1)) = 0
                        Me.txtLNo(sender.Tag(1)).Text = Me.detail.Player0(sender.Tag(1))
                        NoTextInput(Me.txtLNo(sender.Tag(1)), Nothing)
                    Case "chRMC0", "chRMC1"
                        Me.txtRNo(sender.Tag(1)).ReadOnly = False
                        Me.detail.MCPlayer1(sender.Tag(1)) = 0
                        Me.txtRNo(sender.Tag(1)).Text = Me.detail.Player1(sender.Tag(1))
                        NoTextInput(Me.txtRNo(sender.Tag(1)), Nothing)
                End Select
                RaiseEvent TextInput(Me.no, sender.Tag(0), sender.Tag(1), True)
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & "result\" & Me.gameno & "-t")
            End Try
        Else
            Me.chkSender = sender
            NameTextClick(sender, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing while the score list is empty, and otherwise the two won-games label texts
    ''' as integers, left first.
    ''' </summary>
    Public ReadOnly Property Result() As Integer()
        Get
            If Me.lbScore.Items.Count > 0 Then
                Return New Integer() {Me.lblLeft.Text, Me.lblRight.Text}
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' A slot past the end, such as slot 1 in singles, gives an empty string instead of an error.
    ''' </summary>
    Default Public ReadOnly Property LName(ByVal i As Integer) As String
        Get
            If i >= Me.txtLName.Length Then
                Return ""
            End If
            Return Me.txtLName(i).Text
        End Get
    End Property

    ''' <summary>
    ''' Returns field 1 of the left entrant record for the typed number, the same text shown as the
    ''' name tooltip, or "" for a blank box or missing slot.
    ''' </summary>
    Public ReadOnly Property LKana(ByVal i As Integer) As String
        Get
            If i >= Me.txtLNo.Length Then
                Return ""
            End If
            If Me.txtLNo(i).Text = "" Then
                Return ""
            End If
            Return Me.ent(0).Value(Me.txtLNo(i).Value)(1)
        End Get
    End Property

    Public ReadOnly Property RName(ByVal i As Integer) As String
        Get
            If i >= Me.txtRName.Length Then
                Return ""
            End If
            Return Me.txtRName(i).Text
        End Get
    End Property

    ''' <summary>
    ''' Same as LKana, but for the right side's entrants.
    ''' </summary>
    Public ReadOnly Property RKana(ByVal i As Integer) As String
        Get
            If i >= Me.txtRNo.Length Then
                Return ""
            End If
            If Me.txtRNo(i).Text = "" Then
                Return ""
            End If
            Return Me.ent(1).Value(Me.txtRNo(i).Value)(1)
        End Get
    End Property

    Public ReadOnly Property OrderNo() As String
        Get
            Return Me.lblGameName.Text
        End Get
    End Property

    ''' <summary>
    ''' These positions are horizontal coordinates inside the panel; side 0 gives the left first
    ''' number box and any other value the right one.
    ''' </summary>
    Public ReadOnly Property NoPos(ByVal i As Integer) As Integer
        Get
            If i = 0 Then
                Return Me.txtLNo(0).Left
            Else
                Return Me.txtRNo(0).Left
            End If
        End Get
    End Property

    ''' <summary>
    ''' 0 gives the score list's left edge and any other value its right edge.
    ''' </summary>
    Public ReadOnly Property PointPos(ByVal i As Integer) As Integer
        Get
            If i = 0 Then
                Return Me.lbScore.Left
            Else
                Return Me.lbScore.Right
            End If
        End Get
    End Property

    ''' <summary>
    ''' For example, a score list from 200 to 380 gives 290.
    ''' </summary>
    Public ReadOnly Property CenterPos() As Integer
        Get
            Return (Me.lbScore.Left + Me.lbScore.Right) \ 2
        End Get
    End Property

    ''' <summary>
    ''' Gives the horizontal middle of the first slot's change checkbox on the chosen side.
    ''' </summary>
    Public ReadOnly Property MCPos(ByVal i As Integer) As Integer
        Get
            If i = 0 Then
                Return (Me.chLMC0.Left + Me.chLMC0.Right) \ 2
            Else
                Return (Me.chRMC0.Left + Me.chRMC0.Right) \ 2
            End If
        End Get
    End Property

End Class
