Imports System.IO
Imports EventManage
Imports Xunit
Imports R = EventClassResult.EventClassResult

Public Class UmpireTests
    <Fact>
    Public Sub TypedUmpireIsSavedIntoTheResult()
        Dim dir As String = MainEvent()
        Using f As New UmpireInput
            f.Show()
            Dim dg As DataGridView = Find(Of DataGridView)(f, "DataGridView1")
            ' Court 1 of the first slot is MS-1; row 1 is the first umpire.
            dg.CurrentCell = dg(0, 1)
            dg.BeginEdit(True)
            dg.EditingControl.Text = "佐藤次郎"
            dg.EndEdit()
        End Using
        Assert.Equal("佐藤次郎", R.MatchResults("MS-1").strUmpire(0))
        Assert.Contains("Umpire=佐藤次郎", File.ReadAllText(Path.Combine(dir, "result", "MS-1"), Common.ste))
    End Sub

    ''' <summary>
    ''' 印刷可能分 writes one line per match that is ready or in play, after the printer, and hands
    ''' the file to PrintScoreSheet.exe (here a script that leaves it).
    ''' </summary>
    <Fact>
    Public Sub ScoreSheetBatchHasALinePerPrintableMatch()
        Dim dir As String = MainEvent()
        R.MatchResults("MS-2").strUmpire(0) = "田中三郎"
        Dim cwd As String = Directory.GetCurrentDirectory
        Dim tmp As String = Path.Combine(Common.ConfigDir, "ScoreSheet.tmp")
        Directory.SetCurrentDirectory(Root)
        File.WriteAllText(Path.Combine(Root, "PrintScoreSheet.exe"), "#!/bin/sh" & vbLf & "exit 0" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(Root, "PrintScoreSheet.exe") & """").WaitForExit()
        Try
            Using f As New UmpireInput
                f.Show()
                ' The printer dialog is answered OK as soon as it opens.
                Dim t As New Timer With {.Interval = 200}
                AddHandler t.Tick, Sub()
                                       For Each o As Form In Application.OpenForms
                                           If o Is f Then Continue For
                                           For Each b As Button In Descendants(o).OfType(Of Button)
                                               If b.Text.Replace("&", "") = "OK" Then t.Stop() : b.PerformClick() : Exit Sub
                                           Next
                                       Next
                                   End Sub
                t.Start()
                Find(Of Button)(f, "btnScoreA").PerformClick()
                t.Dispose()
            End Using
        Finally
            Directory.SetCurrentDirectory(cwd)
        End Try
        Dim lines() As String = File.ReadAllLines(tmp, Common.ste)
        File.Delete(tmp)
        ' MS-1 and MS-2 (first row, in play); MS-3 has no players yet.
        Assert.Equal(3, lines.Length)
        Dim ms2() As String = lines(2).Split(vbTab)
        Assert.Equal(21, ms2.Length)
        Assert.Equal({"MS-2", "佐藤次郎", "田中三郎", "C高校", "田中三郎", "0"}, {ms2(17), ms2(7), ms2(11), ms2(14), ms2(16), ms2(19)})
        Assert.True(R.MatchResults("MS-1").printed)
    End Sub

    ''' <summary>
    ''' 貼付 with nothing copied does nothing; after 全コピー of the opponents of the first slot
    ''' each player row pastes into its own official row.
    ''' </summary>
    <Fact>
    Public Sub CopiedOpponentsPasteRowByRow()
        MainEvent()
        Using f As New UmpireInput
            f.Show()
            Dim before As String = R.MatchResults("MS-1").strUmpire(0)
            Clipboard.Clear()
            Find(Of Button)(f, "btnPaste").PerformClick()
            Assert.Equal(before, R.MatchResults("MS-1").strUmpire(0))
            Find(Of ComboBox)(f, "ComboBox2").SelectedIndex = 0
            Find(Of DataGridView)(f, "DataGridView2").ContextMenuStrip.Items("ToolStripMenuItem5").PerformClick()
            Find(Of Button)(f, "btnPaste").PerformClick()
        End Using
        Assert.Equal({"山田太郎(A高校)", "", "鈴木一郎(B高校)"}, {R.MatchResults("MS-1").strUmpire(0), R.MatchResults("MS-1").strUmpire(1), R.MatchResults("MS-1").strLinesman(0)})
    End Sub

    ''' <summary>A tab-separated paste of one header line and one name line fills the first official row of each court.</summary>
    <Fact>
    Public Sub ShortTabSeparatedPasteFillsItsRow()
        MainEvent()
        Using f As New UmpireInput
            f.Show()
            Clipboard.SetText("MS-1" & vbTab & "MS-2" & vbCrLf & "佐藤" & vbTab & "田中" & vbCrLf, TextDataFormat.UnicodeText)
            Find(Of Button)(f, "btnPaste").PerformClick()
        End Using
        Assert.Equal({"佐藤", "田中"}, {R.MatchResults("MS-1").strUmpire(0), R.MatchResults("MS-2").strUmpire(0)})
    End Sub

    ''' <summary>
    ''' A sub arena with fewer slots than the main one: its second slot, shown in the player grid,
    ''' is empty.
    ''' </summary>
    <Fact>
    Public Sub SubArenaShorterThanTheMainShowsAnEmptySlot()
        Dim dir As String = MainEvent()
        Dim tt As String = Path.Combine(dir, "TimeTable.cfg")
        File.WriteAllText(tt, File.ReadAllText(tt, Common.ste).Replace("WS-3,1" & vbCrLf, ""), Common.ste)
        Load(dir)
        Using f As New UmpireInput, t As New Timer With {.Interval = 300, .Enabled = True}
            ' The timer closes an error message, should one come up.
            AddHandler t.Tick, Sub() Application.OpenForms.OfType(Of Form).Where(Function(m) m.Modal).ToList.ForEach(Sub(m) m.Close())
            f.Show()
            Dim dg As DataGridView = Find(Of DataGridView)(f, "DataGridView2")
            Find(Of ComboBox)(f, "ComboBox3").SelectedIndex = 1
            ' The headers are set only when the slot was read without an error.
            Assert.Equal("左選手１", dg.Rows(1).HeaderCell.Value)
            Assert.Null(dg(0, 1).Value)
        End Using
    End Sub

    ''' <summary>
    ''' コートグループの設定: a group whose time slot is chosen in the grid is saved when the dialog
    ''' closes, and the umpire screen comes back. Opened again, the saved action shows as 設定する;
    ''' the saved slot is changed and the action set to 解除する, and both are saved.
    ''' </summary>
    <Fact>
    Public Sub CourtGroupChosenInTheGridIsSaved()
        MainEvent()
        ' As UmpireSetting's start reads the courts.
        Dim m As Type = GetType(UmpireInput).Assembly.GetType("EventManage.UmpireSettingMain")
        For Each a As String In {"メイン", "サブ"}
            R.ReadConfig(a)
            m.GetField(If(a = "メイン", "CourtMain", "CourtSub")).SetValue(Nothing, R.GetCourtSetting())
        Next
        Dim choose = Sub(g As DataGridView, row As Integer, index As Integer)
                         g.CurrentCell = g(0, row)
                         g.BeginEdit(False)
                         CType(g.EditingControl, ComboBox).SelectedIndex = index
                         g.EndEdit()
                     End Sub
        Dim changes As New List(Of Action(Of DataGridView)) From {
            Sub(g)
                g(0, 1).Value = True
                g(0, 2).Value = "A"
                choose(g, 3, 2)
            End Sub,
            Sub(g)
                Assert.Equal("設定する", g(0, 4).FormattedValue)
                choose(g, 3, 1)
                choose(g, 4, 1)
            End Sub}
        Dim saved As New List(Of String)
        Using f As New UmpireInput
            f.Show()
            For Each change As Action(Of DataGridView) In changes
                Dim t As New Timer With {.Interval = 200}
                AddHandler t.Tick, Sub()
                                       Dim o As Form = Application.OpenForms.OfType(Of EventClassResult.CourtGroupSet).FirstOrDefault
                                       If o Is Nothing Then Exit Sub
                                       t.Stop()
                                       change(Find(Of DataGridView)(o, "DataGridView1"))
                                       o.Close()
                                   End Sub
                t.Start()
                Find(Of Button)(f, "btnGroup").PerformClick()
                t.Dispose()
                Assert.True(f.Visible)
                R.ReadConfig("メイン")
                saved.Add(String.Join(",", R.GetCourtSetting()(0).sGroup, R.GetCourtSetting()(0).iGroupRow, R.GetCourtSetting()(0).bGroupSet))
            Next
        End Using
        Assert.Equal({"A,1,True", "A,0,False"}, saved)
    End Sub

    Private Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function
End Class
