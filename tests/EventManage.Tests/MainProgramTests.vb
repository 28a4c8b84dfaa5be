Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports System.Text
Imports EventManage
Imports Xunit

' The programs keep their state in module globals (setting, EventDir, Entrants, ...): no two tests
' may run at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The main program's jobs (EventManage.exe with the common library) on a scratch user folder:
''' main.cfg goes to XDG_CONFIG_HOME, the data folder under a temporary folder.
''' </summary>
Public Class MainProgramTests
    Implements IDisposable

    ''' <summary>EventManage.exe's module EventManageMain (Friend) and its globals.</summary>
    Private NotInheritable Class Main
        Private Shared ReadOnly M As Type = GetType(EventSelect).Assembly.GetType("EventManage.EventManageMain")
        Public Shared Function Entrants() As EntrantCollection
            Return M.GetField("Entrants").GetValue(Nothing)
        End Function
        Public Shared Function EventClasses() As EventClassCollection
            Return M.GetField("EventClasses").GetValue(Nothing)
        End Function
        Public Shared Sub SetField(name As String, value As Object)
            M.GetField(name).SetValue(Nothing, value)
        End Sub
        Public Shared Function Run(name As String, ParamArray args As Object()) As Object
            Return M.GetMethod(name).Invoke(Nothing, args)
        End Function
    End Class

    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "emtest-" & Guid.NewGuid().ToString("N"))
    Private Shared ReadOnly Sjis As Encoding = Encoding.GetEncoding(932)

    Public Sub New()
        Directory.CreateDirectory(root)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(root, "config"))
        GetConfig()
        setting.DataDir = Path.Combine(root, "data")
        Main.SetField("DataDir", setting.DataDir)
        Main.Entrants.Clear()
        Main.EventClasses.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(root, True)
    End Sub

    ''' <summary>A control of a form (the designer's fields are Friend).</summary>
    Private Shared Function Ctl(Of T As Control)(f As Form, name As String) As T
        Return DirectCast(f.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>An event "Spring" with a singles and a doubles class, written as EventCreate's OK leaves it.</summary>
    Private Sub MakeEvent()
        Dim s As New Entrant(0)
        s.Add("山田太郎", "やまだたろう", "北クラブ")
        Dim d As New Entrant(0)
        d.Add("佐藤花子", "さとうはなこ", "東クラブ")
        d.Add("高橋恵", "たかはしめぐみ", "西クラブ")
        Main.EventClasses.Add(New EventClass("男子シングルス１部", "MS1", 1))
        Main.EventClasses.Add(New EventClass("女子ダブルス１部", "WD1", 2))
        Main.EventClasses("MS1").AddMember(Main.Entrants.Add(s))
        Main.EventClasses("WD1").AddMember(Main.Entrants.Add(d))
        Main.EventClasses.FormalEventName = "春季大会"
        Main.SetField("EventName", "Spring")
        Main.SetField("EventDate", "2026.05.10")
        Main.Run("WriteSetting")
    End Sub

    <Fact>
    Public Sub MainCfgKeepsWhatSetConfigWrote()
        setting.AssociationName = "市協会"
        setting.AwardElravanTemplate = "a\賞状個人.CFG"
        setting.AwardElravanTemplateTeam = "a\賞状団体.CFG"
        setting.PrintMargin = New Drawing.Printing.Margins(10, 20, 30, 40)
        SetConfig()

        Assert.True(GetConfig())
        Assert.Equal("市協会", setting.AssociationName)
        Assert.Equal("a\賞状個人.CFG", setting.AwardElravanTemplate)
        Assert.Equal("a\賞状団体.CFG", setting.AwardElravanTemplateTeam)
        Assert.Equal(New Drawing.Printing.Margins(10, 20, 30, 40), setting.PrintMargin)
        Assert.True(setting.InTrial)
    End Sub

    ''' <summary>Only text that is mostly UTF-8 counts; main.cfg and .tai files are read by this.</summary>
    <Theory>
    <InlineData("utf8", True)>
    <InlineData("sjis", False)>
    <InlineData("euc", False)>
    <InlineData("jis", False)>
    <InlineData("ascii", False)>
    <InlineData("utf16", False)>
    <InlineData("empty", False)>
    Public Sub CheckUTF8TellsTheEncoding(kind As String, expected As Boolean)
        Dim text As String = "大会名=春季大会" & vbCrLf
        Dim bytes As Byte() = Nothing
        Select Case kind
            Case "utf8" : bytes = New UTF8Encoding(True).GetPreamble().Concat(Encoding.UTF8.GetBytes(text)).ToArray()
            Case "sjis" : bytes = Sjis.GetBytes(text)
            Case "euc" : bytes = Encoding.GetEncoding(51932).GetBytes(text)
            Case "jis" : bytes = Encoding.GetEncoding(50220).GetBytes(text)
            Case "ascii" : bytes = Encoding.ASCII.GetBytes("DataDir=C:\data")
            Case "utf16" : bytes = Encoding.Unicode.GetBytes(text)
            Case "empty" : bytes = {}
        End Select
        Dim f As String = Path.Combine(root, kind & ".txt")
        File.WriteAllBytes(f, bytes)
        Assert.Equal(expected, Main.Run("CheckUTF8", f))
    End Sub

    <Fact>
    Public Sub NewEventWritesItsFolderAndReadsBack()
        MakeEvent()
        Dim dir As String = Path.Combine(setting.DataDir, "2026.05.10_Spring")
        Assert.True(File.Exists(Path.Combine(dir, "Entrant.cfg")))
        Assert.True(File.Exists(Path.Combine(dir, "EventClass.cfg")))

        Dim ents As New EntrantCollection
        Dim classes As New EventClassCollection
        Assert.True(ents.ReadConfig())
        Assert.True(classes.ReadConfig(ents))
        Assert.Equal("春季大会", classes.FormalEventName)
        Assert.Equal({"MS1", "WD1"}, classes.Values(True).Select(Function(c) c.key).ToArray())
        Dim pair As Entrant = ents(classes("WD1").Member(0))
        Assert.Equal("高橋恵", pair.name2)
        Assert.Equal("西クラブ", pair.team2)
    End Sub

    <Fact>
    Public Sub ClassKeyRenamedInClassEditIsWritten()
        MakeEvent()
        Dim dlg As New EventCreate(True)
        Dim grid As DataGridView = Ctl(Of DataGridView)(dlg, "DataGridView1")
        ' As the grid leaves a validated key cell: its old key in Tag, then the new value.
        grid(EventCreate.ColumnNo.ShortName, 0).Tag = "MS1"
        grid(EventCreate.ColumnNo.ShortName, 0).Value = "MSA"
        dlg.Show()
        Ctl(Of Button)(dlg, "btnOk").PerformClick()
        Assert.Equal(DialogResult.OK, dlg.DialogResult)
        Main.EventClasses.WriteConfig()

        Dim classes As New EventClassCollection
        classes.ReadConfig(Main.Entrants)
        Assert.Equal({"MSA", "WD1"}, classes.Values(True).Select(Function(c) c.key).ToArray())
        Assert.Equal(1, classes("MSA").MemberCount)
    End Sub

    ''' <summary>A renamed class keeps its place, the last and the second-last too.</summary>
    <Fact>
    Public Sub RenamedLastAndSecondLastClassesKeepTheirPlace()
        Dim classes As New EventClassCollection
        For Each k As String In {"MS1", "WS1", "XD1"}
            classes.Add(New EventClass(k, k, 1))
        Next
        classes.ChangeKey("XDA", classes("XD1"))
        classes.ChangeKey("WSA", classes("WS1"))
        Assert.Equal({"MS1", "WSA", "XDA"}, classes.Values(True).Select(Function(c) c.key).ToArray())
    End Sub

    <Fact>
    Public Sub TaiFileBecomesANewEvent()
        Dim tai As String = Path.Combine(root, "春季大会.tai")
        File.WriteAllText(tai, String.Join(vbCrLf, {"大会名=春季大会", "開催日=2026/05/10", "大会正式名=第１回春季大会",
            "種目=男子シングルス１部,1,単,MS1", "種目=女子ダブルス１部,2,複,WD1", "団体=共通",
            "MS1,山田太郎,北クラブ,,ヤマダタロウ", "WD1,佐藤花子,高橋恵,東クラブ,西クラブ,,サトウハナコ,タカハシメグミ", "団体=個別"}), Sjis)

        Assert.True((New ElravanSelect).LoadElravanData(tai))
        Main.Run("WriteSetting")

        Assert.Equal("20260510_春季大会", Path.GetFileName(EventDir))
        Assert.Equal(root, setting.lastpath)
        Assert.Equal("第１回春季大会", Main.EventClasses.FormalEventName)
        Dim player As Entrant = Main.Entrants(Main.EventClasses("MS1").Member(0))
        Assert.Equal("やまだたろう", player.kana1)
        Assert.Equal("たかはしめぐみ", Main.Entrants(Main.EventClasses("WD1").Member(0)).kana2)
        Assert.True(File.Exists(Path.Combine(EventDir, "EventClass.cfg")))
    End Sub

    <Fact>
    Public Sub TaiTeamSectionGivesLineUpsAndMatchFormat()
        Dim tai As String = Path.Combine(root, "団体戦.tai")
        File.WriteAllText(tai, String.Join(vbCrLf, {"大会名=団体戦", "開催日=2026/06/01", "種目=男子団体,1,団体,MT1", "団体=共通",
            "MT1,北クラブ", "団体=個別", "[男子団体,MT1", "構成種目=1,第１ダブルス,男子,複,21", "構成種目=2,第１シングルス,男子,単,15",
            "区分=男子,1", "団体,北クラブ", "男子,山田,鈴木,田中", "ふりがな,ヤマダ,スズキ,タナカ"}), Encoding.UTF8)

        Assert.True((New ElravanSelect).LoadElravanData(tai))
        Main.Run("WriteSetting")

        Dim team As Entrant = Main.Entrants(Main.EventClasses("MT1").Member(0))
        Assert.Equal("北クラブ", team.TeamName)
        Assert.Equal(3, team.Count)
        Assert.Equal({"すずき", "M"}, {team.Values(2)(1), team.Values(2)(2)})
        Dim ents As New EntrantCollection
        ents.ReadConfig()
        Dim classes As New EventClassCollection
        Assert.True(classes.ReadConfig(ents))
        Assert.Equal(2, classes("MT1").TeamGame.Count)
    End Sub

    ''' <summary>A team whose second member was deleted, as Entrant.cfg keeps it: positions 1 and 3.</summary>
    <Fact>
    Public Sub TeamWithAGapInItsPositionsIsSearchedAndSorted()
        Dim cfg As String = Path.Combine(root, "Entrant.cfg")
        File.WriteAllText(cfg, String.Join(vbCrLf, {"Team=北クラブ,3", "1,山田,やまだ,M", "3,鈴木,すずき,M"}), ste)
        Dim ents As New EntrantCollection
        Assert.True(ents.ReadConfig(cfg))
        Assert.Equal({3L}, ents.SearchMember("鈴木", ""))
        ents(3).Sort()
        Assert.Equal(3, ents(3).Add("田中", "たなか", "M"))
    End Sub

    ''' <summary>持ち出し: the event folder packed by GZip and unpacked into another data folder.</summary>
    <Fact>
    Public Sub TakeOutArchiveRoundTrip()
        MakeEvent()
        Dim archive As String = Path.Combine(root, "持ち出し.gz")
        Call (New GZip(archive, True)).Compress(EventDir)
        Dim other As String = Path.Combine(root, "other")
        Directory.CreateDirectory(other)

        Dim names As String() = (New GZip(archive, False)).Extract(other, False)

        Assert.Equal("2026.05.10_Spring", names(0))
        For Each f As String In {"Entrant.cfg", "EventClass.cfg"}
            Assert.Equal(File.ReadAllBytes(Path.Combine(EventDir, f)), File.ReadAllBytes(Path.Combine(other, names(0), f)))
        Next
    End Sub

    ''' <summary>In trial, once an event is saved, creating, reading and taking out events stay locked.</summary>
    <Fact>
    Public Sub TrialLocksEventSelectionOnceAnEventExists()
        MakeEvent()
        Assert.False(setting.CheckTrial("not a licence"))
        Dim dlg As New EventSelect
        dlg.Show()
        Assert.Equal(1, Ctl(Of ListView)(dlg, "ListView1").Items.Count)
        For Each name As String In {"btnEventCreate", "btnRead", "btnReadZip", "btnWrite"}
            Assert.False(Ctl(Of Button)(dlg, name).Enabled, name)
        Next
        Assert.True(Ctl(Of Button)(dlg, "btnAuth").Visible)
        dlg.Close()
    End Sub

    <Fact>
    Public Sub ConfigClearOfOneClassLeavesTheOthers()
        MakeEvent()
        File.WriteAllText(Path.Combine(EventDir, "TimeTable.cfg"), String.Join(vbCrLf, {"MainArena=2", "SubArena=0", "Start=2026/05/10 9:00:00",
            "Term=30", "TimeTableMain=", "MS1-1,1", "WD1-1,1", "MS10-1,1", "", "TimeTableSub=", "", ""}), Encoding.UTF8)
        Directory.CreateDirectory(Path.Combine(EventDir, "result"))
        ' MS10 starts with the key MS1 but is another class.
        For Each f As String In {"MS1-1.txt", "WD1-1.txt", "MS10-1.txt"}
            File.WriteAllText(Path.Combine(EventDir, "result", f), "")
        Next
        Dim dlg As New ConfigClear
        dlg.Show()
        Ctl(Of ComboBox)(dlg, "cmbClass").SelectedIndex = 1
        Dim delete As MethodInfo = GetType(ConfigClear).GetMethod("Delete", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each row As DataGridViewRow In Ctl(Of DataGridView)(dlg, "dgvConfig").Rows
            If row.Index > 0 Then delete.Invoke(dlg, {row.Tag})
        Next
        dlg.Close()

        Dim tt As New TimeTableCollection
        tt.ReadConfig(Main.EventClasses)
        Assert.Equal({"", "WD1-1", "MS10-1"}, tt.List(1).Select(Function(g) g.Key).ToArray())
        Assert.Equal({"MS10-1.txt", "WD1-1.txt"}, Directory.GetFiles(Path.Combine(EventDir, "result")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
    End Sub

    ''' <summary>An event without results has no result folder yet: clearing its results still succeeds.</summary>
    <Fact>
    Public Sub ConfigClearOfResultsWithoutResultFolderSucceeds()
        MakeEvent()
        Dim dlg As New ConfigClear
        Using t As New Timer With {.Interval = 300, .Enabled = True}
            ' The timer answers the message box that OK shows.
            AddHandler t.Tick, Sub() Application.OpenForms.OfType(Of Form).Where(Function(m) m.Modal).ToList.ForEach(Sub(m) m.Close())
            dlg.Show()
            Dim grid As DataGridView = Ctl(Of DataGridView)(dlg, "dgvConfig")
            grid(0, grid.Rows.Count - 1).Value = True
            Ctl(Of Button)(dlg, "btnOK").PerformClick()
        End Using
        ' Set when an error was shown in place of the success message.
        Assert.False(GetType(ConfigClear).GetField("mDeleteFailed", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg))
        dlg.Close()
    End Sub

    <Fact>
    Public Sub OptionOkKeepsWhatLoadRead()
        setting.AssociationName = "市協会"
        setting.PrintMargin = New Drawing.Printing.Margins(10, 20, 30, 40)
        setting.TTAutoWay = {SystemSetting.AutoWay.Court, SystemSetting.AutoWay.PrintOnly}
        SetConfig()
        Dim dlg As New OptionInput
        dlg.Show()
        Ctl(Of Button)(dlg, "btnOk").PerformClick()
        dlg.Close()

        GetConfig()
        Assert.Equal("市協会", setting.AssociationName)
        Assert.Equal(New Drawing.Printing.Margins(10, 20, 30, 40), setting.PrintMargin)
        Assert.Equal({SystemSetting.AutoWay.Court, SystemSetting.AutoWay.PrintOnly}, setting.TTAutoWay)
    End Sub

    ''' <summary>Both arenas to Excel: the workbook lands as BookN.xlsx in the user's documents.</summary>
    <Fact>
    Public Sub TimetableOfBothArenasGoesToAWorkbook()
        MakeEvent()
        File.WriteAllText(Path.Combine(EventDir, "TimeTable.cfg"), String.Join(vbCrLf, {"MainArena=2", "SubArena=1", "Start=2026/05/10 9:00:00",
            "Term=30", "TimeTableMain=", "MS1-1,1", "MS1-2,1", "", "TimeTableSub=", "WD1-1,1", "", ""}), Encoding.UTF8)
        Dim docs As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Dim before As String() = Directory.GetFiles(docs, "Book*.xlsx")
        Dim dlg As New PrintTimeTable
        dlg.Show()
        Assert.True(Ctl(Of Button)(dlg, "btnExcel").Enabled)
        GetType(PrintTimeTable).GetMethod("ExcelOUT2", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dlg, Nothing)
        dlg.Close()

        Dim book As String = Directory.GetFiles(docs, "Book*.xlsx").Except(before).Single()
        Try
            Using z As ZipArchive = ZipFile.OpenRead(book)
                Dim strings As String = New StreamReader(z.GetEntry("xl/sharedStrings.xml").Open()).ReadToEnd()
                For Each s As String In {"メインアリーナ", "サブアリーナ", "MS1-2", "WD1-1", "男子シングルス１部"}
                    Assert.Contains(s, strings)
                Next
            End Using
        Finally
            File.Delete(book)
        End Try
    End Sub
End Class
