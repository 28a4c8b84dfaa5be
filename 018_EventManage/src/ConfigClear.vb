''' <summary>
''' Lets the user tick which kinds of saved event data to clear (pairings, timetable, in-match
''' timetable state and match results), either for every class or for one class picked in the combo
''' box. Loading reads entrants and classes to fill the grid rows and the class list. OK walks the
''' ticked rows and hands each row's tag to Delete. Delete either removes whole files or reads,
''' edits and rewrites a file without the chosen class's entries. A failure flag shared by OK and
''' Delete decides whether the success message appears.
''' </summary>
Public Class ConfigClear

    ''' <summary>
    ''' Reset at the start of each OK run and set by Delete when an item throws, so the success
    ''' message shows only when no ticked item failed.
    ''' </summary>
    Private mDeleteFailed As Boolean

    Private Enum EnumConfig
        GamePair
        TimeTable
        Content
        GameTimeTable
        Result
    End Enum

    Private Sub ConfigClear_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Common.SetControlFont(Me)

        'クラス情報とエントリー情報
        EventManageMain.Entrants.ReadConfig()
        EventManageMain.EventClasses.ReadConfig(EventManageMain.Entrants)

        With dgvConfig
            ' Each row's Tag holds its data kind and OK passes it to Delete; the row order matters
            ' because the tick cascade in CellValueChanged works by row index.
            .Rows(.Rows.Add(False, "組み合わせ", "組合せ編集で作成した内容")).Tag = EnumConfig.GamePair
            .Rows(.Rows.Add(False, "タイムテーブル", "タイムテーブル作成で作成した内容")).Tag = EnumConfig.TimeTable
            .Rows(.Rows.Add(False, "試合中のタイムテーブルの状態", "試合結果入力でタイムテーブルを変更した場合のみ")).Tag = EnumConfig.GameTimeTable
            .Rows(.Rows.Add(False, "対戦結果", "試合結果入力で入力した内容")).Tag = EnumConfig.Result
        End With

        cmbClass.DisplayMember = "Value"
        cmbClass.ValueMember = "Key"
        ' The empty key stands for all classes; Delete and DeleteFolderFile treat it as clearing
        ' everything.
        cmbClass.Items.Add(New KeyValuePair(Of String, String)("", "全て"))
        For Each ec As EventClass In EventManageMain.EventClasses.Values
            cmbClass.Items.Add(New KeyValuePair(Of String, String)(ec.key, ec.EventName))
        Next
        cmbClass.SelectedIndex = 0

    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        mDeleteFailed = False
        For Each dgr As DataGridViewRow In Me.dgvConfig.Rows
            If CBool(dgr.Cells(0).Value) = True Then
                Me.Delete(dgr.Tag)
            End If
        Next

        If Not mDeleteFailed Then
            MsgBox("    設定をクリアしました", MsgBoxStyle.Information, "データクリア")
        End If

    End Sub

    Private Sub Delete(ByVal FileType As EnumConfig)
        ' SelectedItem is a KeyValuePair added in Load and is read late-bound here.
        Dim key As String = cmbClass.SelectedItem.Key
        ' Any exception ends this item and is shown to the user; other ticked items are still processed.
        Try
            If FileType = EnumConfig.GamePair Then
                If key = "" Then
                    ' File.Delete does not throw when the file is already gone, so clearing an
                    ' item twice is harmless.
                    System.IO.File.Delete(Common.EventDir & "\GamePairLeague.cfg")
                    System.IO.File.Delete(Common.EventDir & "\GamePairTornament.cfg")
                Else
                    Dim gps As New GamePairList
                    gps.ReadConfig()
                    ' The class's play method is passed to Remove along with its key.
                    gps.Remove(key, EventManageMain.EventClasses.Item(key).PlayMethod)
                    gps.WriteConfig()
                End If
            End If
            If FileType = EnumConfig.TimeTable Then
                If key = "" Then
                    System.IO.File.Delete(Common.EventDir & "\TimeTable.cfg")
                Else
                    Dim tc As New TimeTableCollection
                    EventManageMain.Entrants.ReadConfig()
                    EventManageMain.EventClasses.ReadConfig(EventManageMain.Entrants)
                    tc.ReadConfig(EventManageMain.EventClasses)
                    ' The file is rewritten only when the main list has entries; otherwise it is
                    ' left as it is.
                    If tc.List(1).Count > 0 Then
                        For i As Integer = 1 To 2
                            Dim lst As New List(Of KeyValuePair(Of String, Integer))
                            ' Matched entries become an empty key with -1 rather than being
                            ' dropped, so the list length and the slots of other classes stay in
                            ' place; for key "A", "A-3" is blanked but "AB-1" is kept.
                            For Each ttx As KeyValuePair(Of String, Integer) In tc.List(i)
                                ' This is a prefix match on the event key and its "-".
                                lst.Add(If(ttx.Key.StartsWith(key & "-"), New KeyValuePair(Of String, Integer)("", -1), ttx))
                            Next
                            If i = 1 Then
                                tc.MainList = lst.ToArray
                            Else
                                tc.SubList = lst.ToArray
                            End If
                        Next
                        tc.WriteConfig()
                    End If
                End If
            End If
            If FileType = EnumConfig.GameTimeTable Then
                ' These two files are deleted whatever class is selected.
                System.IO.File.Delete(Common.EventDir & "\TimeTableメイン.cfg")
                System.IO.File.Delete(Common.EventDir & "\TimeTableサブ.cfg")
            End If
            If FileType = EnumConfig.Result Then
                If key = "" Then
                    System.IO.File.Delete(Common.EventDir & "\MatchDecide.cfg")
                Else
                    Dim mrc As New MatchResultCollection
                    EventManageMain.Entrants.ReadConfig()
                    EventManageMain.EventClasses.ReadConfig(EventManageMain.Entrants)
                    mrc.ReadConfig(EventManageMain.EventClasses)
                    mrc.AddLeagueDecision(False, key, "", Nothing)
                    mrc.WriteConfig2()
                End If
                ' This runs in both branches: with an empty key every file in the result folder
                ' goes, otherwise only files whose names start with the class key and "-".
                DeleteFolderFile(Common.EventDir & "\result", key)
            End If
        Catch ex As Exception
            mDeleteFailed = True
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "データクリア")
        End Try
    End Sub

    Private Sub dgvConfig_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvConfig.CellClick
        ' Clicking anywhere in a data row flips its tick; RowIndex is -1 for the header row.
        If e.RowIndex >= 0 Then
            Me.dgvConfig.Rows(e.RowIndex).Cells(0).Value = Not Me.dgvConfig.Rows(e.RowIndex).Cells(0).Value
        End If
    End Sub

    Private Sub dgvConfig_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvConfig.CellValueChanged
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            ' Ticking a row ticks every row below it, unless the ticked row is the in-match
            ' timetable; unticking a row unticks every row above it. Each change raises this
            ' handler again, so the cascade also runs from the rows it sets. Example: unticking
            ' Result unticks the three rows above it, and ticking TimeTable ticks both rows under
            ' it.
            If CBool(Me.dgvConfig.Rows(e.RowIndex).Cells(0).Value) Then
                If Me.dgvConfig.Rows(e.RowIndex).Tag <> EnumConfig.GameTimeTable Then
                    For i As Integer = e.RowIndex + 1 To Me.dgvConfig.Rows.Count - 1
                        Me.dgvConfig.Rows(i).Cells(0).Value = Me.dgvConfig.Rows(e.RowIndex).Cells(0).Value
                    Next
                End If
            Else
                For i As Integer = 0 To e.RowIndex - 1
                    Me.dgvConfig.Rows(i).Cells(0).Value = Me.dgvConfig.Rows(e.RowIndex).Cells(0).Value
                Next
            End If
        End If
    End Sub

    Private Sub DeleteFolderFile(ByVal srtFolder As String, ByVal strClass As String)
        ' A missing folder means there is nothing to delete.
        If Not System.IO.Directory.Exists(srtFolder) Then Exit Sub
        ' Only files directly in the folder are checked; subfolders are not searched.
        For Each FileName As String In System.IO.Directory.GetFiles(srtFolder)
            If strClass = "" OrElse System.IO.Path.GetFileName(FileName).StartsWith(strClass & "-") Then
                System.IO.File.Delete(FileName)
            End If
        Next
    End Sub

End Class
