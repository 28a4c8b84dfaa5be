' Sets up a fresh event folder in the temp directory for each test, written from four config
' texts. Each test then rebuilds the program's shared collections from that folder in dependency
' order. xUnit creates a new class instance per test, so every test gets its own GUID folder. The
' first test calls Network's private SetGameResult as a gateway put would. It checks the stored
' result file and the advancement. The second test feeds Network's answer to
' CommunicateServer.SetList and compares what the client side parsed with the server's data.
Imports System.IO
Imports System.Reflection
Imports EventManage
Imports EventClassResult
Imports Xunit

''' <summary>
''' ResultInput's server side (020 Network) on a small event: four players, two first-round games
''' (MS-1 in the main arena, MS-2 in the sub arena) and the final MS-3.
''' </summary>
Public Class ServerTests
    Public Sub New()
        ' The GUID segment keeps each test instance's folder separate.
        Common.EventDir = Path.Combine(Path.GetTempPath(), "network-tests", Guid.NewGuid.ToString("N"), "2026.12.15_大会")
        Directory.CreateDirectory(Common.EventDir)
        Dim files As New Dictionary(Of String, String) From {
            {"Entrant.cfg", "1,山田太郎,ヤマダタロウ,東\n2,鈴木一郎,スズキイチロウ,西\n3,佐藤次郎,サトウジロウ,南\n4,田中三郎,タナカサブロウ,北\n"},
            {"EventClass.cfg", "::Class\n男子シングルス,MS,1,1\n1,2,3,4,\n::Tornament\n21,0,0,3,30,0\n::EndClass\n"},
            {"MatchResult.cfg", "MS,1,1,0,2,0,1,1\nMS,2,3,0,4,0,1,1\nMS,3,1,1,2,1,2,1\n"},
            {"TimeTable.cfg", "MainArena=1\nSubArena=1\nStart=2026/12/15 9:00:00\nTerm=30\nLeftGame=0\nTimeTableMain=\nMS-1,1\nMS-3,1\n\nTimeTableSub=\nMS-2,1\n\n"}}
        For Each f In files
            ' VB literals have no escapes, so each two-character "\n" is replaced by CRLF before
            ' writing with Common.ste.
            File.WriteAllText(Path.Combine(Common.EventDir, f.Key), f.Value.Replace("\n", vbCrLf), Common.ste)
        Next
        Common.setting = New Common.SystemSetting
        Entrants = New EntrantCollection
        EventClasses = New EventClassCollection
        MatchResults = New MatchResultCollection
        TimeTableList = New TimeTableCollection
        ' Entrants must be read before classes, and results and the timetable take the classes.
        Assert.True(Entrants.ReadConfig("") AndAlso EventClasses.ReadConfig(Entrants, ""))
        MatchResults.ReadConfig(EventClasses)
        TimeTableList.ReadConfig(EventClasses, "")
    End Sub

    <Fact>
    Public Sub ResultPutByTheGatewayIsStoredAndTheWinnerAdvances()
        Dim put As MethodInfo = GetType(EventManage.Network).GetMethod("SetGameResult", BindingFlags.Instance Or BindingFlags.NonPublic)
        ' The parameter is the game number, the points and the play line, each ending in CRLF, as
        ' the gateway sends them.
        put.Invoke(New EventManage.Network, {"Gateway", DataType.Detailput, "MS-2" & vbCrLf & "15:21,21:19,18:21" & vbCrLf & "10:00,10:40,4,審判" & vbCrLf})
        Assert.Equal(MatchResult.GameStatus.GameFinished, MatchResults.GetGameStat("MS-2"))
        ' Player 4 wins two of the three games (21:19 and the rest), so MS-2's winner fills slot 1
        ' of the final MS-3.
        Assert.Equal(4L, MatchResults.GetPlayers("MS-3", 1))
        ' The result is written to a file named after the game in the event's result folder, as
        ' key=value lines.
        Dim stored As String = File.ReadAllText(Path.Combine(Common.EventDir, "result", "MS-2"))
        Assert.Contains("Point=15:21,21:19,18:21", stored)
        Assert.Contains("Umpire=審判", stored)
    End Sub

    <Fact>
    Public Sub SubArenaTimetableIsAnsweredInResultClientsFormat()
        ' The parameter "2" selects what the assertions compare against TimeTableList.List(2).
        Dim text As String = New EventManage.Network().ReturnText(DataType.SetGameStatus, "2")
        Dim cs As New CommunicateServer
        ' The private SetList fills ResultClientMain's shared fields from the text and sets
        ' cs.result.
        GetType(CommunicateServer).GetMethod("SetList", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(cs, {text})
        Assert.Equal(DialogResult.OK, cs.result)
        Dim client As Type = GetType(CommunicateServer).Assembly.GetType("EventManage.ResultClientMain")
        Assert.Equal(1, client.GetField("CourtNum").GetValue(Nothing))
        Assert.Equal("MS-2", TimeTableList.List(2)(0).Key)
        Dim statuses As Dictionary(Of String, Integer) = client.GetField("GameStatusList").GetValue(Nothing)
        ' The client stores statuses as integers, so the enum is converted for comparison.
        Assert.Equal(CInt(MatchResults.GetGameStat("MS-2")), statuses("MS-2"))
    End Sub
End Class
