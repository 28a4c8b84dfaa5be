Imports System.IO
Imports System.Reflection
Imports Xunit
Imports EventManage
Imports EventClassSetting

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' TimeTable.exe (007) through its own classes and forms, on an event folder written here: a
''' tournament of 8 (MS), a league of two blocks of 4 (WS) and a league of two blocks of 3 with a
''' final tournament of the first two of each block (GS).
''' </summary>
Public Class TimeTableTests
    Const NL As String = vbCrLf
    Const CLASSES As String = "::Class" & NL & "男子シングルス,MS,1,1" & NL & "1,2,3,4,5,6,7,8," & NL & "::Tornament" & NL & "21,0,1,1,30,0" & NL & "::EndClass" & NL &
        "::Class" & NL & "女子シングルス,WS,1,1" & NL & "9,10,11,12,13,14,15,16," & NL & "::League" & NL & "A,0,0,2" & NL & "A,4,1,21,30" & NL & "B,4,1,21,30" & NL & "::EndClass" & NL &
        "::Class" & NL & "一般シングルス,GS,1,1" & NL & "17,18,19,20,21,22," & NL & "::LeagueTornament" & NL & "21,0,1,1,30,0" & NL & "A,0,0,2,2" & NL & "A,3,1,21,30,2" & NL & "B,3,1,21,30,2" & NL & "::EndClass" & NL
    Const FINAL As String = "GS,A/1,B/2,1,0,0" & NL & "GS,B/1,A/2,2,1,0" & NL

    Private Shared ReadOnly Program As Type = GetType(TimeTableManage).Assembly.GetType("EventManage.TimeTableMain")
    Private Shared ReadOnly Property Matches As MatchResultCollection
        Get
            Return Program.GetField("MatchResults").GetValue(Nothing)
        End Get
    End Property
    Private Shared ReadOnly Property TimeTableList As TimeTableCollection
        Get
            Return Program.GetField("TimeTableList").GetValue(Nothing)
        End Get
    End Property

    ''' <summary>Writes the event and reads it as TimeTable.exe's Main does, up to the match building.</summary>
    Private Shared Function LoadEvent(Optional final As String = FINAL) As Boolean
        Dim d As String = Path.Combine(Path.GetTempPath(), "timetable-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        Dim ent As String = ""
        For i As Integer = 1 To 22
            ent &= i & ",選手" & i & ",せんしゅ" & i & ",チーム" & (i Mod 4) & NL
        Next
        File.WriteAllText(Path.Combine(d, "Entrant.cfg"), ent)
        File.WriteAllText(Path.Combine(d, "EventClass.cfg"), CLASSES)
        Dim gl As String = ""
        For i As Integer = 9 To 22
            gl &= IIf(i < 17, "WS,", "GS,") & IIf(i < 13 OrElse (i > 16 AndAlso i < 20), "A,", "B,") & i & NL
        Next
        File.WriteAllText(Path.Combine(d, "GamePairLeague.cfg"), gl & "NoHold:" & NL & "Order:" & NL & "Umpire:" & NL & "Sort:" & NL)
        File.WriteAllText(Path.Combine(d, "GamePairTornament.cfg"), "MS,1,8,1,0,0" & NL & "MS,4,5,2,1,0" & NL & "MS,3,6,3,2,0" & NL & "MS,2,7,4,3,0" & NL & final)
        File.Create(Path.Combine(d, "GamePair.lck")).Close()
        Common.EventDir = d
        Common.GetConfig()
        Common.GetLeagueOrder()
        Assert.True(SettingCommon.Entrants.ReadConfig(""))
        Assert.True(SettingCommon.EventClasses.ReadConfig(SettingCommon.Entrants, ""))
        Matches.EventClasses = SettingCommon.EventClasses
        SettingCommon.GamePair.ReadConfig()
        Matches.Clear()
        For Each cls As EventClass In SettingCommon.EventClasses.Values(False, 0)
            If Not New GamePairCheck(cls, Matches).Check() Then Return False
        Next
        TimeTableList.MainList = {}
        TimeTableList.MainArenaCourt = 6
        TimeTableList.SubArenaCourt = 0
        Return True
    End Function

    Private Shared Function Member(o As Object, name As String) As Object
        Dim t As Type = o.GetType()
        Dim p As PropertyInfo = t.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        If p IsNot Nothing Then Return p.GetValue(o)
        Return t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    Private Shared Function Invoke(o As Object, name As String, ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(o, args)
    End Function

    Private Shared Function Panel(f As TimeTableManage, key As String) As EachClassGames
        Return CType(Member(f, "ecgs"), Dictionary(Of String, EachClassGames))(key)
    End Function

    Private Shared Function Cells(f As TimeTableManage) As List(Of String)
        Return CType(Member(f, "dgvMain"), ListDataGridView).GetCellList(-1).Select(Function(c) c.Key).ToList()
    End Function

    Private Shared Sub Leave(f As TimeTableManage)
        f.GetType().GetField("blChanged", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, False)
        f.Close()
    End Sub

    <Fact>
    Public Sub MatchesAreBuiltForLeagueTournamentAndFinalTournamentClasses()
        Assert.True(LoadEvent())
        Assert.Equal(7, Matches.MatchResultInClass("MS", 0, False).Count)
        Assert.Equal({1, 1, 1, 1, 2, 2, 3}, Matches.MatchResultInClass("MS", 0, False).Select(Function(m) m.Value.floor).ToArray())
        Assert.Equal(12, Matches.MatchResultInClass("WS", 0, False).Count)
        Assert.True(Matches.ContainsKey("WS-B-6"))
        ' The final tournament of GS comes after the three league floors of a block of 3.
        Assert.Equal(4, Matches("GS-1").floor)
        Assert.Equal(5, Matches("GS-3").floor)
        Assert.True(File.Exists(Path.Combine(Common.EventDir, "GamePair.lck")))
    End Sub

    <Fact>
    Public Sub GymChosenFromTheGymListSetsTheCourts()
        Assert.True(LoadEvent())
        Common.ConfigDir = Common.EventDir
        File.WriteAllText(Path.Combine(Common.EventDir, Common.GymFileName), "#体育館,メイン,サブ" & NL & "市民体育館,8,2" & NL & "県立体育館,4" & NL)
        Using g As New GymSelect
            g.Show()
            Dim lv As ListView = Member(g, "lvGym")
            Assert.Equal(2, lv.Items.Count)
            lv.Items(1).Selected = True
            Invoke(g, "btnOK_Click", Nothing, EventArgs.Empty)
        End Using
        Assert.Equal("県立体育館", TimeTableList.GymName)
        Assert.Equal(4L, TimeTableList.MainArenaCourt)
        Assert.Equal(0L, TimeTableList.SubArenaCourt)
    End Sub

    <Fact>
    Public Sub RefusedCourtCountKeepsTheGymDialogOpen()
        Assert.True(LoadEvent())
        Dim shownAfterRefusal As Boolean = False
        Using g As New GymSelect, t As New Timer With {.Interval = 300}, msg As New Timer With {.Interval = 300}
            Dim nudMain As NumericUpDown = Member(g, "nudMain")
            Dim ticks As Integer = 0
            ' The refusal's message is closed by a second timer: a timer does not tick again while its own Tick waits.
            AddHandler msg.Tick, Sub()
                                     msg.Stop()
                                     Application.OpenForms.Cast(Of Form).First(Function(x) x IsNot g).Close()
                                 End Sub
            ' First tick: a court count of 0 is refused. Second tick, after the dialog's own loop has run: corrected.
            AddHandler t.Tick, Sub()
                                   t.Stop()
                                   ticks += 1
                                   If ticks = 1 Then
                                       msg.Start()
                                       nudMain.Value = 0
                                       CType(Member(g, "btnOK"), Button).PerformClick()
                                       t.Start()
                                   Else
                                       shownAfterRefusal = g.Visible
                                       nudMain.Value = 3
                                       CType(Member(g, "btnOK"), Button).PerformClick()
                                   End If
                               End Sub
            t.Start()
            Assert.Equal(DialogResult.OK, g.ShowDialog())
        End Using
        Assert.True(shownAfterRefusal)
        Assert.Equal(3L, TimeTableList.MainArenaCourt)
    End Sub

    <Fact>
    Public Sub MissingFinalTournamentPairsAreReportedAsType1()
        Assert.True(LoadEvent())
        SettingCommon.GamePair.Remove("GS", EventClass.PMType.Tornament)
        Matches.Clear()
        Dim chk As New GamePairCheck(SettingCommon.EventClasses("GS"), Matches)
        Assert.False(chk.Check())
        Assert.Equal(1, chk.Type)
    End Sub

    <Fact>
    Public Sub LeagueEntryWithoutABlockRankEndsThePairingCheck()
        Assert.True(LoadEvent())
        Dim gl As String = Path.Combine(Common.EventDir, "GamePairLeague.cfg")
        File.WriteAllText(gl, File.ReadAllText(gl).Replace("NoHold:", "WS,A,X" & NL & "NoHold:"))
        SettingCommon.GamePair.ReadConfig()
        ' On a thread of its own, with its messages closed: a check that rescans without end is cut off.
        Dim th As New Threading.Thread(Sub()
                                           Using t As New Timer With {.Interval = 300, .Enabled = True}
                                               AddHandler t.Tick, Sub() Application.OpenForms.OfType(Of Form).Where(Function(m) m.Modal).ToList.ForEach(Sub(m) m.Close())
                                               SettingCommon.GamePair.CheckGamePair(SettingCommon.EventClasses)
                                           End Using
                                       End Sub) With {.IsBackground = True}
        th.Start()
        Assert.True(th.Join(30000))
    End Sub

    <Fact>
    Public Sub RoundPlacedCancelledAndUndone()
        ' Setting round 2 takes round 1 with it, and round 2 starts right below the last game of round 1.
        Dim f As TimeTableManage = PlaceByHand("MS", "ListView1", 1)
        Dim ecg As EachClassGames = Panel(f, "MS")
        Dim lv As ListView = Member(ecg, "ListView1")
        Assert.True(lv.Items(0).Checked AndAlso lv.Items(1).Checked)
        Assert.Equal({"MS-1", "MS-2", "MS-3", "MS-4"}, Cells(f).Take(4).ToArray())
        Assert.Equal("MS-5", Cells(f)(9))
        Invoke(ecg, "CancelTimeTable", lv)
        Assert.False(lv.Items(1).Checked)
        Assert.DoesNotContain("MS-5", Cells(f))
        Assert.Contains("MS-4", Cells(f))
        Invoke(f, "btnUndo_Click", Nothing, EventArgs.Empty)
        Assert.True(lv.Items(1).Checked)
        Assert.Equal("MS-5", Cells(f)(9))
        Leave(f)
    End Sub

    <Fact>
    Public Sub BlockPlacedByHandTakesOneRowPerRound()
        Dim f As TimeTableManage = PlaceByHand("WS", "ListView2", 0)
        Dim cl As List(Of String) = Cells(f)
        Dim games = Matches.MatchResultInClass("WS", 0, False).Where(Function(m) m.Key.StartsWith("WS-A-")).ToList()
        Assert.Equal(6, games.Count)
        Assert.All(games, Sub(m) Assert.Equal(m.Value.floor - 1, cl.IndexOf(m.Key) \ 6))
        ' The block keeps its floor 0 in the timetable, which CheckExistedTimeTable reads as a block.
        Assert.Equal(0, CType(Member(f, "dgvMain"), ListDataGridView).GetCellList(-1)(0).Value)
        Leave(f)
    End Sub

    ''' <summary>The timetable with the item-th entry of a class's list (a round, or a league block) placed by hand.</summary>
    Private Shared Function PlaceByHand(cls As String, list As String, item As Integer) As TimeTableManage
        Assert.True(LoadEvent())
        Dim f As New TimeTableManage
        f.Show()
        Application.DoEvents()
        Dim lv As ListView = Member(Panel(f, cls), list)
        lv.Items(item).Selected = True
        Panel(f, cls).SetTimeTable(lv, False)
        Return f
    End Function

    ''' <summary>The batch setting of the given classes on the main arena with the dialog's other defaults.</summary>
    Private Shared Function Batch(kinds As String()) As TimeTableManage
        Assert.True(LoadEvent())
        Dim f As New TimeTableManage
        f.Show()
        Application.DoEvents()
        Dim ac As Form = Activator.CreateInstance(GetType(TimeTableManage).Assembly.GetType("EventManage.AutoCond"), "メインアリーナ")
        ac.GetType().GetProperty("Kind", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(ac, New List(Of String)(kinds))
        Invoke(ac, "btnAll_Click", Nothing, EventArgs.Empty)
        Invoke(ac, "ClickNext", 2)
        Invoke(f, "SetTimeTableBatch", ac)
        Return f
    End Function

    <Fact>
    Public Sub BatchSettingFillsTheTimetableRoundAfterRound()
        Dim f As TimeTableManage = Batch({"MS", "WS", "GS"})
        Dim cl As List(Of String) = Cells(f)
        Assert.Equal(28, cl.Where(Function(k) k <> "").Count)
        For Each cls As String In {"MS", "WS", "GS"}
            Assert.Equal(0, Panel(f, cls).LeftGames(0))
        Next
        ' A round never shares a time row with the round before it.
        Dim row = Function(k As String) cl.IndexOf(k) \ 6
        For Each m In Matches.MatchResultInClass("MS", 0, False)
            If m.Value.floor > 1 Then Assert.True(Matches.MatchResultInClass("MS", m.Value.floor - 1, False).All(Function(p) row(p.Key) < row(m.Key)))
        Next
        ' Fixed courts: the four league blocks share the six courts, block WS-A on courts 1 and 5.
        Assert.True(cl.Select(Function(k, i) New KeyValuePair(Of String, Integer)(k, i Mod 6)).Where(Function(p) p.Key.StartsWith("WS-A-")).All(Function(p) p.Value = 0 OrElse p.Value = 4))
        Leave(f)
    End Sub

    <Fact>
    Public Sub BatchSettingPutsTheFinalTournamentAfterTheLeagueGamesThatDecideIt()
        Dim f As TimeTableManage = Batch({"GS"})
        Dim cl As List(Of String) = Cells(f)
        Assert.True(cl.IndexOf("GS-1") \ 6 > Matches.MatchResultInClass("GS", 3, False).Max(Function(p) cl.IndexOf(p.Key) \ 6))
        Leave(f)
    End Sub

    <Fact>
    Public Sub SavedTimetableIsReadBackAndRestoresThePlacedRounds()
        Dim f As TimeTableManage = PlaceByHand("MS", "ListView1", 0)
        f.SaveTimeTable()
        Leave(f)
        Dim back As New TimeTableCollection
        Assert.True(back.ReadConfig(SettingCommon.EventClasses, ""))
        Assert.Equal({"MS-1", "MS-2", "MS-3", "MS-4"}, back.List(1).Select(Function(p) p.Key).ToArray())
        Assert.Equal(6, back.MainArenaCourt)
        Assert.Equal(28 - 4, back.LeftGame)
        ' The timetable is not complete, so the pairing lock stays for ResultInput to refuse.
        Assert.True(SettingCommon.GamePair.isGamePairLock())
        TimeTableList.ReadConfig(SettingCommon.EventClasses, "")
        Dim cg() As ClassGames = Program.GetMethod("CheckExistedTimeTable").Invoke(Nothing, Nothing)
        Assert.Equal(1, cg.First(Function(c) c.key = "MS").floor)
        Assert.Equal(0, cg.First(Function(c) c.key = "WS").floor)
    End Sub
End Class
