' Serves as the base form for entering a team match result, with each row in Panel1 being a
' ResultTextPanel for one bout. On load it stacks the row panels vertically, lines up the header
' labels with the column positions reported by the first row, and sizes the form around them.
' Derived forms call ReturnDown and GetNextGame to move input between rows, wrapping from the last
' row back to the first, and GetResult to recount the bouts won by each side. The umpire name is
' stored in pi, and the score button passes it with the game number to pi.PrintTemp.
Imports EventManage
Public MustInherit Class clsResultTeamInput
    Inherits System.Windows.Forms.Form

    Public error_ As Boolean = False
    Protected gameno As String
    Protected pi As PrinterInfo
    Protected blDropout As Boolean = False

    Public Sub New(ByVal n As String)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Common.SetControlFont(Me, Nothing)
        ' The game number is kept for the print call and is also appended to the caption.
        gameno = n

        '  フォームの初期化を InitializeComponent() 呼び出しの後で追加します。
        Me.Text = Me.Text & " - 試合番号：" & n
    End Sub
    Private Sub ResultTeamInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.lbTeam1.Font = New System.Drawing.Font(Common.TitleBoldFont, FontStyle.Bold Or FontStyle.Underline)
        Me.lbTeam2.Font = New System.Drawing.Font(Common.TitleBoldFont, FontStyle.Bold Or FontStyle.Underline)
        Me.lblNo1.Top = Me.lbTeam1.Bottom + 5
        Me.lblNo2.Top = Me.lblNo1.Top
        Me.lblName1.Top = Me.lblNo1.Top
        Me.lblName2.Top = Me.lblNo1.Top
        Me.lblPoint.Top = Me.lblNo1.Top
        Me.lblPointL.Font = Common.TitleBoldFont
        Me.lblPointR.Font = Common.TitleBoldFont
        Me.lblPointL.Height = Me.lblPointL.PreferredHeight
        Me.lblPointR.Height = Me.lblPointR.PreferredHeight
        Me.lblPointL.Top = Me.lblName1.Bottom - Me.lblPointL.Height
        Me.lblPointR.Top = Me.lblName1.Bottom - Me.lblPointR.Height
        Me.lblLMC.Font = Common.SmallFont
        Me.lblRMC.Font = Common.SmallFont
        Me.lblLMC.Top = Me.lblPointL.Bottom - Me.lblLMC.Height
        Me.lblRMC.Top = Me.lblPointL.Bottom - Me.lblRMC.Height
        Panel1.Left = Me.lbTeam1.Left
        Panel1.Top = Me.lblNo1.Bottom + 5
        Dim top As Integer = 5
        Dim wid As Integer = 0
        ' Rows are placed from 5 pixels down with 10 pixels between them; header positions come
        ' only from the row seen while wid is still 0, so every later row is assumed to share its
        ' column layout.
        For Each c As ResultTextPanel In Panel1.Controls
            c.Left = 0
            c.Top = top
            If wid = 0 Then
                Me.lbTeam1.Left = Panel1.Left + c.NoPos(0)
                Me.lbTeam2.Left = Panel1.Left + c.NoPos(1)

                Me.lblNo1.Left = Panel1.Left + c.NoPos(0)
                Me.lblNo2.Left = Panel1.Left + c.NoPos(1)
                Me.lblName1.Left = Me.lblNo1.Right + 5
                Me.lblName2.Left = Me.lblNo2.Right + 5
                Me.lblPoint.Left = Panel1.Left + c.CenterPos - Me.lblPoint.Width \ 2
                'MC
                Me.lblPointL.Left = Panel1.Left + c.PointPos(0) - Me.lblPointL.Width \ 2
                Me.lblPointR.Left = Panel1.Left + c.PointPos(1) - Me.lblPointR.Width \ 2
                Me.lblLMC.Left = Panel1.Left + c.MCPos(0) - Me.lblLMC.Width \ 2
                Me.lblRMC.Left = Panel1.Left + c.MCPos(1) - Me.lblRMC.Width \ 2
            End If
            wid = c.Width
            top += c.Height + 10
        Next
        ' The panel width is the last row's width plus room for a vertical scrollbar, and its
        ' height ends at top, which includes the 10-pixel gap after the last row.
        Me.Panel1.Width = wid + SystemInformation.VerticalScrollBarWidth
        Me.Panel1.Height = top
        Me.Width = Me.Panel1.Left * 2 + Me.Panel1.Width
        ' The difference between Height and ClientSize.Height adds the title bar and borders, so
        ' the client area reaches the panel bottom plus a horizontal scrollbar height.
        Me.Height = Me.Panel1.Bottom + SystemInformation.HorizontalScrollBarHeight + (Me.Height - Me.ClientSize.Height)
        Me.Panel1.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
        ' If the umpire box, right-aligned to the panel, would overlap Label1, it is placed 10
        ' pixels after Label1 instead and the client area is widened to fit it.
        If Me.Label1.Right >= Panel1.Right - Me.txtUmpire.Width Then
            Me.txtUmpire.Left = Me.Label1.Right + 10
            Me.ClientSize = New Size(Me.txtUmpire.Right + 10, Me.ClientSize.Height)
        Else
            Me.txtUmpire.Left = Panel1.Right - Me.txtUmpire.Width
        End If
        Me.Label13.Left = txtUmpire.Left
        Me.Label13.Top = Me.Label1.Top

        Me.txtUmpire.Top = Label13.Bottom + 1

    End Sub
    Protected Sub ReturnDown(ByVal no As Integer, ByVal side As Integer)
        ' Focus moves to the same side of the next row, and past the last row it wraps to row 0 on
        ' the other side. For example, with 3 rows, no=2 and side=0 go to row 0, side 1.
        Dim c As Integer = no + 1
        If c >= Panel1.Controls.Count Then
            c = 0
            side = IIf(side = 0, 1, 0)
        End If
        DirectCast(Panel1.Controls(c), ResultTextPanel).SetFocusNo(side)
    End Sub
    Protected Sub GetNextGame(ByVal no As Integer, ByVal top As Integer, ByVal left As Integer)
        Dim c As Integer = no + 1
        If c >= Panel1.Controls.Count Then
            c = 0
        End If
        ' The target position is passed to the next row as an integer array in the sender
        ' argument.
        DirectCast(Panel1.Controls(c), ResultTextPanel).lbScore_Click(New Integer() {top, left}, Nothing)
    End Sub
    Protected Sub GetResult(ByVal no As Integer)
        ' The label Tags act as counters. Rows with no result are skipped, and a tie counts for
        ' the right side because only Result(0) > Result(1) scores left.
        Me.lblPointL.Tag = 0
        Me.lblPointR.Tag = 0
        For Each c As ResultTextPanel In Panel1.Controls
            If c.Result IsNot Nothing Then
                If c.Result(0) > c.Result(1) Then
                    Me.lblPointL.Tag += 1
                Else
                    Me.lblPointR.Tag += 1
                End If
            End If
        Next
        Me.lblPointL.Text = Me.lblPointL.Tag
        Me.lblPointR.Text = Me.lblPointR.Tag
        blDropout = False
    End Sub
    Private Sub txtUmpire_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUmpire.Validated
        pi.Umpire = Me.txtUmpire.Text
    End Sub
    Private Sub btnScore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScore.Click
        pi.PrintTemp.Invoke(pi.Umpire, Me.gameno)
    End Sub
    Private Sub clsResultTeamInput_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A user close through the close box is cancelled unless DialogResult is already OK, while
        ' other close reasons pass through.
        If Me.DialogResult <> Windows.Forms.DialogResult.OK AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
        End If
    End Sub

End Class
