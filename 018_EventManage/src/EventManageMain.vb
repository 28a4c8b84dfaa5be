''' <summary>
''' Module-level fields are shared state. Main and EventSelect or ElravanSelect fill them, and
''' WriteSetting and the Menu form read them.
''' </summary>
Module EventManageMain
    Public EventClasses As New EventClassCollection
    Public Entrants As New EntrantCollection
    Public Const WebServerAddr As String = "https://www.selteto.net/user/"
    Public EventName As String
    Public EventDate As String
    Public DataDir As String

    <STAThread>
    Sub Main()
        ' The named mutex allows only one running instance. WaitOne(0) returns at once, so a
        ' second launch exits silently instead of waiting.
        Dim M As New System.Threading.Mutex(False, "EventManage")
        If M.WaitOne(0, False) = False Then Exit Sub

        Try
            ' When GetConfig fails, first-run setup runs. The user picks a parent folder, every
            ' template path is derived from it, the config is saved, and the shared templates are
            ' copied into ConfigDir with overwrite.
            If GetConfig() = False Then
                'Configファイルがない場合、初期設定処理
                Dim d As New FolderBrowserDialog
                d.SelectedPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
                d.Description = "指定したフォルダの下に大会運営用のフォルダを作成します"
                If d.ShowDialog() = DialogResult.Cancel Then
                    M.ReleaseMutex()
                    Return
                End If
                ' For example, choosing D:\Work makes DataDir D:\Work\めざせ全自動, and the award
                ' templates resolve to files directly inside it.
                setting.DataDir = d.SelectedPath + "\めざせ全自動"
                setting.AwardDoublesTemplate = setting.DataDir + "\賞状複.docx"
                setting.AwardSinglesTemplate = setting.DataDir + "\賞状単.docx"
                setting.AwardTeamTemplate = setting.DataDir + "\賞状団.docx"
                setting.AwardElravanTemplate = setting.DataDir + "\賞状個人.CFG"
                setting.AwardElravanTemplateTeam = setting.DataDir + "\賞状団体.CFG"
                SetConfig()
                System.IO.File.Copy(AppDir + "\賞状.doc", ConfigDir + "\賞状.doc", True)
                System.IO.File.Copy(AppDir + "\賞状.docm", ConfigDir + "\賞状.docm", True)
                System.IO.File.Copy(AppDir + "\result.css", ConfigDir + "\result.css", True)
            Else
                ' The byte-level check only runs when ste reports UTF-8. A main.cfg that CheckUTF8
                ' does not judge as UTF-8 stops startup before any folder or form is touched.
                If ste.BodyName.ToLower = "utf-8" Then
                    If Not CheckUTF8(ConfigDir + "\main.cfg") Then
                        MsgBox("設定ファイルの文字形式が正しくありません", MsgBoxStyle.Critical)
                        Exit Sub
                    End If
                End If
            End If
            DataDir = setting.DataDir
            '今年の賞状ひな形が存在しない場合、今年のフォルダを作成し、ひな形をコピー
            If Not System.IO.Directory.Exists(DataDir) Then
                System.IO.Directory.CreateDirectory(DataDir)
                System.IO.File.Copy(AppDir + "\賞状複.docx", setting.DataDir + "\賞状複.docx", False)
                System.IO.File.Copy(AppDir + "\賞状単.docx", setting.DataDir + "\賞状単.docx", False)
                System.IO.File.Copy(AppDir + "\賞状団.docx", setting.DataDir + "\賞状団.docx", False)
                System.IO.File.Copy(AppDir + "\賞状複.doc", setting.DataDir + "\賞状複.doc", False)
                System.IO.File.Copy(AppDir + "\賞状単.doc", setting.DataDir + "\賞状単.doc", False)
                System.IO.File.Copy(AppDir + "\賞状団.doc", setting.DataDir + "\賞状団.doc", False)
                System.IO.File.Copy(AppDir + "\賞状個人.CFG", setting.DataDir + "\賞状個人.CFG", False)
                System.IO.File.Copy(AppDir + "\賞状団体.CFG", setting.DataDir + "\賞状団体.CFG", False)
                System.IO.File.Copy(AppDir + "\ScoreSheet.xlsx", setting.DataDir + "\ScoreSheet.xlsx", True)
            End If
            '新しいひな形があればConfigフォルダへコピー
            If System.IO.File.GetLastWriteTime(AppDir + "\賞状.doc") > System.IO.File.GetLastWriteTime(ConfigDir + "\賞状.doc") Then
                System.IO.File.Copy(AppDir + "\賞状.doc", ConfigDir + "\賞状.doc", True)
            End If
            If System.IO.File.GetLastWriteTime(AppDir + "\賞状.docm") > System.IO.File.GetLastWriteTime(ConfigDir + "\賞状.docm") Then
                System.IO.File.Copy(AppDir + "\賞状.docm", ConfigDir + "\賞状.docm", True)
            End If
            If System.IO.File.GetLastWriteTime(AppDir + "\result.css") > System.IO.File.GetLastWriteTime(ConfigDir + "\result.css") Then
                System.IO.File.Copy(AppDir + "\result.css", ConfigDir + "\result.css", True)
            End If
            ' The ScoreSheet copy is tied to one exact SystemVersion string. It also runs only
            ' when the sheet is absent, so an existing sheet is not replaced.
            If SystemVersion.ToString = "1.5.9.0" AndAlso Not System.IO.File.Exists(setting.DataDir + "\ScoreSheet.xlsx") Then
                System.IO.File.Copy(AppDir + "\ScoreSheet.xlsx", setting.DataDir + "\ScoreSheet.xlsx", True)
            End If
            Dim ret As DialogResult = DialogResult.Cancel
            ' A file path passed as the first argument skips the event picker unless
            ' setting.InTrial is set. If the file is missing or fails to load, ret stays Cancel
            ' and the menu never opens.
            If System.Environment.GetCommandLineArgs.Length > 1 AndAlso Not setting.InTrial Then
                Dim path As String = System.Environment.GetCommandLineArgs(1)
                If System.IO.File.Exists(path) Then
                    Dim elravan As New ElravanSelect
                    If elravan.LoadElravanData(path) Then
                        ' After a successful load, the event folder and config are persisted
                        ' first, so the Menu form starts from saved data.
                        WriteSetting()
                        SetConfig()
                        ret = DialogResult.OK
                    End If
                End If
            Else
                Dim f As New EventSelect
                ret = f.ShowDialog()
            End If
            If ret = DialogResult.OK Then
                Dim menuForm As New Menu
                ' EventDate and EventName were filled by whichever loader ran above, and the
                ' window title is built from them.
                menuForm.Text = EventDate + " " + EventName + " - 大会運営システム -"
                menuForm.ShowDialog()
            End If
        Catch ex As Exception
            ' Any exception during startup or the menu session is logged with the executable's
            ' name. Control then falls through, so the mutex is still released.
            Log("Error: " + ex.Message, PathToName(Application.ExecutablePath, True), True, ex)
        End Try
        M.ReleaseMutex()
    End Sub
    Public Sub WriteSetting()
        If Not System.IO.Directory.Exists(DataDir) Then System.IO.Directory.CreateDirectory(DataDir)
        ' The event folder is named EventDate + "_" + EventName under DataDir, so two events with
        ' the same date and name share one folder.
        EventDir = DataDir + "\" + EventDate + "_" + EventName
        If Not System.IO.Directory.Exists(EventDir) Then System.IO.Directory.CreateDirectory(EventDir)
        ' Both collections write their config only after both directories exist.
        Entrants.WriteConfig()
        EventClasses.WriteConfig()
    End Sub
    ''' <summary>
    ''' Returns True only when UTF-8 byte patterns outnumber both the Shift JIS and EUC-JP patterns.
    ''' Binary-looking, pure-ASCII and ISO-2022-JP content always returns False.
    ''' </summary>
    Public Function CheckUTF8(ByVal fname As String) As Boolean
        'ファイルを開く
        Dim stream As New System.IO.FileStream(fname,
            System.IO.FileMode.Open, System.IO.FileAccess.Read)

        Dim b As Byte()
        ' The whole file is read into memory. An empty file gives an empty array, no loop body
        ' runs, and the pure-ASCII test below returns False.
        ReDim b(CInt(stream.Length - 1))
        stream.Read(b, 0, b.Length)
        stream.Close()

        Dim fileSize As Integer = b.Length
        Dim _byte1, _byte2, _byte3, _byte4 As Byte
        Dim asciiOnly As Boolean = False

        Dim i As Integer

        'バイナリ判定
        For i = 0 To fileSize - 1
            _byte1 = b(i)
            If (&H6 >= _byte1) OrElse
                _byte1 = &H7F OrElse
                _byte1 = &HFF Then
                asciiOnly = True

                'nullが含まれているならUnicode (UTF-16LEと仮定)
                If _byte1 = &H0 AndAlso
                    i < fileSize - 1 AndAlso
                    b(i + 1) <= &H7F Then
                    Return False
                End If
            End If
        Next i

        'バイナリの時はUTF-8ではない
        If asciiOnly Then
            Return False
        End If

        'ASCII文字しか含まれていない時はUTF-8ではない
        asciiOnly = True
        ' At least one ESC or high byte is required; a file of plain ASCII is rejected rather than
        ' accepted as UTF-8.
        For i = 0 To fileSize - 1
            _byte1 = b(i)
            If (&H1B = _byte1) OrElse (&H80 <= _byte1) Then
                asciiOnly = False
                Exit For
            End If
        Next i
        If asciiOnly Then
            Return False
        End If

        'ISO-2022-JP
        For i = 0 To fileSize - 1 - 2
            _byte1 = b(i)
            _byte2 = b(i + 1)
            _byte3 = b(i + 2)

            If &H1B = _byte1 Then
                If (_byte2 = &H24) AndAlso (_byte3 = &H40) Then
                    'JIS_0208 1978
                    Return False
                ElseIf (_byte2 = &H24) AndAlso (_byte3 = &H42) Then
                    'JIS_0208 1983
                    Return False
                ElseIf (_byte2 = &H28) AndAlso
                    ((_byte3 = &H42) OrElse (_byte3 = &H4A)) Then
                    'ASCII / JIS X 0201 ローマ字
                    Return False
                ElseIf (_byte2 = &H28) AndAlso (_byte3 = &H49) Then
                    'JIS X 0201 カナ
                    Return False
                ElseIf i < fileSize - 1 - 2 Then
                    _byte4 = b(i + 3)
                    If (_byte2 = &H24) AndAlso (_byte3 = &H28) AndAlso (_byte4 = &H44) Then
                        'JIS X 0212
                        Return False
                    ElseIf (i < fileSize - 1 - 4) AndAlso
                        (_byte2 = &H26) AndAlso (_byte3 = &H40) AndAlso (_byte4 = &H1B) AndAlso
                        (b(i + 4) = &H24) AndAlso (b(i + 5) = &H42) Then
                        'JIS X 0208 1990
                        Return False
                    End If
                End If
            End If
        Next i

        Dim jisX0208Count As Integer = 0
        Dim jisX0208Kana As Integer = 0

        'Shift JISを数える
        For i = 0 To fileSize - 1 - 1
            _byte1 = b(i)
            _byte2 = b(i + 1)
            If (((&H81 <= _byte1) AndAlso (_byte1 <= &H9F)) OrElse ((&HE0 <= _byte1) AndAlso (_byte1 <= &HFC))) Then
                If (&H40 <= _byte2 AndAlso _byte2 <= &H7E) OrElse (&H80 <= _byte2 AndAlso _byte2 <= &HFC) Then
                    jisX0208Count = jisX0208Count + 2
                    i = i + 1
                End If
            End If
        Next i

        'EUC-JPを数える
        For i = 0 To fileSize - 1 - 1
            _byte1 = b(i)
            _byte2 = b(i + 1)
            If (&HA1 <= _byte1) AndAlso (_byte1 <= &HFE) AndAlso (&HA1 <= _byte2) AndAlso (_byte2 <= &HFE) OrElse (_byte1 = &H8E) AndAlso (&HA1 <= _byte2) AndAlso (_byte2 <= &HDF) Then
                'JIS X 0208 or 半角カナ
                jisX0208Kana = jisX0208Kana + 2
                i = i + 1
            ElseIf i < fileSize - 1 - 1 Then
                _byte3 = b(i + 2)
                'JIS X 0212
                If (_byte1 = &H8F) AndAlso (&HA1 <= _byte2) AndAlso (_byte2 <= &HFE) AndAlso (&HA1 <= _byte3) AndAlso (_byte3 <= &HFE) Then
                    jisX0208Kana = jisX0208Kana + 3
                    i = i + 2
                End If
            End If
        Next i


        'UTF-8を数える
        Dim uniCount As Integer = 0
        ' Only two- and three-byte UTF-8 sequences are counted; four-byte sequences add nothing.
        For i = 0 To fileSize - 1 - 1
            _byte1 = b(i)
            _byte2 = b(i + 1)
            If (&HC0 <= _byte1) AndAlso (_byte1 <= &HDF) AndAlso (&H80 <= _byte2) AndAlso (_byte2 <= &HBF) Then
                uniCount = uniCount + 2
                i = i + 1
            ElseIf i < fileSize - 1 - 1 Then
                _byte3 = b(i + 2)
                If (&HE0 <= _byte1) AndAlso (_byte1 <= &HEF) AndAlso (&H80 <= _byte2) AndAlso (_byte2 <= &HBF) AndAlso (&H80 <= _byte3) AndAlso (_byte3 <= &HBF) Then
                    uniCount = uniCount + 3
                    i = i + 2
                End If
            End If
        Next i

        ' Worked case: the bytes E3 81 82 score Shift JIS 2, EUC-JP 0 and UTF-8 3, so the result
        ' is True. Any tie for the highest count falls through to False.
        If (jisX0208Count > jisX0208Kana) AndAlso (jisX0208Count > uniCount) Then
            Return False
        ElseIf (jisX0208Kana > jisX0208Count) AndAlso (jisX0208Kana > uniCount) Then
            Return False
        ElseIf (uniCount > jisX0208Count) AndAlso (uniCount > jisX0208Kana) Then
            Return True
        End If

        Return False
    End Function
End Module
