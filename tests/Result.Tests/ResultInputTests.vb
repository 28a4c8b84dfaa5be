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
        ResultEvent.NewManage().PrintGameContent("3")
        Assert.True(File.Exists(Path.Combine(dir, "1.png")))
    End Sub
End Class
