Imports System.IO
Imports EventManage
Imports Xunit
Imports R = EventClassResult.EventClassResult

''' <summary>
''' ResultInput.exe's jobs on the event of ResultEvent. One class, so the tests (which share the
''' program's module state) run one after the other.
''' </summary>
Public Class ResultInputTests

    <Fact>
    Public Sub ResultEnteredInTheDialogIsSaved()
        Dim dir As String = ResultEvent.Create()
        Dim m As ResultManage = ResultEvent.NewManage()
        m.GetType.GetField("ttMain", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(m, New ResultTimeTable("メイン", 2, m))
        Dim f As New ResultInput("WS-1")
        Assert.False(f.error_)
        f.Show()
        Dim lb As ListView = ResultEvent.Find(Of ListView)(f, "lbLeft")
        ' Row 16 of the left list is 21-15, row 11 is 21-10: the left side wins both games.
        For Each row As Integer In {16, 11}
            lb.Items(row).Selected = True
            ResultEvent.Raise(lb, "OnDoubleClick")
        Next
        f.AcceptButton.PerformClick()

        Assert.Contains("Point=21:15,21:10", File.ReadAllLines(Path.Combine(dir, "result", "WS-1")))
        ResultEvent.Load(dir)
        Assert.Equal(0, R.MatchResults("WS-1").winner)
        Assert.Equal(MatchResult.GameStatus.GameFinished, R.MatchResults.GetGameStat("WS-1"))
    End Sub

    <Fact>
    Public Sub BracketWinnersMeetInTheNextRound()
        ResultEvent.Create()
        R.MatchResults.Clear()
        Dim t As New TornamentResult(R.EventClasses("MS"))
        Assert.True(t.SetTornament())
        t.CreateMatchResult()
        R.MatchResults.SetResult("MS-1", {New Integer() {21, 10}, New Integer() {21, 12}})
        R.MatchResults.SetResult("MS-2", {New Integer() {15, 21}, New Integer() {21, 19}, New Integer() {18, 21}})
        Assert.Equal(1L, R.MatchResults.GetPlayers("MS-3", 0, True))
        Assert.Equal(4L, R.MatchResults.GetPlayers("MS-3", 1, True))
    End Sub

    <Fact>
    Public Sub PrintMode3WritesPngPages()
        Dim dir As String = ResultEvent.Create()
        ' The event folder as the callers (004's web timetable) pass it: data folder & "\" & event.
        Common.EventDir = Path.GetDirectoryName(dir) & "\" & Path.GetFileName(dir)
        ResultEvent.NewManage().PrintGameContent("3")
        Assert.True(File.Exists(Path.Combine(dir, "1.png")))
    End Sub

    <Fact>
    Public Sub LeagueTabTallerThanThePageEndsPrinting()
        Dim dir As String = ResultEvent.Create()
        ' Under Mono a page image is the paper less the margins, and the margin box is taken off
        ' again: these margins leave a box lower than WS's league table with its title.
        Common.setting.PrintMargin = New Drawing.Printing.Margins(50, 50, 250, 250)
        Dim th As New Threading.Thread(Sub() ResultEvent.NewManage().PrintGameContent("4")) With {.IsBackground = True}
        th.Start()
        Dim ended As Boolean = th.Join(60000)
        If Not ended Then th.Abort()
        Assert.True(ended)
        Assert.False(File.Exists(Path.Combine(dir, "3.png")))
    End Sub
    <Fact>
    Public Sub NameFittedIntoItsCellKeepsThePrintedPagesScale()
        ' Under Mono a printed page is drawn on a Graphics scaled 3 times (001's MonoPrint); a name
        ' squeezed into its cell must leave that scale to the rest of the pairings page.
        Using bmp As New System.Drawing.Bitmap(100, 100), g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
            g.ScaleTransform(3, 3)
            ResultEvent.Main.GetMethod("DrawJustify").Invoke(Nothing, New Object() {g, "(駅前クラブ)", New System.Drawing.Font("ＭＳ ゴシック", 12), 0F, 0F, 20.0F, 10.0F})
            Assert.Equal({3.0F, 0F, 0F, 3.0F, 0F, 0F}, g.Transform.Elements)
        End Using
    End Sub
    <Fact>
    Public Sub LeagueRanksAreConfirmedByTheCheckBox()
        Dim dir As String = ResultEvent.Create()
        Dim m As ResultManage = ResultEvent.NewManage()
        m.GetType.GetMethod("ComboBox1_Initialize", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(m, Nothing)
        ResultEvent.Find(Of ComboBox)(m, "ComboBox1").SelectedIndex = 1
        Dim lp As LeaguePanel = ResultEvent.Find(Of TabControl)(m, "TabControl1").TabPages(0).Tag
        ' 5 beats 6, 6 beats 7, 7 beats 5 by the same scores, and all three beat 8: a tie for first,
        ' so the block is not decided by the results alone.
        Dim win As Integer()() = {New Integer() {21, 15}, New Integer() {21, 15}}
        Dim lose As Integer()() = {New Integer() {15, 21}, New Integer() {15, 21}}
        For Each g In {"WS-1", "WS-5", "WS-6", "WS-4", "WS-2"}
            R.MatchResults.SetResult(g, win)
        Next
        R.MatchResults.SetResult("WS-3", lose)
        Assert.False(R.MatchResults.IsLeagueFinished("WS", "A"))

        Dim check As CheckBox = lp.Controls.OfType(Of CheckBox)().First()
        check.Checked = True
        ResultEvent.Load(dir)
        Assert.True(R.MatchResults.IsLeagueFinished("WS", "A"))
        Assert.Equal({"5:1", "6:1", "7:1", "8:4"}, R.MatchResults.GetLeagueDecision("WS", "A").Select(Function(d) d(0) & ":" & d(1)).OrderBy(Function(x) x))

        check.Checked = False
        ResultEvent.Load(dir)
        Assert.False(R.MatchResults.IsLeagueFinished("WS", "A"))
    End Sub

    <Fact>
    Public Sub NextGameOfACourtWaitsForPlayersInPlay()
        ResultEvent.Create()
        Dim m As ResultManage = ResultEvent.NewManage()
        ' Opened for the first time, each timetable puts its first row in play: MS-1, MS-2 on the
        ' main arena, WS-3 and WS-4 (all of WS's players) on the sub arena.
        Dim tt As New ResultTimeTable("メイン", 2, m), ts As New ResultTimeTable("サブ", 2, m)
        tt.Show() : ts.Show()
        Try
            Assert.StartsWith("error", tt.GetNextGame(1))
            R.MatchResults.SetResult("WS-3", {New Integer() {21, 15}, New Integer() {21, 15}})
            R.MatchResults.SetResult("WS-4", {New Integer() {21, 15}, New Integer() {21, 15}})
            Assert.Equal("WS-1", tt.GetNextGame(1))
        Finally
            tt.CloseForm() : ts.CloseForm()
        End Try
    End Sub

    ''' <summary>The shown detail dialog of sub-game 2 of TM-1 (teams 11 and 12), with the given game count.</summary>
    Private Shared Function TeamDetail(r As MatchTeamResultDetail, games As Integer) As EventClassResult.TeamResultDetail
        ResultEvent.Create()
        Dim ent As Entrant() = {New Entrant(11), New Entrant(12)}
        For Each t In ent
            t.TeamName = "クラブ" & t.no
            t.Add("選手" & t.no, "センシュ", "M", 1)
        Next
        Dim f As New EventClassResult.TeamResultDetail("男単1", "TM-1 2", 21, games, 30, "S", r, ent, Nothing, 1)
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub TeamGameTimeTypedWithItsColonIsSaved()
        Dim r As New MatchTeamResultDetail With {.Player0 = {1}, .MCPlayer0 = {0}, .Player1 = {1}, .MCPlayer1 = {0}}
        Dim f As EventClassResult.TeamResultDetail = TeamDetail(r, 3)
        Dim tb As TextBox = ResultEvent.Find(Of TextBox)(f, "txtStart")
        ' Typed as the user does: key down, key press, then the character lands at the caret.
        For Each c As Char In "09:10"
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tb, {New KeyEventArgs(Keys.None)})
            GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tb, {New KeyPressEventArgs(c)})
            tb.SelectedText = c
        Next
        ResultEvent.Find(Of Button)(f, "btnInput").PerformClick()
        Assert.Equal("09:10", r.tmGameStart)
    End Sub

    <Fact>
    Public Sub StoredForfeitInAOneGameSubGameIsKept()
        Dim r As New MatchTeamResultDetail With {.Player0 = {1}, .MCPlayer0 = {0}, .Player1 = {1}, .MCPlayer1 = {0}}
        r.SetResult({New Integer() {21, -99}})
        Dim f As EventClassResult.TeamResultDetail = TeamDetail(r, 1)
        ' The left side has won the one game it needs, and 入力 keeps the result.
        Assert.Equal("1", ResultEvent.Find(Of TextBox)(f, "TextBox6").Text)
        ResultEvent.Find(Of Button)(f, "btnInput").PerformClick()
        Assert.Equal("21:-99", r.PointString(False)(0))
    End Sub

    <Fact>
    Public Sub TeamWithdrawingAfterItsOpponentIsADoubleForfeit()
        Dim dir As String = ResultEvent.Create()
        ' A team class: teams 11 and 12 meet in TM-1, one singles sub-game of 3 games.
        Dim add = Sub(f As String, s As String) File.AppendAllText(Path.Combine(dir, f), s.Replace("|", vbCrLf) & vbCrLf, Common.ste)
        add("Entrant.cfg", "Team=クラブ11,11|1,選手11,センシュ,M|Team=クラブ12,12|1,選手12,センシュ,M")
        add("EventClass.cfg", "::Class|団体戦,TM,0,1|11,12,|::Tornament|21,0,0,3,30,0|::EndClass")
        add("TeamGame.cfg", "::Class,TM|21,3,1,M,30|::EndClass")
        add("MatchResult.cfg", "TM,1,11,0,12,0,1,1,0")
        ResultEvent.Load(dir)
        ' Team 11 has already withdrawn.
        R.MatchResults.SetResult("TM-1", {New Integer() {-99, 2}})
        Dim m As ResultManage = ResultEvent.NewManage()
        Dim tt As New ResultTimeTable("メイン", 2, m)
        m.GetType.GetField("ttMain", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(m, tt)
        Dim q As New DropOutQry With {.Owner = tt}
        q.Show()
        ' The confirmation is answered OK.
        Dim ok As New Timer With {.Interval = 200}
        AddHandler ok.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(b) b.GetType.Name = "MessageBoxForm").ToList.ForEach(Sub(b) b.DialogResult = DialogResult.OK)
        ok.Start()
        ResultEvent.Find(Of TextBox)(q, "TextBox1").Text = "クラブ12"
        ResultEvent.Find(Of Button)(q, "Button1").PerformClick()
        ok.Dispose()
        q.Close()
        Assert.Equal(2, R.MatchResults("TM-1").winner)
    End Sub

    <Fact>
    Public Sub FinalLeagueOfFiveTakesItsUmpiresFromTheNextMatch()
        Dim dir As String = ResultEvent.Create()
        ' A league-league class: blocks A (3 go through) and B (2) feed a final league of five,
        ' played in the order of five, with its block umpires on.
        Dim add = Sub(f As String, s As String) File.AppendAllText(Path.Combine(dir, f), s.Replace("|", vbCrLf) & vbCrLf, Common.ste)
        add("EventClass.cfg", "::Class|混合リーグ,XL,1,1|1,2,3,4,5,6,7,8,|::LeagueLeague|1,0,0,1|1,5,10,21,30|A,0,0,2,2|A,4,6,21,30,3|B,4,6,21,30,2|::EndClass")
        File.WriteAllText(Path.Combine(dir, "GamePairLeague.cfg"), "XL-1,1,A/1|XL-1,1,A/2|XL-1,1,A/3|XL-1,1,B/1|XL-1,1,B/2|NoHold:|Order:|Umpire:|XL-@,@|Sort:".Replace("|", vbCrLf) & vbCrLf, Common.ste)
        add("MatchResult.cfg", "XL,1,A/1,2,A/2,2,4,1,0|XL,2,B/1,2,B/2,2,4,1,0|XL,3,A/1,2,A/3,2,5,1,0|XL,4,A/2,2,B/1,2,5,1,0|XL,5,A/3,2,B/2,2,6,1,0|" &
                               "XL,6,A/1,2,B/1,2,6,1,0|XL,7,A/2,2,B/2,2,7,1,0|XL,8,A/3,2,B/1,2,7,1,0|XL,9,A/1,2,B/2,2,8,1,0|XL,10,A/2,2,A/3,2,8,1,0")
        ResultEvent.Load(dir)
        ' Opening the main timetable sets the block umpires. Game 1 (A/1 - A/2) is umpired by the
        ' first side of the next game, B/1 of game 2.
        Dim tt As New ResultTimeTable("メイン", 2, ResultEvent.NewManage())
        tt.Show()
        tt.CloseForm()
        Assert.Equal("XL/B/1", R.MatchResults("XL-1").strUmpire(0))
    End Sub

    <Fact>
    Public Sub HeaderAndListMenusOfTheTimetableOpen()
        ResultEvent.Create()
        Dim tt As New ResultTimeTable("メイン", 2, ResultEvent.NewManage())
        tt.Show()
        Try
            ' A right-click on court 1's header builds the court menu.
            Dim g As DataGridView = ResultEvent.Find(Of DataGridView)(tt, "DataGridView1")
            Dim r As Rectangle = g.GetCellDisplayRectangle(0, -1, False)
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New MouseEventArgs(MouseButtons.Right, 1, r.X + 5, r.Y + 5, 0)})
            GetType(ToolStripDropDown).GetMethod("OnOpening", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g.ContextMenuStrip, {New ComponentModel.CancelEventArgs()})
            Assert.Contains("コートグループの設定", g.ContextMenuStrip.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))

            Dim q As New CourtQry(g)
            q.Show()
            Assert.Equal(2, ResultEvent.Find(Of DataGridView)(q, "DataGridView1").RowCount)
            q.Close()
            Dim h As New AutoHelp("試合自動進行の説明", 1)
            Assert.Contains("試合自動進行", ResultEvent.Find(Of Label)(h, "Label1").Text)
        Finally
            tt.CloseForm()
        End Try
    End Sub
End Class
