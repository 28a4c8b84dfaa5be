''' <summary>
''' Edits the list of team-match games for one selected event, with ComboBox3 choosing the event and
''' DataGridView1 showing its TeamGame entries one row per game. Grid row i and TeamGame entry i are
''' kept in step: adding appends to both, deleting removes the same index from both, cell edits
''' write back by row index, and a drag reorder rebuilds TeamGame from the grid's new row order.
''' Each row's first and second cells carry the entry's GameType and GameKind in their Tag, so a
''' rebuild can recover them without parsing the display text. ComboBox4 copies another event's
''' whole game list into the selected event.
''' </summary>
Public Class EventTeamEdit
    Dim blInz As Boolean = True

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ComboBox1.Text <> "" AndAlso ComboBox2.Text <> "" Then
            SetDataGridView()
        End If
    End Sub

    ''' <summary>
    ''' Turns the two combo texts into a kind code and a type number, appends one entry to the
    ''' selected event's TeamGame using the shared default point, games and max point settings, then
    ''' adds the matching grid row. An unmatched combo text leaves kind "" or type 0.
    ''' </summary>
    Private Sub SetDataGridView()
        Dim kind As String = ""
        Dim type As Integer = 0

        Select Case ComboBox1.Text
            Case "男子"
                kind = "M"
            Case "女子"
                ' Women's games use "F" when chkFemale is ticked and "W" otherwise; GetGameName
                ' shows both as "女子".
                kind = IIf(chkFemale.Checked, "F", "W")
            Case "混合"
                kind = "X"
            Case "フリー"
                kind = "A"
        End Select

        Select Case ComboBox2.Text
            Case "シングルス"
                type = 1
            Case "ダブルス"
                type = 2
        End Select

        Dim ev As EventClass = ComboBox3.SelectedItem

        If ev.TeamGame Is Nothing Then ev.TeamGame = New TeamGameFormat

        ' Add returns the new entry's index, which is also used as the new row's index, so this
        ' relies on the grid already holding exactly one row per existing entry.
        Dim intindex As Integer = ev.TeamGame.Add(Common.setting.defaultpoint, Common.setting.defaultgames, type, kind, Common.setting.defaultmaxpoint, "")

        DataGridView1.Rows.Add(ComboBox1.Text & ComboBox2.Text, ev.TeamGame.GameName(intindex), ev.TeamGame.Point(intindex), ev.TeamGame.Games(intindex), ev.TeamGame.MaxPoint(intindex), "削除")
        DataGridView1.Rows(intindex).Cells(0).Tag = ev.TeamGame.GameType(intindex)
        DataGridView1.Rows(intindex).Cells(1).Tag = ev.TeamGame.GameKind(intindex)

    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' Column 5 is the "削除" (delete) button column; header clicks have a row index of -1 and
        ' are skipped.
        If (e.RowIndex >= 0) AndAlso (e.ColumnIndex = 5) Then

            If MsgBox("削除してもいいですか？", MsgBoxStyle.YesNo, "確認") = MsgBoxResult.Yes Then

                Dim dl As EventClass = ComboBox3.SelectedItem

                ' The entry and the row are removed at the same index so later rows stay aligned
                ' with their entries.
                dl.TeamGame.Remove(e.RowIndex)
                DataGridView1.Rows.RemoveAt(e.RowIndex)
            End If

        End If
    End Sub

    Private Sub DataGridView1_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        ' Only Point, Games and MaxPoint (columns 2 to 4) are checked; cancelling keeps the cell
        ' in edit mode until a positive number is entered, so CellValueChanged never sees a bad
        ' value there.
        If (e.RowIndex >= 0) AndAlso (e.ColumnIndex >= 2) AndAlso (e.ColumnIndex <= 4) Then
            If Not IsNumeric(e.FormattedValue) Then
                MsgBox("数値を入力してください", MsgBoxStyle.Exclamation, "エラー")
                e.Cancel = True
            ElseIf e.FormattedValue <= 0 Then
                MsgBox("正数を入力してください", MsgBoxStyle.Exclamation, "エラー")
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies an edited cell back to the same index in TeamGame; column 0 (the kind and type label)
    ''' and column 5 are not written back.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged

        Dim dl As EventClass = ComboBox3.SelectedItem

        If (e.RowIndex >= 0) AndAlso (e.ColumnIndex = 2) Then
            dl.TeamGame.Point(e.RowIndex) = DataGridView1(e.ColumnIndex, e.RowIndex).Value
        ElseIf (e.RowIndex >= 0) AndAlso (e.ColumnIndex = 3) Then
            dl.TeamGame.Games(e.RowIndex) = DataGridView1(e.ColumnIndex, e.RowIndex).Value
        ElseIf (e.RowIndex >= 0) AndAlso (e.ColumnIndex = 4) Then
            dl.TeamGame.MaxPoint(e.RowIndex) = DataGridView1(e.ColumnIndex, e.RowIndex).Value
        ElseIf (e.RowIndex >= 0) AndAlso (e.ColumnIndex = 1) Then
            dl.TeamGame.GameName(e.RowIndex) = DataGridView1(e.ColumnIndex, e.RowIndex).Value
        End If
    End Sub

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        '-- フォントの設定 ---
        Common.SetControlFont(Me, Nothing)
        '----------------------

        ComboBox3.DisplayMember = "EventName"

        ' Setting DataSource selects the first event and raises ComboBox3_SelectedIndexChanged,
        ' which fills the grid and ComboBox4.
        ComboBox3.DataSource = EventManageMain.EventClasses.Values(True, 1)

        blInz = False
        ComboBox4.DisplayMember = "Value"

        ' With no events to edit, the form closes itself with DialogResult.No.
        If ComboBox3.Items.Count = 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.No
            Me.Visible = False
            Me.Close()
        End If

    End Sub


    ''' <summary>
    ''' Rebuilds the grid from the newly selected event's TeamGame, or leaves it empty when there is
    ''' none, then lists every other event in ComboBox4 for copying.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        Dim dl As EventClass = ComboBox3.SelectedItem
        DataGridView1.Rows.Clear()


        If dl.TeamGame IsNot Nothing Then
            For i As Integer = 0 To dl.TeamGame.Count - 1
                Dim gm As String = GetGameName(dl.TeamGame.GameKind(i), dl.TeamGame.GameType(i))

                DataGridView1.Rows.Add(gm, dl.TeamGame.GameName(i), dl.TeamGame.Point(i), dl.TeamGame.Games(i), dl.TeamGame.MaxPoint(i), "削除")
                DataGridView1.Rows(i).Cells(0).Tag = dl.TeamGame.GameType(i)
                DataGridView1.Rows(i).Cells(1).Tag = dl.TeamGame.GameKind(i)

            Next
        End If

        ComboBox4.Items.Clear()

        ' Index 0 is a placeholder with an empty key; ComboBox4_SelectedIndexChanged ignores it.
        ComboBox4.Items.Add(New KeyValuePair(Of String, String)("", "他の種目からコピー"))

        For Each ev As EventClass In ComboBox3.Items
            If dl.key <> ev.key Then
                ComboBox4.Items.Add(New KeyValuePair(Of String, String)(ev.key, ev.EventName))
            End If

        Next

        ComboBox4.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Builds the display label from a kind code and type number, for example kind "F" and type 2
    ''' gives "女子ダブルス"; an unknown code contributes an empty string to the label.
    ''' </summary>
    Public Function GetGameName(ByVal kind As String, ByVal type As Integer) As String
        Dim k As String = ""
        Dim t As String = ""

        Select Case kind
            Case "M"
                k = "男子"
            Case "W", "F"
                k = "女子"
            Case "X"
                k = "混合"
            Case "A"
                k = "フリー"
        End Select

        Select Case type
            Case "2"
                t = "ダブルス"
            Case "1"
                t = "シングルス"
        End Select

        Return k & t

    End Function

    ''' <summary>
    ''' Row under the left mouse press that may start a drag, or -1 when no drag is pending.
    ''' </summary>
    Dim DragRowIndex As Integer = -1

    ''' <summary>
    ''' Moves the dragged row to the row under the drop point, then discards the event's TeamGame
    ''' and re-adds one entry per grid row in display order. For example, dropping row C onto row 0
    ''' of A, B, C gives C, A, B, and TeamGame is rebuilt in that order with type and kind taken
    ''' from the cell tags.
    ''' </summary>
    Private Sub DataGridView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DataGridView1.DragDrop
        e.Effect = DragDropEffects.None

        If (e.Data.GetDataPresent(GetType(DataGridViewRow))) Then
            Dim sourceRow As DataGridViewRow = DirectCast(e.Data.GetData(GetType(DataGridViewRow)), DataGridViewRow)
            With DataGridView1
                Dim point As Point = .PointToClient(New Point(e.X, e.Y))
                Dim hit As DataGridView.HitTestInfo = .HitTest(point.X, point.Y)

                If (hit.RowIndex >= 0) Then
                    .Rows.Remove(sourceRow)
                    .Rows.Insert(hit.RowIndex, sourceRow)
                    .CurrentCell = sourceRow.Cells(0)
                    Dim ev As EventClass = ComboBox3.SelectedItem
                    ev.TeamGame = New TeamGameFormat

                    For Each dr As DataGridViewRow In .Rows
                        ' Arguments follow Add's order as used in SetDataGridView: point, games,
                        ' type, kind, max point, then the name from column 1.
                        ev.TeamGame.Add(dr.Cells(2).Value, dr.Cells(3).Value, dr.Cells(0).Tag, dr.Cells(1).Tag, dr.Cells(4).Value, dr.Cells(1).Value)
                    Next
                End If
            End With
        End If
    End Sub

    Private Sub DataGridView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DataGridView1.DragEnter
        If (e.Data.GetDataPresent(GetType(DataGridViewRow))) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    ''' <summary>
    ''' A drag is only armed when some row is already selected, since MouseMove drags
    ''' SelectedRows(0).
    ''' </summary>
    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        If (e.Button = MouseButtons.Left) Then
            If (DataGridView1.SelectedRows.Count > 0) Then
                DragRowIndex = e.RowIndex
            End If
        End If
    End Sub

    Private Sub DataGridView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseMove
        If (DragRowIndex >= 0) Then
            ' A drag starts once the pointer, with the left button still down, reaches a different
            ' row; moving to another row without the button cancels the pending drag.
            If (e.Button = MouseButtons.Left) AndAlso (DragRowIndex <> e.RowIndex) Then
                DataGridView1.DoDragDrop(DataGridView1.SelectedRows(0), DragDropEffects.Move)
            Else
                If (DragRowIndex <> e.RowIndex) Then DragRowIndex = -1
            End If
        End If
    End Sub

    Private Sub DataGridView1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.LostFocus
        If (DragRowIndex >= 0) Then DragRowIndex = -1
    End Sub

    ''' <summary>
    ''' Replaces the selected event's TeamGame with a clone of the chosen event's list and redraws
    ''' the grid; resetting the index to 0 re-enters this handler, which then does nothing.
    ''' </summary>
    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        If ComboBox4.SelectedIndex <> 0 Then
            Dim ev As EventClass = EventManageMain.EventClasses(DirectCast(ComboBox4.SelectedItem, KeyValuePair(Of String, String)).Key)
            If ev.TeamGame IsNot Nothing Then
                DirectCast(ComboBox3.SelectedItem, EventClass).TeamGame = ev.TeamGame.Clone
                ev = ComboBox3.SelectedItem
                DataGridView1.Rows.Clear()

                For i As Integer = 0 To ev.TeamGame.Count - 1
                    Dim gm As String = GetGameName(ev.TeamGame.GameKind(i), ev.TeamGame.GameType(i))

                    DataGridView1.Rows.Add(gm, ev.TeamGame.GameName(i), ev.TeamGame.Point(i), ev.TeamGame.Games(i), ev.TeamGame.MaxPoint(i), "削除")
                    DataGridView1.Rows(i).Cells(0).Tag = ev.TeamGame.GameType(i)
                    DataGridView1.Rows(i).Cells(1).Tag = ev.TeamGame.GameKind(i)

                Next
            Else
                MsgBox("設定がありません", MsgBoxStyle.Exclamation, "エラー")
            End If
            ComboBox4.SelectedIndex = 0
            DataGridView1.Focus()
        End If
    End Sub
End Class
