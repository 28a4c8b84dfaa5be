' Stand-in for Microsoft Excel's automation object (ProgId "Excel.Application"). Excel is a host
' program that is not here. CreateObject("Excel.Application") creates the Application class below
' instead (Mono finds a class of the program by its ProgId); where the code asks
' Type.GetTypeFromProgID, which Mono does not have, the call site falls back to CreateObject.
' The code drives Excel late-bound (Object), so only the names matter: this holds only the members
' that the suite's code calls, and hands the workbook work on to ClosedXML, so that what the code
' writes lands in a real .xlsx file.
'   Application: Workbooks, Visible, DisplayAlerts, Application, Quit()
'   Workbooks: Add() (a new workbook with one sheet, "Sheet1"), Open(path)
'   Workbook: Sheets(i) / Worksheets(i or name) (also For Each), SaveAs(path), Close()
'   Worksheet: Name, Delete(), Range(address) (get, and set = its Value), Columns(i, "B" or "C:F"),
'              Rows(i or "12"), PageSetup
'   Range: Value (one value, or a 2-D array from the top left cell), MergeCells, Font (Bold,
'          Underline, Size), HorizontalAlignment, ShrinkToFit, Borders(edge).LineStyle,
'          ColumnWidth, AutoFit(), RowHeight
'   PageSetup: Orientation, Left/Right/Top/Bottom/Header/FooterMargin (points)
' Showing Excel (Visible = True) hands each workbook not yet saved to the user: it is saved as
' BookN.xlsx in the user's documents folder, the name Excel gives a new workbook.
' Other parts that drive Excel add the members they call to these classes, in the same way.
Imports System.IO
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

<ProgId("Excel.Application"), ComVisible(True)>
Public Class Application
    Public ReadOnly Property Workbooks As New Workbooks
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

    Public Function Add() As Workbook
        Dim book As New Workbook(New XLWorkbook())
        book.Book.AddWorksheet("Sheet1")
        Items.Add(book)
        Return book
    End Function

    Public Function Open(Filename As String) As Workbook
        Dim book As New Workbook(New XLWorkbook(Filename))
        Items.Add(book)
        Return book
    End Function
End Class

Public Class Workbook
    Friend ReadOnly Book As XLWorkbook
    ''' <summary>The file the workbook was last saved as; "" while it is new.</summary>
    Public Property FullName As String = ""

    Friend Sub New(book As XLWorkbook)
        Me.Book = book
    End Sub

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
End Class

Public Class Range
    Friend ReadOnly Cells As IXLRange
    Private ReadOnly byColumn As Boolean

    Friend Sub New(cells As IXLRange, Optional byColumn As Boolean = False)
        Me.Cells = cells
        Me.byColumn = byColumn
    End Sub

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

    Public WriteOnly Property RowHeight As Double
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
