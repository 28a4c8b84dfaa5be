' Lets the user pick, create, import or export an event, each event kept as a "date_name" folder
' under EventManageMain.DataDir. Load fills the list from folders holding EventClass.cfg, and
' OK_Button turns the selected row back into that folder path in Common.EventDir before reading
' entrants and classes. Import and export move a whole event folder through GZip as a .mtd file
' via the temp directory and the desktop. While Common.setting.InTrial is set, most actions stay
' disabled until btnAuth_Click clears it.
Imports System.IO
Public Class EventSelect
    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click
        ' Reading is refused once the current event already has classes and
        ' GamePairList.ReadConfig returns True.
        If EventManageMain.EventClasses.Values.Count > 0 AndAlso (New GamePairList).ReadConfig Then
            MsgBox("現在の大会ですでに組み合わせが作成されています。", MsgBoxStyle.Exclamation, "エラー")
            Exit Sub
        End If
        Dim dlg As New ElravanSelect
        If (dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            Call EventManageMain.WriteSetting()
            Common.SetConfig()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Call Me.Close()
        End If
    End Sub

    Private Sub EventSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Common.SetControlFont(Me, Nothing)
        ' Without a data directory the sub returns early, so the trial lockout of btnWrite and the
        ' caption change below are also skipped.
        If Not Directory.Exists(EventManageMain.DataDir) Then
            Exit Sub
        End If
        For Each fil As String In Directory.GetDirectories(EventManageMain.DataDir)
            If Not File.Exists(fil & "\EventClass.cfg") Then
                Continue For
            End If
            ' A folder name such as "A_B" gives "A" in the first column and "B" as the sub-item.
            Dim dat() As String = Path.GetFileName(fil).Split("_"c)
            Dim lvi As ListViewItem = Me.ListView1.Items.Add(dat(0))
            ' A folder name with no underscore gets no sub-item, so OK_Button and btnWrite_Click
            ' ignore its row.
            If dat.Length > 1 Then
                lvi.SubItems.Add(dat(1))
            End If
        Next
        Me.ListView1.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        Me.ListView1.Columns(1).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        If Me.ListView1.Items.Count > 0 Then
            Me.ListView1.Items.Item(0).Selected = True
            ' The create and read buttons are disabled in trial mode only when at least one event
            ' exists; btnAuth_Click re-enables them under the same condition.
            If Common.setting.InTrial Then
                btnEventCreate.Enabled = False
                btnRead.Enabled = False
                btnReadZip.Enabled = False
            End If
        End If
        If Common.setting.InTrial Then
            btnWrite.Enabled = False
            btnAuth.Visible = True
        End If
        If EventManageMain.EventClasses.Values(True).Count > 0 Then
            btnRead.Text = "大会用データから追加読込"
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        OK_Button()
    End Sub
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        OK_Button()
    End Sub
    Private Sub OK_Button()
        ' A row needs both the date and the name to rebuild the folder path.
        If ListView1.SelectedItems.Count <> 1 OrElse ListView1.SelectedItems(0).SubItems.Count < 2 Then
            Exit Sub
        End If

        EventManageMain.EventName = ListView1.SelectedItems(0).SubItems.Item(1).Text.Replace("/", "").Replace("\", "").Replace("*", "").Replace(":", "").Replace("""", "").Replace("?", "").Replace("<", "").Replace(">", "")
        EventManageMain.EventDate = ListView1.SelectedItems(0).Text.Replace("/", "").Replace("\", "").Replace("*", "").Replace(":", "").Replace("""", "").Replace("?", "").Replace("<", "").Replace(">", "")
        Common.EventDir = EventManageMain.DataDir & "\" & EventManageMain.EventDate & "_" & EventManageMain.EventName
        ' Entrants are read first because EventClasses.ReadConfig takes the entrant collection as
        ' an argument.
        Call EventManageMain.Entrants.ReadConfig("")
        Call EventManageMain.EventClasses.ReadConfig(EventManageMain.Entrants, "")
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Call Me.Close()
    End Sub

    Private Sub btnEventCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEventCreate.Click
        ' Both collections are cleared before the create dialog runs, so the new event starts with
        ' no entrants or classes.
        EventManageMain.Entrants.Clear()
        EventManageMain.EventClasses.Clear()
        Dim dlg As New EventCreate(False)
        If (dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            Call EventManageMain.WriteSetting()
            Common.SetConfig()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Call Me.Close()
        End If
    End Sub

    Private Sub btnReadZip_Click(sender As Object, e As EventArgs) Handles btnReadZip.Click
        Dim dlg As New OpenFileDialog
        dlg.FileName = "持ち出し"
        dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        dlg.Title = "持ち出し大会データを選択してください"
        dlg.DefaultExt = ".mtd"
        dlg.Filter = "持ち出しデータ|*.mtd"
        dlg.ReadOnlyChecked = True
        If dlg.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        Dim gzFile As String = dlg.FileName
        ' Every "mtd" in the name becomes "gz", so "持ち出し.mtd" is copied to "持ち出し.gz" in the temp
        ' folder.
        Dim zipFile As String = Path.GetTempPath() + Path.GetFileName(gzFile).Replace("mtd", "gz")
        Dim extracteEventFiles As String() = {}
        Try
            ' File.Copy without overwrite throws when the target exists, so a leftover copy is
            ' removed first.
            If File.Exists(zipFile) Then
                File.Delete(zipFile)
            End If
            File.Copy(gzFile, zipFile)
            extracteEventFiles = (New GZip(zipFile, False)).Extract(EventManageMain.DataDir, False)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        If File.Exists(zipFile) Then
            File.Delete(zipFile)
        End If
        If extracteEventFiles.Length > 0 Then
            ' Only the first extracted entry is checked, and it is used as the event folder name.
            If File.Exists(EventManageMain.DataDir + "\" + extracteEventFiles(0) + "\EventClass.cfg") Then
                Dim tmpstr As String() = extracteEventFiles(0).Split("_"c)
                If tmpstr.Length > 1 Then
                    Dim lvi As ListViewItem = Me.ListView1.Items.Add(tmpstr(0))
                    lvi.SubItems.Add(tmpstr(1))
                    lvi.Selected = True
                    ' The imported row is added, selected and loaded at once, which closes this
                    ' dialog with OK.
                    OK_Button()
                End If
            End If
        End If

    End Sub

    Private Sub btnWrite_Click(sender As Object, e As EventArgs) Handles btnWrite.Click
        If ListView1.SelectedItems.Count <> 1 OrElse ListView1.SelectedItems(0).SubItems.Count < 2 Then
            Exit Sub
        End If
        If MsgBox("選択した大会データを他のＰＣに持ち出しますか？", MsgBoxStyle.YesNo, ListView1.SelectedItems(0).Text + " " + ListView1.SelectedItems(0).SubItems(1).Text) = MsgBoxResult.No Then
            Exit Sub
        End If
        ' The same path rebuild as in OK_Button sets Common.EventDir to the folder being exported.
        EventManageMain.EventName = ListView1.SelectedItems(0).SubItems.Item(1).Text.Replace("/", "").Replace("\", "").Replace("*", "").Replace(":", "").Replace("""", "").Replace("?", "").Replace("<", "").Replace(">", "")
        EventManageMain.EventDate = ListView1.SelectedItems(0).Text.Replace("/", "").Replace("\", "").Replace("*", "").Replace(":", "").Replace("""", "").Replace("?", "").Replace("<", "").Replace(">", "")
        Common.EventDir = EventManageMain.DataDir & "\" & EventManageMain.EventDate & "_" & EventManageMain.EventName
        Dim zipFile As String = Path.GetTempPath() + "持ち出し.zip"
        Dim gzFile As String
        Try
            Dim gz As GZip = New GZip(zipFile, True)
            gz.Compress(Common.EventDir)
            ' The archive is renamed from "持ち出し.zip" to "持ち出し.mtd" on the desktop, the same
            ' extension that btnReadZip_Click filters for.
            gzFile = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\" + Path.GetFileName(zipFile).Replace("zip", "mtd")
            ' File.Move fails when the destination exists, so an earlier export is deleted first.
            If File.Exists(gzFile) Then
                File.Delete(gzFile)
            End If
            File.Move(zipFile, gzFile)
            MsgBox("デスクトップに持出用のデータを作成しました")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnAuth_Click(sender As Object, e As EventArgs) Handles btnAuth.Click
        Dim auth As New AuthUser
        auth.ShowDialog(Me)
        ' AuthUser is expected to clear InTrial on success; if it is still set, nothing is
        ' unlocked.
        If Common.setting.InTrial Then
            Return
        End If
        Common.SetConfig()
        MsgBox("次回以降はオプションのバージョン情報から期限を延長して下さい", MsgBoxStyle.OkOnly, "ありがとうございました")
        btnAuth.Visible = False
        btnWrite.Enabled = True
        ' This mirrors the Load rule: these buttons were disabled only when the list had rows.
        If ListView1.Items.Count > 0 Then
            btnEventCreate.Enabled = True
            btnRead.Enabled = True
            btnReadZip.Enabled = True
        End If
    End Sub
End Class
