' Checks PrintScoreSheet's Excel route against a temp copy of the score-sheet template, through
' late-bound Excel COM objects. A single field line is set through SetParameter; AddWorkSheet must
' then fill exactly one copy of the singles sheet and leave the template sheet untouched. In batch
' mode the program's shared reader fs is set to a file positioned past its first line. Each line
' then becomes a block: a second singles match goes under the first on the same sheet, and doubles
' go to their own sheet.
Imports System.IO
Imports Xunit
Imports EventManage

''' <summary>PrintScoreSheet's Excel route (main.cfg PrintScorebyExcel=1) on the shipped score-sheet template.</summary>
Public Class ExcelScoreSheetTests
    <Fact>
    Public Sub ExcelRouteFillsTheTemplateCopyFromAFieldLineAndPastesABatchUnderIt()
        ' Reads main.cfg the way the program does at start.
        Common.GetConfig()
        Dim pm As Type = T("PrintScoreSheet.exe", "EventManage.PrintMain")
        Dim lines() As String = File.ReadAllLines(Path.Combine(Dir, "Data", "batch.txt"), Common.ste)
        Dim xlsx As String = Path.Combine(Path.GetTempPath(), "print-tests-" & Guid.NewGuid.ToString("N") & ".xlsx")
        File.Copy(Path.Combine(Dir, "..", "..", "..", "018_EventManage", "src", "Templates", "ScoreSheet.xlsx"), xlsx)
        Dim book As Object = New Excel.Application().Workbooks.Open(xlsx)

        ' One match from the arguments: only a copy of the singles sheet is filled.
        Run(pm, Nothing, "SetParameter", New Object() {lines(1).Split(vbTab)})
        ' The same argument array serves both AddWorkSheet calls.
        Dim args() As Object = {book, False}
        Dim sheets As List(Of Object) = Run(pm, Nothing, "AddWorkSheet", args)
        Dim ws As Object = sheets.Single()
        Assert.Equal("シングルス (2)", ws.Name)
        Assert.Equal("第１回テスト大会", ws.Range("A1").Value)
        Assert.Equal("コート 1", ws.Range("C2").Value)
        Assert.Equal("試合 決勝", ws.Range("D2").Value)
        Assert.Equal("MS-4", ws.Range("E2").Value)
        Assert.Equal("山田 太郎", ws.Range("B7").Value)
        Assert.Equal("セット 3", ws.Range("D9").Value)
        ' The template sheet keeps its placeholder, so only the copy was filled.
        Assert.Equal("&大会名称", book.Worksheets("シングルス").Range("A1").Value)
        ws.Delete()

        ' A batch: the second singles match is pasted under the first, a page of its own; doubles on their sheet.
        File.WriteAllLines(xlsx & ".txt", {lines(0), lines(1), lines(1).Replace("MS-4", "MS-5"), lines(2)}, Common.ste)
        Dim fs As New StreamReader(xlsx & ".txt", Common.ste)
        ' Positions the reader past the first line, as the program does before reading fields.
        fs.ReadLine()
        SetFld(pm, Nothing, "fs", fs)
        sheets = Run(pm, Nothing, "AddWorkSheet", args)
        ' fs is shared, so it is cleared before later tests use the same loaded program.
        SetFld(pm, Nothing, "fs", Nothing)
        fs.Close()
        Assert.Equal(2, sheets.Count)
        Assert.Equal("MS-4", sheets(0).Range("E2").Value)
        Assert.Equal("MS-5", sheets(0).Range("E11").Value)
        Assert.Equal("鈴木 一郎", sheets(0).Range("B12").Value)
        Assert.Equal("渡辺 翔", sheets(1).Range("B9").Value)
        Assert.Equal("コート 2　(サブアリーナ)", sheets(1).Range("C2").Value)
        File.Delete(xlsx)
        File.Delete(xlsx & ".txt")
    End Sub
End Class
