''' <summary>
''' A form that either creates a new tournament or edits the event classes of the current one,
''' keeping DataGridView1 in step with EventManageMain.EventClasses. The Update flag given to the
''' constructor picks the mode, and btnOk_Click and FormClosed both read it. SetDataGridView adds a
''' collection entry and its grid row together once gender, type and class are all filled in.
''' Delete, long-name and key edits in the grid go straight to that collection, with the key column
''' linking each row to its entry. Rows can be reordered by dragging the Header column; OK applies
''' that order to the collection, and Cancel in create mode clears the collection.
''' </summary>
Public Class EventCreate

    Public Sub New(Optional ByVal Update As Boolean = False)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Common.SetControlFont(Me, Nothing)

        blUpdate = Update

        DateTimePicker1.Value = Now
        ' In edit mode the name and date controls are hidden because OK neither checks nor writes
        ' them; only the formal name and the classes can change.
        If blUpdate = True Then
            '編集の場合は不要なコントロールを非表示にする
            txtEvent.Visible = False
            Label1.Visible = False
            DateTimePicker1.Visible = False
            Label3.Visible = False

            'すでにセットされている場合
            txtFormalEvent.Text = EventManageMain.EventClasses.FormalEventName

            '種目の登録行を作成
            Dim ec As EventClass
            For Each ec In EventManageMain.EventClasses.Values(True, 0)
                ' Rows.Add returns the new row's index, which is used to set that row's Header
                ' tooltip; the key goes in the ShortName column, where later handlers look it up.
                DataGridView1(ColumnNo.Header, DataGridView1.Rows.Add("", ec.EventName, ec.key, "削除")).ToolTipText = "クリックしながら種目移動"
                ' The key of a class that already has members is locked, in line with CellClick
                ' refusing to delete such a class.
                If ec.MemberCount > 0 Then
                    DataGridView1(ColumnNo.ShortName, DataGridView1.Rows.Count - 1).ReadOnly = True
                End If
            Next

            Me.Text = "大会種目編集"
        End If

    End Sub

    Private blUpdate As Boolean = False
    ''' <summary>
    ''' -1 means no row drag is armed; MouseDown arms it and MouseMove either starts the drag or
    ''' disarms it.
    ''' </summary>
    Private DragRowIndex As Integer = -1

    'メニューナンバー対比
    Public Enum ColumnNo
        ''' <summary>
        ''' Column 0 is the drag handle: MouseDown arms a drag only when the click is in this
        ''' column.
        ''' </summary>
        Header
        LongName
        ShortName
        Delete
    End Enum

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim dt As String
        ' Slashes in the picker text become dots, and that string joins the name as
        ' "<date>_<name>" in the folder checked below.
        dt = DateTimePicker1.Text.Replace("/", ".")

        If blUpdate = False Then
            If txtEvent.Text = "" Then
                MsgBox("大会名が入力されていません", MsgBoxStyle.Exclamation, "エラー")
                Exit Sub
            End If

            '同一日で同じ名前がなければいい
            If System.IO.Directory.Exists(EventManageMain.DataDir & "\" & dt & "_" & txtEvent.Text) Then
                MsgBox("すでに大会は作成されています", MsgBoxStyle.Exclamation, "エラー")
                Exit Sub
            End If
        End If

        If txtFormalEvent.Text = "" Then
            MsgBox("大会名正式名が入力されていません", MsgBoxStyle.Exclamation, "エラー")
            Exit Sub
        End If

        If DataGridView1.RowCount = 0 Then
            MsgBox("種目が登録されていません", MsgBoxStyle.Exclamation, "エラー")
            Exit Sub
        End If

        If blUpdate = False Then
            EventManageMain.EventName = txtEvent.Text
            EventManageMain.EventDate = dt
        End If
        EventManageMain.EventClasses.FormalEventName = txtFormalEvent.Text

        ' DialogResult is set before Close so that FormClosed does not clear the registered
        ' classes.
        Me.DialogResult = Windows.Forms.DialogResult.OK

        '開催順にソートする
        Dim list As New List(Of String)
        ' Keys are collected in current grid order, which drags may have changed, and Sort
        ' reorders the collection to match.
        For i As Integer = 0 To DataGridView1.RowCount - 1
            list.Add(DataGridView1(ColumnNo.ShortName, i).Value)
        Next
        EventManageMain.EventClasses.Sort(list.ToArray)

        Me.Close()

    End Sub

    Private Sub txtClass_Validating(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClass.Validated, ComboBox1.Validated, ComboBox2.Validated
        ' Any of the three controls can finish validating last, so a row is built only once all
        ' three hold text.
        If ComboBox1.Text <> "" AndAlso ComboBox2.Text <> "" AndAlso txtClass.Text <> "" Then
            SetDataGridView()
        End If
    End Sub

    Private Sub txtClass_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClass.TextChanged
        txtClass.Text = txtClass.Text.ToUpper
        ' Assigning Text moves the caret to the start, so it is put back at the end so typing
        ' keeps appending.
        txtClass.SelectionStart = txtClass.Text.Length
    End Sub

    ''' <summary>
    ''' Builds the key as gender letter, type letter, then class text, e.g. 男子 + シングルス + "A" gives
    ''' "MSA" with EventDiv 1; 女子 gives F when chkFemale is checked, otherwise W. Team is EventDiv
    ''' 0.
    ''' </summary>
    Private Sub SetDataGridView()
        Dim sKey As String = "" '種目キーの英字のみを作る
        Dim EventDiv As Integer = 0
        Dim str As String

        'キーの作成
        Select Case ComboBox1.Text
            Case "男子"
                sKey = "M"
            Case "女子"
                sKey = IIf(chkFemale.Checked, "F", "W")
            Case "混合"
                sKey = "X"
        End Select
        Select Case ComboBox2.Text
            Case "シングルス"
                sKey = sKey & "S"
                EventDiv = 1
            Case "ダブルス"
                sKey = sKey & "D"
                EventDiv = 2
            Case "団体"
                sKey = sKey & "T"
                EventDiv = 0
        End Select

        sKey = sKey & txtClass.Text

        ' A duplicate key is rejected before anything is added to the grid or the collection.
        If EventManageMain.EventClasses.Contains(sKey) Then
            MsgBox("種目の略号が重複しています", MsgBoxStyle.Exclamation, "エラー")
            Exit Sub
        End If

        '団体戦と個人戦の混在 の確認
        For Each r As DataGridViewRow In DataGridView1.Rows
            ' Each existing row's entry is looked up by its key; a team class and an individual
            ' class may not coexist, so a new team class fails if any type is above 0, and an
            ' individual class fails if any entry is TYPE_TEAM.
            If (EventManageMain.EventClasses(CStr(r.Cells(ColumnNo.ShortName).Value)).type > 0 AndAlso EventDiv = 0) OrElse (EventManageMain.EventClasses(CStr(r.Cells(ColumnNo.ShortName).Value)).type = EventClass.TYPE_TEAM AndAlso EventDiv > 0) Then
                MsgBox("団体戦と個人戦は混在できません", MsgBoxStyle.Exclamation, "エラー")
                Exit Sub
            End If
        Next

        '種目の登録行を作成
        str = ComboBox1.Text

        ' A two-character class starting with S or J adds シニア or ジュニア to the name and cuts the
        ' text to its last character, after the key was already built from the full text: 男子,
        ' シングルス, "S1" gives key "MSS1" and name 男子シニアシングルス１部.
        If txtClass.Text.Length = 2 Then
            If txtClass.Text.First = "S"c Then
                str &= "シニア"
                txtClass.Text = txtClass.Text.Last
            ElseIf txtClass.Text.First = "J"c Then
                str &= "ジュニア"
                txtClass.Text = txtClass.Text.Last
            End If
        End If

        ' The class text is shown full-width, and a numeric class gets 部 appended.
        str &= ComboBox2.Text & StrConv(txtClass.Text, VbStrConv.Wide)
        If IsNumeric(txtClass.Text) Then str &= "部"

        ' The entry goes into the collection before its row is added, so handlers that look up the
        ' row's key find it.
        EventManageMain.EventClasses.Add(New EventClass(str, sKey, EventDiv))

        DataGridView1(ColumnNo.Header, DataGridView1.Rows.Add("", str, sKey, "削除")).ToolTipText = "クリックしながら種目移動"
        ComboBox1.SelectedIndex = -1
        ComboBox2.SelectedIndex = -1
        txtClass.Text = ""

    End Sub

    ''' <summary>
    ''' セルがクリックされた場合の処理
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick

        ' Clicks on the column header row arrive with RowIndex -1.
        If e.RowIndex < 0 Then Exit Sub

        Select Case e.ColumnIndex
            Case ColumnNo.Delete
                ' Deletion is blocked while members are registered; otherwise, after confirmation,
                ' the entry is removed from the collection first and then the row from the grid.
                If EventManageMain.EventClasses(DataGridView1(ColumnNo.ShortName, e.RowIndex).Value).MemberCount > 0 Then
                    MsgBox("参加者が登録済のため削除できません", MsgBoxStyle.OkOnly, "確認")
                    Exit Sub
                End If
                If MsgBox("削除してもいいですか？", MsgBoxStyle.YesNo, "確認") = MsgBoxResult.Yes Then
                    EventManageMain.EventClasses.Remove(DataGridView1(ColumnNo.ShortName, e.RowIndex).Value)
                    DataGridView1.Rows.RemoveAt(e.RowIndex)
                End If
        End Select

    End Sub
    ''' <summary>
    ''' セルが入力された場合の動作を定義
    ''' </summary>
    Private Sub DataGridView1_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        If e.RowIndex < 0 Then Exit Sub

        If e.ColumnIndex = ColumnNo.ShortName Then
            ' A new key must have at least three characters, keep its second character (the type
            ' letter in generated keys), and not match another registered key.
            If e.FormattedValue.ToString.Length < 3 Then
                MsgBox("略号は３文字以上にしてください", MsgBoxStyle.Critical, "エラー")
                e.Cancel = True
            ElseIf e.FormattedValue.ToString.Chars(1) <> DataGridView1(e.ColumnIndex, e.RowIndex).FormattedValue.ToString.Chars(1) Then
                MsgBox("２文字目は変更できません", MsgBoxStyle.Critical, "エラー")
                e.Cancel = True
            ElseIf e.FormattedValue <> DataGridView1(e.ColumnIndex, e.RowIndex).FormattedValue AndAlso EventManageMain.EventClasses.Contains(e.FormattedValue.ToString) Then
                MsgBox("すでに登録済です", MsgBoxStyle.Critical, "エラー")
                e.Cancel = True
            End If

            ' Tag keeps the old key so CellValueChanged can find the entry before it is rekeyed.
            If e.Cancel = False Then DataGridView1(e.ColumnIndex, e.RowIndex).Tag = DataGridView1(e.ColumnIndex, e.RowIndex).Value
        End If
    End Sub

    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If e.RowIndex < 0 Then Exit Sub
        ' Mono raises this event also while Rows.Add fills a new row, before its key is set.
        If DataGridView1(ColumnNo.ShortName, e.RowIndex).Value Is Nothing OrElse (e.ColumnIndex = ColumnNo.ShortName AndAlso DataGridView1(e.ColumnIndex, e.RowIndex).Tag Is Nothing) Then Exit Sub

        ' Long-name edits are written straight to the entry's EventName.
        If e.ColumnIndex = ColumnNo.LongName Then
            EventManageMain.EventClasses(DataGridView1(ColumnNo.ShortName, e.RowIndex).Value).EventName = DataGridView1(e.ColumnIndex, e.RowIndex).Value
        ElseIf e.ColumnIndex = ColumnNo.ShortName AndAlso DataGridView1(e.ColumnIndex, e.RowIndex).Tag.ToString <> DataGridView1(e.ColumnIndex, e.RowIndex).Value.ToString Then
            '変わっていたら再作成する
            Dim ec As EventClass
            ' The entry is fetched by the old key in Tag and rekeyed to the new value; Tag then
            ' takes ec.key so a later edit compares against the current key.
            ec = EventManageMain.EventClasses(DataGridView1(e.ColumnIndex, e.RowIndex).Tag.ToString)
            EventManageMain.EventClasses.ChangeKey(DataGridView1(e.ColumnIndex, e.RowIndex).Value.ToString, ec)
            DataGridView1(e.ColumnIndex, e.RowIndex).Tag = ec.key
        End If
        
    End Sub

    Private Sub EventCreate_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        '種目設定をキャンセルした場合登録していたデータは削除する
        If blUpdate = False AndAlso Me.DialogResult = Windows.Forms.DialogResult.Cancel Then EventManageMain.EventClasses.Clear()

    End Sub

    Private Sub btnTeam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTeam.Click
        '団体戦の種目が登録されている場合に設定を行う
        If EventManageMain.EventClasses.Values(True, 1).Length Then
            Dim et As New EventTeamEdit
            et.ShowDialog()
        End If

    End Sub

    Private Sub txtEvent_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtEvent.LostFocus
        ' The short name is copied into the formal name only while the formal name is empty, so a
        ' typed formal name is never overwritten.
        If txtEvent.Text <> "" AndAlso txtFormalEvent.Text = "" Then
            txtFormalEvent.Text = txtEvent.Text
        End If
    End Sub

    Private Sub DataGridView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DataGridView1.DragDrop
        Dim dgv As DataGridView
        Dim insertIndex As Integer
        Dim remove As DataGridViewRow
        dgv = DataGridView1
        ' Screen drop coordinates are converted to grid client coordinates; a drop outside any row
        ' gives -1 and is ignored.
        insertIndex = dgv.HitTest(dgv.PointToClient(New Point(e.X, e.Y)).X, _
            dgv.PointToClient(New Point(e.X, e.Y)).Y).RowIndex
        e.Effect = DragDropEffects.None
        If insertIndex >= 0 Then
            If e.Data.GetDataPresent(GetType(DataGridViewRow)) Then
                remove = e.Data.GetData( _
                    GetType(DataGridViewRow))
                ' Moving the row changes only grid order; the collection order is synced in
                ' btnOk_Click.
                dgv.Rows.Remove(remove)
                dgv.Rows.Insert(insertIndex, remove)
                dgv.CurrentCell = remove.Cells(0)
            End If
        End If
    End Sub

    Private Sub DataGridView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DataGridView1.DragEnter
        ' Only dragged grid rows are accepted, as a move.
        If e.Data.GetDataPresent(GetType(DataGridViewRow)) Then
            '移動のエフェクト
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        DragRowIndex = -1
        ' A drag is armed only by a left-button press in the Header column while some row is
        ' selected.
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso DataGridView1.SelectedRows.Count > 0 _
        AndAlso e.ColumnIndex = 0 Then
            DragRowIndex = e.RowIndex
        End If
    End Sub

    Private Sub DataGridView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseMove
        If DragRowIndex >= 0 Then
            ' The drag starts when the mouse moves onto another row with the left button held;
            ' moving to another row without the button disarms it. The row dragged is
            ' SelectedRows(0), not necessarily the row at DragRowIndex.
            If e.Button = Windows.Forms.MouseButtons.Left AndAlso DragRowIndex <> e.RowIndex Then
                DataGridView1.DoDragDrop( _
                    DataGridView1.SelectedRows(0), DragDropEffects.Move)
            ElseIf DragRowIndex <> e.RowIndex Then
                DragRowIndex = -1
            End If
        End If
    End Sub

End Class
