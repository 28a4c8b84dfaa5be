' Shows and prints the results of one event at a time: an event picked in the combo box is drawn
' either as a tournament bracket in Panel1 or as one tab per league block in TabControl1. Loading
' fills the combo box, opens the network gateway when it is configured, shows the main and sub
' timetable forms and, when there is no team event, wires blanket postponement to those
' timetables. PrintGameContent reuses the same display path: it selects each event in turn to fill
' PrintCollection, and one of two page handlers then walks that collection across pages with
' static counters. The output goes to a printer, a PDF, a preview or one PNG per page. Closing
' closes the timetables and the network and then writes the configuration.
Imports EventClass
Imports EventClassResult
Imports System.Runtime.CompilerServices
Imports System.Drawing.Printing
Imports System.Drawing.Imaging


Public Class ResultManage
    ''' <summary>
    ''' Bracket control built by the latest SetTornament call; it is cleared on every event change,
    ''' and PrintGameContent reads it right after selecting a tournament row.
    ''' </summary>
    Private tpc As TornamentPanelControl = Nothing
    Private InitialWidth As Integer    'フォームの初期幅
    ''' <summary>
    ''' One combo box entry; DisplayMember is bound to EventName, and the rest of the form reads ec
    ''' and final late-bound from SelectedItem or Items(i).
    ''' </summary>
    Private Class EventDisplay     'コンボボックス用のデータ構造
        Dim name As String
        Public Property EventName() As String
            Get
                Return name
            End Get
            Set(ByVal value As String)
                name = value
            End Set
        End Property
        ''' <summary>
        ''' True only on the extra entry that shows the final tournament of a league-then-tournament
        ''' event.
        ''' </summary>
        Public final As Boolean = False
        Public ec As EventClass
        Public Sub New(ByVal n As String, ByVal e As EventClass)
            name = n
            ec = e
        End Sub
    End Class
    Friend ttMain As ResultTimeTable = Nothing 'タイムテーブル(メイン)表示
    Friend ttSub As ResultTimeTable = Nothing   'タイムテーブル(サブ)表示
    ''' <summary>
    ''' Created only when the form runs in blanket-only mode; the public postpone methods do nothing
    ''' while it is Nothing.
    ''' </summary>
    Private BlanketPostpone As PostPoneList
    Private TitlebarHeight As Integer
    Private blDispTornamentLeft As Boolean = True   '左トーナメント表示
    ''' <summary>
    ''' Set from the grid row just before the event is selected, so the SetTornament triggered by
    ''' that selection reads it through DrawTornament3.
    ''' </summary>
    Private iPrintDivide As Integer     '左トーナメントと右トーナメントの分割数
    ''' <summary>
    ''' Besides holding the print document, being non-Nothing makes ComboBox1_SelectedIndexChanged
    ''' keep Panel1's existing controls and skip re-adding btnCorrectSieze.
    ''' </summary>
    Private pdMatchMake As CountPrintDocument = Nothing   'トーナメントプリント
    '印刷用データ、長さは１オリジン
    Private PrintCollection As Collection = Nothing
    ''' <summary>
    ''' Type 1 is a tournament and type 2 a league. Source is Nothing (a start-pairing tournament
    ''' printed from its key), a TornamentPanelControl, a List(Of String) of block names, or a
    ''' Collection of LeaguePanels followed by the event name.
    ''' </summary>
    Private Structure PrintObject
        Public type As Integer 'データタイプ
        Public key As String  '競技key
        Public source As Object
        Public page As Boolean
    End Structure
    ''' <summary>
    ''' True prints start pairings through pdMatchMake_PrintPage, False prints results; it is also
    ''' passed to DrawTornament when a bracket is drawn.
    ''' </summary>
    Private blStartPrint As Boolean
    Private blPrintPage As Boolean       'ページを印刷するかのフラグ
    Private blPDFPrint As Boolean        'PDF印刷なので改ページ位置を調整
    Private blBMPPrint As Boolean = False '画像印刷
    ''' <summary>
    ''' Process of the separate result display program; it is kept so a second click can bring that
    ''' window forward instead of starting another copy.
    ''' </summary>
    Private ResultForm As Process = Nothing
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        SetControlFont(Me, Nothing)
        ' TitlebarHeight is the outer height minus the client height; SetTornament adds it back
        ' when sizing the form to a drawing.
        InitialWidth = Me.Width
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '画面サイズ変更処理
        'タイトルバーの高さを求める
        TitlebarHeight = Height - ClientSize.Height
        ' Both containers fill the client area with a 10 px margin and occupy the same place; only
        ' one of them is kept in Controls at a time.
        TabControl1.Width = ClientSize.Width - TabControl1.Left - 10
        TabControl1.Height = ClientSize.Height - TabControl1.Top - 10
        Panel1.Width = TabControl1.Width
        Panel1.Height = TabControl1.Height
    End Sub
    '終了処理
    Private Sub ResultManage_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        '対戦結果をタイムテーブルへ結果を書き込む
        ttMain.CloseForm()
        If ttSub IsNot Nothing Then
            ttSub.CloseForm()
        End If
        Net.Close()
        If setting.Log Then
            Common.Log("WriteConfig2()", "ResultManage:FormClosed", False, Nothing)
        End If
        MatchResults.WriteConfig2()
    End Sub
    '終了確認
    Private Sub ResultManage_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Answering No cancels the close and keeps the form open. After Yes the form is hidden and
        ' a message is shown while FormClosed does its work.
        If MsgBox("結果入力を終了してもいいですか？", MsgBoxStyle.YesNo, "確認") = MsgBoxResult.No Then
            e.Cancel = True
            Exit Sub
        End If
        If setting.Log Then
            Common.Log("終了処理開始", "ResultManage:FormClosing", False, Nothing)
        End If
        Me.Visible = False
        MessageDialog.Show(Me, "試合結果入力を終了しています...")
    End Sub
    '種目コンボボックスのフィル
    Private Sub ResultManage_Load(sender As Object, e As EventArgs) Handles Me.Load
        If setting.Log Then
            Common.Log("結果入力開始", "ResultManage:Load()", False, Nothing)
        End If

        ' Returns True when no team event exists, which switches the print button to blanket
        ' postponement further down.
        Dim blanket = ComboBox1_Initialize()
        ' AndAlso short-circuits, so Net.Open is only tried when networking is on and a timetable
        ' exists, and the gateway runs only when the tablet option is also set.
        If setting.Network AndAlso
            Not TimeTableList.NoTimeTable AndAlso
            Net.Open() AndAlso
            setting.NetworkTablet Then
            Call ExecGateway()
        End If
        'タイムテーブルを表示する
        ttMain = New ResultTimeTable("メイン", TimeTableList.MainArenaCourt, Me)
        If Not TimeTableList.NoTimeTable Then
            ttMain.Show()
        End If
        ' The sub timetable exists only when a sub-arena court count is set and list 2 has
        ' entries, so Button3 is visible exactly when ttSub is not Nothing.
        If TimeTableList.SubArenaCourt > 0 AndAlso TimeTableList.List(2).Count > 0 Then
            'タブ用タイムテーブル
            Button3.Visible = True
            ttSub = New ResultTimeTable("サブ", TimeTableList.SubArenaCourt, Me)
            ttSub.Show()
        End If
        If TimeTableList.NoTimeTable Then
            Me.Button2.Visible = False
        End If
        ' In blanket mode, each PostPoneGame raised by the postpone list reaches the main
        ' timetable and the sub timetable (when it exists).
        If blanket Then
            'タイムテーブルがない場合は一括保留のみ
            btnPrint.Text = "保留"
            BlanketPostpone = New PostPoneList

            AddHandler BlanketPostpone.PostPoneGame, AddressOf ttMain.PostPoneGame
            If ttSub IsNot Nothing Then
                AddHandler BlanketPostpone.PostPoneGame, AddressOf ttSub.PostPoneGame
            End If
        End If
        'ツールチップのテキスト設定
        ToolTip1.SetToolTip(btnPrint, IIf(blanket, "選択している種目に出場している参加者の他の種目の試合を全て保留にします(保留の解除は自動です)", "オーダー用紙印刷画面を表示します"))
        '最上位フォームを閉じる
        Application.OpenForms(0).Close()
    End Sub
    '一括保留のみ？
    Private Function ComboBox1_Initialize() As Boolean
        ' Builds a Collection keyed by event key, with an "F" suffix for the final-tournament
        ' entry, so a repeated key would make Collection.Add throw. PrintGameContent also calls
        ' this to rebuild the list.
        Dim blanket = True

        ComboBox1.DisplayMember = "EventName"
        Dim clst As New Collection
        Dim ec As EventDisplay
        For Each e As EventClass In EventClasses.Values(False, 0)
            ec = New EventDisplay(e.EventName, e)
            clst.Add(ec, e.key)

            '決勝リーグ版
            If e.PlayMethod = EventClass.PMType.LeageTornament Then
                ec = New EventDisplay(e.EventName & " 決勝トーナメント", e)
                ec.final = True
                clst.Add(ec, e.key & "F")
            End If
            ' A single team event anywhere in the list turns blanket-only mode off.
            If e.type = EventClass.TYPE_TEAM Then
                'タイムテーブルファイルがある
                blanket = False
            End If
        Next
        ' Binding the list and selecting index 0 raise SelectedIndexChanged, so the first event is
        ' drawn as soon as the list is filled.
        ComboBox1.DataSource = clst
        ComboBox1.SelectedIndex = 0
        'コンボボックスとボタンの設定
        ComboBox1.Left = btnResult.Right + 15
        btnPrint.Top = btnResult.Bottom + 1
        Return blanket
    End Function
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        '種目が選択されたので試合結果入力を表示する
        If ComboBox1.SelectedIndex = -1 Then
            Exit Sub
        End If
        Dim ec As EventClass = ComboBox1.SelectedItem.ec
        Dim blFinal As Boolean = ComboBox1.SelectedItem.final
        Me.SuspendLayout()
        '一旦、画面を削除
        Me.Controls.Remove(Panel1)
        Me.Controls.Remove(TabControl1)
        ' While a print is being built, Panel1's contents are left in place.
        If pdMatchMake Is Nothing Then
            While Panel1.Controls.Count > 0
                Panel1.Controls.RemoveAt(0)
            End While
        End If
        ' Each tab's Tag is cleared because it holds the LeaguePanel used for printing.
        For Each tp As TabPage In TabControl1.TabPages
            While tp.Controls.Count > 0
                tp.Tag = Nothing
                tp.Controls.RemoveAt(0)
            End While
        Next
        TabControl1.TabPages.Clear()
        tpc = Nothing

        ' The final bracket size is the smaller of the member count and the league's finalist
        ' count. For example, 10 members with 4 finalists give 4, and 3 members with 4 finalists
        ' give 3. The bronze flag comes from pm(0).
        If blFinal Then
            Dim pl As PM_League = ec.pm(1)
            Dim cnt As Long = IIf(ec.MemberCount < pl.getFinalistCount, ec.MemberCount, pl.getFinalistCount)
            Me.Controls.Add(Panel1)
            If pdMatchMake Is Nothing Then
                Panel1.Controls.Add(btnCorrectSieze)
            End If
            btnCorrectSieze.Left = Panel1.Width - btnCorrectSieze.Width
            SetTornament(cnt, ec.type, ec.key, IIf(CType(ec.pm(0), PM_Tornament).type = PM_Tornament.TornamentType.Bronze, True, False))
        Else
            ' The tab-change handler is detached while tabs are built, so adding pages does not
            ' refresh the final league. It is attached again only for league-then-league events,
            ' the only case that has that tab.
            Select Case ec.PlayMethod
                Case EventClass.PMType.League, EventClass.PMType.LeageTornament, EventClass.PMType.LeagueLeague
                    Me.Controls.Add(TabControl1)
                    TabControl1.Top = Button2.Bottom + 15
                    RemoveHandler TabControl1.SelectedIndexChanged, AddressOf TabControl1_SelectedIndexChanged
                    SetLeague(ec.type, ec.key)
                    '最終的なリーグ表作成タブを追加
                    If ec.PlayMethod = EventClass.PMType.LeagueLeague Then
                        SetFinalLeague(ec.type, ec.key)
                        AddHandler TabControl1.SelectedIndexChanged, AddressOf TabControl1_SelectedIndexChanged
                    End If
                ' A plain tournament holds its PM_Tornament in ec.pm itself rather than in an
                ' indexed entry.
                Case EventClass.PMType.Tornament
                    Me.Controls.Add(Panel1)
                    If pdMatchMake Is Nothing Then
                        Panel1.Controls.Add(btnCorrectSieze)
                    End If
                    btnCorrectSieze.Left = Panel1.Width - btnCorrectSieze.Width
                    SetTornament(ec.MemberCount, ec.type, ec.key,
                         IIf(DirectCast(ec.pm, PM_Tornament).type = PM_Tornament.TornamentType.Bronze, True, False))
            End Select
        End If
        Me.ResumeLayout(False)
        '少し待ってから表示サイズをチェックする
        Dim fc As New Timer
        fc.Interval = 200
        AddHandler fc.Tick, AddressOf FormSizeCheck
        fc.Start()
    End Sub
    '表示された成績表が大きすぎる場合
    Private Sub FormSizeCheck(sender As Object, e As EventArgs)
        DirectCast(sender, Timer).Stop()
        If Panel1.Height > ClientSize.Height - Panel1.Top - 10 Then
            Panel1.Height = ClientSize.Height - Panel1.Top - 10
        End If
        If Panel1.Width > ClientSize.Width - Panel1.Left * 2 Then
            Panel1.Width = ClientSize.Width - Panel1.Left * 2
        End If
    End Sub
    'トーナメント表示
    Private Function SetTornament(ByVal cnt As Long, ByVal type As Long, ByVal classname As String, ByVal bronz As Boolean) As TornamentPanelControl

        tpc = New TornamentPanelControl(cnt, classname, bronz)
        tpc.SetPos(Panel1, 0, 0)
        Dim sz As Size
        If blDispTornamentLeft Then
            '通常表示
            sz = tpc.DrawTornament(type, blStartPrint, False)
        Else
            '印刷用
            sz = tpc.DrawTornament3(type, iPrintDivide, blStartPrint)
        End If
        ' For example, an 800 px drawing with Panel1.Left = 10 gives 810. A result narrower than
        ' the button plus the combo box is widened so that both stay visible.
        sz.Width = sz.Width + Panel1.Left  'プリントデータの幅補正
        If sz.Width < btnResult.Right + ComboBox1.Width Then
            sz.Width = btnResult.Right + ComboBox1.Width
        End If
        sz.Height = sz.Height + Panel1.Top + TitlebarHeight
        tpc.SetContent()

        '表示サイズ調整
        Dim rect As Rectangle = Screen.PrimaryScreen.WorkingArea
        ' wide is the form's margin to the right of Panel1 (20 when the form is narrower than
        ' Panel1.Right). margeWidth is the border width plus the combo box's right edge plus 5.
        ' For example, Width 900 and Panel1.Right 880 give 20, and with an 810 drawing the form
        ' becomes 830 unless margeWidth is larger, capped at the working-area width.
        Dim wide As Integer = IIf(Width > Panel1.Right, Width - Panel1.Right, 20)
        Dim margeWidth As Integer = Width - ClientSize.Width + ComboBox1.Right + 5
        wide = IIf(margeWidth > sz.Width + wide, margeWidth, sz.Width + wide)

        Width = IIf(rect.Width > wide, wide, rect.Width)
        Dim high As Integer = IIf(Height > Panel1.Bottom, Height - Panel1.Bottom, 20)
        Height = IIf(rect.Height > sz.Height + high, sz.Height + high, rect.Height)
        ' Adds 30 px so a vertical scrollbar does not cover the right edge of the bracket.
        If Panel1.VerticalScroll.Visible Then
            Width = Width + 30
        End If
        Me.Top = 0
        Me.Left = 0
        Return tpc
    End Function
    'リーグ表示
    Private Sub SetLeague(ByVal type As Long, ByVal key As String)
        ' Adds one tab per block of the event's league pairs, and none when no pair list exists.
        Dim gpl As GamePairLeague = GamePair.GetList(key, EventClass.PMType.League)
        If gpl Is Nothing Then Exit Sub
        For Each blk As GamePairLeagueBlock In gpl.Items
            AddLeagueTab(key, blk.Key, blk.Key & " ブロック", gpl)
        Next
    End Sub
    '決勝リーグ表示
    Private Sub SetFinalLeague(ByVal type As Long, ByVal key As String)
        ' The final league is kept under the class key followed by "-@", block "@".
        Dim gpl As GamePairLeague = GamePair.GetList(key & "-@", EventClass.PMType.League)
        If gpl IsNot Nothing Then AddLeagueTab(key, "@", "決勝リーグ", gpl)
    End Sub
    ''' <summary>
    ''' One tab per block, holding a LeaguePanel (also kept in the tab's Tag for printing). Its
    ''' headers are the block's entrants in their order, and the squares above the diagonal hold
    ''' the games in league order, as the league pairs are made (0-1, 0-2, ... 1-2, ...).
    ''' </summary>
    Private Sub AddLeagueTab(ByVal key As String, ByVal block As String, ByVal title As String, ByVal gpl As GamePairLeague)
        Dim load As List(Of Object) = gpl(block).Items
        Dim lo() As Long = gpl.GetLeagueOrder(block)
        Dim lp As New LeaguePanel(load.Count, key, block)
        For i As Integer = 0 To load.Count - 1
            lp(i) = load(i)
        Next
        ' cnt walks the league order row by row. For example, 4 entrants fill 6 squares (0-1, 0-2,
        ' 0-3, 1-2, 1-3, 2-3) with cnt 0 to 5. Squares beyond the end of lo are left empty.
        Dim cnt As Integer = 0
        For row As Integer = 0 To load.Count - 2
            For col As Integer = row + 1 To load.Count - 1
                If cnt < lo.Length Then lp.Items(col, row) = MatchResults.GetGameNoText(key, block, lo(cnt))
                cnt += 1
            Next
        Next
        lp.DrawRank()
        Dim tp As New TabPage(title) With {.Tag = lp, .AutoScroll = True}
        tp.Controls.Add(lp)
        TabControl1.TabPages.Add(tp)
    End Sub
    ''' <summary>
    ''' The final league's entrants are block ranks ("A/1"), which show names only once their
    ''' block is decided, so its headers are set again each time its tab is shown.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The tab is found by its title text, which must match the title given in SetFinalLeague.
        ' The list is read again because block results may have changed since the tab was built.
        Dim tp As TabPage = TabControl1.SelectedTab
        If tp Is Nothing OrElse tp.Text <> "決勝リーグ" Then Exit Sub
        Dim key As String = ComboBox1.SelectedItem.ec.key
        Dim gpl As GamePairLeague = GamePair.GetList(key & "-@", EventClass.PMType.League)
        Dim lp As LeaguePanel = tp.Tag
        For i As Integer = 0 To gpl("@").Items.Count - 1
            lp(i) = gpl("@").Items(i)
        Next
        lp.DrawRank()
    End Sub
    Private Sub ResultManage_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' The Static value keeps the previous form size between calls. The first call only records
        ' it, because there is no earlier size to compare with.
        Static OldSize As Size = New Size(0, 0)
        If OldSize.Width > 0 OrElse OldSize.Height > 0 Then
            ' Panel1 follows the form by the size change but never exceeds the form's size. For
            ' example, a form growing from 800 to 900 wide turns a 700 px panel into 800 px.
            With Panel1
                .Width += (Width - OldSize.Width) 'フォーム全体の幅に合わせる
                If .Width > Width Then
                    .Width = Width
                End If
                .Height += (Height - OldSize.Height) 'フォーム全体の高さに合わせる
                If .Height > Height Then
                    .Height = Height
                End If
            End With
            With TabControl1
                .Width += (Width - OldSize.Width) 'フォーム全体の幅に合わせる
                .Height += (Height - OldSize.Height) 'フォーム全体の高さに合わせる
            End With
        End If
        OldSize = Size
    End Sub
    '縦横画面同じサイズ
    Private Sub btnCorrectSieze_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCorrectSieze.Click
        ' Same limits as FormSizeCheck, but this can also grow the panel to fill the client area.
        Panel1.Height = ClientSize.Height - Panel1.Top - 10
        Panel1.Width = ClientSize.Width - Panel1.Left * 2
    End Sub
    'タイムテーブル表示
    Private Sub btnTimeTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click, Button3.Click
        ' The buttons are told apart by name. A minimized or maximized timetable is restored and
        ' activated, and a hidden one is shown again.
        If sender.name = "Button2" Then
            If ttMain.Visible Then
                If ttMain.WindowState <> FormWindowState.Normal Then
                    ttMain.WindowState = FormWindowState.Normal
                End If
                ttMain.Activate()
            Else
                ttMain.Visible = True
            End If
        Else
            If ttSub.Visible Then
                If ttSub.WindowState <> FormWindowState.Normal Then
                    ttSub.WindowState = FormWindowState.Normal
                End If
                ttSub.Activate()
            Else
                ttSub.Visible = True
            End If
        End If
    End Sub
    Public Sub PrintGameContent(PrintType As String)
        '種目コンボボックスのフィル処理で何もしなくてもプリントする
        '印刷データ作成
        ComboBox1_Initialize()
        ComboBox1.SelectedIndex = -1 'フォーム表示しない

        ' Creating the document before any event is selected changes how SelectedIndexChanged
        ' treats Panel1.
        pdMatchMake = New CountPrintDocument
        ' Types 3 and 4 render PNG files. Types above 2 skip the dialog and write to fixed files,
        ' while types up to 2 show the order dialog first.
        If PrintType = 3 OrElse PrintType = 4 Then
            blBMPPrint = True
        End If

        Dim frmOrderPrint As PrintOrder = New PrintOrder(PrintType) '今のところ用紙はプリンタ設定に準拠
        ' Keys are the event key plus "/1" for a tournament or "/2" for a league, so a
        ' league-then-tournament event yields both rows. A repeated key makes Dictionary.Add
        ' throw.
        Dim rowdic As New Dictionary(Of String, DataGridViewRow)
        'PrintOrder frmにデータグリッドビューに印刷する組合せを登録/分割する場合は種目毎に分割設定を登録
        For icnt As Integer = 0 To ComboBox1.Items.Count - 1
            Dim ec As EventClass = ComboBox1.Items(icnt).ec
            Dim row As DataGridViewRow
            ' Tournament rows clone the grid's first row, which carries the division-count cell.
            ' League rows get a fixed, read-only "no division" text and a page-break check box.
            If ComboBox1.Items(icnt).final OrElse
               ec.PlayMethod = EventClass.PMType.Tornament Then
                'リーグ決勝トーナメント, 決勝トーナメントの場合は２つ入れる
                row = frmOrderPrint.lstOrder.Rows(0).Clone
                row.Cells(1).Tag = 1
            Else
                row = New DataGridViewRow
                row.Cells.Add(New DataGridViewTextBoxCell)
                row.Cells.Add(New DataGridViewTextBoxCell)
                row.Cells(1).Value = "分割なし"
                row.Cells(1).ReadOnly = True
                row.Cells(1).Tag = 2
                row.Cells.Add(New DataGridViewCheckBoxCell)
                row.Cells(2).ToolTipText = "種目印刷後に改ページするかしないかを指定します"
            End If
            ' The combo box index is stored so the print loop can select the same event again.
            row.Tag = icnt  'コンボボックスのインデックスを入れる
            row.Cells(0).Value = ComboBox1.Items(icnt).EventName
            row.Cells(0).Tag = ec.key
            rowdic.Add(ec.key & "/" & row.Cells(1).Tag.ToString, row)
        Next
        frmOrderPrint.SetRows(rowdic)

        ' A cancelled dialog returns before any page handler is attached, so nothing is printed.
        If PrintType <= 2 Then
            'プリンタに出力するなら設定画面を必ず出す
            If frmOrderPrint.ShowDialog = DialogResult.Cancel Then Return
        End If

        ' From here on, SetTornament draws the divided print version.
        blDispTornamentLeft = False ' 右側のトーナメントのみを印刷
        blStartPrint = Not (frmOrderPrint.cbResult.Checked) '開始組合せを印刷するかのフラグセット（＝結果を印刷しないフラグ）
        blPrintPage = frmOrderPrint.cbPage.Checked          '種目などと関係なくページを印刷するかのフラグセット
        blPDFPrint = frmOrderPrint.cbPDF.Checked            'PDF印刷または印刷画面表示か

        'キーとコマンドボタンの選択状態よりページ設定を行う
        If blStartPrint Then
            AddHandler pdMatchMake.PrintPage, MonoPrint.PageHandler(AddressOf pdMatchMake_PrintPage)
        Else
            AddHandler pdMatchMake.PrintPage, MonoPrint.PageHandler(AddressOf pdMatchMake_PrintRsultPage)
        End If
        ' Objects are collected in the order of the grid rows, and that is the order the handlers
        ' print them.
        PrintCollection = New Collection
        For Each row As DataGridViewRow In frmOrderPrint.lstOrder.Rows
            Dim obj As PrintObject '印刷オブジェクト
            obj = Nothing
            ' The division count is reset for every row, and a non-numeric cell leaves it at 0.
            iPrintDivide = 0
            If IsNumeric(row.Cells(1).Value) Then
                iPrintDivide = row.Cells(1).Value '分割数
            End If
            ' Selecting the event runs SelectedIndexChanged at once, which rebuilds tpc through
            ' SetTornament with the current iPrintDivide, so the fresh control can be stored.
            If row.Cells(1).Tag = 1 Then
                'トーナメント印刷
                If iPrintDivide = 0 AndAlso blStartPrint Then
                    '開始組合せは印刷しない
                    obj.source = Nothing
                Else
                    'タブにトーナメントがはりつけられているときはフォームから取り出す
                    ComboBox1.SelectedItem = ComboBox1.Items(row.Tag)
                    obj.source = tpc
                End If
            ElseIf row.Cells(1).Tag = 2 Then
                ' For start pairings only the block names are needed. A league-then-league event
                ' lists pm(1)'s blocks before pm(0)'s.
                If blStartPrint Then
                    '開始組合せは印刷しない
                    Dim lst As New System.Collections.Generic.List(Of String)
                    Dim ec = EventClasses.Item(row.Cells(0).Tag)
                    Select Case ec.PlayMethod
                        Case EventClass.PMType.League
                            For Each plb As PM_League.PM_LeagueBlock In DirectCast(ec.pm, PM_League).block
                                lst.Add(plb.name)
                            Next
                        Case EventClass.PMType.LeageTornament
                            For Each plb As PM_League.PM_LeagueBlock In DirectCast(ec.pm(1), PM_League).block
                                lst.Add(plb.name)
                            Next
                        Case EventClass.PMType.LeagueLeague
                            For Each plb As PM_League.PM_LeagueBlock In DirectCast(ec.pm(1), PM_League).block
                                lst.Add(plb.name)
                            Next
                            For Each plb As PM_League.PM_LeagueBlock In DirectCast(ec.pm(0), PM_League).block
                                lst.Add(plb.name)
                            Next
                    End Select
                    obj.source = lst
                Else
                    'リーグ印刷
                    ComboBox1.SelectedItem = ComboBox1.Items(row.Tag)
                    Dim c As New Collection
                    For Each tp As TabPage In TabControl1.TabPages
                        c.Add(tp.Tag)
                    Next
                    c.Add(ComboBox1.Text)
                    obj.source = c
                End If
            End If
            ' page comes from the page-break check box and makes the handler start a new page
            ' after this object.
            obj.type = row.Cells(1).Tag
            obj.page = row.Cells(2).Value
            obj.key = row.Cells(0).Tag
            PrintCollection.Add(obj)
        Next
        ' The dialog's page settings are copied before the dialog is released.
        pdMatchMake.DefaultPageSettings = frmOrderPrint.PageSettings
        frmOrderPrint = Nothing
        If blBMPPrint Then
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '画像印刷 1ページ１ファイル * 用紙サイズ
            Dim rcBounds As Rectangle = pdMatchMake.DefaultPageSettings.Bounds
            ' The left and right margins are halved. For example, bounds of 827×1169 with 100 on
            ' every side give a rectangle at (50,100) that is 727 wide and 969 high.
            Dim rcMargin As Rectangle = New Rectangle(pdMatchMake.DefaultPageSettings.Margins.Left \ 2,
                                                      pdMatchMake.DefaultPageSettings.Margins.Top,
                                                      rcBounds.Width - pdMatchMake.DefaultPageSettings.Margins.Left \ 2 - pdMatchMake.DefaultPageSettings.Margins.Right \ 2,
                                                      rcBounds.Height - pdMatchMake.DefaultPageSettings.Margins.Top - pdMatchMake.DefaultPageSettings.Margins.Bottom)
            Dim eBMPPrint As PrintPageEventArgs
            ' Each pass draws one page into its own bitmap and saves it under the current page
            ' number. The loop stops when the handler clears HasMorePages.
            Do
                '１枚印刷
                Dim bms As Bitmap = New Bitmap(rcBounds.Width, rcBounds.Height)
                Dim grs As Graphics = Graphics.FromImage(bms)
                eBMPPrint = New PrintPageEventArgs(grs, rcMargin, rcBounds, pdMatchMake.DefaultPageSettings)
                pdMatchMake.GoNextPage()
                If blStartPrint Then
                    pdMatchMake_PrintPage(pdMatchMake, eBMPPrint)
                Else
                    pdMatchMake_PrintRsultPage(pdMatchMake, eBMPPrint)
                End If
                ' The native image writer ignores MONO_IOMAP, so a "\" of the event folder (as the
                ' callers pass it) becomes the system's separator.
                bms.Save(IO.Path.Combine(EventDir, pdMatchMake.PrintedPage & ".png").Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Png)
                grs.Dispose()
                bms.Dispose()
            Loop While eBMPPrint.HasMorePages
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Else
            '印刷処理
            If blPDFPrint Then
                'PDF文書を直接出力
                ' That PDF printer exists on Windows only (Mono throws on a printer that is not
                ' installed); elsewhere the default printer, a PDF queue, makes the PDF.
                If PrinterSettings.InstalledPrinters.Cast(Of String)().Contains("Microsoft Print to PDF") Then
                    pdMatchMake.PrinterSettings.PrinterName = "Microsoft Print to PDF"
                    pdMatchMake.PrinterSettings.PrintToFile = True
                End If
                Dim pdfFile As String
                ' Types above 2 overwrite one fixed file, and StandardPrintController prints
                ' without a progress dialog. Otherwise the file name is built from the event date,
                ' with a suffix for start pairings or results.
                If PrintType > 2 Then
                    pdfFile = EventDir & "\0.pdf" '常に上書き
                    pdMatchMake.PrintController = New StandardPrintController
                Else
                    pdfFile = setting.DataDir & "\" & EventDate.Replace(".", "") &
                       IIf(blStartPrint, "組合せ", "結果") & ".pdf"
                End If
                pdMatchMake.PrinterSettings.PrintFileName = pdfFile
                pdMatchMake.Print()
                If PrintType <= 2 Then
                    MsgBox("めざせ全自動フォルダにPDFファイルを作成しました", , "処理完了")
                End If
            Else
                'プレビュー表示
                Dim pView As New PrintPreviewDialogSetting
                pView.StartPosition = FormStartPosition.Manual
                ' The preview window is 80% of the paper bounds, capped at the working area. For
                ' example, an 827 px wide page gives 661 px.
                Dim rectPaperSize As Rectangle = pdMatchMake.DefaultPageSettings.Bounds
                Dim setwidth As Integer = IIf(rectPaperSize.Width * 0.8 > Screen.PrimaryScreen.WorkingArea.Width,
                                              Screen.PrimaryScreen.WorkingArea.Width,
                                              rectPaperSize.Width * 0.8)
                Dim CaptionHeight As Integer = SystemInformation.CaptionHeight + pView.PrintPreviewControl.Top
                Dim setHeight As Integer = IIf(rectPaperSize.Height * 0.8 + CaptionHeight > Screen.PrimaryScreen.WorkingArea.Height,
                                            Screen.PrimaryScreen.WorkingArea.Height,
                                            rectPaperSize.Height * 0.8 + CaptionHeight)
                pView.SetBounds(0, 0, setwidth, setHeight, BoundsSpecified.Size)
                pView.PrintPreviewControl.Zoom = 0.76
                pView.Document = pdMatchMake
                pView.ShowDialog()
            End If
        End If
        '印刷オブジェクトの開放
        PrintCollection.Clear()
        pdMatchMake.Dispose()
    End Sub
    ''' <summary>
    ''' Static iCntItems (the current PrintObject) and iConstItems (the part within it) persist
    ''' between PrintPage calls, so one object can span several pages. Both return to 1 when
    ''' printing ends. The outer loop repeats only for pages outside the requested range: they are
    ''' laid out without drawing and skipped on the same call.
    ''' </summary>
    Private Sub pdMatchMake_PrintRsultPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Const iConstTopPos As Integer = 1 '常に１オリジン
        Static iCntItems As Integer = iConstTopPos '常に１オリジン
        While True
            Static iConstItems As Integer = iConstTopPos '常に１オリジン
            Dim iMnBottomLine As Integer = e.MarginBounds.Y   '上部印字座標
            Dim blPrint As Boolean = True '最初は「印刷する」が常にTrue
            Dim cpd = DirectCast(sender, CountPrintDocument) 'PrintDocument呼び出し
            ' With a page range set, pages before FromPage or after ToPage are measured but not
            ' drawn.
            If cpd.PrinterSettings.PrintRange = PrintRange.SomePages AndAlso
                (cpd.PrintedPage < cpd.PrinterSettings.FromPage OrElse
                 cpd.PrintedPage > cpd.PrinterSettings.ToPage) Then
                blPrint = False ''今回印刷しないページ
            End If
            While PrintCollection.Count >= iCntItems '残りのデータ
                '種目タブがある場合は常に０行目にタブテキストをセットする
                '残りがすこしの場合
                If PrintCollection.Item(iCntItems).type = 1 Then
                    'トーナメントから表示
                    If PrintTornamentFromForm(e.Graphics, e.MarginBounds,
                                 PrintCollection.Item(iCntItems).source,
                                 blPrint, iMnBottomLine, iConstItems) = False Then
                        'トーナメント終了
                        iConstItems = iConstTopPos
                    Else
                        'オーバーした場合
                        GoTo NextPage
                    End If
                Else
                    'リーグ線成績表をまとめて
                    Dim fnt As New Font(PrintTitleFont, FontStyle.Bold Or FontStyle.Underline)
                    Dim ClassTabs As Collection = PrintCollection.Item(iCntItems).source
                    ' The bronze flag passed to PrintLeague is True when the second character of
                    ' the event key is "T".
                    Dim BronzeDiff As Boolean = If(PrintCollection.Item(iCntItems).key.ToString.Substring(1, 1) = "T", True, False)
                    ' Panels are taken from position iConstItems up to Count - 1, because the last
                    ' item of the collection is the title text.
                    While ClassTabs.Count - 1 >= iConstItems
                        Dim tp As LeaguePanel = ClassTabs(iConstItems)
                        'まず印刷用ビットマップを用意する
                        Dim bmp As Bitmap = New Bitmap(2000, 2000)
                        Dim g As Graphics = Graphics.FromImage(bmp)
                        Dim sz1st As New SizeF(0, 0) '１行目の場合タイトルの大きさを格納する
                        Dim magX As Single = 1.0 '横拡大率
                        Dim magY As Single = 1.0 '縦拡大率
                        '印刷テストする
                        Dim sz As SizeF = tp.PrintLeague(g, 0, 0, False, BronzeDiff, 1.0, 1.0, EventClasses)
                        '１行目なら幅をチェック
                        If iConstItems = 1 Then
                            sz1st = g.MeasureString(ClassTabs(ClassTabs.Count), fnt, 500)
                            sz1st.Height += 5
                        End If
                        g.Dispose()
                        bmp.Dispose()
                        Dim x As Integer = sz.Width
                        Dim Y As Integer = sz.Height
                        ' The panel is scaled down to fit. For example, a 1200 px panel in a 700
                        ' px margin gets magX of about 0.583. Because the height is capped to the
                        ' page minus the title, any panel fits on an empty page, which keeps the
                        ' loop from stalling.
                        If e.MarginBounds.Width < x Then
                            '幅調整
                            magX = e.MarginBounds.Width / x
                            x = e.MarginBounds.Width
                        End If
                        If e.MarginBounds.Height - sz1st.Height < Y Then
                            '高さ調整
                            magY = Int(e.MarginBounds.Height - sz1st.Height) / Y
                            Y = Int(e.MarginBounds.Height - sz1st.Height)
                        End If
                        ' A panel that does not fit stays at iConstItems and is printed first on
                        ' the next page.
                        If Y + iMnBottomLine + sz1st.Height > e.MarginBounds.Bottom Then
                            Exit While
                        End If
                        If blPrint Then
                            'その後の描画
                            If iConstItems = 1 Then
                                e.Graphics.DrawString(ClassTabs(ClassTabs.Count), fnt, Brushes.Black, e.MarginBounds.X, iMnBottomLine)
                            End If
                            tp.PrintLeague(e.Graphics, e.MarginBounds.X, iMnBottomLine + sz1st.Height, True, BronzeDiff, magX, magY, EventClasses)
                        End If
                        ' A 20 px gap follows each panel; the gap after the last panel is taken
                        ' back below.
                        iMnBottomLine += Y + sz1st.Height + 20 '余白
                        iConstItems += 1
                    End While
                    fnt.Dispose()
                    If ClassTabs.Count - 1 >= iConstItems Then
                        GoTo NextPage 'タブを表示する画面スペースなし
                    Else
                        iConstItems = iConstTopPos
                        iMnBottomLine -= 20  '最後の余白を修正
                    End If
                End If
                ' The page-break flag is read before the counter moves on. Without a break, the
                ' next object follows after a 40 px gap.
                Dim CheckPage As Boolean = PrintCollection.Item(iCntItems).page
                iCntItems += 1
                If CheckPage Then GoTo NextPage '改ページする
                iMnBottomLine += 40 '次のコンテンツの空行
            End While
NextPage:
            '印刷されたときの処理
            If blPrint AndAlso blPrintPage Then
                e.Graphics.DrawString("- " & cpd.PrintedPage & " -",
                                      PrintNormalFont, Brushes.Black,
                                      e.MarginBounds.Width / 2 + 10, e.MarginBounds.Bottom)
            End If
            ' Printing ends when every object has been used, or when a page range has reached
            ' ToPage. The statics are reset so the next print starts from the first object.
            If PrintCollection.Count < iCntItems OrElse
               cpd.PrinterSettings.PrintRange = PrintRange.SomePages AndAlso
                Not cpd.PrintedPage < cpd.PrinterSettings.ToPage Then
                'すべて印刷されたので終わり
                e.HasMorePages = False
                iCntItems = iConstTopPos
                iConstItems = iConstTopPos
                Exit While
            End If
            e.HasMorePages = True
            ' A drawn page ends this call. A skipped page advances the page counter and lays out
            ' the next page on the same Graphics.
            If blPrint Then Exit While
            cpd.GoNextPage()
        End While
    End Sub
    ''' <summary>
    ''' Same pagination and static counters as the results handler, but for start pairings. A
    ''' tournament without a stored control is printed from its key, and a league from its list of
    ''' block names.
    ''' </summary>
    Private Sub pdMatchMake_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Const iConstTopPos As Integer = 1 '常に１オリジン
        Static iCntItems As Integer = iConstTopPos '常に１オリジン
        While True
            Static iConstItems As Integer = iConstTopPos '常に１オリジン
            Dim iMnBottomLine As Integer = e.MarginBounds.Y   '上部印字座標
            Dim blPrint As Boolean = True '最初は「印刷する」が常にTrue
            Dim fnt As New Font(PrintTitleFont, FontStyle.Bold Or FontStyle.Underline)
            Dim cpd = DirectCast(sender, CountPrintDocument) 'PrintDocument呼び出し
            If cpd.PrinterSettings.PrintRange = PrintRange.SomePages AndAlso
             (cpd.PrintedPage < cpd.PrinterSettings.FromPage OrElse
              cpd.PrintedPage > cpd.PrinterSettings.ToPage) Then
                blPrint = False ''今回印刷しないページ
            End If
            While PrintCollection.Count >= iCntItems  '残りのデータ
                '次の印刷スペースを確保する
                If PrintCollection.Item(iCntItems).type = 1 Then
                    'トーナメントは常に１行のはず
                    If PrintCollection.Item(iCntItems).source Is Nothing Then
                        Dim bmp As New Bitmap(e.MarginBounds.Width, e.MarginBounds.Height)
                        Dim g As Graphics = Graphics.FromImage(bmp)
                        ' The size of a sample string in PrintNormalFont is handed to
                        ' PrintTornament along with the remaining area.
                        Dim sz1st As New SizeF(g.MeasureString("あああああああ", PrintNormalFont, 500))
                        ' A dry run on a scratch bitmap: a non-zero retArry(0) is the bottom line
                        ' after drawing, and zero means the bracket did not fit in the space left.
                        Dim retArry() As Integer = PrintTornament(g, PrintCollection.Item(iCntItems).key,
                                   e.MarginBounds.X, iMnBottomLine, e.MarginBounds.Width, e.MarginBounds.Bottom - iMnBottomLine,
                                     PrintCollection.Item(iCntItems).page, sz1st) '本文印刷
                        g.Dispose()
                        bmp.Dispose()
                        If retArry(0) <> 0 Then
                            If blPrint Then
                                PrintTornament(e.Graphics, PrintCollection.Item(iCntItems).key,
                                   e.MarginBounds.X, iMnBottomLine, e.MarginBounds.Width, e.MarginBounds.Bottom - iMnBottomLine,
                                     PrintCollection.Item(iCntItems).page, sz1st) '本文印刷
                            End If
                            iMnBottomLine = retArry(0) + 30
                        Else
                            ' A bracket that does not fit below other content moves to a new page.
                            ' At the top of a page it is drawn anyway: the area reaches the page
                            ' edge when retArry(1) fits there, otherwise retArry(2) is passed as
                            ' the height. The page is then treated as full.
                            If iMnBottomLine <> e.MarginBounds.Y Then
                                GoTo NextPage
                            Else
                                Dim BottomLine As Integer = e.MarginBounds.Bottom
                                If e.PageBounds.Height - iMnBottomLine >= retArry(1) Then
                                    BottomLine = e.PageBounds.Height
                                Else
                                    sz1st = New Size(sz1st.Width, retArry(2))
                                End If
                                If blPrint Then
                                    PrintTornament(e.Graphics, PrintCollection.Item(iCntItems).key,
                                    e.MarginBounds.X, iMnBottomLine, e.MarginBounds.Width, BottomLine - iMnBottomLine,
                                     PrintCollection.Item(iCntItems).page, sz1st) '本文印刷
                                End If
                                iMnBottomLine = e.MarginBounds.Bottom
                            End If
                        End If
                    Else
                        'トーナメントから表示
                        If PrintTornamentFromForm(e.Graphics, e.MarginBounds,
                                PrintCollection.Item(iCntItems).source,
                                blPrint, iMnBottomLine, iConstItems) = False Then
                            'トーナメント終了
                            iConstItems = iConstTopPos
                        Else
                            'オーバーした場合
                            GoTo NextPage
                        End If
                    End If
                Else
                    '１行（最大１ブロック）取得し、、それをつないでいく
                    Dim ccls As List(Of String) = PrintCollection.Item(iCntItems).source
                    ' PrintLeague returns the new bottom line, or 0 or less when the block does
                    ' not fit. The block then stays at iConstItems for the next page. iConstItems
                    ' = 1 marks the first block of the event.
                    While ccls.Count > iConstItems - 1
                        Dim ch As Integer = PrintLeague(e.Graphics, blPrint, PrintCollection.Item(iCntItems).key,
                            ccls(iConstItems - 1),
                            e.MarginBounds.X, iMnBottomLine, e.MarginBounds.Width, e.MarginBounds.Bottom - iMnBottomLine, iConstItems = 1)
                        If ch <= 0 Then
                            Exit While
                        End If
                        iMnBottomLine = ch + 20  '余白
                        iConstItems += 1
                    End While
                    If ccls.Count > iConstItems - 1 Then
                        GoTo NextPage 'ページに収まらない
                    Else
                        iConstItems = iConstTopPos
                        iMnBottomLine -= 20  '最後の余白を修正
                    End If
                End If
                Dim CheckPage As Boolean = PrintCollection.Item(iCntItems).page
                iCntItems += 1
                If CheckPage Then
                    GoTo NextPage '改ページする
                Else
                    iMnBottomLine += 40 '次のコンテンツの空行
                End If
            End While
NextPage:
            fnt.Dispose()
            '印刷されたときの処理
            If blPrint AndAlso blPrintPage Then
                e.Graphics.DrawString("- " & cpd.PrintedPage & " -",
                                      PrintNormalFont, Brushes.Black,
                                      e.MarginBounds.Width / 2 + 10, e.MarginBounds.Bottom)
            End If
            If PrintCollection.Count < iCntItems OrElse
                cpd.PrinterSettings.PrintRange = PrintRange.SomePages AndAlso
                Not cpd.PrintedPage < cpd.PrinterSettings.ToPage Then
                'すべて印刷されたので終わり
                e.HasMorePages = False
                iCntItems = iConstTopPos
                iConstItems = iConstTopPos
                Exit While
            End If
            e.HasMorePages = True
            If blPrint Then Exit While
            cpd.GoNextPage()
        End While
    End Sub
    ''' <summary>
    ''' Prints the parts of a bracket control from iCnt onward, each measured on a scratch bitmap
    ''' and scaled to the rectangle (height first, then width). bottom and iCnt are updated by
    ''' reference so the caller can resume on the next page. A part capped to the full height always
    ''' fits on an empty page. The result is True while parts remain.
    ''' </summary>
    Private Function PrintTornamentFromForm(ByVal graph As Graphics, ByVal rect As Rectangle, ByVal tp As TornamentPanelControl, ByVal blPrint As Boolean, ByRef bottom As Single, ByRef iCnt As Integer) As Boolean
        While tp.PrintCount >= iCnt
            'まず現在の最大サイズを得る
            Dim bmp As Bitmap = New Bitmap(2000, 2000)
            Dim g As Graphics = Graphics.FromImage(bmp)
            Dim magX As Single = 1.0 '横拡大率
            Dim magY As Single = 1.0 '縦拡大率
            '印刷テストする
            Dim sz As SizeF = tp.PrintTornament(iCnt - 1, tp.PrintCount > 1, g, 0, 0, False, 1, 1)
            g.Dispose()
            bmp.Dispose()
            Dim x As Integer = sz.Width
            Dim Y As Integer = sz.Height
            If rect.Height < Y Then
                '高さ調整
                magY = rect.Height / Y
                Y = rect.Height
            End If
            If rect.Width < x Then
                '幅調整
                magX = rect.Width / x
                x = rect.Width
            End If
            If Y + bottom > rect.Bottom Then
                Exit While
            End If
            '印刷する
            If blPrint Then
                tp.PrintTornament(iCnt - 1, tp.PrintCount > 1, graph, rect.X, bottom, True, magX, magY)
            End If
            bottom += Y
            ' The 30 px spacing is added only when the part was not squeezed vertically.
            If magY = 1.0 Then
                bottom += 30 'タイトル部分の行間
            End If
            iCnt += 1
        End While
        Return tp.PrintCount >= iCnt
    End Function
    ''' <summary>
    ''' Starts the result display program with the quoted event folder when it is not running, or
    ''' brings the running copy forward on a separate thread.
    ''' </summary>
    Private Sub btnResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResult.Click
        '自動結果表示実行中か？
        If ResultForm Is Nothing OrElse ResultForm.HasExited Then
            '未稼働なので起動する
            ResultForm = Process.Start(IO.Path.Combine(AppDir, "ResultDisplay.exe"), """" & EventDir & """")
        Else
            '起動済みなので前面に表示する
            Dim thr As New System.Threading.Thread(AddressOf WaitResultDisplay)
            thr.Start()
        End If
    End Sub
    ''' <summary>
    ''' Up to 11 tries, 500 ms apart, to activate the window by process id; it stops at the first
    ''' success.
    ''' </summary>
    Private Sub WaitResultDisplay()
        For i As Integer = 0 To 10
            Try
                AppActivate(ResultForm.Id)
            Catch ex As Exception
                System.Threading.Thread.Sleep(500)
                Continue For
            End Try
            Exit For
        Next
    End Sub
    ''' <summary>
    ''' With the caption "用紙", the team list program is started with the event folder and the
    ''' selected event's key. With any other caption, blanket postponement runs for the selected
    ''' event.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        If btnPrint.Text = "用紙" Then
            '「めざせ！全自動」と連結するAppコマンド
            Process.Start(IO.Path.Combine(AppDir, "PrintTeamList.exe"), """" & EventDir & """ """ & ComboBox1.SelectedItem.ec.key & """")
        Else
            '一括保留
            Me.Cursor = Cursors.WaitCursor
            BlanketPostpone.AddPostPone(ComboBox1.SelectedItem.ec.key)
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Does nothing outside blanket mode, because the postpone list exists only there.
    ''' </summary>
    Public Sub ReleasePostPone(ByVal gameno As String)
        If BlanketPostpone Is Nothing = False Then
            BlanketPostpone.ReleasePostPone(gameno)
        End If
    End Sub
    Public Sub RemovePostPoneFlag(ByVal gameno As String)
        If BlanketPostpone Is Nothing = False Then
            BlanketPostpone.RemovePostPoneFlag(gameno)
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    '自動開始終了
    Public Sub AutoWayUpdate(ByVal blStart As Boolean)
        ttMain.chkAutoWay = blStart
        If ttSub Is Nothing = False Then
            ttSub.chkAutoWay = blStart
        End If
    End Sub
End Class
