Imports System.IO
Imports System.Reflection
Imports Xunit
Imports EventManage

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' MemberEdit.exe (009) and MemberTeamEdit.exe (012) through their own forms and Main, on event
''' folders written here. The forms' handlers are called as the grid and buttons call them.
''' </summary>
Public Class MemberEditTests
    Const NL As String = vbCrLf
    Const SINGLES As String = "::Class" & NL & "男子シングルス,MS,1,1" & NL & "1," & NL & "::EndClass" & NL
    Const DOUBLES As String = "::Class" & NL & "女子ダブルス,WD,2,1" & NL & "2," & NL & "::EndClass" & NL
    Const TEAM As String = "::Class" & NL & "団体戦,T,0,1" & NL & NL & "::EndClass" & NL
    Const ENTRANTS As String = "1,山田太郎,やまだたろう,A高校" & NL & "2,佐藤花子,さとうはなこ,A高校,田中良子,たなかよしこ,A高校" & NL

    Private Shared Function NewEvent(entrants As String, classes As String) As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "members-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        File.WriteAllText(Path.Combine(d, "Entrant.cfg"), entrants)
        File.WriteAllText(Path.Combine(d, "EventClass.cfg"), classes)
        Return d
    End Function

    ''' <summary>Reads the event into the program's module, as its Main does.</summary>
    Private Shared Function LoadEvent(dir As String, program As Type, moduleName As String) As Type
        Common.EventDir = dir
        Dim m As Type = program.Assembly.GetType("EventManage." & moduleName)
        Dim ent As Object = m.GetField("Entrants").GetValue(Nothing)
        Assert.True(ent.ReadConfig(""))
        Assert.True(m.GetField("EventClasses").GetValue(Nothing).ReadConfig(ent, ""))
        m.GetField("GamePair").GetValue(Nothing).ReadConfig()
        Return m
    End Function

    Private Shared Function Member(f As Object, name As String) As Object
        Return f.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    Private Shared Sub Handler(f As Object, name As String, e As EventArgs)
        f.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {Nothing, e})
    End Sub

    Private Shared Function Written(dir As String) As Tuple(Of EntrantCollection, EventClassCollection)
        Dim ent As New EntrantCollection, cls As New EventClassCollection
        Common.EventDir = dir
        Assert.True(ent.ReadConfig(""))
        Assert.True(cls.ReadConfig(ent, ""))
        Return Tuple.Create(ent, cls)
    End Function

    <Fact>
    Public Sub IndividualEntrantsAddedChangedAndDeletedAreWritten()
        ' A team read before the new entrants: they must not be read back as its members.
        Dim dir As String = NewEvent(ENTRANTS & "Team=東京クラブ,3" & NL & "1,選手一,せんしゅいち,M" & NL, SINGLES & DOUBLES & TEAM.Replace(NL & NL, NL & "3," & NL))
        LoadEvent(dir, GetType(MemberEdit), "MemberEditMain")
        Using f As New MemberEdit
            f.Show()
            Dim grid As DataGridView = Member(f, "DataGridView1")
            ' Singles: row 0 is 山田, row 1 the add row.
            grid.Rows(1).Cells(0).Value = "鈴木一郎"
            grid.Rows(1).Cells(1).Value = "すずきいちろう"
            Handler(f, "DataGridView1_CellContentClick", New DataGridViewCellEventArgs(6, 1))
            grid.Rows(1).Cells(2).Value = "B高校"
            Handler(f, "DataGridView1_CellContentClick", New DataGridViewCellEventArgs(6, 0))
            ' Doubles need both names.
            CType(Member(f, "ComboBox1"), ComboBox).SelectedIndex = 1
            Dim row As DataGridViewRow = grid.Rows(1)
            row.Cells(0).Value = "小野"
            row.Cells(3).Value = "森"
            Handler(f, "DataGridView1_CellContentClick", New DataGridViewCellEventArgs(6, 1))
            f.Close()
        End Using
        Dim w = Written(dir)
        Dim ms As EventClass = w.Item2("MS"), wd As EventClass = w.Item2("WD")
        Assert.Equal(1, ms.Member.Count)
        Assert.Null(w.Item1(1))
        Dim suzuki As Entrant = w.Item1(ms.Member(0))
        Assert.Equal({"鈴木一郎", "すずきいちろう", "B高校"}, suzuki(1))
        Assert.Equal(2, wd.Member.Count)
        Assert.Equal("小野", w.Item1(wd.Member(1)).name1)
        Assert.Equal("森", w.Item1(wd.Member(1)).name2)
        Assert.Equal(1, w.Item1(3).Count)
    End Sub

    <Fact>
    Public Sub PairedClassKeepsItsEntrants()
        Dim dir As String = NewEvent(ENTRANTS, SINGLES)
        File.WriteAllText(Path.Combine(dir, "GamePairLeague.cfg"), "MS,A,1" & NL)
        LoadEvent(dir, GetType(MemberEdit), "MemberEditMain")
        Using f As New MemberEdit
            f.Show()
            Dim grid As DataGridView = Member(f, "DataGridView1")
            ' No add row, and the delete button does nothing.
            Assert.Equal(1, grid.Rows.Count)
            Assert.False(grid.Columns(6).Visible)
            Handler(f, "DataGridView1_CellContentClick", New DataGridViewCellEventArgs(6, 0))
            Assert.Equal(1, grid.Rows.Count)
            Assert.True(CType(Member(f, "btnExchange"), Button).Enabled)
            f.Close()
        End Using
        Assert.Equal(1, Written(dir).Item2("MS").Member(0))
    End Sub

    <Fact>
    Public Sub ChangedEntrantIsCheckedAsAnAddedOne()
        ' Row 1 differs from 山田 only in its team.
        Dim dir As String = NewEvent(ENTRANTS & "3,山田太郎,やまだたろう,B高校" & NL, SINGLES.Replace("1," & NL, "1,3," & NL))
        LoadEvent(dir, GetType(MemberEdit), "MemberEditMain")
        Using f As New MemberEdit, t As New Timer With {.Interval = 300, .Enabled = True}
            ' The timer answers the message boxes that tell why a change is refused.
            AddHandler t.Tick, Sub() Application.OpenForms.OfType(Of Form).Where(Function(m) m.Modal).ToList.ForEach(Sub(m) m.Close())
            f.Show()
            Dim refused = Function(col As Integer, value As String) As Boolean
                              Dim e As DataGridViewCellValidatingEventArgs = Activator.CreateInstance(GetType(DataGridViewCellValidatingEventArgs), BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Object() {col, 1, value}, Nothing)
                              Handler(f, "DataGridView1_CellValidating", e)
                              Return e.Cancel
                          End Function
            Assert.True(refused(0, ""))
            Assert.True(refused(2, "A高校")) ' 山田 again
            Assert.False(refused(2, "C高校"))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub MemberEditExitsWithOneForTeamOnlyEvents()
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MemberEdit.exe")
        Dim run = Function(args As String) As Integer
                      Using p As Process = Process.Start(New ProcessStartInfo(exe, args) With {.UseShellExecute = False})
                          Assert.True(p.WaitForExit(60000))
                          Return p.ExitCode
                      End Using
                  End Function
        ' Only a team class: no form, 1 sends the menu on to MemberTeamEdit.
        Assert.Equal(1, run("""" & NewEvent("", TEAM) & """"))
        Assert.Equal(0, run(""))
    End Sub

    <Fact>
    Public Sub TeamWithMembersIsWritten()
        Dim dir As String = NewEvent("", TEAM)
        LoadEvent(dir, GetType(MemberTeamEdit), "MemberTeamEditMain")
        Using f As New MemberTeamEdit
            f.Show()
            CType(Member(f, "TextBox1"), TextBox).Text = "東京クラブ"
            Handler(f, "btnAdd_Click", EventArgs.Empty)
            Dim grid As DataGridView = Member(f, "DataGridView1")
            ' The team is selected, and its grid holds only the add row.
            grid.Rows(0).Cells(0).Value = "選手一"
            grid.Rows(0).Cells(1).Value = "せんしゅいち"
            grid.Rows(0).Cells(2).Value = "男"
            Handler(f, "DataGridView1_CellContentClick", New DataGridViewCellEventArgs(3, 0))
            f.Close()
        End Using
        Dim w = Written(dir)
        Dim t As Entrant = w.Item1(w.Item2("T").Member(0))
        Assert.Equal("東京クラブ", t.TeamName)
        Assert.Equal({"選手一", "せんしゅいち", "M"}, t(1))
    End Sub

    <Fact>
    Public Sub SwapModeEndsWhenTheEventChanges()
        ' Class T has pairings, so its button swaps teams; class U has none.
        Dim dir As String = NewEvent("Team=東京クラブ,1" & NL & "Team=大阪クラブ,2" & NL & "Team=京都クラブ,3" & NL,
                                     TEAM.Replace(NL & NL, NL & "1,2," & NL) & TEAM.Replace("団体戦,T", "団体戦二,U").Replace(NL & NL, NL & "3," & NL))
        File.WriteAllText(Path.Combine(dir, "GamePairLeague.cfg"), "T,A,1" & NL)
        LoadEvent(dir, GetType(MemberTeamEdit), "MemberTeamEditMain")
        Using f As New MemberTeamEdit
            f.Show()
            Dim lv As ListView = Member(f, "ListView1")
            Handler(f, "btnAdd_Click", EventArgs.Empty)
            lv.Items(1).Checked = True
            CType(Member(f, "ComboBox1"), ComboBox).SelectedIndex = 1
            Assert.Equal("追加", CType(Member(f, "btnAdd"), Button).Text)
            Assert.False(lv.CheckBoxes)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TeamWindowShowsTheWholeGrid()
        Dim dir As String = NewEvent("Team=東京クラブ,1" & NL & "1,選手一,せんしゅいち,M" & NL, TEAM.Replace(NL & NL, NL & "1," & NL))
        LoadEvent(dir, GetType(MemberTeamEdit), "MemberTeamEditMain")
        Using f As New MemberTeamEdit
            f.Show()
            CType(Member(f, "ListView1"), ListView).Items(0).Selected = True
            ' A longer name typed into the add row widens its column.
            Dim grid As DataGridView = Member(f, "DataGridView1")
            grid.Rows(1).Cells(0).Value = "とても長い名前の選手二"
            ' Once the columns are sized to their cells (Mono does so when it paints them), they fit.
            grid.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            Assert.InRange(grid.Columns.Cast(Of DataGridViewColumn).Sum(Function(c) c.Width), 0, grid.ClientSize.Width)
            f.Close()
        End Using
    End Sub
End Class
