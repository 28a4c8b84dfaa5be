''' <summary>
''' A help window that shows either a plain text label or a two-mode table of tasks with the menu
''' steps that perform them. The constructor's index picks the layout, and the combo box picks which
''' table fills the list. On Shown the window records its owner timetable form and closes itself
''' when that form is hidden. A double-click on a row passes that row's task text back to the owner.
''' The check box decides whether the window stays owned by that form.
''' </summary>
Public Class AutoHelp
    Private OwnerForm As ResultTimeTable = Nothing
    ''' <summary>
    ''' Index 1 shows only the label and sizes the window to it. Index 2 shows the list under the
    ''' combo box. Any other index keeps the designer layout. Setting SelectedIndex to 0 first fires
    ''' the fill handler, so the list already has rows when case 2 measures GetItemRect(0).
    ''' </summary>
    Public Sub New(ByVal n As String, ByVal index As Integer)
        InitializeComponent()
        Me.Text = n
        ComboBox1.SelectedIndex = 0
        SetControlFont(Me, Nothing)
        Select Case index
            Case 1
                ListView1.Visible = False
                ComboBox1.Visible = False
                CheckBox1.Visible = False
                Me.ClientSize = Label1.Size
            Case 2
                Me.Text &= " (ダブルクリックで実行できます)"
                Label1.Visible = False
                ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
                ' Row height comes from the small image list: a 1-pixel-wide image of item height
                ' plus 6 makes every row 6 pixels taller.
                Dim rec As Rectangle = ListView1.GetItemRect(0)
                Dim il As New ImageList
                il.ImageSize = New Size(1, rec.Height + 6)
                ListView1.SmallImageList = il
                ' The last item is measured only after the taller rows apply, so its Right and
                ' Bottom give the full content size the list and window are fitted to.
                rec = ListView1.GetItemRect(ListView1.Items.Count - 1)
                ListView1.Top = ComboBox1.Bottom
                ListView1.ClientSize = New Size(rec.Right, rec.Bottom)
                ClientSize = New Size(ListView1.Width, ListView1.Height + ComboBox1.Height)
                ListView1.Anchor = ListView1.Anchor Or AnchorStyles.Right Or AnchorStyles.Bottom
        End Select

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim senshu_array As Char() = {CType("　", Char), CType("　", Char), CType("　", Char), CType("　", Char), CType("　", Char), _
        CType("　", Char), CType("　", Char), CType("　", Char), CType("　", Char), CType("　", Char), _
        CType("　", Char), CType("　", Char), CType("　", Char), CType("　", Char), CType("　", Char), _
        CType("　", Char), CType("　", Char), CType("　", Char)}
        ' The last row of each table holds only padding text. Column auto-sizing by content then
        ' keeps the first column at least that wide.
        Dim senshu_np As New String(senshu_array)
        Dim individual As String()() = {New String() {"試合結果の入力", "試合のマスをダブルクリック", "試合中になっていればコート番号をダブルクリックでもできます"}, _
           New String() {"コート番号の変更", "試合のマスをクリックしたまま別のコートに移動", "変更したコートで最後に試合を終了した選手が審判に設定されます(試合中以外)"}, _
           New String() {"スコアシートの印刷", "試合のマスを右クリックして「１枚印刷」をクリック", "印刷するとチェック（レ点）がつきますが、再度印刷可能です"}, _
           New String() {"空白のスコアシートの印刷", "メニューのスコアシート印刷－枠線のみをクリック", ""}, _
           New String() {"試合中の選手の確認", "メニューの各種一覧－試合中選手一覧をクリック", ""}, _
           New String() {"コールされた試合のコートの確認", "メニューの各種一覧－試合中選手一覧をクリック", "選手検索で該当選手を検索できます"}, _
           New String() {"選手の名前、チームの変更", "メニューの各種一覧－参加者一覧（参加者変更）をクリック", ""}, _
           New String() {"リーグの順位の手動変更", "対戦結果入力ウィンドウの当該リーグの順位をダブルクリック", ""}, _
           New String() {"決勝に進出した選手の変更", "予選リーグの[順位を確定する]のチェックをはずし順位の手動変更", "変更後は再度[順位を確定する]にチェック"}, _
           New String() {"試合番号を指定して試合を確認", "試合番号を直接入力してください", "入力ウィンドウが表示されます"}, _
           New String() {"結果入力クライアントがつながらない", "メニューの通信を再起動をクリック", "ネットワークがつながっていればつながるようになります"}, _
           New String() {"賞状の印刷", "対戦結果入力ウィンドウで結果ボタンを押す", "印刷したい選手を右クリックして賞状印刷をクリックします"}, _
           New String() {"自動進行で一時的に試合を飛ばす", "試合のマスを右クリックして「保留」をクリック", "「保留」の解除も同様にできます"}, _
           New String() {"自動進行でコートを固定する", "コートを右クリックして「コートグループの設定」をクリック", "結果入力後の次の試合は同一のコートグループの試合から検索されます"}, _
           New String() {"自動進行で任意のコートを除外する", "タイムテーブルのコート番号のチェックをはずす", ""}, _
           New String() {senshu_np & " ", "", ""}}
        Dim teamstring As String()() = {New String() {"試合結果の入力", "試合のマスをダブルクリック", "試合中になっていればコート番号をダブルクリックでもできます"}, _
           New String() {"コート番号の変更", "試合のマスをクリックしたまま別のコートに移動", "変更したコートの最後の試合で敗者になったチームが審判に設定されます"}, _
           New String() {"スコアシートの印刷(１試合分)", "試合のマスをダブルクリックしてスコアシート印刷ボタンをクリック", "１試合分全てのスコアシートが印刷されます"}, _
           New String() {"空白のスコアシートの印刷", "メニューのスコアシート印刷－枠線のみをクリック", ""}, _
           New String() {"オーダー提出後にメンバー変更したい", "試合の結果入力ウィンドウで「MC」をクリック", "変更後の選手を選択します"}, _
           New String() {"試合中のチームの確認", "メニューの各種一覧－試合中選手一覧をクリック", "個別の選手はわかりません"}, _
           New String() {"選手を追加・変更", "結果入力を終了しメインメニューに戻り、参加者編集を行います", "選手の削除はできません"}, _
           New String() {"リーグの順位の手動変更", "対戦結果入力ウィンドウの当該リーグの順位をダブルクリック", ""}, _
           New String() {"決勝に進出したチームの変更", "予選リーグの[順位を確定する]のチェックをはずし順位の手動変更", "変更後は再度[順位を確定する]にチェック"}, _
           New String() {"賞状の印刷", "対戦結果入力ウィンドウで結果ボタンを押す", "印刷したいチームを右クリックして賞状印刷をクリックします"}, _
           New String() {New String(CChar("　"), 17) & " ", "", ""}}
        ' Index 0 gives the individual table and any other index gives the team table. The list is
        ' cleared first, so switching modes never mixes rows.
        Dim ar As String()() = IIf(ComboBox1.SelectedIndex = 0, individual, teamstring)
        ListView1.Items.Clear()
        For i As Integer = 0 To ar.GetLength(0) - 1
            ListView1.Items.Add(New ListViewItem(ar(i)))
        Next
        ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

    End Sub

    Private Sub ListView1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        If ListView1.SelectedItems.Count > 0 Then
            ' Only the first column's text, the task name, is passed on. OwnerForm is set in
            ' Shown, before any double-click can happen.
            OwnerForm.HelpCall(ListView1.SelectedItems(0).Text)
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' When checked, the window is owned by the timetable form. When unchecked, it becomes a
        ' free-standing window.
        Me.Owner = CType(IIf(CheckBox1.Checked, OwnerForm, Nothing), Form)
        ' Mono moves a shown form whose owner is cleared under its hidden parent window, out of
        ' sight: the window is made again on the desktop, which stacks the controls the other way round.
        If Owner Is Nothing AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then RecreateHandle() : Button1.BringToFront()
    End Sub

    ''' <summary>
    ''' The window must be shown with an owner that is a ResultTimeTable. The close handler is
    ''' attached to that owner before the check box state is applied, so it stays attached even if
    ''' ownership is then cleared.
    ''' </summary>
    Private Sub AutoHelp_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        AddHandler Owner.VisibleChanged, AddressOf ParentVisibled
        OwnerForm = CType(Me.Owner, ResultTimeTable)
        CheckBox1_CheckedChanged(CheckBox1, e)
    End Sub

    Private Sub ParentVisibled(sender As Object, e As EventArgs)
        ' The sender is read late-bound. Hiding the owner closes this help window whether or not
        ' it is still owned.
        If Not sender.Visible Then
            Me.Close()
        End If
    End Sub
End Class
