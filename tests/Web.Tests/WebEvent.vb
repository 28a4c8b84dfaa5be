Imports System.IO
Imports System.Net
Imports System.Reflection
Imports EventManage
Imports R = EventClassResult.EventClassResult

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A main PC and a sub arena PC on this machine: each has its own home folder (main.cfg, pass.cfg)
''' and the event 2026.12.15_市民大会 (MS: bracket of 4 on the main arena, WS: bracket of 4 on the
''' sub arena, 2 courts each). The result web server's stand-in answers on the port that
''' UploadFile.exe.config names.
''' </summary>
Friend Module WebEvent
    Private ReadOnly Files As New Dictionary(Of String, String) From {
        {"Entrant.cfg", "1,山田太郎,やまだたろう,A高校|2,鈴木一郎,すずきいちろう,B高校|3,佐藤次郎,さとうじろう,C高校|4,田中三郎,たなかさぶろう,D高校|" &
                        "5,高橋花子,たかはしはなこ,A高校|6,伊藤桜,いとうさくら,B高校|7,渡辺咲,わたなべさき,C高校|8,中村葵,なかむらあおい,D高校"},
        {"EventClass.cfg", "::class|男子シングルス,MS,1,1|1,2,3,4,|::tornament|21,0,0,3|::endclass|" &
                           "::class|女子シングルス,WS,1,1|5,6,7,8,|::tornament|21,0,0,3|::endclass"},
        {"MatchResult.cfg", "MS,1,1,0,2,0,1,1,0|MS,2,3,0,4,0,1,1,0|MS,3,1,1,2,1,2,1,0|WS,1,5,0,6,0,1,1,0|WS,2,7,0,8,0,1,1,0|WS,3,1,1,2,1,2,1,0"},
        {"TimeTable.cfg", "MainArena=2|SubArena=2|Term=30|LeftGame=0|NoTimeTable=0|TimeTableMain=|MS-1,1|MS-2,2|MS-3,1||TimeTableSub=|WS-1,1|WS-2,2|WS-3,1|"}}
    Friend ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "webtests" & Guid.NewGuid.ToString("N").Substring(0, 8))
    Friend Const Mail As String = "a@example.com"
    Private Server As HttpListener

    ''' <summary>The programs' folder (UploadFile.exe), which is the code's AppDir.</summary>
    Friend ReadOnly Property BinDir As String
        Get
            Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(New Uri(GetType(WebEvent).Assembly.CodeBase).LocalPath), "..", "..", "..", "bin"))
        End Get
    End Property

    ''' <summary>Makes a PC's home with main.cfg and pass.cfg; its data folder is returned.</summary>
    Friend Function Home(ByVal name As String, ByVal pass As String) As String
        Dim h As String = Path.Combine(Root, name)
        Dim data As String = Path.Combine(h, "Documents", "めざせ全自動")
        Directory.CreateDirectory(Path.Combine(h, ".config", "めざせ全自動"))
        Directory.CreateDirectory(data)
        ' As EventManage.exe writes it on its first start.
        Dim cfg As String = "DataDir=" & data & vbCrLf & "NetworkWeb=1" & vbCrLf
        For Each t As String In {"DoublesTemplate=賞状複.docx", "SinglesTemplate=賞状単.docx", "TeamTemplate=賞状団.docx", "ElravanTemplate=賞状個人.CFG", "ElravanTemplateTeam=賞状団体.CFG"}
            cfg &= "Award" & t.Replace("=", "=" & data & "") & vbCrLf
        Next
        File.WriteAllText(Path.Combine(h, ".config", "めざせ全自動", "main.cfg"), cfg, Common.ste)
        For Each d As String In {Path.Combine(h, ".config", "めざせ全自動"), data}
            File.WriteAllText(Path.Combine(d, "pass.cfg"), "mail=" & Mail & vbCrLf & "pass=" & pass & vbCrLf, Common.ste)
        Next
        Return data
    End Function

    ''' <summary>Switches to a PC: its home for this process and the programs it starts.</summary>
    Friend Sub UsePC(ByVal name As String)
        Environment.SetEnvironmentVariable("HOME", Path.Combine(Root, name))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, name, ".config"))
        Common.AppDir = BinDir
        Common.GetConfig()
    End Sub

    ''' <summary>The main PC with the event written and read as the programs read it.</summary>
    Friend Function MainEvent() As String
        Dim dir As String = Path.Combine(Home("main", "secret"), "2026.12.15_市民大会")
        ' ResultInput's start leaves the result folder.
        Directory.CreateDirectory(Path.Combine(dir, "result"))
        For Each f In Files
            File.WriteAllText(Path.Combine(dir, f.Key), f.Value.Replace("|", vbCrLf) & vbCrLf, Common.ste)
        Next
        UsePC("main")
        Load(dir)
        Return dir
    End Function

    Friend Sub Load(ByVal dir As String)
        Common.EventDir = dir
        R.EventName = "市民大会"
        R.EventDate = "2026.12.15"
        R.EventClasses = New EventClassCollection
        R.Entrants = New EntrantCollection
        R.GamePair = New GamePairList
        R.MatchResults = New MatchResultCollection
        R.TimeTableList = New TimeTableCollection
        R.Entrants.ReadConfig("")
        R.EventClasses.ReadConfig(R.Entrants, "")
        R.GamePair.ReadConfig()
        R.MatchResults.ReadConfig(R.EventClasses)
        R.TimeTableList.ReadConfig(R.EventClasses, "")
    End Sub

    ''' <summary>Starts (or stops) the stand-in of the result web server; the account is Mail/secret.</summary>
    Friend Sub WebServer(ByVal run As Boolean)
        If Server IsNot Nothing Then Server.Close() : Server = Nothing
        If Not run Then Exit Sub
        Dim url As String = System.Configuration.ConfigurationManager.OpenExeConfiguration(Path.Combine(BinDir, "UploadFile.exe")).AppSettings.Settings("ResultUrl").Value
        Dim folder As String = Path.Combine(Root, "server")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "users.txt"), Mail & vbTab & "secret" & vbCrLf)
        Server = ResultWeb.ResultWebServer.Start(New Uri(url).Port, folder)
    End Sub

    Friend Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>The module ResultMain of ResultInputWeb.exe.</summary>
    Friend Function WebMain(ByVal name As String) As MemberInfo
        Return GetType(EventManage.ResultTimeTableWeb).Assembly.GetType("EventManage.ResultMain").GetMember(name)(0)
    End Function
End Module
