' Writes a small event to a unique temp folder and reads it into EventClassResult's shared
' collections the way ResultInput.exe's Sub Main does. Create writes the config texts and then
' calls Load. Tests call Load again to reread what the program saved. NewManage registers a
' ResultManage as the program's main form. The remaining helpers reach fields, raise protected
' event methods and find controls by name.
Imports System.IO
Imports System.Reflection
Imports EventManage
Imports R = EventClassResult.EventClassResult

''' <summary>
''' A small event with a timetable: 男子シングルス (MS, bracket of 4, entrants 1-4) and
''' 女子シングルス (WS, one league block A of 4, entrants 5-8); main arena 2 courts, sub arena 2.
''' Load reads it the way ResultInput.exe's Sub Main does.
''' </summary>
Friend Module ResultEvent
    ''' <summary>
    ''' Each value is a file's lines joined by "|"; Create turns every "|" into CRLF when writing.
    ''' </summary>
    Private ReadOnly Files As New Dictionary(Of String, String) From {
        {"Entrant.cfg", "1,青木一郎,アオキ,東クラブ|2,井上二郎,イノウエ,西クラブ|3,上田三郎,ウエダ,南クラブ|4,江藤四郎,エトウ,北クラブ|" &
                        "5,大野花子,オオノ,東クラブ|6,加藤桜,カトウ,西クラブ|7,木村葵,キムラ,南クラブ|8,工藤楓,クドウ,北クラブ"},
        {"EventClass.cfg", "::Class|男子シングルス,MS,1,1|1,2,3,4,|::Tornament|21,0,2,3,30,0|::EndClass|" &
                           "::Class|女子シングルス,WS,1,1|5,6,7,8,|::League|A,0,0,1|A,4,3,21,30|::EndClass"},
        {"GamePairLeague.cfg", "WS,A,5|WS,A,6|WS,A,7|WS,A,8|NoHold:|Order:|Umpire:|Sort:"},
        {"GamePairTornament.cfg", "MS,1,2,1,0,0|MS,3,4,2,1,0"},
        {"MatchResult.cfg", "MS,1,1,0,2,0,1,1,0|MS,2,3,0,4,0,1,1,0|MS,3,1,1,2,1,2,1,0|WS,1,5,0,6,0,1,1,0|WS,3,5,0,7,0,2,1,0|" &
                            "WS,5,5,0,8,0,3,1,0|WS,6,6,0,7,0,3,1,0|WS,4,6,0,8,0,2,1,0|WS,2,7,0,8,0,1,1,0"},
        {"TimeTable.cfg", "MainArena=2|SubArena=2|Term=30|LeftGame=0|NoTimeTable=0|TimeTableMain=|MS-1,1|MS-2,1|WS-1,1|WS-2,1|MS-3,2||" &
                          "TimeTableSub=|WS-3,1|WS-4,1|WS-5,2|WS-6,2|"}}

    Friend Function Create() As String
        ' Eight GUID characters keep each call's folder separate.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "resulttests" & Guid.NewGuid.ToString("N").Substring(0, 8), "20261215_テスト大会")
        Directory.CreateDirectory(dir)
        For Each f In Files
            ' A CRLF is added after the last line too.
            File.WriteAllText(Path.Combine(dir, f.Key), f.Value.Replace("|", vbCrLf) & vbCrLf, Common.ste)
        Next
        Load(dir)
        Return dir
    End Function

    Friend Sub Load(ByVal dir As String)
        Common.EventDir = dir
        ' The machine's main.cfg is read, then its settings are replaced by defaults so results do
        ' not depend on it.
        Common.GetConfig()
        ' The default settings, whatever main.cfg this machine has.
        Common.setting = New Common.SystemSetting()
        Common.GetLeagueOrder()
        ' New collections replace whatever a previous test left in the shared fields.
        R.EventClasses = New EventClassCollection
        R.Entrants = New EntrantCollection
        R.GamePair = New GamePairList
        R.MatchResults = New MatchResultCollection
        R.TimeTableList = New TimeTableCollection
        ' Entrants come first, classes take them, and the pairs, results and timetable follow the
        ' classes.
        R.Entrants.ReadConfig("")
        R.EventClasses.ReadConfig(R.Entrants, "")
        R.GamePair.ReadConfig()
        R.MatchResults.ReadConfig(R.EventClasses)
        R.TimeTableList.ReadConfig(R.EventClasses, "")
    End Sub

    ''' <summary>The program's main form, set where ResultInput's module keeps it.</summary>
    Friend Function NewManage() As ResultManage
        Dim m As New ResultManage
        ' Mainform is a shared field, so it is set with Nothing as the target.
        Main.GetField("Mainform").SetValue(Nothing, m)
        Return m
    End Function

    Friend ReadOnly Property Main As Type
        Get
            ' The module is looked up by name in ResultManage's assembly.
            Return GetType(ResultManage).Assembly.GetType("EventManage.ResultMain")
        End Get
    End Property

    Friend Function Field(ByVal o As Object, ByVal name As String) As Object
        ' Reads a public or non-public instance field; there is no property fallback.
        Return o.GetType.GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(o)
    End Function

    ''' <summary>Raises a control's event as a user's action does (click, double click).</summary>
    Friend Sub Raise(ByVal c As Control, ByVal method As String)
        ' Calls the control's protected On method with EventArgs.Empty, which runs the handlers
        ' attached to that event.
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    Friend Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        ' Searches all nested children and takes the first match; it throws if no control has the
        ' name.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function
End Module
