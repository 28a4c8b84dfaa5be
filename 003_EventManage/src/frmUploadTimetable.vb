' Shows the current event's timetable address as a QR code and handles uploading the timetable
' together with a free-text memo. The constructor fixes the layout, draws the QR code through the
' reload handler, and reloads the memo kept from the last upload. Uploading writes three memo
' files before the timetable itself is sent. Every memo file is read and written with the shared
' Common.ste encoding.
Imports ThoughtWorks.QRCode.Codec
Imports System.IO

Public Class frmUploadTimetable

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ' Mono measures the font below the designer's 6x12 and would shrink the form with it, so
        ' that pQR no longer holds the 164-pixel code; there the designed sizes are kept.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then Me.AutoScaleMode = AutoScaleMode.None
        Common.SetControlFont(Me, Nothing)
        ' Both buttons are right-aligned to the memo box after the font is applied, because
        ' applying the font can change control sizes.
        btOpenURL.Left = Me.txtMemo.Right - btOpenURL.Width
        btClose.Left = Me.txtMemo.Right - btClose.Width
        ' This must come before the reload call below, which reads the selected item as the QR
        ' scale.
        cbSize.SelectedIndex = 3
        ' The handler ignores its arguments, so passing Nothing is enough to draw the initial
        ' code.
        btReload_Click(Nothing, Nothing)
        MemoRead()
    End Sub


    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        Cursor = Cursors.WaitCursor

        Try
            ' The memo files are written before the upload. If any write fails, MemoWrite
            ' rethrows, the cursor is restored and the upload never starts.
            MemoWrite(False, "memo1.txt", EventClassResult.EventClassResult.EventName)
            ' Line breaks become <br> tags in this copy, while the plain copy below keeps the
            ' original text.
            MemoWrite(False, "memo2.txt", Me.txtMemo.Text.Replace(vbCrLf, "<br>"))
            ' With top set to True this copy goes to the data directory, where MemoRead finds it
            ' the next time the form opens.
            MemoWrite(True, "UploadMemo.txt", Me.txtMemo.Text)
        Catch ex As Exception
            Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "アップロード")
            Exit Sub
        End Try
        ' UploadTimetable reports success as a Boolean. On False, the library's Message text is
        ' shown instead of the success notice.
        MsgBox(CStr(IIf(EventClassResult.EventClassResult.UploadTimetable(True), "タイムテーブルと組み合わせをインターネットにアップロードしました", EventClassResult.EventClassResult.Message)), MsgBoxStyle.Information, "アップロード")
        Cursor = Cursors.Default
    End Sub

    Private Sub btCpURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCpURL.Click
        Clipboard.Clear()
        Clipboard.SetText("https://www.timetable-host.example/system/timetable.cgi?" & Common.GetEventkey)
    End Sub

    Private Sub btCpQR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCpQR.Click
        Clipboard.Clear()
        Clipboard.SetImage(pbQR.Image)
    End Sub

    Private Sub btReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReload.Click
        Dim encoder As QRCodeEncoder = New QRCodeEncoder()
        encoder.QRCodeEncodeMode = QRCodeEncoder.ENCODE_MODE.BYTE
        ' The selected size is the pixel width of each QR module, so a larger value gives a
        ' proportionally larger image.
        encoder.QRCodeScale = CInt(Me.cbSize.SelectedItem)
        ' Version 6 fixes the symbol at 41 modules per side, so the address must fit that capacity
        ' at level M.
        encoder.QRCodeVersion = 6
        encoder.QRCodeErrorCorrect = QRCodeEncoder.ERROR_CORRECTION.M
        Me.pbQR.Image = encoder.Encode("https://www.timetable-host.example/system/timetable.cgi?" & Common.GetEventkey)
    End Sub

    Private Sub btOpenURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOpenURL.Click
        Process.Start("https://www.timetable-host.example/system/timetable.cgi?" & Common.GetEventkey)
    End Sub

    Private Sub btnTextSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTextSave.Click
        Dim saveFileDialog As SaveFileDialog = New SaveFileDialog()
        saveFileDialog.FileName = "テキスト1.txt"
        saveFileDialog.InitialDirectory = Common.setting.DataDir
        saveFileDialog.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
        saveFileDialog.Title = "保存先のファイルを選択してください"
        saveFileDialog.RestoreDirectory = True

        If saveFileDialog.ShowDialog() = DialogResult.OK Then

            Try

                ' Passing False to the StreamWriter overwrites an existing file instead of
                ' appending to it.
                Using sw As StreamWriter = New StreamWriter(saveFileDialog.FileName, False, Common.ste)
                    sw.Write(Me.txtMemo.Text)
                End Using

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "保存")
            End Try
        End If
    End Sub

    Private Sub btnTextLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTextLoad.Click
        Dim openFileDialog As OpenFileDialog = New OpenFileDialog()
        openFileDialog.FileName = "テキスト1.txt"
        openFileDialog.InitialDirectory = Common.setting.DataDir
        openFileDialog.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
        openFileDialog.Title = "呼び出すファイルを選択してください"
        openFileDialog.RestoreDirectory = True

        If openFileDialog.ShowDialog() = DialogResult.OK Then

            Try

                Using sr As StreamReader = New StreamReader(openFileDialog.FileName, Common.ste)
                    Me.txtMemo.Text = sr.ReadToEnd
                End Using

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "呼び出し")
            End Try
        End If
    End Sub

    Private Sub MemoRead()

        Try

            ' The file is absent before the first upload; the empty Catch then leaves the memo box
            ' as designed.
            Using sr As New StreamReader(Common.setting.DataDir & "\UploadMemo.txt", Common.ste)
                Me.txtMemo.Text = sr.ReadToEnd
            End Using

        Catch
        End Try

    End Sub

    Private Sub MemoWrite(ByVal top As Boolean, ByVal file As String, ByVal content As String)

        Try

            ' The top argument selects the folder. True means the data directory and False means
            ' the event directory.
            Using sw As New StreamWriter(CStr(IIf(top, Common.setting.DataDir, Common.EventDir) & "\" & file), False, Common.ste)
                sw.Write(content)
            End Using

        Catch
            ' The exception is rethrown so that the upload handler can report it and abort.
            Throw
        End Try
    End Sub

End Class
