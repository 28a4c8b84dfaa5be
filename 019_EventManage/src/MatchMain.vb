Imports EventClassSetting

''' <summary>
''' 組み合わせ: the menu of MatchSetting.exe. Lists the event's classes and opens, for the chosen
''' class, the match-format editor (MatchWay) or the pairing editor (MatchSetting). The saved
''' pairings are read first, so that a save keeps the other classes' pairings.
''' </summary>
Public Class MatchMain
    Inherits Form
    Private WithEvents lbClass As New ListBox With {.Left = 10, .Top = 10, .Width = 260, .Height = 300, .IntegralHeight = False}
    Private WithEvents btnWay As New Button With {.Text = "対戦方式設定", .Left = 280, .Top = 10, .Width = 140, .Height = 40}
    Private WithEvents btnPair As New Button With {.Text = "組み合わせ編集", .Left = 280, .Top = 60, .Width = 140, .Height = 40}
    Private btnClose As New Button With {.Text = "終了", .Left = 280, .Top = 270, .Width = 140, .Height = 40, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "組み合わせ"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(430, 320)
        Controls.AddRange({lbClass, btnWay, btnPair, btnClose})
        CancelButton = btnClose
        SetControlFont(Me)
    End Sub

    Private Sub MatchMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        SettingCommon.GamePair.ReadConfig()
        lbClass.DisplayMember = "EventName"
        lbClass.DataSource = SettingCommon.EventClasses.Values(False)
    End Sub

    Private Sub btnWay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnWay.Click
        If lbClass.SelectedItem Is Nothing Then Exit Sub
        Using f As New MatchWay(CType(lbClass.SelectedItem, EventClass).key)
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btnPair_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPair.Click, lbClass.DoubleClick
        If lbClass.SelectedItem Is Nothing Then Exit Sub
        Using f As New MatchSetting(CType(lbClass.SelectedItem, EventClass).key)
            f.ShowDialog(Me)
        End Using
    End Sub
End Class
