Imports System.IO
Imports Xunit
Imports EventManage
Imports EventClassSetting

' The programs keep their state in shared modules (EventDir, SettingCommon), so the tests run one
' at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MatchSettingTests
    ''' <summary>An event with a tournament class MS (8 singles) and a league class WS (2 blocks of 3).</summary>
    Friend Shared Sub MakeEvent()
        EventManage.Common.EventDir = Path.Combine(Path.GetTempPath(), "setting-tests-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(EventManage.Common.EventDir)
        Dim clubs() As String = {"A", "B", "A", "C", "B", "C", "A", "D", "A", "B", "A", "D", "C", "B"}
        Dim ent As New Text.StringBuilder
        For i As Integer = 1 To 14
            ent.AppendLine(i & ",選手" & i & ",せんしゅ" & i & "," & clubs(i - 1) & "クラブ")
        Next
        File.WriteAllText(EventManage.Common.EventDir & "\Entrant.cfg", ent.ToString, EventManage.Common.ste)
        File.WriteAllText(EventManage.Common.EventDir & "\EventClass.cfg",
            "::class" & vbCrLf & "男子シングルス,MS,1,0" & vbCrLf & "1,2,3,4,5,6,7,8," & vbCrLf & "::tornament" & vbCrLf & "21,0,1,3,30,0" & vbCrLf & "::endclass" & vbCrLf &
            "::class" & vbCrLf & "女子シングルス,WS,1,0" & vbCrLf & "9,10,11,12,13,14," & vbCrLf & "::league" & vbCrLf & "A,0,0,2" & vbCrLf & "A,3,3,21,30" & vbCrLf & "B,3,3,21,30" & vbCrLf & "::endclass" & vbCrLf,
            EventManage.Common.ste)
        EventManage.Common.setting = New SystemSetting()
        GetLeagueOrder()
        Assert.True(SettingCommon.Entrants.ReadConfig(""))
        Assert.True(SettingCommon.EventClasses.ReadConfig(SettingCommon.Entrants, ""))
        SettingCommon.GamePair = New GamePairList
        SettingCommon.GamePair.ReadConfig()
    End Sub

    Friend Shared Sub Click(ByVal f As Control, ByVal name As String)
        CType(f.Controls.Find(name, True)(0), Button).PerformClick()
        Application.DoEvents()
    End Sub

    Private Shared Function OpenSetting(ByVal key As String) As MatchSetting
        Dim f As New MatchSetting(key)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub AutoDrawsAreSavedAndShownAgain()
        MakeEvent()
        SettingCommon.OriginalForm = "MatchSetting"
        For Each key As String In {"WS", "MS"}
            Dim f As MatchSetting = OpenSetting(key)
            Click(f, "Button3") ' 自動
            Assert.Empty(f.Controls.OfType(Of MemberListView).First.Items)
            Click(f, "Button1") ' 保存
            f.Dispose()
        Next

        SettingCommon.GamePair = New GamePairList
        Assert.True(SettingCommon.GamePair.ReadConfig())
        Dim gpl As GamePairLeague = SettingCommon.GamePair.GetList("WS", EventClass.PMType.League)
        Assert.Equal({3, 3}, gpl.Items.Select(Function(b) CInt(b.Count)).ToArray)
        ' Two of the A club's three members are spread over the two blocks.
        For Each blk As GamePairLeagueBlock In gpl.Items
            Assert.InRange(blk.Items.Where(Function(m) SettingCommon.Entrants(CLng(m)).team1 = "Aクラブ").Count, 1, 2)
        Next
        Dim gpt As GamePairTornament = SettingCommon.GamePair.GetList("MS", EventClass.PMType.Tornament)
        Assert.Equal(4, gpt.Items.Count)

        ' Opened again, the saved draws are placed, so no member is left to place.
        For Each key As String In {"WS", "MS"}
            Dim f As MatchSetting = OpenSetting(key)
            Assert.Empty(f.Controls.OfType(Of MemberListView).First.Items)
            f.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub BlockCheckWindowShowsTheBlocksGames()
        MakeEvent()
        SettingCommon.OriginalForm = "MatchSetting"
        Dim f As MatchSetting = OpenSetting("WS")
        Click(f, "Button3")
        Dim panel As LeagueListViewPanel = f.Controls.Find("LeagueListViewPanel", True).OfType(Of LeagueListViewPanel).First
        Click(panel, "btnCheck")
        Dim chk As LeagueCheck = Application.OpenForms.OfType(Of LeagueCheck).First
        Dim lp As LeaguePanel = chk.Controls.OfType(Of LeaguePanel).First
        Dim lv As ListView = panel.Controls.Find("PanelListView", True)(0)
        For i As Integer = 0 To 2
            Assert.Equal(CLng(lv.Items(i).Tag), CLng(lp(i)))
        Next
        ' Three entrants play the games 1 to 3 in the pairs (0,1), (0,2), (1,2).
        Assert.Equal({"1", "2", "3"}, {lp.Items(1, 0), lp.Items(2, 0), lp.Items(2, 1)})
        ' A click on a game marks it as not held in the block, which saves it.
        lp.ClickSquare(2, 0)
        Click(f, "Button1")
        Assert.Equal({2}, SettingCommon.GamePair.GetList("WS", EventClass.PMType.League).NoHeld(lv.Tag.ToString))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub AutoDrawnBlocksShowWholeWithEachRowsOwnTeam()
        MakeEvent()
        SettingCommon.OriginalForm = "MatchSetting"
        Dim f As MatchSetting = OpenSetting("WS")
        Click(f, "Button3")
        Dim panel As LeagueListViewPanel = f.Controls.Find("LeagueListViewPanel", True).OfType(Of LeagueListViewPanel).First
        Dim lv As ListView = panel.Controls.Find("PanelListView", True)(0)
        ' The list ends inside its panel, so a click does not scroll the block.
        Assert.InRange(lv.Bottom, 0, panel.ClientSize.Height)
        ' A row sent back by a double-click draws its team in its own row, as the placed rows do.
        lv.Items(1).Selected = True
        lv.GetType.GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lv, {EventArgs.Empty})
        Application.DoEvents()
        Dim lvm As MemberListView = f.Controls.OfType(Of MemberListView).First
        For Each lvi As ListViewItem In lv.Items.Cast(Of ListViewItem).Concat(lvm.Items.Cast(Of ListViewItem))
            Assert.Equal(lvi.Bounds.Y, lvi.SubItems(1).Bounds.Y)
            Assert.Equal(SettingCommon.Entrants(CLng(lvi.Tag)).team1, lvi.SubItems(1).Text)
        Next
        f.Dispose()
    End Sub

    <Fact>
    Public Sub FormatChangeIsWrittenToEventClassCfg()
        MakeEvent()
        Dim f As New MatchWay("WS")
        f.Show()
        Application.DoEvents()
        CType(f.Controls.Find("ListBox1", True)(0), ListBox).SelectedIndex = EventClass.PMType.Tornament
        Application.DoEvents()
        Using CloseMessageBoxes()
            Click(f, "Button2") ' 戻る: checks, writes EventClass.cfg, says so and closes
        End Using
        Assert.True(f.IsDisposed OrElse Not f.Visible)
        SettingCommon.EventClasses.ReadConfig(SettingCommon.Entrants, "")
        Assert.Equal(EventClass.PMType.Tornament, SettingCommon.EventClasses("WS").PlayMethod)
        Assert.Equal(PM_Tornament.TornamentType.Gold, CType(SettingCommon.EventClasses("WS").pm, PM_Tornament).type)
    End Sub

    <Fact>
    Public Sub BestOfZeroIsRefusedOnClosing()
        MakeEvent()
        SettingCommon.EventClasses("MS").pm = New PM_Tornament With {.type = PM_Tornament.TornamentType.Best, .rank = 0, .point = 21, .games = 3, .maxpoint = 30}
        Dim f As New MatchWay("MS")
        f.Show()
        Application.DoEvents()
        Using CloseMessageBoxes()
            f.Close() ' the check of the rank refuses 0 (a power of two is needed) and keeps the form open
        End Using
        Assert.True(f.Visible)
        f.Dispose()
    End Sub

    ''' <summary>Answers the programs' message boxes (checks, guidance) until the timer is disposed.</summary>
    Friend Shared Function CloseMessageBoxes() As Timer
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each m As Form In Application.OpenForms.OfType(Of Form).ToArray
                                   If m.Modal AndAlso m.GetType.Assembly Is GetType(Form).Assembly Then m.Close()
                               Next
                           End Sub
        t.Start()
        Return t
    End Function
End Class
