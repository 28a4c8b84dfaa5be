''' <summary>
''' タブレットＰＣの運用についての説明（端末管理画面のメニューからモードレスで表示）
''' </summary>
Public Class TabletHelp
    Inherits Form

    ''' <summary>
    ''' A multiline, read-only text box that fills the form and carries the help text.
    ''' </summary>
    Private txtHelp As New TextBox

    Public Sub New()
        Me.Text = "タブレットＰＣの運用について"
        Me.ClientSize = New Size(520, 360)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        txtHelp.Multiline = True
        txtHelp.ReadOnly = True
        txtHelp.ScrollBars = ScrollBars.Vertical
        txtHelp.Dock = DockStyle.Fill
        ' Keeps keyboard focus out of the read-only text.
        txtHelp.TabStop = False
        ' Joined with CRLF because a multiline TextBox breaks lines on CRLF; lines starting with
        ' full-width spaces continue the numbered item above.
        txtHelp.Text = String.Join(vbCrLf, New String() {
            "１．タブレットＰＣは結果入力と同じネットワークに接続し、タブレットのアプリから接続します。",
            "　　接続にはこの画面のタイトルに表示されているパスワードを入力してください。",
            "２．「使用」にチェックしたコートに、接続してきたタブレットＰＣが順に割り当てられます。",
            "　　チェックを外すと、待機中のタブレットＰＣはすぐに、試合中のものは試合終了後に切断されます。",
            "３．「Status」はタブレットＰＣの状態（未接続・待機・開始前・試合中・印刷待ち）です。",
            "　　試合中のコートは「取得」で試合の経過（開始時刻・主審・対戦者・ポイント）を確認できます。",
            "４．バッテリー残量が少なくなると警告を表示します。充電してから使用してください。",
            "５．無線が切れるなどしてタブレットＰＣと通信できなくなった場合は、メニューの「強制切断」で",
            "　　コートとの接続を終了し、タブレットＰＣから接続し直してください。",
            "６．管理画面を閉じてもタスクトレイのアイコンから再び開くことができます。"})
        Me.Controls.Add(txtHelp)
        SetControlFont(Me, Nothing)
    End Sub
End Class
