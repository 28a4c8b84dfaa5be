Imports EventManage
Imports EventManage.Common

''' <summary>
''' 対戦表: the league table of one full block, opened from the block's button. A click on a game
''' marks it as not held, a double-click renumbers its display order; both edit the block's own
''' nohold and DispGameNo, which are saved with the pairings.
''' </summary>
Public Class LeagueCheck
    Inherits Form
    Private WithEvents lp As LeaguePanel
    Private WithEvents btnReset As New Button With {.Text = "元に戻す", .AutoSize = True}
    Private WithEvents btnEach2 As New Button With {.Text = "各２試合", .AutoSize = True}
    Private n As Integer

    Public Sub New(ByVal title As String, ByVal lst() As Object, ByVal type As Integer, _
                   ByVal nohold As HashSet(Of Integer), ByVal DispGameNo As Dictionary(Of Integer, Integer))
        Me.Text = title
        n = lst.Length
        lp = New LeaguePanel(n, type, nohold, DispGameNo) With {.Top = btnReset.Height}
        ' Games follow the pairs (0,1), (0,2) ... (1,2) in the order of the league table, as
        ' GamePairList.SetLeague numbers them.
        Dim order() As Long = setting.LeagueOrder(n), k As Integer = 0
        For i As Integer = 0 To n - 2
            For j As Integer = i + 1 To n - 1
                lp.Items(j, i) = order(k)
                lp.ItemText(j, i) = DispGameNo(order(k))
                k += 1
            Next
        Next
        SetHeader(lst)
        btnEach2.Left = btnReset.Width
        btnEach2.Visible = (n = 4 OrElse n = 5)
        Controls.AddRange({btnReset, btnEach2, lp})
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        ClientSize = New Size(lp.Width, lp.Bottom)
    End Sub

    Public Sub SetHeader(ByVal lst() As Object)
        For i As Integer = 0 To lst.Length - 1
            lp(i) = lst(i)
        Next
    End Sub

    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
        lp.ResetDispNo()
    End Sub

    Private Sub btnEach2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEach2.Click
        If n = 4 Then lp.League4toEachGame2() Else lp.League5toEachGame2()
    End Sub
End Class
