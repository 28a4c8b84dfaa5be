Imports System.IO
Imports System.Reflection
Imports EventManage
Imports Xunit
Imports R = EventClassResult.EventClassResult

''' <summary>UploadFile.exe started by CallUpload and ResultInputWeb, against the server's stand-in.</summary>
Public Class UploadTests
    Implements IDisposable

    Public Sub New()
        WebServer(True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        WebServer(False)
    End Sub

    ''' <summary>
    ''' タイムテーブルアップロード (behind the trial check): the authentication's answer reaches the
    ''' caller, and the dialog shows the page's QR code.
    ''' </summary>
    <Fact>
    Public Sub AuthenticationAnswerReachesTheCaller()
        MainEvent()
        Assert.Equal(0, R.CallUpload(10))
        Assert.Equal("", R.Message)
        WebServer(False)
        Assert.Equal(1, R.CallUpload(10))
        Assert.Equal("インターネットに接続できません", R.Message)
        Using f As New frmUploadTimetable
            Assert.Equal(New Size(164, 164), Find(Of PictureBox)(f, "pbQR").Image.Size)
            ' The whole code shows: its box is not shrunk below it.
            Assert.Equal(New Size(164, 164), Find(Of PictureBox)(f, "pbQR").ClientSize)
        End Using
    End Sub

    ''' <summary>Timetable pages go up by the event's key and are removed here once sent.</summary>
    <Fact>
    Public Sub TimetablePagesAreSentAndRemoved()
        Dim dir As String = MainEvent()
        File.WriteAllText(Path.Combine(dir, "memo1.txt"), "市民大会")
        File.WriteAllText(Path.Combine(dir, "1.html"), "<table></table>")
        Assert.Equal(0, R.CallUpload(3))
        Dim stored As String = Path.Combine(Root, "server", Common.GetEventkey, "timetable")
        Assert.Equal({"1.html", "1.txt"}, Directory.GetFiles(stored).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Assert.False(File.Exists(Path.Combine(dir, "1.html")))
    End Sub

    ''' <summary>
    ''' クライアントWEB用設定アップロード, then the sub arena PC fetches the event, a result entered
    ''' there is sent, and ResultInput's download takes it into the main event.
    ''' </summary>
    <Fact>
    Public Sub ResultEnteredOnTheSubArenaReachesTheMainEvent()
        Dim mainDir As String = MainEvent()
        Assert.Equal(0, R.CallUpload(11))

        Dim subDir As String = Path.Combine(Home("sub", "secret"), "web")
        UsePC("sub")
        Common.EventDir = subDir
        Directory.CreateDirectory(subDir)
        Assert.True(CType(WebMain("OpenEvent"), MethodInfo).Invoke(Nothing, Nothing))
        Assert.False(CType(WebMain("Offline"), FieldInfo).GetValue(Nothing))
        Assert.Equal("市民大会", R.EventName)
        Assert.Equal(2, R.TimeTableList.SubArenaCourt)
        R.MatchResults.SetResult("WS-1", {New Integer() {21, 15}, New Integer() {21, 17}}, False)
        R.MatchResults.WriteResult("WS-1")
        CType(WebMain("UploadResult"), MethodInfo).Invoke(Nothing, {"WS-1"})

        UsePC("main")
        Load(mainDir)
        Dim m As Type = GetType(ResultManage).Assembly.GetType("EventManage.ResultMain")
        Using manage As New ResultManage
            Assert.NotEqual(IntPtr.Zero, manage.Handle)
            m.GetField("Mainform").SetValue(Nothing, manage)
            Dim web As MethodInfo = GetType(ResultManage).Assembly.GetType("EventManage.UploadTimer").GetMethod("WebAccess", BindingFlags.NonPublic Or BindingFlags.Static)
            Assert.Equal(0, web.Invoke(Nothing, {True}))
        End Using
        Assert.Equal(MatchResult.GameStatus.GameFinished, R.MatchResults.GetGameStat("WS-1"))
        Assert.Equal(5, R.MatchResults.GetPlayers("WS-3", 0))
    End Sub

    ''' <summary>
    ''' Without the server the sub arena PC shows the event it has (offline); 再送信 later sends every
    ''' result.
    ''' </summary>
    <Fact>
    Public Sub OfflineWithoutTheServerAndResendAll()
        MainEvent()
        Assert.Equal(0, R.CallUpload(11))
        Dim subDir As String = Path.Combine(Home("sub2", "secret"), "web")
        UsePC("sub2")
        Common.EventDir = subDir
        Directory.CreateDirectory(subDir)
        Dim open As MethodInfo = CType(WebMain("OpenEvent"), MethodInfo)
        Assert.True(open.Invoke(Nothing, Nothing))

        WebServer(False)
        Assert.True(open.Invoke(Nothing, Nothing))
        Assert.True(CType(WebMain("Offline"), FieldInfo).GetValue(Nothing))
        R.MatchResults.SetResult("WS-2", {New Integer() {21, 3}, New Integer() {21, 4}}, False)
        R.MatchResults.WriteResult("WS-2")

        WebServer(True)
        CType(WebMain("UploadResult"), MethodInfo).Invoke(Nothing, {""})
        Dim key As String = File.ReadAllLines(Path.Combine(subDir, "event.cfg"))(1).Split("="c)(1)
        Assert.True(File.Exists(Path.Combine(Root, "server", key, "result", "WS-2")))
    End Sub
End Class
