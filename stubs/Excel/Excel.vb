' Stand-in for Microsoft Excel's automation object (ProgId "Excel.Application"). Excel is a host
' program that is not here. CreateObject("Excel.Application") creates the Application class below
' instead (Mono finds a class of the program by its ProgId); where the code asks
' Type.GetTypeFromProgID, which Mono does not have, the call site falls back to CreateObject.
' The code drives Excel late-bound (Object), so only the names matter: this holds only the members
' that the suite's code calls, and hands the workbook work on to ClosedXML, so that what the code
' writes lands in a real .xlsx file.
'   Application: Workbooks, Visible, DisplayAlerts, Application, Quit()
'   Workbooks: Add() (a new workbook with one sheet, "Sheet1"), Open(path)
'   Workbook: Application, Sheets(i) / Worksheets(i or name) (also For Each), ActiveSheet,
'             SaveAs(path), Close()
'   Worksheet: Name, Delete(), Range(address) (get, and set = its Value), Columns(i, "B" or "C:F"),
'              Rows(i or "12"), PageSetup, UsedRange, Copy(before), Paste(destination),
'              HPageBreaks.Add(range), PrintOut()
'   Range: Value (one value, or a 2-D array from the top left cell), MergeCells, Font (Bold,
'          Underline, Size), HorizontalAlignment, ShrinkToFit, Borders(edge).LineStyle,
'          ColumnWidth, AutoFit(), RowHeight, Address, Copy(), Rows / Rows(i), Count, Replace(what, by)
'   PageSetup: Orientation, Left/Right/Top/Bottom/Header/FooterMargin (points), PrintArea
' PrintOut draws the sheet's cells (texts, merged cells, borders) on a PrintDocument for the default
' printer, one page at each page break, as Excel's own printing would put them on paper.
' Showing Excel (Visible = True) hands each workbook not yet saved to the user: it is saved as
' BookN.xlsx in the user's documents folder, the name Excel gives a new workbook.
' Other parts that drive Excel add the members they call to these classes, in the same way.
Imports System.IO
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

<ProgId("Excel.Application"), ComVisible(True)>
Public Class Application
    Public ReadOnly Property Workbooks As New Workbooks(Me)
    Public Property DisplayAlerts As Boolean = True

    ''' <summary>Excel.Application.Application is the application itself.</summary>
    Public ReadOnly Property Application As Application
        Get
            Return Me
        End Get
    End Property

    Public Property Visible As Boolean
        Get
            Return _visible
        End Get
        Set(value As Boolean)
            _visible = value
            If Not value Then Return
            For Each book As Workbook In Workbooks.Items
                If book.FullName = "" Then
                    Dim n As Integer = 1
                    Dim docs As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                    While File.Exists(Path.Combine(docs, "Book" & n & ".xlsx"))
                        n += 1
                    End While
                    book.SaveAs(Path.Combine(docs, "Book" & n & ".xlsx"))
                End If
            Next
        End Set
    End Property
    Private _visible As Boolean

    Public Sub Quit()
        Workbooks.Items.Clear()
    End Sub
End Class

Public Class Workbooks
    Friend ReadOnly Items As New List(Of Workbook)
    Private ReadOnly owner As Application

    Friend Sub New(owner As Application)
        Me.owner = owner
    End Sub

    Public Function Add() As Workbook
        Dim book As New Workbook(New XLWorkbook(), owner)
        book.Book.AddWorksheet("Sheet1")
        Items.Add(book)
        Return book
    End Function

    Public Function Open(Filename As String) As Workbook
        Dim book As New Workbook(New XLWorkbook(Filename), owner)
        Items.Add(book)
        Return book
    End Function
End Class

Public Class Workbook
    Friend ReadOnly Book As XLWorkbook
    ''' <summary>The file the workbook was last saved as; "" while it is new.</summary>
    Public Property FullName As String = ""

    Public ReadOnly Property Application As Application

    Friend Sub New(book As XLWorkbook, app As Application)
        Me.Book = book
        Application = app
    End Sub

    Public ReadOnly Property ActiveSheet As Worksheet
        Get
            Return New Worksheet(If(Book.Worksheets.FirstOrDefault(Function(s) s.TabActive), Book.Worksheet(1)))
        End Get
    End Property

    Public ReadOnly Property Sheets As Sheets
        Get
            Return New Sheets(Me)
        End Get
    End Property

    Public ReadOnly Property Worksheets As Sheets
        Get
            Return New Sheets(Me)
        End Get
    End Property

    Public Sub SaveAs(Filename As String)
        Book.SaveAs(Filename)
        FullName = Filename
    End Sub

    Public Sub Close()
        Book.Dispose()
    End Sub
End Class

Public Class Sheets
    Implements IEnumerable
    Private ReadOnly owner As Workbook

    Friend Sub New(owner As Workbook)
        Me.owner = owner
    End Sub

    ''' <summary>A sheet by its 1-based position or by its name.</summary>
    Default Public ReadOnly Property Item(Index As Object) As Worksheet
        Get
            If TypeOf Index Is String Then Return New Worksheet(owner.Book.Worksheet(CStr(Index)))
            Return New Worksheet(owner.Book.Worksheet(CInt(Index)))
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return owner.Book.Worksheets.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        ' A copy, so that a sheet may be deleted while the loop runs.
        Return owner.Book.Worksheets.Select(Function(s) New Worksheet(s)).ToList().GetEnumerator()
    End Function
End Class

Public Class Worksheet
    Friend ReadOnly Sheet As IXLWorksheet

    Friend Sub New(sheet As IXLWorksheet)
        Me.Sheet = sheet
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Sheet.Name
        End Get
    End Property

    Public Sub Delete()
        Sheet.Delete()
    End Sub

    ''' <summary>Setting a range, sheet.Range("C3:F12") = values, sets its Value.</summary>
    Public Property Range(Cell1 As Object) As Object
        Get
            Return New Range(Sheet.Range(CStr(Cell1)))
        End Get
        Set(value As Object)
            CType(Range(Cell1), Range).Value = value
        End Set
    End Property

    ''' <summary>A column by number, or columns by letters: "B", "C:F".</summary>
    Public ReadOnly Property Columns(Index As Object) As Range
        Get
            If TypeOf Index Is String Then
                Dim ends As String() = CStr(Index).Split(":"c)
                Return New Range(Sheet.Range(ends(0) & "1:" & ends(ends.Length - 1) & "1"), byColumn:=True)
            End If
            Return New Range(Sheet.Column(CInt(Index)).AsRange(), byColumn:=True)
        End Get
    End Property

    ''' <summary>A row by number (or its number as text).</summary>
    Public ReadOnly Property Rows(Index As Object) As Range
        Get
            Return New Range(Sheet.Row(CInt(Index)).AsRange())
        End Get
    End Property

    Public ReadOnly Property PageSetup As New PageSetup(Me)

    ''' <summary>The cells from the first to the last one holding a value or a format.</summary>
    Public ReadOnly Property UsedRange As Range
        Get
            Return New Range(If(Sheet.RangeUsed(XLCellsUsedOptions.All), Sheet.Range("A1")))
        End Get
    End Property

    ''' <summary>Copies the sheet, as "name (2)", before the sheet Before; the copy becomes the active sheet.</summary>
    Public Sub Copy(Before As Object)
        Dim n As Integer = 2
        While Sheet.Workbook.Worksheets.Contains(Sheet.Name & " (" & n & ")")
            n += 1
        End While
        Sheet.CopyTo(Sheet.Name & " (" & n & ")", CType(Before, Worksheet).Sheet.Position).SetTabActive()
    End Sub

    ''' <summary>Pastes what Range.Copy() put on the clipboard, from the top left cell of Destination.</summary>
    Public Sub Paste(Destination As Object)
        Global.Excel.Range.Clipboard.CopyTo(CType(Destination, Range).Cells.FirstCell())
    End Sub

    Public ReadOnly Property HPageBreaks As New HPageBreaks(Me)
    ''' <summary>Row heights (points) that PrintOut draws with, by row number.</summary>
    Private heights As Single()

    ''' <summary>
    ''' Prints the print area (else the used cells) on the default printer, as Excel does: texts with
    ''' their fonts and alignment, merged cells and borders, at the sheet's column widths and row
    ''' heights, a new page at each page break or where the page is full.
    ''' </summary>
    Public Sub PrintOut()
        Dim used As IXLRange = Sheet.RangeUsed(XLCellsUsedOptions.All)
        If used Is Nothing Then Return
        Dim area As IXLRangeAddress = If(Sheet.PageSetup.PrintAreas.FirstOrDefault()?.RangeAddress, used.RangeAddress)
        Dim lastRow As Integer = Math.Min(area.LastAddress.RowNumber, used.RangeAddress.LastAddress.RowNumber)
        Dim firstCol As Integer = area.FirstAddress.ColumnNumber, lastCol As Integer = area.LastAddress.ColumnNumber
        Dim row As Integer = area.FirstAddress.RowNumber
        Dim pd As New System.Drawing.Printing.PrintDocument With {.DocumentName = Sheet.Name}
        pd.PrintController = New System.Drawing.Printing.StandardPrintController()
        With Sheet.PageSetup
            pd.DefaultPageSettings.Landscape = .PageOrientation = XLPageOrientation.Landscape
            pd.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(.Margins.Left * 100, .Margins.Right * 100, .Margins.Top * 100, .Margins.Bottom * 100)
        End With
        ' Drawn in points: the column width (characters) is 7 pixels a character and 5 more at 96 dpi.
        Dim widths As Single() = Enumerable.Range(firstCol, lastCol - firstCol + 1).Select(Function(c) CSng(If(Sheet.Column(c).Width > 0, (Sheet.Column(c).Width * 7 + 5) * 0.75, 0))).ToArray()
        ' A row is at least as high as its largest font needs, as Excel makes it.
        heights = Enumerable.Range(0, lastRow + 1).Select(Function(r) If(r = 0, 0, CSng(Math.Max(Sheet.Row(r).Height,
            1.3 * Sheet.Row(r).CellsUsed().Select(Function(c) c.Style.Font.FontSize).DefaultIfEmpty(0).Max())))).ToArray()
        AddHandler pd.PrintPage,
            Sub(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
                Dim g As Graphics = e.Graphics
                ' Mono hands every page the same Graphics: the transform is undone at the page's end.
                Dim state As Drawing2D.GraphicsState = g.Save()
                g.PageUnit = GraphicsUnit.Point
                Dim left As Single = e.MarginBounds.Left * 0.72F, top As Single = e.MarginBounds.Top * 0.72F
                Dim scale As Single = Math.Min(1.0F, e.MarginBounds.Width * 0.72F / widths.Sum())
                g.TranslateTransform(left, top)
                g.ScaleTransform(scale, scale)
                Dim height As Single = e.MarginBounds.Height * 0.72F / scale
                Dim y As Single = 0
                Dim first As Integer = row
                While row <= lastRow
                    Dim h As Single = heights(row)
                    If row > first AndAlso (y + h > height OrElse Sheet.PageSetup.RowBreaks.Contains(row - 1)) Then Exit While
                    Dim x As Single = 0
                    For c As Integer = firstCol To lastCol
                        DrawCell(g, Sheet.Cell(row, c), x, y, widths, firstCol, lastCol)
                        x += widths(c - firstCol)
                    Next
                    y += h
                    row += 1
                End While
                e.HasMorePages = row <= lastRow
                g.Restore(state)
            End Sub
        pd.Print()
        pd.Dispose()
    End Sub

    ''' <summary>
    ''' One cell: its borders, and its text in its own box, or in the merged one, or, left aligned, over the
    ''' empty cells on its right.
    ''' </summary>
    Private Sub DrawCell(g As Graphics, cell As IXLCell, x As Single, y As Single, widths As Single(), firstCol As Integer, lastCol As Integer)
        Dim w As Single = widths(cell.Address.ColumnNumber - firstCol), h As Single = heights(cell.Address.RowNumber)
        With cell.Style.Border
            DrawEdge(g, .TopBorder, x, y, x + w, y)
            DrawEdge(g, .BottomBorder, x, y + h, x + w, y + h)
            DrawEdge(g, .LeftBorder, x, y, x, y + h)
            DrawEdge(g, .RightBorder, x + w, y, x + w, y + h)
        End With
        If cell.IsMerged() Then
            Dim m As IXLRangeAddress = cell.MergedRange().RangeAddress
            If m.FirstAddress.RowNumber <> cell.Address.RowNumber OrElse m.FirstAddress.ColumnNumber <> cell.Address.ColumnNumber Then Return
            w = 0
            For c As Integer = m.FirstAddress.ColumnNumber To m.LastAddress.ColumnNumber
                w += widths(Math.Min(Math.Max(c - firstCol, 0), widths.Length - 1))
            Next
            h = 0
            For r As Integer = m.FirstAddress.RowNumber To m.LastAddress.RowNumber
                h += heights(Math.Min(r, heights.Length - 1))
            Next
        End If
        Dim text As String = cell.GetFormattedString()
        If text = "" Then Return
        Dim st As IXLStyle = cell.Style
        Dim fstyle As FontStyle = If(st.Font.Bold, FontStyle.Bold, FontStyle.Regular) Or If(st.Font.Italic, FontStyle.Italic, FontStyle.Regular) Or
            If(st.Font.Underline <> XLFontUnderlineValues.None, FontStyle.Underline, FontStyle.Regular)
        Dim size As Single = CSng(st.Font.FontSize)
        Using sf As New StringFormat(If(st.Alignment.WrapText, 0, StringFormatFlags.NoWrap))
            Select Case st.Alignment.Horizontal
                Case XLAlignmentHorizontalValues.Center, XLAlignmentHorizontalValues.CenterContinuous : sf.Alignment = StringAlignment.Center
                Case XLAlignmentHorizontalValues.Right : sf.Alignment = StringAlignment.Far
                Case XLAlignmentHorizontalValues.General : sf.Alignment = If(cell.DataType = XLDataType.Number, StringAlignment.Far, StringAlignment.Near)
            End Select
            If sf.Alignment = StringAlignment.Near AndAlso Not cell.IsMerged() AndAlso Not st.Alignment.WrapText AndAlso Not st.Alignment.ShrinkToFit Then
                Dim c As Integer = cell.Address.ColumnNumber + 1
                While c <= lastCol AndAlso cell.Worksheet.Cell(cell.Address.RowNumber, c).IsEmpty()
                    w += widths(c - firstCol)
                    c += 1
                End While
            End If
            sf.LineAlignment = If(st.Alignment.Vertical = XLAlignmentVerticalValues.Top, StringAlignment.Near, If(st.Alignment.Vertical = XLAlignmentVerticalValues.Center, StringAlignment.Center, StringAlignment.Far))
            Dim f As New System.Drawing.Font(st.Font.FontName, size, fstyle, GraphicsUnit.Point)
            If st.Alignment.ShrinkToFit Then
                Dim tw As Single = g.MeasureString(text, f).Width
                If tw > w Then
                    f.Dispose()
                    f = New System.Drawing.Font(st.Font.FontName, size * w / tw, fstyle, GraphicsUnit.Point)
                End If
            End If
            g.DrawString(text, f, Brushes.Black, New RectangleF(x + 1, y, w - 2, h - 1.5F), sf)
            f.Dispose()
        End Using
    End Sub

    Private Shared Sub DrawEdge(g As Graphics, style As XLBorderStyleValues, x1 As Single, y1 As Single, x2 As Single, y2 As Single)
        If style = XLBorderStyleValues.None Then Return
        Dim width As Single = If(style = XLBorderStyleValues.Thick, 2.25F, If(style.ToString().StartsWith("Medium"), 1.5F, 0.75F))
        Using p As New Pen(Color.Black, width)
            If style.ToString().Contains("Dash") OrElse style = XLBorderStyleValues.Dotted OrElse style = XLBorderStyleValues.Hair Then p.DashStyle = Drawing2D.DashStyle.Dash
            If style = XLBorderStyleValues.Double Then
                ' Two thin lines, one on each side of the edge.
                Dim dx As Single = If(x1 = x2, 1, 0), dy As Single = If(y1 = y2, 1, 0)
                g.DrawLine(p, x1 - dx, y1 - dy, x2 - dx, y2 - dy)
                g.DrawLine(p, x1 + dx, y1 + dy, x2 + dx, y2 + dy)
            Else
                g.DrawLine(p, x1, y1, x2, y2)
            End If
        End Using
    End Sub
End Class

Public Class HPageBreaks
    Private ReadOnly owner As Worksheet

    Friend Sub New(owner As Worksheet)
        Me.owner = owner
    End Sub

    ''' <summary>A page break above the row of Before.</summary>
    Public Sub Add(Before As Object)
        owner.Sheet.PageSetup.AddHorizontalPageBreak(CType(Before, Range).Cells.RangeAddress.FirstAddress.RowNumber - 1)
    End Sub
End Class

Public Class Range
    Friend ReadOnly Cells As IXLRange
    Private ReadOnly byColumn As Boolean
    Private ReadOnly byRow As Boolean
    ''' <summary>What Copy() put on Excel's clipboard, for Worksheet.Paste.</summary>
    Friend Shared Clipboard As IXLRange

    Friend Sub New(cells As IXLRange, Optional byColumn As Boolean = False, Optional byRow As Boolean = False)
        Me.Cells = cells
        Me.byColumn = byColumn
        Me.byRow = byRow
    End Sub

    ''' <summary>The address with "$" signs, e.g. "$A$1:$E$9".</summary>
    Public ReadOnly Property Address As String
        Get
            Return Cells.RangeAddress.ToStringFixed()
        End Get
    End Property

    Public Sub Copy()
        Clipboard = Cells
    End Sub

    ''' <summary>The rows of the range (Rows.Count), or its Index-th row (1-based).</summary>
    Public ReadOnly Property Rows(Optional Index As Object = Nothing) As Range
        Get
            If Index Is Nothing Then Return New Range(Cells, byRow:=True)
            Return New Range(Cells.Row(CInt(Index)).AsRange())
        End Get
    End Property

    ''' <summary>How many rows (of Rows), columns (of Columns) or cells.</summary>
    Public ReadOnly Property Count As Integer
        Get
            Return If(byRow, Cells.RowCount(), If(byColumn, Cells.ColumnCount(), Cells.RowCount() * Cells.ColumnCount()))
        End Get
    End Property

    ''' <summary>Replaces What by Replacement inside the texts of the range's cells (Excel's default, part of a cell).</summary>
    Public Function Replace(What As Object, Replacement As Object) As Boolean
        For Each cell As IXLCell In Cells.CellsUsed()
            Dim text As String = cell.GetString()
            If Not cell.HasFormula AndAlso text.Contains(CStr(What)) Then cell.Value = text.Replace(CStr(What), CStr(Replacement))
        Next
        Return True
    End Function

    ''' <summary>One value goes into every cell; a 2-D array fills the range from its top left cell.</summary>
    Public Property Value As Object
        Get
            Return Cells.FirstCell().Value.ToString()
        End Get
        Set(value As Object)
            If TypeOf value Is Array AndAlso CType(value, Array).Rank = 2 Then
                Dim a As Array = value
                For r As Integer = 0 To a.GetLength(0) - 1
                    For c As Integer = 0 To a.GetLength(1) - 1
                        SetCell(Cells.Cell(r + 1, c + 1), a.GetValue(a.GetLowerBound(0) + r, a.GetLowerBound(1) + c))
                    Next
                Next
            Else
                For Each cell As IXLCell In Cells.Cells()
                    SetCell(cell, value)
                Next
            End If
        End Set
    End Property

    Private Shared Sub SetCell(cell As IXLCell, value As Object)
        If value Is Nothing Then
            cell.Clear(XLClearOptions.Contents)
        ElseIf IsNumeric(value) AndAlso Not TypeOf value Is String Then
            cell.Value = CDbl(value)
        Else
            cell.Value = CStr(value)
        End If
    End Sub

    Public WriteOnly Property MergeCells As Boolean
        Set(value As Boolean)
            If value Then Cells.Merge() Else Cells.Unmerge()
        End Set
    End Property

    Public ReadOnly Property Font As New Font(Me)

    ''' <summary>Excel's xlLeft (-4131), xlCenter (-4108), xlRight (-4152).</summary>
    Public WriteOnly Property HorizontalAlignment As Integer
        Set(value As Integer)
            Cells.Style.Alignment.Horizontal = If(value = -4108, XLAlignmentHorizontalValues.Center,
                If(value = -4152, XLAlignmentHorizontalValues.Right, If(value = -4131, XLAlignmentHorizontalValues.Left, XLAlignmentHorizontalValues.General)))
        End Set
    End Property

    Public WriteOnly Property ShrinkToFit As Boolean
        Set(value As Boolean)
            Cells.Style.Alignment.ShrinkToFit = value
        End Set
    End Property

    ''' <summary>Excel's edges: 7 left, 8 top, 9 bottom, 10 right, 11 inside vertical, 12 inside horizontal.</summary>
    Public ReadOnly Property Borders(Index As Integer) As Border
        Get
            Return New Border(Me, Index)
        End Get
    End Property

    Public WriteOnly Property ColumnWidth As Double
        Set(value As Double)
            For Each col As IXLRangeColumn In Cells.Columns()
                Cells.Worksheet.Column(col.ColumnNumber()).Width = value
            Next
        End Set
    End Property

    Public Property RowHeight As Double
        Get
            Return Cells.Worksheet.Row(Cells.RangeAddress.FirstAddress.RowNumber).Height
        End Get
        Set(value As Double)
            For Each row As IXLRangeRow In Cells.Rows()
                Cells.Worksheet.Row(row.RowNumber()).Height = value
            Next
        End Set
    End Property

    ''' <summary>Fits the widths of whole columns (Columns(x).AutoFit) or the heights of rows.</summary>
    Public Sub AutoFit()
        If byColumn Then
            For Each col As IXLRangeColumn In Cells.Columns()
                Cells.Worksheet.Column(col.ColumnNumber()).AdjustToContents()
            Next
        Else
            For Each row As IXLRangeRow In Cells.Rows()
                Cells.Worksheet.Row(row.RowNumber()).AdjustToContents()
            Next
        End If
    End Sub
End Class

Public Class Font
    Private ReadOnly owner As Range

    Friend Sub New(owner As Range)
        Me.owner = owner
    End Sub

    Public WriteOnly Property Bold As Boolean
        Set(value As Boolean)
            owner.Cells.Style.Font.Bold = value
        End Set
    End Property

    ''' <summary>Excel's xlUnderlineStyleSingle (2), xlUnderlineStyleDouble (-4119), xlUnderlineStyleNone (-4142).</summary>
    Public WriteOnly Property Underline As Integer
        Set(value As Integer)
            owner.Cells.Style.Font.Underline = If(value = 2, XLFontUnderlineValues.Single, If(value = -4119, XLFontUnderlineValues.Double, XLFontUnderlineValues.None))
        End Set
    End Property

    Public WriteOnly Property Size As Double
        Set(value As Double)
            owner.Cells.Style.Font.FontSize = value
        End Set
    End Property
End Class

Public Class Border
    Private ReadOnly owner As Range
    Private ReadOnly edge As Integer

    Friend Sub New(owner As Range, edge As Integer)
        Me.owner = owner
        Me.edge = edge
    End Sub

    ''' <summary>Excel's xlContinuous (1), xlDouble (-4119), xlNone (-4142).</summary>
    Public WriteOnly Property LineStyle As Integer
        Set(value As Integer)
            Dim style As XLBorderStyleValues = If(value = 1, XLBorderStyleValues.Thin, If(value = -4119, XLBorderStyleValues.Double, XLBorderStyleValues.None))
            Dim r As IXLRange = owner.Cells
            Select Case edge
                Case 7 : r.FirstColumn().Style.Border.LeftBorder = style
                Case 8 : r.FirstRow().Style.Border.TopBorder = style
                Case 9 : r.LastRow().Style.Border.BottomBorder = style
                Case 10 : r.LastColumn().Style.Border.RightBorder = style
                Case 11
                    For Each col As IXLRangeColumn In r.Columns().Where(Function(c) c.ColumnNumber() < r.RangeAddress.LastAddress.ColumnNumber)
                        col.Style.Border.RightBorder = style
                    Next
                Case 12
                    For Each row As IXLRangeRow In r.Rows().Where(Function(w) w.RowNumber() < r.RangeAddress.LastAddress.RowNumber)
                        row.Style.Border.BottomBorder = style
                    Next
            End Select
        End Set
    End Property
End Class

Public Class PageSetup
    Private ReadOnly owner As Worksheet

    Friend Sub New(owner As Worksheet)
        Me.owner = owner
    End Sub

    ''' <summary>The area that PrintOut prints, e.g. "A:E" (whole columns: read back as "$A:$E").</summary>
    Public Property PrintArea As String
        Get
            Dim a As IXLRangeAddress = owner.Sheet.PageSetup.PrintAreas.FirstOrDefault()?.RangeAddress
            If a Is Nothing Then Return ""
            If a.FirstAddress.RowNumber = 1 AndAlso a.LastAddress.RowNumber = XLHelper.MaxRowNumber Then
                Return "$" & a.FirstAddress.ColumnLetter & ":$" & a.LastAddress.ColumnLetter
            End If
            Return a.ToStringFixed()
        End Get
        Set(value As String)
            owner.Sheet.PageSetup.PrintAreas.Clear()
            owner.Sheet.PageSetup.PrintAreas.Add(value)
        End Set
    End Property

    ''' <summary>Excel's xlPortrait (1), xlLandscape (2).</summary>
    Public WriteOnly Property Orientation As Integer
        Set(value As Integer)
            owner.Sheet.PageSetup.PageOrientation = If(value = 2, XLPageOrientation.Landscape, XLPageOrientation.Portrait)
        End Set
    End Property

    ' Excel takes margins in points, the file in inches.
    Public WriteOnly Property LeftMargin As Double
        Set(value As Double)
            owner.Sheet.PageSetup.Margins.Left = value / 72
        End Set
    End Property
    Public WriteOnly Property RightMargin As Double
        Set(value As Double)
            owner.Sheet.PageSetup.Margins.Right = value / 72
        End Set
    End Property
    Public WriteOnly Property TopMargin As Double
        Set(value As Double)
            owner.Sheet.PageSetup.Margins.Top = value / 72
        End Set
    End Property
    Public WriteOnly Property BottomMargin As Double
        Set(value As Double)
            owner.Sheet.PageSetup.Margins.Bottom = value / 72
        End Set
    End Property
    Public WriteOnly Property HeaderMargin As Double
        Set(value As Double)
            owner.Sheet.PageSetup.Margins.Header = value / 72
        End Set
    End Property
    Public WriteOnly Property FooterMargin As Double
        Set(value As Double)
            owner.Sheet.PageSetup.Margins.Footer = value / 72
        End Set
    End Property
End Class
