' Lets the user edit the match pairings of one event at a time, as league blocks, a tournament
' bracket, or a two-stage mix of both. Picking an event in ComboBox1 discards the previous pairing
' controls and builds new ones in Panel1, beside a member list the user draws entrants from. Edits
' are copied into SettingCommon.GamePair before every selection change and on save or close, and
' then written out. When network pairing is on, a RemoteSettingServer lets other computers fetch
' data, claim an event, send pairings and release it. Both local and remote claims share
' EdittedClass, so one event is edited in only one place at a time.
Imports EventClassSetting

Public Class MatchSetting

    ''' <summary>
    ''' mlv serves single-stage events on the form itself; mlvl and mlvt serve the league tab and
    ''' tournament tab of two-stage events.
    ''' </summary>
    Friend mlv As New EventClassSetting.MemberListView()
    Friend mlvt As New EventClassSetting.MemberListView()
    Friend mlvl As New EventClassSetting.MemberListView()
    ''' <summary>
    ''' Set only when the requested name is already among the loaded events, so an empty value means
    ''' no preselection on load.
    ''' </summary>
    Private DefaultName As String = ""

    Sub New(ByVal name As String)
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Horizontal space outside TabControl1, added back in Panel1_SizeChanged when the form is
        ' widened to fit the tab control.
        InitialMagrgin = Me.Width - TabControl1.Width

        SetControlFont(Me)

        'EventClassが読み込み済みなら希望の種目を表示する。
        If EventClassSetting.SettingCommon.EventClasses.Contains(name) Then
            DefaultName = name
        End If

        ' Minimum width: Panel1_SizeChanged never makes the form narrower than this.
        InitialWidth = Me.Width

        ' Owner drawing hands tab painting to TabControl1_DrawItem.
        TabControl1.DrawMode = TabDrawMode.OwnerDrawFixed

    End Sub
    ''' <summary>
    ''' These are rebuilt on every event selection. lvpc holds the first league (pm(1) for two-stage
    ''' events). lvpc2 holds the second-stage league saved under key &amp; "-@". tpc holds the
    ''' bracket.
    ''' </summary>
    Private tpc As EventClassSetting.TornamentPanelControl = Nothing
    Private lvpc As EventClassSetting.LeagueList = Nothing
    Private lvpc2 As EventClassSetting.LeagueList = Nothing
    Private InitialWidth As Integer
    Private InitialMagrgin As Integer
    ''' <summary>
    ''' Stays Nothing unless network pairing is enabled and Open succeeds.
    ''' </summary>
    Private rssServer As RemoteSettingServer

    Private Sub MatchSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' mlv sits under Label1 and stretches to the bottom of the form.
        Me.Controls.Add(mlv)
        mlv.Top = Label1.Bottom + 10
        mlv.Left = 9
        mlv.Height = ClientSize.Height - mlv.Top

        With mlv
            .Anchor = .Anchor Or AnchorStyles.Right
        End With

        LeagueTab.Controls.Add(mlvl)
        mlvl.Top = 10
        mlvl.Left = 9
        ' Both tab lists take their height from the first tab page, so the two tabs are assumed to
        ' be the same size.
        mlvl.Height = TabControl1.TabPages(0).ClientSize.Height - mlvl.Top
        With mlvl
            .Anchor = .Anchor Or AnchorStyles.Right
        End With

        TornamentTab.Controls.Add(mlvt)
        mlvt.Top = 10
        mlvt.Left = 9
        mlvt.Height = TabControl1.TabPages(0).ClientSize.Height - mlvt.Top

        ComboBox1.DisplayMember = "EventName"
        ' Binding the events feeds ComboBox1_SelectedIndexChanged, which builds the pairing
        ' controls for whichever event becomes selected.
        ComboBox1.DataSource = (SettingCommon.EventClasses.Values(False))

        SettingCommon.MatchSettingChecked = CheckBox1.Checked

        'ドキュメントが渡されていたら設定する。        
        If DefaultName <> "" Then
            ' Selecting the requested event runs the same rebuild as a manual choice.
            ComboBox1.SelectedItem = SettingCommon.EventClasses.Item(DefaultName)
        End If

        If setting.NetworkGamePair Then
            ServerStart()
        End If

    End Sub

    ''' <summary>
    ''' Moves every entrant still in the visible member list into the active league or bracket, then
    ''' empties that list. For two-stage events, the selected tab decides which stage receives them.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim ec As EventClass = CType(ComboBox1.SelectedItem, EventClass)

        Select Case ec.PlayMethod
            Case EventClass.PMType.League
                'ここに自動組み合わせを実施する      
                lvpc.AutoSet(mlv.Items)
                mlv.Items.Clear()
            Case EventClass.PMType.Tornament
                tpc.AutoSet(mlv.Items, ec.key)
                mlv.Items.Clear()
            Case EventClass.PMType.LeageTornament
                If TabControl1.SelectedTab.Name = "LeagueTab" Then
                    lvpc.AutoSet(mlvl.Items)
                    mlvl.Items.Clear()
                Else
                    tpc.AutoSet(mlvt)
                    mlvt.Items.Clear()
                End If
            Case EventClass.PMType.LeagueLeague
                If TabControl1.SelectedTab.Name = "LeagueTab" Then
                    lvpc.AutoSet(mlvl.Items)
                    mlvl.Items.Clear()
                Else
                    lvpc2.AutoSet(mlvt.Items)
                    mlvt.Items.Clear()
                End If
        End Select

        ' Widths are restored from mlv.Tag, which MatchSetting_SizeChanged records when the user
        ' resizes the form.
        mlv.Width = CInt(mlv.Tag)
        mlvl.Width = CInt(mlv.Tag)
        mlvt.Width = CInt(mlv.Tag)

        ComboBox1.Focus()

    End Sub

    ''' <summary>
    ''' Saves before the list opens, because a new selection discards the current controls without
    ''' saving them.
    ''' </summary>
    Private Sub ComboBox1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDown

        SaveToMemory()

    End Sub

    ''' <summary>
    ''' Same as the drop-down case: keyboard navigation can change the selection, so the current
    ''' event is saved first.
    ''' </summary>
    Private Sub ComboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyDown

        SaveToMemory()

    End Sub

    ''' <summary>
    ''' Set once shutdown has started, so FormClosing does not run the save and server shutdown a
    ''' second time.
    ''' </summary>
    Private blClosed As Boolean = False

    ''' <summary>
    ''' Closing by any other route runs the same shutdown as the back button; the close itself is
    ''' not cancelled.
    ''' </summary>
    Private Sub MatchSetting_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If blClosed Then Exit Sub
        Button2_Click(Nothing, Nothing)
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' The form is disabled and a small modeless window shows progress, with its OK button held
        ' disabled until saving ends; OK leads to fclose.
        Me.Enabled = False
        blClosed = True
        Dim mf As New System.Windows.Forms.Form()

        mf.Text = "確認"
        mf.FormBorderStyle = FormBorderStyle.FixedToolWindow
        mf.StartPosition = FormStartPosition.CenterScreen
        Dim bt As New Button()
        bt.Text = "OK"
        bt.AutoSize = True
        Dim lbl As New Label()
        lbl.Text = "終了処理中..."
        lbl.AutoSize = True
        lbl.Top = 10
        bt.Top = lbl.Bottom + 10

        bt.Enabled = False
        mf.Controls.Add(bt)
        mf.Controls.Add(lbl)
        mf.AcceptButton = bt
        mf.AutoSize = True
        mf.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
        bt.Left = (mf.Width / 2) - (bt.Width / 2)
        bt.Anchor = AnchorStyles.Right

        AddHandler bt.Click, AddressOf fclose
        mf.Show(Me)
        ' Lets the progress window paint before the blocking save work starts.
        Application.DoEvents()

        SaveToMemory()

        ' Order matters: SaveToMemory first puts the current edits into SettingCommon.GamePair,
        ' and only then is WriteConfig called on it.
        SettingCommon.GamePair.WriteConfig()

        ' The server is stopped after saving, so remote pairings sent later are not accepted.
        If Not rssServer Is Nothing Then
            rssServer.Close()
            rssServer = Nothing
        End If

        lbl.Text = "組み合わせ編集を行ったらタイムテーブル編集を行ってください" & ControlChars.CrLf & "タイムテーブルが不要な場合はタイムテーブル編集を実施せずに結果入力を行ってください"
        bt.Enabled = True

    End Sub

    Private Sub fclose(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The back button has already saved, so closing doesn't run it again; Mono closes only an
        ' enabled form.
        RemoveHandler Me.FormClosing, AddressOf MatchSetting_FormClosing
        Me.Enabled = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves and writes without leaving the form.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        SaveToMemory()

        SettingCommon.GamePair.WriteConfig()

    End Sub

    ''' <summary>
    ''' Saves each stage by play method. A second-stage league is stored under the key plus "-@",
    ''' e.g. "A" becomes "A-@". The helpers skip saving when NowClass is empty (event claimed
    ''' elsewhere) or the control was never built. For example, tpc stays Nothing until the
    ''' tournament tab is visited.
    ''' </summary>
    Private Sub SaveToMemory()

        Dim ec As EventClass = CType(ComboBox1.SelectedItem, EventClass)

        Select Case ec.PlayMethod
            Case EventClass.PMType.League
                SaveLeagueList(ec.key, lvpc)
            Case EventClass.PMType.Tornament
                SaveTornament(ec.key)
            Case EventClass.PMType.LeageTornament
                SaveTornament(ec.key)
                SaveLeagueList(ec.key, lvpc)
            Case EventClass.PMType.LeagueLeague
                SaveLeagueList(ec.key, lvpc)
                SaveLeagueList(ec.key & "-@", lvpc2)
        End Select

    End Sub
    ''' <summary>
    ''' 編集中のクラスを操作できるコンピューターに渡さない
    ''' </summary>
    ''' <remarks></remarks>
    Private NowClass As String

    ''' <summary>
    ''' Keys of events claimed for editing, both by this form (NowClass) and by remote clients
    ''' through ReturnData; each value equals its key.
    ''' </summary>
    Private EdittedClass As New Dictionary(Of String, String)

    ''' <summary>
    ''' The combo is disabled during the rebuild to block re-entry. The previous claim is released
    ''' first, then the new event is claimed unless someone else holds it; in that case the title
    ''' gets a marker and NowClass stays empty, so saves are suppressed.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ComboBox1.Enabled = False

        Try
            Dim ec As EventClass = CType(ComboBox1.SelectedItem, EventClass)

            If NowClass <> "" Then
                EdittedClass.Remove(NowClass)
            End If

            If EdittedClass.ContainsKey(ec.key) Then
                MsgBox("この種目は他のコンピューターで組合せを編集中ですので変更は反映されません", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "注意")
                NowClass = ""

                If Not Me.Text.Contains("編集不可") Then
                    Me.Text = Me.Text & " - 編集不可 -"
                End If
            Else
                NowClass = ec.key
                EdittedClass.Add(NowClass, NowClass)
                Me.Text = Me.Text.Replace(" - 編集不可 -", "")
            End If

            Me.SuspendLayout()

            ' Panel1 is taken off whichever parent holds it and emptied before it is placed for
            ' the new layout.
            Me.Controls.Remove(Panel1)
            LeagueTab.Controls.Remove(Panel1)
            TornamentTab.Controls.Remove(Panel1)

            Panel1.Controls.Clear()

            ' Old lists are cleared and dropped; tpc is dropped as well, since the next layout
            ' creates its own.
            If Not lvpc Is Nothing Then lvpc.Clear()
            lvpc = Nothing
            If Not lvpc2 Is Nothing Then
                lvpc2.Clear()
            End If
            lvpc2 = Nothing
            tpc = Nothing

            Select Case ec.PlayMethod
                Case EventClass.PMType.League, EventClass.PMType.Tornament
                    Me.Controls.Add(Panel1)
                    With Panel1
                        .Top = Label1.Bottom + 15
                        ' Panel1 sits 20 pixels right of the stored member-list width in mlv.Tag.
                        .Left = mlv.Left + mlv.Tag + 20
                        .Height = Me.ClientSize.Height - .Top
                    End With
                    TabControl1.Visible = False
                    If ec.PlayMethod = EventClass.PMType.League Then
                        lvpc = SetLeague(CType(ec.pm, PM_League), ec.type, mlv, ec.key)
                        ' CheckBox1 is only ever checked here, never cleared, and only when
                        ' SetMember returns True.
                        If mlv.SetMember(ec, lvpc, "ダブルクリックで一番少ないブロックにセットされます") Then
                            CheckBox1.Checked = True
                        End If
                    Else
                        If mlv.SetMember(ec, SetTornament(ec.MemberCount, ec, CType(ec.pm, PM_Tornament), mlv), "ダブルクリックでシード順にセットされます") Then
                            CheckBox1.Checked = True
                        End If
                    End If
                    mlv.Visible = True

                Case EventClass.PMType.LeageTornament, EventClass.PMType.LeagueLeague
                    mlv.Visible = False
                    ' Tag = True makes TabControl1_SelectedIndexChanged return at once while the
                    ' league tab is forced, so it does not save or rebuild with the old event's
                    ' controls.
                    TabControl1.Tag = True
                    TabControl1.SelectedIndex = 0
                    TabControl1.Tag = False
                    TabControl1.Visible = True
                    LeagueTab.Controls.Add(Panel1)
                    With Panel1
                        .Top = 10
                        .Left = mlvl.Left + mlv.Tag + 20
                        .Height = TabControl1.TabPages(0).ClientSize.Height - .Top
                    End With
                    ' For two-stage events pm(1) is the first-stage league. pm(0), the second
                    ' stage, is built only when the tournament tab is opened.
                    lvpc = SetLeague(CType(ec.pm(1), PM_League), ec.type, mlvl, ec.key)
                    If mlvl.SetMember(ec, lvpc, "ダブルクリックで一番少ないブロックにセットされます") Then
                        CheckBox1.Checked = True
                    End If

                ' Other play methods get no tab control, and Panel1 is not re-added.
                Case Else
                    TabControl1.Visible = False
            End Select

            mlv.Width = CInt(mlv.Tag)
            mlvl.Width = CInt(mlv.Tag)
            mlvt.Width = CInt(mlv.Tag)

            Me.ResumeLayout(False)

        Catch
            MsgBox("データの読み込みでエラーが発生しました該当種目の組合せをクリアして再度処理してください", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "エラー")
        End Try

        ComboBox1.Enabled = True
        ComboBox1.Focus()
    End Sub

    ''' <summary>
    ''' Creates a bracket for cnt entrants, with a bronze match only for the Bronze type. It places
    ''' the bracket at Panel1's origin, widens the panel to the drawn width plus 20, and loads the
    ''' saved content for the key.
    ''' </summary>
    Private Function SetTornament(ByVal cnt As Integer, ByVal ec As EventClass, ByVal pmt As PM_Tornament, ByVal m As EventClassSetting.MemberListView) As EventClassSetting.TornamentPanelControl
        tpc = New EventClassSetting.TornamentPanelControl(cnt, CBool(IIf(pmt.type = PM_Tornament.TornamentType.Bronze, True, False)))

        tpc.SetPos(Panel1, 0, 0)

        Panel1.Width = CInt(tpc.DrawTornament(ec.type, m) + 20)

        tpc.SetContent(ec.key)

        Return tpc
    End Function

    ''' <summary>
    ''' Builds one block per league block definition, all sharing member list m. The panel width is
    ''' set from the layout size only when SetContent returns False.
    ''' </summary>
    Private Function SetLeague(ByVal pml As PM_League, ByVal type As Long, ByVal m As EventClassSetting.MemberListView, ByVal classname As String) As EventClassSetting.LeagueList
        Dim ll As New EventClassSetting.LeagueList(type, classname)

        For Each li As PM_League.PM_LeagueBlock In pml.block
            ll.Add(li.name, li.entries, m)
        Next

        Dim s As Size = ll.SetPos(Panel1, 0, 0)

        If Not ll.SetContent() Then
            Panel1.Width = s.Width + 20
        End If

        Return ll

    End Function

    ''' <summary>
    ''' For two-stage events, saves the stage being left and builds the other on the newly selected
    ''' tab. Entering the tournament tab saves the first league and sizes the second stage to the
    ''' smaller of MemberCount and the finalist count. For example, 12 entrants with 8 finalists
    ''' gives an 8-entry bracket, and 5 entrants gives 5.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.Tag Then Exit Sub
        Dim ec As EventClass = CType(ComboBox1.SelectedItem, EventClass)

        TabControl1.SuspendLayout()

        ' Children are detached one at a time and not disposed.
        While Panel1.Controls.Count > 0
            Panel1.Controls.RemoveAt(0)
        End While


        If TabControl1.SelectedTab.Name = "LeagueTab" Then

            If ec.PlayMethod = EventClass.PMType.LeageTornament Then
                SaveTornament(ec.key)
            Else
                ' In a league-league event, leaving the second tab saves lvpc2 under the "-@" key.
                SaveLeagueList(ec.key & "-@", lvpc2)
            End If

            TornamentTab.Controls.Remove(Panel1)
            TabControl1.SelectedTab.Controls.Add(Panel1)

            With Panel1
                .Top = 10
                mlvl.Width = mlv.Tag
                .Left = mlvl.Right + 20
                .Height = TabControl1.TabPages(0).ClientSize.Height - .Top
            End With
            lvpc = SetLeague(CType(ec.pm(1), PM_League), ec.type, mlvl, ec.key)
            If mlvl.SetMember(ec, lvpc, "ダブルクリックで一番少ないブロックにセットされます") Then
                CheckBox1.Checked = True
            End If
        ElseIf TabControl1.SelectedTab.Name = "TornamentTab" Then

            SaveLeagueList(ec.key, lvpc)
            LeagueTab.Controls.Remove(Panel1)
            TabControl1.SelectedTab.Controls.Add(Panel1)
            With Panel1
                .Top = 10
                mlvt.Width = mlv.Tag
                .Left = mlvt.Right + 20
                .Height = TabControl1.TabPages(0).ClientSize.Height - .Top
            End With
            Dim pml As PM_League = CType(ec.pm(1), PM_League)
            Dim cnt As Long = IIf(ec.MemberCount < pml.getFinalistCount(), ec.MemberCount, pml.getFinalistCount)

            If ec.PlayMethod = EventClass.PMType.LeageTornament Then
                mlvt.SetFinalistMember(ec, SetTornament(cnt, ec, CType(ec.pm(0), PM_Tornament), mlvt), "ダブルクリックでシード順にセットされます")
            ElseIf ec.PlayMethod = EventClass.PMType.LeagueLeague Then
                lvpc2 = SetLeague(CType(ec.pm(0), PM_League), ec.type, mlvt, ec.key & "-@")
                mlvt.SetFinalistMember(ec, lvpc2, "ダブルクリックで一番少ないブロックにセットされます")
            End If

        End If
        mlv.Width = CInt(mlv.Tag)
        mlvl.Width = CInt(mlv.Tag)
        mlvt.Width = CInt(mlv.Tag)

        TabControl1.ResumeLayout(False)
    End Sub
    ''' <summary>
    ''' True while Panel1_SizeChanged resizes the form, so MatchSetting_SizeChanged does not
    ''' overwrite the stored list width.
    ''' </summary>
    Private blNoSize As Boolean = False

    Private Sub Panel1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.SizeChanged
        ' Remembers the last width handled, so repeated events with an unchanged width do nothing.
        Static ws As Integer = 0
        If (ws = Panel1.Width) Then Exit Sub
        ws = Panel1.Width
        If Panel1.Parent Is Nothing Then Exit Sub
        blNoSize = True
        If Panel1.Parent.GetType.Name = "TabPage" Then
            Dim nw As Integer = Panel1.Right + 10
            ' Form width is the larger of InitialWidth and the needed width. With InitialWidth
            ' 800, Panel1.Right 900 and margin 30, nw is 910 and the form becomes 940 wide.
            Me.Width = CInt(IIf(InitialWidth > nw + InitialMagrgin, InitialWidth, nw + InitialMagrgin))
            TabControl1.Width = nw
        ElseIf Panel1.Parent.GetType.Name = "MatchSetting" Then
            ' On the form itself, the needed width is the panel's right edge plus a vertical
            ' scrollbar's width.
            Me.Width = CInt(IIf(InitialWidth > Panel1.Left + Panel1.Width + SystemInformation.VerticalScrollBarWidth, InitialWidth, Panel1.Left + Panel1.Width + SystemInformation.VerticalScrollBarWidth))
        End If
        blNoSize = False
    End Sub

    Private Sub SaveTornament(ByVal classname As String)
        If NowClass <> "" Then
            If Not tpc Is Nothing Then
                tpc.SaveTornament(classname)
            End If
        End If

    End Sub

    Private Sub SaveLeagueList(ByVal classname As String, ByVal ll As EventClassSetting.LeagueList)
        If NowClass <> "" Then
            If Not ll Is Nothing Then
                ll.SaveLeagueList(classname)
            End If
        End If
    End Sub

    Private Sub MatchSetting_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Records the user-driven width of mlv, which is anchored right and grows with the form;
        ' layout code reuses this value for all three lists and for Panel1's position.
        If blNoSize Then Exit Sub
        mlv.Tag = mlv.Width
    End Sub

    ''' <summary>
    ''' Clears the content of the active league or bracket; the member lists are not refilled here.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim ec As EventClass = CType(ComboBox1.SelectedItem, EventClass)

        Select Case ec.PlayMethod
            Case EventClass.PMType.League
                'ここに組み合わせクリアを実施する      
                lvpc.RemoveAllItem()
            Case EventClass.PMType.Tornament
                tpc.ClearContent()
            Case EventClass.PMType.LeageTornament
                If TabControl1.SelectedTab.Name = "LeagueTab" Then
                    lvpc.RemoveAllItem()
                Else
                    tpc.ClearContent()
                End If
            Case EventClass.PMType.LeagueLeague
                If TabControl1.SelectedTab.Name = "LeagueTab" Then
                    lvpc.RemoveAllItem()
                Else
                    lvpc2.RemoveAllItem()
                End If
        End Select
    End Sub

    Private Sub TabControl1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl1.DrawItem
        'タブテキスト内容
        Dim tn As String = CType(sender, TabControl).TabPages(e.Index).Text
        'タブテキスト配置設定
        Dim sf As New StringFormat() : sf.Alignment = StringAlignment.Center
        'タブテキストブラシ
        Dim tb As Brush, fb As Brush
        'タブ矩形
        Dim rt As Rectangle
        ' The selected tab is aquamarine with centred dark text. Other tabs are blue with white
        ' text aligned to the bottom, and their rectangle is enlarged by e.Bounds.Top in both
        ' width and height.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            '選択されたタブ
            '各ブラシと矩形を設定
            tb = New SolidBrush(SystemColors.ControlText)
            fb = New SolidBrush(Color.Aquamarine)
            sf.LineAlignment = StringAlignment.Center
            rt = e.Bounds
        Else
            '通常のタブ
            tb = New SolidBrush(Color.White)
            fb = New SolidBrush(Color.Blue)
            sf.LineAlignment = StringAlignment.Far
            rt = New Rectangle(e.Bounds.Left, e.Bounds.Top, _
             e.Bounds.Width + (e.Bounds.Top), e.Bounds.Height + (e.Bounds.Top))
        End If
        'タブを塗りつぶす
        e.Graphics.FillRectangle(fb, rt)
        'タブテキストを描画
        e.Graphics.DrawString(tn, e.Font, tb, rt, sf)
        'ブラシを破棄
        tb.Dispose()
        fb.Dispose()

    End Sub

    ''' <summary>
    ''' Callbacks are registered before Open. If Open fails, the server is closed and dropped, and
    ''' the form works locally only.
    ''' </summary>
    Private Sub ServerStart()
        Me.rssServer = New RemoteSettingServer(Me)

        rssServer.SetGamePairDelegate(AddressOf SetGamePair)
        rssServer.SetGetData(AddressOf ReturnData)
        rssServer.SetGetArrData(AddressOf ReturnArrData)
        rssServer.SetReleaseDelegate(AddressOf ReleaseClass)
        If Not rssServer.Open(0) Then
            rssServer.Close()
            rssServer = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Remote pairings are accepted only for claimed events. League data for a "-@" key is also
    ''' accepted when its base key is claimed, e.g. "A-@" when "A" is held.
    ''' </summary>
    Private Sub SetGamePair(ByVal type As EventClass.PMType, ByVal cls As String, ByVal parm As String)
        If Not EdittedClass.ContainsKey(cls) Then
            If type <> EventClass.PMType.League OrElse Not EdittedClass.ContainsKey(cls.Replace("-@", "")) Then
                MsgBox("組み合わせ編集クライアントからのデータを受信しましたが編集が許可されていない種目でした", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "注意")
                Exit Sub
            End If
        End If
        SettingCommon.GamePair.AddReplace(type, cls, parm)
    End Sub
    ''' <summary>
    ''' A remote client gives up its claim; unknown keys are ignored.
    ''' </summary>
    Private Sub ReleaseClass(ByVal cls As String)
        If EdittedClass.ContainsKey(cls) Then
            EdittedClass.Remove(cls)
        End If
    End Sub
    ''' <summary>
    ''' File requests return paths under EventDir. Allowance is claim-or-refuse: "No" if the event
    ''' is already held, otherwise it is added to EdittedClass and "Yes" is returned. Unlisted types
    ''' return Nothing.
    ''' </summary>
    Private Function ReturnData(ByVal type As DataMatchType, ByVal cls As String) As String
        Select Case type
            Case DataMatchType.Entrant
                Return EventDir & "\Entrant.cfg"
            Case DataMatchType.EventClass
                Return EventDir & "\EventClass.cfg"
            Case DataMatchType.GamePair
                Return EventDir & "\Entrant.cfg"
            Case DataMatchType.Allowance
                If EdittedClass.ContainsKey(cls) Then
                    Return "No"
                End If
                EdittedClass.Add(cls, cls)
                Return "Yes"
        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' Gathers stored pairing strings for the event in a fixed order: first league, "-@" league,
    ''' then bracket. Only kinds present in GamePair are included, so the array can be empty.
    ''' </summary>
    Private Function ReturnArrData(ByVal type As DataMatchType, ByVal cls As String) As GamePairInformation()
        Dim ary As New List(Of GamePairInformation)
        Select Case type
            Case DataMatchType.GamePair
                'EventMainのロード時に収集に必要なデータを返す

                'ベース種目はリーグリスト
                If SettingCommon.GamePair.Contains(cls, EventClass.PMType.League) Then
                    ary.Add(New GamePairInformation(EventClass.PMType.League, cls, SettingCommon.GamePair.GetLeagueString(cls)))
                End If

                '決勝種目は決勝進出者
                If SettingCommon.GamePair.Contains(cls & "-@", EventClass.PMType.League) Then
                    ary.Add(New GamePairInformation(EventClass.PMType.League, cls & "-@", SettingCommon.GamePair.GetLeagueString(cls & "-@")))
                End If

                'トーナメントリストはすべて取得
                If SettingCommon.GamePair.Contains(cls, EventClass.PMType.Tornament) Then
                    ary.Add(New GamePairInformation(EventClass.PMType.Tornament, cls, SettingCommon.GamePair.GetTornamentString(cls)))
                End If

                Return ary.ToArray

            Case DataMatchType.Entrant, DataMatchType.EventClass, DataMatchType.Allowance
                'この関数では消去・返却の処理はない
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Keeps the shared flag in step with every change to the checkbox, including the ones made
    ''' while loading events.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        SettingCommon.MatchSettingChecked = CheckBox1.Checked
    End Sub

End Class
