Imports System.IO
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports EventManage
Imports Xunit

Public Class ResultDisplayTests
    ''' <summary>ResultDisplay.exe's Main up to the window: the event read into its module, then the form shown.</summary>
    Private Function OpenDisplay() As Form
        Dim ev As String = NewEvent()
        Dim m As Type = T("ResultDisplay.exe", "EventManage.ResultDisplayMain")
        SetFld(m, Nothing, "EventDate", "2026.12.15")
        SetFld(m, Nothing, "EventName", "テスト大会")
        Dim ent As EntrantCollection = Fld(m, Nothing, "Entrants")
        Dim ecc As EventClassCollection = Fld(m, Nothing, "EventClasses")
        ent.ReadConfig("")
        ecc.ReadConfig(ent, "")
        CType(Fld(m, Nothing, "MatchResults"), MatchResultCollection).ReadConfig(ecc)
        Dim f As Form = Activator.CreateInstance(T("ResultDisplay.exe", "EventManage.ResultDisplay"))
        f.Show()
        Return f
    End Function

    Private Function Grid(f As Form) As DataGridView
        Return Fld(f.GetType, f, "dgvDisplay")
    End Function

    <Fact>
    Public Sub AwardGridFromTournamentAndLeagueBlocksKeepsEachBlockOnRefresh()
        Dim f As Form = OpenDisplay()
        Dim g As DataGridView = Grid(f)
        Assert.Equal(4, g.RowCount)
        ' Tournament: final winner and loser, both semi-final losers (more than 4 entrants).
        Assert.Equal({"山田 太郎(北高校)", "佐藤 次郎(東高校)", "鈴木 一郎(南高校)", "田中 三郎(西高校)"}, {1, 2, 3, 4}.Select(Function(c) CStr(g.Rows(0).Cells(c).Value)))
        ' League blocks A and B from the fixed standings; team class of 4: no third places shown.
        Assert.StartsWith("小林 誠", CStr(g.Rows(1).Cells(1).Value))
        Assert.StartsWith("林 大輝", CStr(g.Rows(2).Cells(1).Value))
        Assert.Equal({"北クラブ", "西クラブ", ""}, {1, 2, 3}.Select(Function(c) CStr(g.Rows(3).Cells(c).Value)))
        ' The 60 s refresh ranks each block on its own; printed runner-up awards of both blocks stay.
        CType(g.Rows(1).Cells(2), DataGridViewCheckBoxLabelCell).Checked = True
        CType(g.Rows(2).Cells(2), DataGridViewCheckBoxLabelCell).Checked = True
        Run(f.GetType, f, "tmUpdate_Tick", Nothing, EventArgs.Empty)
        Assert.Equal({22L, 21L, 26L, 24L}, {g.Rows(1).Cells(1).Tag, g.Rows(1).Cells(2).Tag, g.Rows(2).Cells(1).Tag, g.Rows(2).Cells(2).Tag}.Select(Function(v) CLng(v)))
        Assert.True(CType(g.Rows(2).Cells(2), DataGridViewCheckBoxLabelCell).Checked)
        f.Close()
    End Sub

    <Fact>
    Public Sub CsvExportListsEveryPlacingWithBothPartners()
        Dim f As Form = OpenDisplay()
        Using DialogCloser()
            Run(f.GetType, f, "btnCSV_Click", Nothing, EventArgs.Empty)
        End Using
        f.Close()
        Dim lines() As String = File.ReadAllLines(Path.Combine(Common.setting.DataDir, "20261215結果.csv"))
        Assert.Equal(19, lines.Length)
        Assert.Contains("M,S,,,""北高校"",""山田 太郎"",1", lines)
        Assert.Contains("X,D,,,""駅前クラブ"",""加藤 舞"",1", lines)
        Assert.Contains("T,M,,,,""西クラブ"",2", lines)
    End Sub

    <Fact>
    Public Sub TeamPointsSkipTheUnplayedThirdGame()
        ' A best-of-3 sub-game won 2-0 is written with an empty third game.
        Dim ev As String = NewEvent()
        File.WriteAllText(Path.Combine(ev, "result", "TM-1-t"), "No=0|Player0=1,2|Player1=1,2|Point=21:15,21:18,|No=1|Player0=3|Player1=3|Point=19:21,18:21,|No=2|Player0=1|Player1=2|Point=21:10,21:11,|".Replace("|", vbCrLf), Common.ste)
        Dim ent As New EntrantCollection, ecc As New EventClassCollection, mrc As New MatchResultCollection
        ent.ReadConfig("")
        ecc.ReadConfig(ent, "")
        mrc.ReadConfig(ecc)
        Assert.Equal({121, 96, 0}, mrc("TM-1").TeamResult.GetPoint(0))
    End Sub

    <Fact>
    Public Sub AwardDocFillsPlaceholdersSplitOverRuns()
        Dim doc As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".docx")
        Using w As WordprocessingDocument = WordprocessingDocument.Create(doc, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            w.AddMainDocumentPart().Document = New Document(New Body(
                New Paragraph(New Run(New RunProperties(New Bold), New Text("＆種")), New Run(New RunProperties(New Bold), New Text("目の部"))),
                New Paragraph(New Run(New Text("&順位")), New Run(New Text(" 様"))),
                New Paragraph(New Run(New RunProperties, New Text("&.選手")))))
        End Using
        Dim words As New Dictionary(Of String, List(Of String)) From {
            {"種目", New List(Of String) From {"男子単"}}, {"順位", New List(Of String) From {"優勝"}},
            {".選手", New List(Of String) From {"甲", "乙", "丙", "丁"}}}
        Run(T("ResultDisplay.exe", "EventManage.ResultDisplayMain"), Nothing, "UpdateAwardDoc", doc, words)
        Using w As WordprocessingDocument = WordprocessingDocument.Open(doc, False)
            Dim p = w.MainDocumentPart.Document.Body.Elements(Of Paragraph).ToList
            Assert.Equal("男子単の部", p(0).InnerText)
            Assert.Equal("優勝 様", p(1).InnerText)
            ' Three names a line, joined by a full-width space, the next line after a break.
            Assert.Equal("甲　乙　丙丁", p(2).InnerText)
            Assert.Single(p(2).Descendants(Of Break))
        End Using
    End Sub
End Class

Public Class PrintProgramTests
    <Fact>
    Public Sub AwardLayoutDrawsNamesAndDoublesPrintsSecondPageForPartner()
        Common.GetConfig()
        Dim txt As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".txt")
        File.WriteAllLines(txt, {"print=PDF", "種目=混合ダブルス", "順位=優勝", "選手複１=小林 誠", "所属複１=駅前", "選手複２=加藤 舞", "所属複２=駅前", "type=2", "大会=第１回", "年月日=令和８年", "協会=協会", "会長=会長"}, Common.ste)
        Dim pm As Type = T("PrintAward.exe", "PrintAward.PrintMain")
        Run(pm, Nothing, "CreateConvTable")
        Assert.True(Run(pm, Nothing, "CreateAutoTable", txt))
        SetFld(pm, Nothing, "ElravanConfig", Path.Combine(Dir, "Data", "award.cfg"))
        SetFld(pm, Nothing, "CfgVersion", 2)
        ' Pages at 72 dpi (1 pixel = 1 point), both on one Graphics as a printer job under Mono gives
        ' them; the first partner's name line at 40 mm, 117-129 mm.
        Dim ink As New List(Of Integer)
        Using bmp As New Bitmap(595, 842), g As Graphics = Graphics.FromImage(bmp)
            bmp.SetResolution(72, 72)
            For p As Integer = 1 To 2
                g.Clear(System.Drawing.Color.White)
                Dim e As New Printing.PrintPageEventArgs(g, New Rectangle(50, 50, 727, 1079), New Rectangle(0, 0, 827, 1169), New Printing.PageSettings)
                Run(pm, Nothing, "pd_PrintPage", Nothing, e)
                Assert.Equal(p = 1, e.HasMorePages)
                Assert.True(Enumerable.Range(110, 300).Sum(Function(x) Enumerable.Range(330, 35).Count(Function(y) bmp.GetPixel(x, y).R < 128)) > 80)
                ink.Add(Enumerable.Range(0, 595).Sum(Function(x) Enumerable.Range(0, 842).Count(Function(y) bmp.GetPixel(x, y).R < 128)))
            Next
        End Using
        Assert.Equal("選手複１", CType(Fld(pm, Nothing, "dConvTable"), Dictionary(Of String, String))("&選手名複２"))
        ' The partner's page is drawn at the first page's scale: the same texts, so about the same ink.
        Assert.InRange(ink(1), ink(0) * 9 \ 10, ink(0) * 11 \ 10)
    End Sub

    <Fact>
    Public Sub TeamMatchSheetPrintsTheClassMatchesOnAPageFromPrintList()
        Common.GetConfig()
        Dim lst As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".txt")
        File.WriteAllLines(lst, {"Mode=1", "EventName=第１回", "EventDate=2026年12月15日", "ClassName=団体戦",
            "Gameno=TM-1", "Team0=北クラブ", "Team1=南クラブ", "No=0", "Player0=北 一郎,北 二郎", "Player1=南 一郎,南 二郎", "Point=21:15,21:18,",
            "No=1", "Player0=北 三郎", "Player1=南 三郎", "Point=19:21,18:21,", "No=2", "Player0=北 一郎", "Player1=南 二郎", "Point=21:10,21:11,",
            "Gameno=TM-2", "Team0=東クラブ", "Team1=西クラブ", "DropOut=1", "No=0", "Player0=", "Player1=", "Point=,,"}, Common.ste)
        Dim pm As Type = T("PrintTeamGameList.exe", "EventManage.PrintMain")
        Assert.True(Run(pm, Nothing, "ReadConfig", lst))
        Dim games As IList = Fld(pm, Nothing, "Game")
        Assert.Equal(2, games.Count)
        ' Sub-matches 2 to 1 for 北クラブ.
        Dim gd As Object = games(0)
        Assert.Equal({2, 1}, {gd(0), gd(1)})
        ' Mode 1 (from ResultDisplay): up to 3 x 3 matches a page.
        Dim p1 = Page(pm, "pd_PrintPage")
        Assert.False(p1.Item1)
        Assert.Equal(0, games.Count)
        Assert.True(p1.Item2 > 200)
    End Sub

    <Fact>
    Public Sub MemberOrderSheetOfEveryTeamClassOnOnePage()
        NewEvent()
        Dim pm As Type = T("PrintTeamList.exe", "EventManage.PrintMain")
        Dim ent As EntrantCollection = Fld(pm, Nothing, "Entrants")
        Dim ecc As EventClassCollection = Fld(pm, Nothing, "EventClasses")
        ent.ReadConfig("")
        ecc.ReadConfig(ent, "")
        SetFld(pm, Nothing, "EventName", "テスト大会")
        Dim sc As Form = Activator.CreateInstance(T("PrintTeamList.exe", "EventManage.SelectClass"))
        sc.Tag = ""
        sc.Show()
        ' 全て with the member order sheet queues the teams of team classes only.
        CType(Fld(sc.GetType, sc, "rbMember"), RadioButton).Checked = True
        Run(sc.GetType, sc, "btnPrint_Click", Nothing, EventArgs.Empty)
        Dim queued As IList = Fld(pm, Nothing, "lstPrint")
        Assert.Equal(4, queued.Count)
        Dim p = Page(pm, "PrintMember", landscape:=True)
        Assert.False(p.Item1)
        Assert.Equal(0, queued.Count)
        Assert.True(p.Item2 > 200)
    End Sub

    <Fact>
    Public Sub ScoreSheetFromFieldLineAndFromBatchFile()
        Common.GetConfig()
        Dim pm As Type = T("PrintScoreSheet.exe", "EventManage.PrintMain")
        Dim lines() As String = File.ReadAllLines(Path.Combine(Dir, "Data", "batch.txt"), Common.ste)
        Run(pm, Nothing, "SetParameter", New Object() {lines(1).Split(vbTab)})
        Dim one = Page(pm, "pd_PrintPage", landscape:=True)
        Assert.False(one.Item1)
        Assert.True(one.Item2 > 1000)
        ' Batch: one sheet a line; the second line has no point rule, so none is printed for it.
        Dim fs As New StreamReader(Path.Combine(Dir, "Data", "batch.txt"), Common.ste)
        fs.ReadLine()
        SetFld(pm, Nothing, "fs", fs)
        Assert.True(Page(pm, "pd_PrintPage", landscape:=True).Item1)
        Assert.Equal({21, 30, 3}, CType(Fld(pm, Nothing, "games"), Integer()))
        Assert.False(Page(pm, "pd_PrintPage", landscape:=True).Item1)
        Assert.Null(Fld(pm, Nothing, "games"))
        Assert.Equal("2　(サブアリーナ)", Fld(pm, Nothing, "CourtNumber"))
        fs.Close()
        SetFld(pm, Nothing, "fs", Nothing)
    End Sub
End Class

Public Class AlignmentTests
    ''' <summary>Left and right ends of the ink in a bitmap row band.</summary>
    Private Function InkSpan(draw As Action(Of Graphics)) As Tuple(Of Integer, Integer)
        Using bmp As New Bitmap(400, 60), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(System.Drawing.Color.White)
            draw(g)
            Dim xs = Enumerable.Range(0, 400).Where(Function(x) Enumerable.Range(0, 60).Any(Function(y) bmp.GetPixel(x, y).R < 128)).ToList
            Return Tuple.Create(xs.First, xs.Last)
        End Using
    End Function

    <Fact>
    Public Sub FontWidthFixGivesEachCharacterAFullWidthSlotAndHorizontalCenterCentres()
        Dim ft As New System.Drawing.Font("ＭＳ 明朝", 20)
        Dim st As New Utility.TextAlignmentStyleInfo With {.Style = Utility.TextAlignmentStyle.FontWidthFix}
        ' Every character gets a full-width slot: a narrow last one sits in the middle of its slot,
        ' where Justify would push it to the right end.
        Dim wide = InkSpan(Sub(g) Utility.DrawJapaneseString(g, "あい", ft, System.Drawing.Color.Black, New RectangleF(10, 10, 300, 40), st))
        Dim narrow = InkSpan(Sub(g) Utility.DrawJapaneseString(g, "あ1", ft, System.Drawing.Color.Black, New RectangleF(10, 10, 300, 40), st))
        Assert.True(wide.Item2 > 280)
        Assert.InRange(wide.Item2 - narrow.Item2, 4, 20)
        st.Style = Utility.TextAlignmentStyle.HorizontalCenter
        Dim c = InkSpan(Sub(g) Utility.DrawJapaneseString(g, "メンバー", ft, System.Drawing.Color.Black, New RectangleF(50, 10, 300, 40), st))
        Assert.InRange((c.Item1 + c.Item2) \ 2, 190, 210)
    End Sub
End Class
