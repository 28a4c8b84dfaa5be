''' <summary>
''' A dialog that lets the user browse drives and folders, lists the .tai files in the selected
''' folder by the event date and event name read from their header lines, and imports the chosen
''' file into the shared EventClasses and Entrants collections. Load fills the drive list, and Shown
''' reopens the last used folder. Choosing a drive rebuilds the tree, expanding a node fills in its
''' children only then, and selecting a node lists its files. OK_Button checks the file against any
''' event already loaded and then calls GetElravanData, which reads three sections in order: class
''' definitions up to "団体=共通", entrant rows up to "団体=個別", then team structure if any team class was
''' defined. LoadElravanData runs the same import for a given path without the dialog.
''' </summary>
Public Class ElravanSelect

    Private Sub ElravanSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetControlFont(Me, Nothing)

        Dim strDrives() As String = System.IO.Directory.GetLogicalDrives
        For Each drv In strDrives
            ComboBox1.Items.Add(drv)
        Next

        ' When classes are already loaded, the checkbox is ticked if any class key starts with
        ' "F", and AutoCheck False stops the user from toggling it, so added data uses the same
        ' W/F convention as the loaded data.
        If EventClasses.Values(True, 0).Count > 0 Then
            For Each c In EventClasses.Values(True, 0)
                If c.key.StartsWith("F") Then
                    chkFemale.Checked = True
                    Exit For
                End If
            Next
            chkFemale.AutoCheck = False
        End If
    End Sub

    Private Sub ElravanSelect_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim dir As String = setting.lastpath
        If Not System.IO.Directory.Exists(dir) Then
            ' If the saved folder no longer exists, browsing starts from My Documents.
            dir = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
        End If
        ' The drive root, such as "C:\" ("/" on Linux), is how the drive list entries look.
        Dim root As String = IO.Path.GetPathRoot(dir)
        ' Setting SelectedIndex raises SelectedIndexChanged, which builds the top-level nodes for
        ' this root, so those nodes exist before the walk below.
        ComboBox1.SelectedIndex = ComboBox1.FindStringExact(root)
        ' FullPath joins node texts with this separator, so the comparisons below match the
        ' relative path only when each node text is its folder name.
        TreeView1.PathSeparator = IO.Path.DirectorySeparatorChar

        ' Example: dir "C:\a\b\c" gives root "C:\" and s "a\b\c". The loop expands "a" (i=1), then
        ' "a\b" (i=3), and stops when IndexOf returns -1. The final loop then selects "a\b\c".
        Dim s As String = dir.Substring(root.Length)
        Dim i As Integer = s.IndexOf(IO.Path.DirectorySeparatorChar)
        Dim tnc As TreeNodeCollection = TreeView1.Nodes
        While i > 0
            For Each tn As Windows.Forms.TreeNode In tnc
                If tn.FullPath = s.Substring(0, i) Then
                    ' Expand raises BeforeExpand, which replaces the dummy child with real
                    ' subfolders, so tn.Nodes is filled before the next level is searched.
                    tn.Expand()
                    tnc = tn.Nodes
                    Exit For
                End If
            Next
            i = s.IndexOf(IO.Path.DirectorySeparatorChar, i + 1)
        End While
        For Each tn As Windows.Forms.TreeNode In tnc
            If tn.FullPath = s Then
                ' Selecting the node raises AfterSelect, which lists that folder's .tai files.
                TreeView1.SelectedNode = tn
                Exit For
            End If
        Next
    End Sub

    ' The list is a DropDownList, so its text changes only with the selection; Mono raises no
    ' TextChanged for that, hence the selection event.
    Private Sub ComboBox1_TextChanged(ByVal sender As Object,
    ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        TreeView1.Nodes.Clear()
        NodeSet(TreeView1, ComboBox1.Text)
    End Sub

    Private Sub TreeView1_BeforeExpand(ByVal sender As Object,
            ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        'ダミーノードをはずす
        e.Node.Nodes.Clear()

        ' Tag holds the node's full folder path, set in NodeSet.
        NodeSet(e.Node, e.Node.Tag)
    End Sub

    ''' <summary>
    ''' The parent can be either the TreeView (top level) or a TreeNode, told apart by its runtime
    ''' type name. Each visible, readable subfolder becomes a node whose Tag is its full path. A
    ''' node gets a "dummy" child when it has subfolders, so it shows an expand button while its
    ''' real children wait for BeforeExpand.
    ''' </summary>
    Private Sub NodeSet(tn As Object, strDir As String)
        Dim b As Boolean = False
        If tn.GetType.Name = "TreeView" Then
            b = True
        End If

        Dim ctn As TreeNode
        Dim dirsCount As Integer
        Try
            Dim strDirs() As String = IO.Directory.GetDirectories(strDir)
            For Each dir As String In strDirs
                Try
                    'ファイル/ディレクトリの属性を取得
                    Dim fats As IO.FileAttributes = System.IO.File.GetAttributes(dir)
                    If (fats And IO.FileAttributes.Hidden) > 0 Then
                        Continue For
                    End If
                    'サブディレクトリの数を取得
                    dirsCount = IO.Directory.GetDirectories(dir).Length

                Catch ex As Exception
                    'アクセスできないフォルダは無視する
                    Continue For
                End Try
                ' dirsCount is set in the Try above on every path that reaches this line, so it
                ' never carries over from an earlier folder.
                ctn = New TreeNode(PathToName(dir, True))
                ctn.Tag = dir
                'サブディレクトリが存在する時はダミーのノードを追加する
                If dirsCount > 0 Then
                    ctn.Nodes.Add(New TreeNode("dummy"))
                End If
                If b Then
                    DirectCast(tn, TreeView).Nodes.Add(ctn)
                Else
                    DirectCast(tn, TreeNode).Nodes.Add(ctn)
                End If
            Next

        Catch ex As Exception
            ' A failure to list the folder itself is logged and leaves the parent with whatever
            ' nodes were added before the error.
            Log(ex.Message, "フォルダツリー作成", True, ex)
        End Try
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ListView1.Items.Clear()

        Dim fname As String
        ' The encoding is UTF-8 when CheckUTF8 reports it, otherwise code page 932. The file is
        ' read only until both 大会名= and 開催日= have been seen, and the +4 skips the four-character
        ' label, so "大会名=X" yields "X".
        For Each fname In System.IO.Directory.GetFiles(e.Node.Tag, "*.tai")
            Dim encode As System.Text.Encoding = IIf(CheckUTF8(fname), System.Text.Encoding.UTF8, System.Text.Encoding.GetEncoding(932))
            Dim cr As New System.IO.StreamReader(fname, encode)
            Dim name As String = ""
            Dim dat As String = ""
            Do While cr.EndOfStream = False
                Dim r As String = cr.ReadLine()
                If r.IndexOf("大会名=") >= 0 Then
                    name = r.Substring(r.IndexOf("大会名=") + 4)
                ElseIf r.IndexOf("開催日=") >= 0 Then
                    dat = r.Substring(r.IndexOf("開催日=") + 4)
                End If
                ' If either label is missing, the whole file is read and the missing value stays
                ' empty.
                If name <> "" And dat <> "" Then Exit Do
            Loop
            cr.Close()

            ' Each row shows the date, then the name and the file's base name. The full path in
            ' Tag is what OK_Button imports.
            With ListView1.Items.Add(dat)
                .SubItems.Add(name)
                .SubItems.Add(IO.Path.GetFileNameWithoutExtension(fname))
                .Tag = fname
            End With
        Next

        ' Columns fit their contents when rows exist, and fit the headers otherwise.
        ListView1.AutoResizeColumns(IIf(ListView1.Items.Count > 0, ColumnHeaderAutoResizeStyle.ColumnContent, ColumnHeaderAutoResizeStyle.HeaderSize))
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()

    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        OK_Button()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        OK_Button()
    End Sub

    Private Sub OK_Button()
        ' Only a single selected row can be imported.
        If ListView1.SelectedItems.Count <> 1 Then
            Return
        End If

        Dim fname As String = CType(ListView1.SelectedItems(0).Tag, String)
        ' Characters that are invalid in Windows file names are removed, because date and name
        ' form the folder DataDir\date_name; for example "A/B:C" becomes "ABC".
        Dim tmpn As String = ListView1.SelectedItems(0).SubItems(1).Text.Replace("/", "").Replace("\", "").Replace("*", "").Replace(":", "").Replace("""", "").Replace("?", "").Replace("<", "").Replace(">", "")
        Dim tmpd As String = ListView1.SelectedItems(0).Text.Replace("/", "").Replace("\", "").Replace("*", "").Replace(":", "").Replace("""", "").Replace("?", "").Replace("<", "").Replace(">", "")

        ' With no classes loaded this starts a new event and refuses if its folder already exists.
        ' Otherwise the file must have the same name and date as the current event, and the user
        ' must confirm adding it.
        If EventClasses.Values(True, 0).Count = 0 Then
            If System.IO.Directory.Exists(DataDir & "\" & tmpd & "_" & tmpn) Then
                MsgBox("すでに大会データが存在します", MsgBoxStyle.Exclamation, "エラー")
                Exit Sub
            End If
            Entrants.Clear()
            EventClasses.Clear()
        Else
            If tmpn <> EventName OrElse tmpd <> EventDate Then
                MsgBox("現在の大会と読み込んだデータが異なります", MsgBoxStyle.Exclamation, "エラー")
                Exit Sub
            End If
            If MsgBox("現在の大会に読み込んだデータを追加していいですか？", MsgBoxStyle.YesNo, "確認") = MsgBoxResult.No Then Exit Sub
        End If

        ' On a parse failure both collections are cleared, including any event that was already
        ' loaded before an append.
        If GetElravanData(fname, chkFemale.Checked) = False Then
            Entrants.Clear()
            EventClasses.Clear()
            Exit Sub
        End If

        setting.lastpath = IO.Path.GetDirectoryName(fname)
        EventName = tmpn
        EventDate = tmpd
        ' DialogResult OK tells the caller that new data was imported.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the header the same way as AfterSelect and always imports with W codes left unchanged.
    ''' EventName, EventDate and EventDir are assigned before the folder check, so they keep the new
    ''' values even when False is returned.
    ''' </summary>
    Public Function LoadElravanData(ByVal strPath As String) As Boolean
        Dim encode As System.Text.Encoding = IIf(CheckUTF8(strPath), System.Text.Encoding.UTF8, System.Text.Encoding.GetEncoding(932))
        Dim cr As New System.IO.StreamReader(strPath, encode)
        Dim name As String = ""
        Dim dat As String = ""
        Do While cr.EndOfStream = False
            Dim r As String = cr.ReadLine()
            If r.IndexOf("大会名=") >= 0 Then
                name = r.Substring(r.IndexOf("大会名=") + 4)
            ElseIf r.IndexOf("開催日=") >= 0 Then
                dat = r.Substring(r.IndexOf("開催日=") + 4)
            End If
            If name <> "" And dat <> "" Then Exit Do
        Loop
        cr.Close()

        EventName = name.Replace("/", "").Replace("\", "").Replace("*", "").Replace(":", "").Replace("""", "").Replace("?", "").Replace("<", "").Replace(">", "")
        EventDate = dat.Replace("/", "").Replace("\", "").Replace("*", "").Replace(":", "").Replace("""", "").Replace("?", "").Replace("<", "").Replace(">", "")
        EventDir = DataDir & "\" & EventDate & "_" & EventName

        If System.IO.Directory.Exists(EventDir) Then
            MsgBox("すでに大会データが存在します。", MsgBoxStyle.Exclamation, "エラー")
            Return False
        End If

        Entrants.Clear()
        EventClasses.Clear()
        If Not GetElravanData(strPath, False) Then Return False

        setting.lastpath = IO.Path.GetDirectoryName(strPath)
        Return True
    End Function

    ''' <summary>
    ''' Returns False, after showing a message, when a class line has an unknown kind, a line cannot
    ''' be parsed, or an entrant is rejected as a duplicate. Errors in the team section only end
    ''' that section.
    ''' </summary>
    Private Function GetElravanData(ByVal path As String, ByVal chkFemaleChecked As Boolean) As Boolean
        Dim encode As System.Text.Encoding = IIf(CheckUTF8(path), System.Text.Encoding.UTF8, System.Text.Encoding.GetEncoding(932))
        Dim cr As New System.IO.StreamReader(path, encode)

        Dim Gflag As Boolean = False

        Dim ss() As String
        Dim s As String = ""
        Do While cr.EndOfStream = False
            s = cr.ReadLine()
            Try
                If s.StartsWith("種目=") Then
                    ' "種目=" is three characters. For example, "種目=a,b,単,Wx" gives {a, b, 単, Wx};
                    ' with the checkbox ticked "Wx" becomes "Fx", and a type 1 class is added. Too
                    ' few fields throw and are reported by the Catch.
                    ss = s.Substring(3).Split(",")
                    If chkFemaleChecked AndAlso ss(3).Chars(0) = "W"c Then
                        ss(3) = "F" & ss(3).Substring(1)
                    End If
                    Select Case ss(2)
                        Case "単"
                            EventClasses.Add(New EventClass(ss(0), ss(3), 1))
                        Case "複"
                            EventClasses.Add(New EventClass(ss(0), ss(3), 2))
                        Case "団体"
                            EventClasses.Add(New EventClass(ss(0), ss(3), 0))
                            Gflag = True
                        Case Else
                            MsgBox("種目が不正です", MsgBoxStyle.Exclamation, "エラー")
                            cr.Close()
                            Return False
                    End Select
                ElseIf s.StartsWith("大会正式名=") Then
                    ss = s.Split("="c)
                    If ss.Length > 1 Then
                        EventClasses.FormalEventName = ss(1)
                    End If
                ElseIf s = "団体=共通" Then
                    Exit Do
                End If
            Catch ex As Exception
                MsgBox("大会用データのフォーマットが正しくありません(種目)" & vbCrLf & s, MsgBoxStyle.Exclamation, "エラー")
                cr.Close()
                Return False
            End Try
        Loop

        Do While cr.EndOfStream = False
            s = cr.ReadLine()
            ss = s.Split(",")

            Dim ent As New Entrant(0)

            ' The W-to-F change only rewrites ss(0); the section-end test below compares the whole
            ' line s, so it is unaffected.
            If chkFemaleChecked AndAlso ss(0).StartsWith("W", StringComparison.Ordinal) Then
                ss(0) = "F" & ss(0).Substring(1)
            End If

            If s = "団体=個別" Then    '以降団体別
                Exit Do
            End If

            Try
                ' A type 1 row gives one person from ss(1), ss(2) and ss(4), with parentheses
                ' turned into angle brackets and the reading in ss(4) converted to hiragana. The
                ' exception for a mix of team and individual events is caught below and shown as a
                ' format error together with the line.
                If EventClasses.Item(ss(0)).type = 1 Then
                    If Gflag Then Throw New Exception("団体戦と個人戦が混在しています")
                    Dim f As String = StrConv(ss(4).Trim, VbStrConv.Hiragana)
                    ent.Add(ss(1).Replace("(", "<").Replace(")", ">").Trim, f, ss(2).Replace("(", "<").Replace(")", ">").Trim, -1)
                ElseIf EventClasses.Item(ss(0)).type = 2 Then
                    If Gflag Then Throw New Exception("団体戦と個人戦が混在しています")
                    Dim f As String = StrConv(ss(6).Trim, VbStrConv.Hiragana)
                    ent.Add(ss(1).Replace("(", "<").Replace(")", ">").Trim, f, ss(3).Replace("(", "<").Replace(")", ">").Trim, -1)
                    f = StrConv(ss(7).Trim, VbStrConv.Hiragana)
                    ent.Add(ss(2).Replace("(", "<").Replace(")", ">").Trim, f, ss(4).Replace("(", "<").Replace(")", ">").Trim, -1)
                ElseIf EventClasses.Item(ss(0)).type = EventClass.TYPE_TEAM Then
                    ent.Classname = ss(0)
                    ent.TeamName = ss(1)
                End If
                ' AddMember returning False is treated as a duplicate entrant, which aborts the
                ' whole import.
                If Not EventClasses.Item(ss(0)).AddMember(Entrants.Add(ent)) Then
                    MsgBox("すでに同一の参加者が登録されています", MsgBoxStyle.Exclamation, "エラー")
                    cr.Close()
                    Return False
                End If
            Catch ex As Exception
                MsgBox("大会用データのフォーマットが正しくありません(参加者)" & vbCrLf & s, MsgBoxStyle.Exclamation, "エラー")
                cr.Close()
                Return False
            End Try
        Loop

        ' The team section is read only when a team class was defined. Lines with fewer than two
        ' comma-separated fields are skipped.
        If Gflag Then
            Dim tgf As TeamGameFormat = Nothing
            Dim cn As String = ""
            Dim no As Integer = 0
            Dim ent As Entrant = Nothing
            Dim mf As New List(Of String)
            Do While cr.EndOfStream = False
                Try
                    s = cr.ReadLine()
                    ss = s.Split(",")
                    If ss.Count < 2 Then Continue Do

                    ' A "[" line whose second field names a known class attaches a new format to
                    ' that class, and cn keeps the class name for the team lookups below.
                    If s.StartsWith("[") Then  '団体戦の構成定義開始
                        If EventClasses.Contains(ss(1)) Then
                            tgf = New TeamGameFormat()
                            EventClasses.Item(ss(1)).TeamGame = tgf
                            cn = ss(1)
                        End If
                    ElseIf s.StartsWith("構成種目=") AndAlso tgf IsNot Nothing Then   '構成定義行
                        Dim sex As String = ""
                        ' A sex label other than the four listed leaves sex empty, so no game is
                        ' added for that line.
                        Select Case ss(2)
                            Case "男子"
                                sex = "M"
                            Case "女子"
                                sex = IIf(chkFemaleChecked, "F", "W")
                            Case "混合"
                                sex = "X"
                            Case "フリー"
                                sex = "A"
                        End Select
                        If sex <> "" Then
                            tgf.Add(ss(4), 3, IIf(ss(3) = "複", 2, 1), sex, 30, "")
                        End If
                    ElseIf s.StartsWith("区分=") AndAlso ss(1).Contains("1") Then
                        mf.Add(ss(0).Substring(3))
                    ElseIf s.StartsWith("団体") Then
                        ' Chooses the team, by name within the current class, that the following
                        ' member and reading rows belong to, and restarts the reading numbering at
                        ' 1.
                        ent = Entrants.ItemFromTeam(ss(1), cn)
                        no = 1
                    ElseIf mf.Contains(ss(0)) AndAlso ent IsNot Nothing Then    '団体戦メンバー
                        Dim mmf As String = ""
                        If ss(0).Contains("男") Then
                            mmf = "M"
                        ElseIf ss(0).Contains("女") Then
                            mmf = IIf(chkFemaleChecked, "F", "W")
                        End If
                        For i As Integer = 1 To ss.Count - 1
                            If ss(i) <> "" Then
                                ent.Add(ss(i), "", mmf, -1)
                            End If
                        Next
                    ElseIf ss(0) = "ふりがな" Then
                        ' Readings are assigned by position to members 1, 2, 3 and so on. The
                        ' count continues across several ふりがな rows for the same team, and an unset
                        ' ent throws into the Catch.
                        For i As Integer = 1 To ss.Count - 1
                            Dim f As String = StrConv(ss(i).Trim, VbStrConv.Hiragana)
                            ent.Change(no, Nothing, f, Nothing)
                            no += 1
                        Next
                    End If
                Catch ex As Exception
                    ' Everything read up to this point is kept, and the function still returns
                    ' True.
                    MsgBox("大会用データのフォーマットが正しくありません(団体戦)" & vbCrLf & s, MsgBoxStyle.Exclamation, "エラー")
                    Exit Do
                End Try
            Loop
        End If

        cr.Close()
        Return True
    End Function
End Class
