' Lays out and prints a square cross table on a panel: a header row and column, one result cell
' for each pair of row and column, a diagonal of line cells and a footer column on the right. A
' derived class sets the size properties, classname, block and blTilt, then calls DrawLeague,
' which creates one SquareShape per cell, files them into rHeaders, cHeaders, rFooters and oItems
' and sizes the panel. Each SquareShape owns the labels, score boxes, diagonal line and win/lose
' mark laid over its rectangle, tags each with ShapePrint flags, and reports clicks through
' ClickSquare and DoubleClickSquare using the column and row encoded in its Name. PrintLeague
' later walks the same controls and shapes, draws those tagged for printing through PosCalc's
' offset-and-scale mapping, and returns the extent it covered.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.PowerPacks

''' <summary>
''' Concrete tables supply Headers, Items and the two click handlers; the four cell arrays stay
''' Nothing until DrawLeague has run, so derived code must call it before indexing them.
''' </summary>
Public MustInherit Class CLeague
    Inherits Panel

    ''' <summary>
    ''' Row header cells, indexed by row-1, with ColumnCount entries.
    ''' </summary>
    Protected rHeaders() As SquareShape
    ''' <summary>
    ''' Right-hand footer cell of each row, indexed by row-1.
    ''' </summary>
    Protected rFooters() As SquareShape
    ''' <summary>
    ''' Top-row cells indexed by column-1; it has ColumnCount+1 entries because the last one heads
    ''' the footer column and gets the fixed caption in DrawLeague.
    ''' </summary>
    Protected cHeaders() As SquareShape
    ''' <summary>
    ''' Result cells indexed (column-1, row-1); entries where both indices match hold the diagonal
    ''' line cells.
    ''' </summary>
    Protected oItems(,) As SquareShape

    ''' <summary>
    ''' Bit flags stored in the Tag of shapes and labels. PrintLeague only draws items carrying
    ''' PrintResult (8) and vertically centres labels carrying PrintCenter (16). DisplayAlways is
    ''' 1+2, PrintAlways 4+8, Always all four low bits; a Line cell's label tagged DisplayAlways Or
    ''' PrintCenter Or PrintResult holds 3+16+8 = 27, so it prints centred.
    ''' </summary>
    Private Enum ShapePrint
        None = 0
        DisplayStart = 1
        DisplayResult = 2
        PrintStart = 4
        PrintResult = 8
        PrintCenter = 16
        DisplayAlways = 3
        PrintAlways = 12
        Always = 15
    End Enum

    ''' <summary>
    ''' Set only by the constructor; it fixes the grid at ColumnCount rows and columns of result
    ''' cells.
    ''' </summary>
    Private iColumnCount As Integer = 0
    Public ReadOnly Property ColumnCount
        Get
            Return iColumnCount
        End Get
    End Property

    ''' <summary>
    ''' Read by DrawLeague for every non-header cell, so a derived class must set the sizes before
    ''' calling it; left at zero the cells have no extent.
    ''' </summary>
    Private iSqureHeight As Integer = 0
    Protected Property SquareHeight
        Get
            Return iSqureHeight
        End Get
        Set
            iSqureHeight = Value
        End Set
    End Property

    Private iSqureWidth As Integer = 0
    Protected Property SquareWidth
        Get
            Return iSqureWidth
        End Get
        Set
            iSqureWidth = Value
        End Set
    End Property

    Private iColumnHeaderHeight As Integer = 0
    Protected Property ColumnHeaderHeight
        Get
            Return iColumnHeaderHeight
        End Get
        Set
            iColumnHeaderHeight = Value
        End Set
    End Property

    Private iRowHeaderWidth As Integer = 0
    Protected Property RowHeaderWidth
        Get
            Return iRowHeaderWidth
        End Get
        Set
            iRowHeaderWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Width of the extra column to the right of the result cells; it is added into the panel width
    ''' by DrawLeague.
    ''' </summary>
    Private iRowFooterWidth As Integer = 0
    Protected Property RowFooterWidth
        Get
            Return iRowFooterWidth
        End Get
        Set
            iRowFooterWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Both are passed to EventClasses.IsNeedGamenoChanged in PrintLeague to decide whether a title
    ''' is printed; a block of "@" always prints, with a different fixed title.
    ''' </summary>
    Protected classname As String
    Protected block As String
    ''' <summary>
    ''' Read by DrawLeague for each diagonal cell: True gives OnlyLine cells, False gives Line cells
    ''' that carry a label.
    ''' </summary>
    Protected blTilt As Boolean = True

    ''' <summary>
    ''' The container's shape collection, saved by DrawLeague; PrintLeague iterates it, so
    ''' DrawLeague must come first.
    ''' </summary>
    Protected Shapes As ShapeCollection
    ''' <summary>
    ''' True makes the Click and DoubleClick handlers forward at once; False hands detection to the
    ''' MouseDown handler and the timer in SquareShape.
    ''' </summary>
    Protected DetectClickImmediate As Boolean = True

    ''' <summary>
    ''' The handler fills text ByRef; leaving it empty shows no tooltip.
    ''' </summary>
    Public Event NeedToolTipText(ByVal gameno As String, ByRef text As String)

    Protected Sub New(ByVal n As Integer)
        iColumnCount = n
    End Sub

    Default Public MustOverride Property Headers(ByVal index As Integer)

    Public MustOverride Property Items(ByVal x As Integer, ByVal y As Integer)

    Public MustOverride Sub ClickSquare(ByVal x As Integer, ByVal y As Integer)

    Public MustOverride Sub DoubleClickSquare(ByVal x As Integer, ByVal y As Integer)
    ''' <summary>
    ''' Builds rows 0 to ColumnCount and columns 0 to ColumnCount+1, starting 5 pixels in from the
    ''' top-left corner; with ColumnCount 4 that is 5 rows of 6 cells, 30 shapes in all.
    ''' </summary>
    Protected Sub DrawLeague(Optional ByVal needTooltip As Boolean = False)
        Dim pos_x As Integer = 5
        Dim pos_y As Integer = 5

        Dim shape As SquareShape

        ' The container fills the panel; shapes only join it through AddRange at the end, so while
        ' SquareContent runs below each cell still has no Parent.
        Dim ct As ShapeContainer = New ShapeContainer With {.Dock = DockStyle.Fill}
        If needTooltip Then tip = New ToolTip
        Me.Controls.Add(ct)

        ' One slot per cell, (n+1)*(n+2) in total; with n = 3 that is 4*5 = 20 slots, indices 0 to
        ' 19.
        Dim shps((iColumnCount + 1) * (iColumnCount + 1 + 1) - 1) As Microsoft.VisualBasic.PowerPacks.Shape
        ReDim rHeaders(iColumnCount - 1)
        ReDim cHeaders(iColumnCount)
        ReDim rFooters(iColumnCount - 1)
        ReDim oItems(iColumnCount - 1, iColumnCount - 1)
        For row = 0 To iColumnCount
            For column = 0 To iColumnCount + 1
                ' Column 0 takes the row header width and row 0 the column header height; other
                ' cells take the square size, and the footer column's width is replaced on the
                ' next line.
                shape = New SquareShape(Me) With
                    {
                        .Width = IIf(column = 0, iRowHeaderWidth, iSqureWidth),
                        .Height = IIf(row = 0, iColumnHeaderHeight, iSqureHeight)
                    }
                If column = iColumnCount + 1 Then shape.Width = iRowFooterWidth
                shape.Left = pos_x
                shape.Top = pos_y
                ' Encodes zero-based indices with -1 for headers: row 0 column 0 gives "C-1R-1",
                ' row 2 column 3 gives "C2R1". The click handlers split on 'R' to recover them, so
                ' this format must stay.
                shape.Name = "C" & CType(column - 1, String) & "R" & CType(row - 1, String)

                ' The diagonal test comes first and the footer test before the header test, so the
                ' top-right cell (row 0, last column) becomes a Footer cell rather than a Header.
                If row > 0 AndAlso row = column Then
                    shape.SquareContent = IIf(blTilt, SquareShape.EnumSquareContent.OnlyLine, SquareShape.EnumSquareContent.Line)
                ElseIf column = iColumnCount + 1 Then
                    shape.SquareContent = SquareShape.EnumSquareContent.Footer
                ElseIf row = 0 OrElse column = 0 Then
                    shape.SquareContent = SquareShape.EnumSquareContent.Header
                Else
                    shape.SquareContent = SquareShape.EnumSquareContent.Text
                    ' Tooltips are hooked only to result cells, and only when tip was created
                    ' above, so SetTooTip never runs without a ToolTip.
                    If needTooltip Then AddHandler shape.NeedToolTip, AddressOf SetTooTip
                End If
                shps(row * (iColumnCount + 1 + 1) + column) = shape

                ' Every cell but the footer moves x right by its width; after the footer the row
                ' is done, so x returns to 5 and y drops by that row's height.
                If column < iColumnCount + 1 Then
                    pos_x += shape.Width
                Else
                    pos_x = 5
                    pos_y += shape.Height
                End If

                ' Distributes the cell into the arrays by position; the corner cell (row 0, column
                ' 0) is stored in none of them.
                If column > 0 Then
                    If row > 0 Then
                        If column < iColumnCount + 1 Then
                            oItems(column - 1, row - 1) = shape
                        Else
                            rFooters(row - 1) = shape
                        End If
                    Else
                        cHeaders(column - 1) = shape
                    End If
                ElseIf row > 0 Then
                    rHeaders(row - 1) = shape
                End If
            Next
        Next
        ' cHeaders(iColumnCount) is the cell above the footer column.
        cHeaders(iColumnCount).Text = "順位"
        ' Adding the shapes sets their Parent, which fires SquareShape_ParentChanged: each cell's
        ' main label moves from the panel into the container and any diagonal line joins the
        ' shapes. The red score labels stay directly on the panel.
        ct.Shapes.AddRange(shps)
        Shapes = ct.Shapes

        ' Adds the 5-pixel margin on both sides; with header height 30, square height 40 and 4
        ' columns the panel is 30+160+10 = 200 high.
        Me.Height = iColumnHeaderHeight + iColumnCount * iSqureHeight + 10
        Me.Width = iRowHeaderWidth + iColumnCount * iSqureWidth + iRowFooterWidth + 10
    End Sub

    Private tip As ToolTip
    ''' <summary>
    ''' Asks the host for the tooltip of the hovered cell's game number and shows it for 3.5
    ''' seconds.
    ''' </summary>
    Private Sub SetTooTip(ByVal sender As Label, ByVal gameno As String)
        Dim tooltip As String = ""
        RaiseEvent NeedToolTipText(gameno, tooltip)
        If tooltip <> "" Then
            tip.Show(tooltip, sender, 3500)
        End If
    End Sub
    ''' <summary>
    ''' Draws the table onto g at (x, y), scaled by hratio and vratio; with blDraw False nothing is
    ''' drawn and only the covered extent is measured. blTeam shifts named labels left, and the
    ''' returned size reaches the lowest text bottom and the right and bottom edges of the cell
    ''' rectangles.
    ''' </summary>
    Public Function PrintLeague(ByVal g As Graphics, ByVal x As Integer, ByVal y As Integer, ByVal blDraw As Boolean, ByVal blTeam As Boolean, ByVal hratio As Single, ByVal vratio As Single, ByVal EventClasses As EventClassCollection) As SizeF
        Dim s As Size = New Size(0, 0)
        Dim ftTitle As Font = New Font(Common.PrintTitleFont, FontStyle.Regular)
        Dim ft As Font = New Font(Common.PrintNormalFont, FontStyle.Regular)
        ' The title is printed for the "@" block or when IsNeedGamenoChanged returns False, and
        ' only when drawing.
        If block = "@" OrElse EventClasses.IsNeedGamenoChanged(classname, block) = False Then
            If blDraw Then
                g.DrawString(IIf(block = "@", "決勝リーグ", block & " ブロック"), ftTitle, Brushes.Black, x + 5, y + 5)
            End If
        End If
        ' The offsets subtract 5 scaled pixels so the panel's 5-pixel margin does not reach the
        ' page.
        Dim xy As PosCalc = New PosCalc(Me.PointToScreen(Me.Location), x - 5 * hratio, y - 5 * vratio, hratio, vratio)
        ' Labels sitting directly on the panel are the score boxes; the rest of the labels live
        ' inside the ShapeContainer and are handled in its case.
        For Each c As Control In Me.Controls
            Dim p As Point = Me.PointToScreen(c.Location)
            Dim sf As SizeF = New SizeF(0, 0)
            Select Case c.GetType().Name
                Case "Label"
                    ' Only labels tagged with PrintResult are measured or drawn; they go at their
                    ' mapped position without centring.
                    If (c.Tag And ShapePrint.PrintResult) > 0 Then
                        sf = g.MeasureString(c.Text, ft, 300)
                        If blDraw Then
                            Using br As New SolidBrush(c.ForeColor)
                                g.DrawString(c.Text, ft, br, xy.GetPos(p))
                            End Using
                        End If
                    End If
                Case "ShapeContainer"
                    For Each rc As Control In c.Controls
                        If (rc.Tag And ShapePrint.PrintResult) > 0 Then
                            p = Me.PointToScreen(rc.Location)
                            Select Case rc.GetType().Name
                                Case "Label"
                                    sf = g.MeasureString(rc.Text, ft, 300)
                                    Dim p2 As Integer = 0
                                    ' When team names are printed, a label whose Name is set and
                                    ' differs from its Text is moved 8 pixels left.
                                    If blTeam AndAlso rc.Name <> "" AndAlso rc.Text <> "" AndAlso rc.Name <> rc.Text Then
                                        p2 = 8
                                    End If
                                    ' With PrintCenter the text is lowered by half the spare
                                    ' height: a label 40 high with text 16 high starts 12 lower.
                                    Dim tp = New Point(p.X - p2, p.Y + IIf((rc.Tag And ShapePrint.PrintCenter) > 0, (rc.Height - sf.Height) \ 2, 0))
                                    ' The cell width passed on lets DrawLeftJustify squeeze text
                                    ' that does not fit.
                                    If blDraw = True Then DrawLeftJustify(g, rc, ft, rc.ForeColor, xy.GetPos(tp), xy.GetRect(Me.RectangleToScreen(rc.Bounds)).Width)
                            End Select
                            ' Keeps the deepest text bottom seen so far, as measured text height
                            ' plus the label's scaled vertical offset.
                            If s.Height < sf.Height + xy.GetSize(p).Height Then
                                s.Height = sf.Height + xy.GetSize(p).Height
                            End If

                        End If
                    Next
            End Select

            If s.Height < sf.Height + xy.GetSize(p).Height Then
                s.Height = sf.Height + xy.GetSize(p).Height
            End If
        Next
        ' Shapes are told apart by runtime type name; only those tagged with PrintResult are
        ' drawn, each with a 1.5-wide pen in its own border colour.
        For Each c As Shape In Shapes
            If (c.Tag And ShapePrint.PrintResult) <> 0 Then
                Dim p As Pen = New Pen(c.BorderColor, 1.5)
                Select Case c.GetType.Name
                    Case "LineShape"
                        Dim l As LineShape = CType(c, LineShape)
                        Dim p1 As Point = Me.PointToScreen(New Point(l.X1, l.Y1))
                        Dim p2 As Point = Me.PointToScreen(New Point(l.X2, l.Y2))
                        If blDraw Then g.DrawLine(p, xy.GetPos(p1), xy.GetPos(p2))
                    Case "SquareShape"
                        Dim r As RectangleF = xy.GetRect(Me.RectangleToScreen(CType(c, RectangleShape).Bounds))
                        If blDraw Then g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height)
                        ' Only the cell rectangles widen the returned extent; marks and lines lie
                        ' inside them.
                        If s.Width < r.Right Then s.Width = r.Right
                        If s.Height < r.Bottom Then s.Height = r.Bottom
                    ' The cross is drawn from the mark's own corners as both diagonals; its
                    ' companion line has no Tag, so the PrintResult test filters it out and it is
                    ' not drawn twice.
                    Case "XMark"
                        Dim l As LineShape = CType(c, LineShape)
                        Dim p1 As Point = Me.PointToScreen(New Point(l.X1, l.Y1))
                        Dim p2 As Point = Me.PointToScreen(New Point(l.X2, l.Y2))
                        Dim p3 As Point = Me.PointToScreen(New Point(l.X1, l.Y2))
                        Dim p4 As Point = Me.PointToScreen(New Point(l.X2, l.Y1))
                        If blDraw Then g.DrawLine(p, xy.GetPos(p1), xy.GetPos(p2))
                        If blDraw Then g.DrawLine(p, xy.GetPos(p3), xy.GetPos(p4))

                    Case "OvalShape"
                        Dim r As RectangleF = xy.GetRect(Me.RectangleToScreen(CType(c, OvalShape).Bounds))
                        If blDraw Then g.DrawEllipse(p, r)
                End Select
                p.Dispose()
            End If
        Next
        ftTitle.Dispose()
        ft.Dispose()
        Return s
    End Function

    ''' <summary>
    ''' Draws a label's text at pt; an unnamed label whose text is wider than width is squeezed
    ''' horizontally to fit, and any other text is drawn as is.
    ''' </summary>
    Private Sub DrawLeftJustify(ByVal g As Graphics, ByVal cnt As Control, ByVal ft As Font, ByVal cl As Color, ByVal pt As PointF, ByVal width As Single)
        Dim sf = g.MeasureString(cnt.Text, ft)
        ' Only labels without a Name are squeezed; named labels keep their natural width.
        If cnt.Name = "" AndAlso sf.Width > width Then
            Dim rf As RectangleF = New RectangleF(pt.X + 4, pt.Y, width, sf.Height)
            Dim taInfo As Utility.TextAlignmentStyleInfo = New Utility.TextAlignmentStyleInfo
            With taInfo
                .Style = Utility.TextAlignmentStyle.Justify
            End With
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            g.PixelOffsetMode = PixelOffsetMode.HighQuality
            Dim tf As Matrix = g.Transform
            ' Shrinks x so that 90% of the measured width fills the cell: text 200 wide in a cell
            ' 90 wide gives CInt(180), a factor of 0.5. The X position is divided by the same
            ' factor so that after scaling it lands at pt.X + 4.
            g.ScaleTransform(width / CInt(sf.Width * 0.9), 1)
            rf.X = rf.X * (CInt(sf.Width * 0.9) / width)
            rf.Width = sf.Width
            Utility.DrawJapaneseString(g, cnt.Text, ft, cl, rf, taInfo)
            ' The page's transform is put back (a printed page may have its own, e.g. 001's MonoPrint).
            ' TextRenderingHint and PixelOffsetMode stay changed for later drawing.
            g.Transform = tf
        Else
            Using br As New SolidBrush(cl)
                g.DrawString(cnt.Text, ft, br, pt)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Maps panel positions onto the page: subtracts the stored origin, scales by the two ratios
    ''' and adds the page offset.
    ''' </summary>
    Private Class PosCalc
        Private posx, posy As Single
        Private parentpos As Point
        Private h, v As Single
        Public Sub New(ByVal parent As Point, ByVal x As Single, ByVal y As Single, ByVal hratio As Single, ByVal vratio As Single)
            posx = x
            posy = y
            parentpos = parent
            h = hratio
            v = vratio
        End Sub
        ''' <summary>
        ''' With origin (100,50), ratios 0.5 and offset (10,20), point (120,80) becomes (20,30)*0.5
        ''' + (10,20) = (20,35).
        ''' </summary>
        Public Function GetPos(ByVal child As Point) As PointF
            Dim parent As Point = Point.Subtract(child, CType(parentpos, Size))
            Return New PointF(parent.X * h + posx, parent.Y * v + posy)
        End Function
        Public Function GetRect(ByVal child As Rectangle) As RectangleF
            Return New RectangleF(GetPos(child.Location), New SizeF(child.Size.Width * h, child.Size.Height * v))
        End Function
        ''' <summary>
        ''' Like GetPos but without the page offset, giving the scaled distance from the origin as a
        ''' size.
        ''' </summary>
        Public Function GetSize(ByVal child As Point) As SizeF
            Dim parent As SizeF = Size.Subtract(CType(child, Size), CType(parentpos, Size))
            Return New SizeF(parent.Width * h, parent.Height * v)
        End Function
    End Class

    ''' <summary>
    ''' One table cell: a rectangle with a border width of 2, plus whichever overlays SquareContent
    ''' creates, all kept aligned with it when it moves or resizes.
    ''' </summary>
    Protected Class SquareShape
        Inherits RectangleShape

        Public Enum EnumWinmark
            Win
            Lose
            None
        End Enum

        ''' <summary>
        ''' A cross made of this line and a companion line ln drawn along the other diagonal, kept
        ''' in the same container.
        ''' </summary>
        Private Class XMark
            Inherits LineShape

            Private ln As LineShape
            Public Sub New()
                ln = New LineShape
            End Sub

            ''' <summary>
            ''' Width and Height move only the end point, so the start point stays fixed.
            ''' </summary>
            Public Property Width As Integer
                Get
                    Return Math.Abs(X2 - X1)
                End Get
                Set(ByVal value As Integer)
                    X2 = X1 + value
                End Set
            End Property

            Public Property Height As Integer
                Get
                    Return Math.Abs(Y2 - Y1)
                End Get
                Set(ByVal value As Integer)
                    Y2 = Y1 + value
                End Set
            End Property

            ''' <summary>
            ''' Left and Top move the start point and then restore the size, so setting Width and
            ''' Height before Left and Top (as the Winmark setter does) keeps a square cross.
            ''' </summary>
            Public Property Left As Integer
                Get
                    Return X1
                End Get

                Set(ByVal value As Integer)
                    Dim w As Integer = Me.Width
                    X1 = value
                    X2 = w + X1
                End Set
            End Property

            Public Property Top As Integer
                Get
                    Return Y1
                End Get

                Set(ByVal value As Integer)
                    Dim h As Integer = Me.Height
                    Y1 = value
                    Y2 = Y1 + h
                End Set
            End Property

            ''' <summary>
            ''' Sets the colour and width on both lines so the two diagonals match.
            ''' </summary>
            Public Property Color
                Get
                    Return BorderColor
                End Get
                Set(ByVal value)
                    BorderColor = value
                    ln.BorderColor = value
                End Set
            End Property

            Public Property LineWidth
                Get
                    Return BorderWidth
                End Get
                Set(ByVal value)
                    BorderWidth = value
                    ln.BorderWidth = value
                End Set
            End Property
            ''' <summary>
            ''' Keeps ln in whatever container holds the cross and takes it out when the cross is
            ''' removed.
            ''' </summary>
            Private Sub XMark_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ParentChanged
                If Parent Is Nothing Then
                    If ln.Parent IsNot Nothing Then
                        ln.Parent.Shapes.Remove(ln)
                    End If
                Else
                    Parent.Shapes.Add(ln)
                End If
            End Sub
            ''' <summary>
            ''' ln runs from (X2, Y1) to (X1, Y2), crossing this line's diagonal; each point change
            ''' copies the new coordinates over.
            ''' </summary>
            Private Sub XMark_StartPointChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.StartPointChanged
                ln.X2 = X1
                ln.Y1 = Y1
            End Sub

            Private Sub XMark_EndPointChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EndPointChanged
                ln.X1 = X2
                ln.Y2 = Y2
            End Sub
        End Class

        ''' <summary>
        ''' State of the delayed click detection used when DetectClickImmediate is False.
        ''' </summary>
        Private isFirstClick As Boolean = True
        Private isDoubleClick As Boolean = False
        ''' <summary>
        ''' The tick handler adds 100 ms per tick, matching the Timer's default interval, which is
        ''' never changed here.
        ''' </summary>
        WithEvents doubleClickTimer As Timer = New Timer()
        Private milliseconds As Integer = 0
        Private WithEvents lbl As Label = Nothing
        ''' <summary>
        ''' The red score boxes left and right of the main label; both exist only for Text cells.
        ''' </summary>
        Private point(1) As Label
        ''' <summary>
        ''' Diagonal line of Line and OnlyLine cells; hidden for Line cells and printed only by
        ''' flag.
        ''' </summary>
        Private line As LineShape = Nothing
        ''' <summary>
        ''' The table that receives the clicks and whose Controls hold the labels created before the
        ''' cell has a Parent.
        ''' </summary>
        Private Owner As CLeague = Nothing
        ''' <summary>
        ''' The current win or lose mark, an OvalShape or an XMark, or Nothing.
        ''' </summary>
        Private wm As Shape = Nothing
        ''' <summary>
        ''' Passed to the NeedToolTip handler when the label is hovered.
        ''' </summary>
        Public Gameno As String = ""

        ''' <summary>
        ''' Switches the overlays for a cell type, creating what is missing, disposing what the type
        ''' no longer uses and setting the print tags. When the cell has no Parent yet, new lines
        ''' are only added later by SquareShape_ParentChanged.
        ''' </summary>
        Public WriteOnly Property SquareContent As EnumSquareContent
            Set(value As EnumSquareContent)
                Select Case value
                    ' A bare diagonal: the line is visible, labels are removed, and everything is
                    ' tagged Always so it both shows and prints.
                    Case EnumSquareContent.OnlyLine
                        If line Is Nothing Then
                            line = New LineShape With {.X1 = Left, .X2 = Right, .Y1 = Top, .Y2 = Bottom}
                            If Parent IsNot Nothing Then
                                Parent.Shapes.Add(line)
                            End If
                        End If
                        If lbl IsNot Nothing Then
                            Owner.Controls.Remove(lbl)
                            lbl.Dispose()
                            lbl = Nothing
                        End If
                        If point(0) IsNot Nothing Then
                            Owner.Controls.Remove(point(0))
                            point(0).Dispose()
                            point(0) = Nothing
                            Owner.Controls.Remove(point(1))
                            point(1).Dispose()
                            point(1) = Nothing
                        End If
                        Tag = ShapePrint.Always
                        CType(line, Shape).Tag = ShapePrint.Always
                    ' A label over the whole cell plus an invisible line tagged only PrintStart,
                    ' so PrintLeague, which checks PrintResult, skips the line and prints the
                    ' centred label.
                    Case EnumSquareContent.Line
                        If lbl Is Nothing Then
                            lbl = New Label With {.Dock = DockStyle.None, .AutoSize = False, .Left = Left + BorderWidth, .Top = Top + BorderWidth, .Width = Width - BorderWidth * 2, .Height = Height - BorderWidth * 2, .TextAlign = ContentAlignment.MiddleCenter}
                            If Owner IsNot Nothing Then Owner.Controls.Add(lbl)
                        End If
                        If line Is Nothing Then
                            line = New LineShape With {.X1 = Left, .X2 = Right, .Y1 = Top, .Y2 = Bottom, .Visible = False}
                            If Parent IsNot Nothing Then
                                Parent.Shapes.Add(line)
                            End If
                        End If
                        If point(0) IsNot Nothing Then
                            Owner.Controls.Remove(point(0))
                            point(0).Dispose()
                            point(0) = Nothing
                            Owner.Controls.Remove(point(1))
                            point(1).Dispose()
                            point(1) = Nothing
                        End If
                        Me.Tag = ShapePrint.Always
                        lbl.Tag = ShapePrint.DisplayAlways Or ShapePrint.PrintCenter Or ShapePrint.PrintResult
                        CType(line, Shape).Tag = ShapePrint.PrintStart
                    ' Layout for an inner width of 80 and height of 60: each score box is 10 wide
                    ' and 20 high, placed in the middle third. The main label sits between them
                    ' and is as wide as the sample string plus 2.
                    Case EnumSquareContent.Text
                        If lbl Is Nothing Then
                            point(0) = New Label With {.Dock = DockStyle.None, .AutoSize = False, .Left = Left + BorderWidth, .Top = CInt(Top + BorderWidth + (Me.ClientSize.Height / 3)), .Width = CInt(Me.ClientSize.Width / 8), .ForeColor = Color.Red, .Height = CInt(Me.ClientSize.Height / 3), .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font(Common.NormalFont.OriginalFontName, Common.NormalFont.Size + 1, FontStyle.Bold)}
                            lbl = New Label With {.Dock = DockStyle.None, .AutoSize = False, .Left = point(0).Right, .Top = Top + BorderWidth, .Height = Height - BorderWidth * 2, .Font = Common.NormalFont, .TextAlign = ContentAlignment.MiddleLeft}
                            Using gr As Graphics = lbl.CreateGraphics()
                                lbl.Width = gr.MeasureString("20x－20x", lbl.Font).ToSize().Width + 2
                            End Using
                            point(1) = New Label With {.Dock = DockStyle.None, .AutoSize = False, .Left = lbl.Right, .Top = CInt(Top + BorderWidth + (Me.ClientSize.Height / 3)), .Width = CInt(Me.ClientSize.Width / 8), .ForeColor = Color.Red, .Height = CInt(Me.ClientSize.Height / 3), .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font(Common.NormalFont.OriginalFontName, Common.NormalFont.Size + 1, FontStyle.Bold)}
                            If Owner IsNot Nothing Then
                                Owner.Controls.Add(point(0))
                                Owner.Controls.Add(point(1))
                                Owner.Controls.Add(lbl)
                            End If
                        End If
                        If line IsNot Nothing Then
                            Parent.Shapes.Remove(line)
                            line.Dispose()
                            line = Nothing
                        End If
                        Me.Tag = ShapePrint.Always
                        point(0).Tag = ShapePrint.DisplayAlways Or ShapePrint.PrintResult
                        point(1).Tag = ShapePrint.DisplayAlways Or ShapePrint.PrintResult
                        lbl.Tag = ShapePrint.Always Or ShapePrint.PrintCenter
                    ' Header and footer cells get a full-size label; only footers centre their
                    ' text and only footers drop the display-start and print-start bits.
                    Case EnumSquareContent.Header, EnumSquareContent.Footer
                        If lbl Is Nothing Then
                            lbl = New Label With {.Dock = DockStyle.None, .AutoSize = False, .Left = Left + BorderWidth, .Top = Top + BorderWidth, .Width = Width - BorderWidth * 2, .Height = Height - BorderWidth * 2}
                            If value = EnumSquareContent.Footer Then
                                lbl.TextAlign = ContentAlignment.MiddleCenter
                            End If
                            If Owner IsNot Nothing Then Owner.Controls.Add(lbl)
                        End If
                        If line IsNot Nothing Then
                            Parent.Shapes.Remove(line)
                            line.Dispose()
                            line = Nothing
                        End If
                        If value = EnumSquareContent.Header Then
                            lbl.Tag = ShapePrint.Always
                            Me.Tag = ShapePrint.Always
                        ElseIf value = EnumSquareContent.Footer Then
                            lbl.Tag = ShapePrint.DisplayAlways Or ShapePrint.PrintCenter Or ShapePrint.PrintResult
                            Me.Tag = ShapePrint.DisplayAlways Or ShapePrint.PrintResult
                        End If
                    ' Removes every overlay and clears the tag, so the cell is neither printed nor
                    ' marked.
                    Case EnumSquareContent.None
                        If line IsNot Nothing AndAlso Parent.Shapes.Contains(line) Then
                            Parent.Shapes.Remove(line)
                            line.Dispose()
                            line = Nothing
                        End If
                        If lbl IsNot Nothing Then
                            Owner.Controls.Remove(lbl)
                            lbl.Dispose()
                            lbl = Nothing
                        End If
                        If point(0) IsNot Nothing Then
                            Owner.Controls.Remove(point(0))
                            point(0).Dispose()
                            point(0) = Nothing
                            Owner.Controls.Remove(point(1))
                            point(1).Dispose()
                            point(1) = Nothing
                        End If
                        Me.Tag = ShapePrint.None
                End Select
            End Set
        End Property

        Public Enum EnumSquareContent
            Line
            OnlyLine
            Text
            Header
            Footer
            None
        End Enum
        ''' <summary>
        ''' Reports the mark by its runtime type name: an XMark is Lose and an OvalShape is Win.
        ''' </summary>
        Public Property Winmark As EnumWinmark
            Get
                If wm Is Nothing Then Return EnumWinmark.None
                If wm.GetType().Name = "XMark" Then Return EnumWinmark.Lose
                If wm.GetType().Name = "OvalShape" Then Return EnumWinmark.Win
            End Get
            Set(value As EnumWinmark)
                ' The old mark is taken out of the container first; a cross's ParentChanged
                ' handler then removes its companion line as well.
                If wm IsNot Nothing Then
                    Me.Parent.Shapes.Remove(wm)
                End If
                Select Case value
                    Case EnumWinmark.Win
                        ' The mark is a third of the cell height on each side, in the middle third
                        ' vertically, starting three quarters across; a cell 60 high and 80 wide
                        ' at (0,0) gets a 20-by-20 mark at (60,20).
                        wm = New OvalShape With {
                            .Width = CInt(Me.Height / 3),
                            .Height = CInt(Me.Height / 3),
                            .Top = CInt(Me.Top + Me.Height / 3),
                            .Left = CInt(Me.Left + Me.Width * 3 / 4),
                            .BorderWidth = 2,
                            .BorderColor = Color.Red,
                            .Tag = ShapePrint.DisplayAlways Or ShapePrint.PrintResult
                        }
                    Case EnumWinmark.Lose
                        wm = New XMark With {
                            .Width = CInt(Me.Height / 3),
                            .Height = CInt(Me.Height / 3),
                            .Top = CInt(Me.Top + Me.Height / 3),
                            .Left = CInt(Me.Left + Me.Width * 3 / 4),
                            .LineWidth = 2,
                            .Color = Color.Red,
                            .Tag = ShapePrint.DisplayAlways Or ShapePrint.PrintResult
                        }
                    Case EnumWinmark.None
                        wm = Nothing
                End Select
                If wm IsNot Nothing Then
                    Me.Parent.Shapes.Add(wm)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Text, TextName, Color and Font all work on the main label; without one they return an
        ''' empty string or Nothing, and setting them does nothing.
        ''' </summary>
        Public Property Text As String
            Get
                If lbl Is Nothing Then
                    Return ""
                Else
                    Return lbl.Text
                End If
            End Get
            Set(ByVal value As String)
                If lbl IsNot Nothing Then
                    lbl.Text = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' PrintLeague compares this Name with the Text to decide on the team shift, and leaves
        ''' unnamed labels open to squeezing.
        ''' </summary>
        Public Property TextName As String
            Get
                If lbl Is Nothing Then
                    Return ""
                Else
                    Return lbl.Name
                End If
            End Get
            Set(ByVal value As String)
                If lbl IsNot Nothing Then
                    lbl.Name = value
                End If
            End Set
        End Property

        Public Property Color As Color
            Get
                If lbl Is Nothing Then
                    Return Nothing
                Else
                    Return lbl.ForeColor
                End If
            End Get
            Set(ByVal value As Color)
                If lbl IsNot Nothing Then
                    lbl.ForeColor = value
                End If
            End Set
        End Property

        Public Property Font As Font
            Get
                If lbl Is Nothing Then
                    Return Nothing
                Else
                    Return lbl.Font
                End If
            End Get
            Set(ByVal value As Font)
                If lbl IsNot Nothing Then
                    lbl.Font = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Shows the two scores in the red boxes; -1 blanks a side, and cells without score boxes
        ''' ignore the call.
        ''' </summary>
        Public Sub points(ByVal lp As Integer, ByVal rp As Integer)
            If point(0) IsNot Nothing Then
                point(0).Text = CType(IIf(lp = -1, "", lp), String)
                point(1).Text = CType(IIf(rp = -1, "", rp), String)
            End If
        End Sub

        ''' <summary>
        ''' The owner must be given here because the click handlers and the label placement in
        ''' SquareContent use it.
        ''' </summary>
        Friend Sub New(ByVal cl As CLeague)
            MyBase.New()
            Owner = cl
            BorderWidth = 2
        End Sub

        ''' <summary>
        ''' Parses "C&lt;x&gt;R&lt;y&gt;" from Name, so header cells report -1 indices; a click on
        ''' the shape or on its label gives the same result.
        ''' </summary>
        Private Sub SquareShape_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MyBase.Click, lbl.Click
            If Owner.DetectClickImmediate Then
                Dim vl = Me.Name.Split("R"c)
                Owner.ClickSquare(CInt(vl(0).Substring(1)), CInt(vl(1)))
            End If
        End Sub

        Private Sub SquareShape_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MyBase.DoubleClick, lbl.DoubleClick
            If Owner.DetectClickImmediate Then
                Dim vl = Me.Name.Split("R"c)
                Owner.DoubleClickSquare(CInt(vl(0).Substring(1)), CInt(vl(1)))
            End If
        End Sub

        ''' <summary>
        ''' Moves the label to the cell's corner and the line to its new bounds.
        ''' </summary>
        Private Sub SquareShape_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MyBase.LocationChanged
            If lbl IsNot Nothing Then
                lbl.Left = Left
                lbl.Top = Top
            End If
            If line IsNot Nothing Then
                line.X1 = Left
                line.X2 = Right
                line.Y1 = Top
                line.Y2 = Bottom
            End If
        End Sub

        ''' <summary>
        ''' Once the cell joins a container, its label is moved into that container's Controls and
        ''' its line joins the same shapes.
        ''' </summary>
        Private Sub SquareShape_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MyBase.ParentChanged
            If Parent IsNot Nothing Then
                If lbl IsNot Nothing Then
                    CType(Parent, Control).Controls.Add(lbl)
                End If
                If line IsNot Nothing Then
                    Parent.Shapes.Add(line)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Gives the label the cell's full size and refits the line to the new bounds.
        ''' </summary>
        Private Sub SquareShape_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MyBase.SizeChanged
            If lbl IsNot Nothing Then
                lbl.Width = Width
                lbl.Height = Height
            End If
            If line IsNot Nothing Then
                line.X1 = Left
                line.X2 = Right
                line.Y1 = Top
                line.Y2 = Bottom
            End If
        End Sub

        ''' <summary>
        ''' The double-click tolerance area around the first press, in the coordinates of the
        ''' control that was pressed.
        ''' </summary>
        Private be As Rectangle
        ''' <summary>
        ''' The first press records the area and starts the timer; a later press inside the area
        ''' before the double-click time marks a double click, which is then reported by the tick
        ''' handler.
        ''' </summary>
        Private Sub Form1_MouseDown(ByVal sender As Object, _
            ByVal e As MouseEventArgs) Handles MyBase.MouseDown, lbl.MouseDown

            If Not Owner.DetectClickImmediate Then
                If isFirstClick Then
                    isFirstClick = False
                    be = New Rectangle(CInt(e.X - System.Windows.Forms.SystemInformation.DoubleClickSize.Width / 2), CInt(e.Y - System.Windows.Forms.SystemInformation.DoubleClickSize.Height / 2), System.Windows.Forms.SystemInformation.DoubleClickSize.Width, System.Windows.Forms.SystemInformation.DoubleClickSize.Height)
                    doubleClickTimer.Start()
                Else
                    If be.Contains(e.Location) Then
                        If milliseconds < SystemInformation.DoubleClickTime Then
                            isDoubleClick = True
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Once DoubleClickTime has elapsed (with 500 ms, after 5 ticks), it reports a double or a
        ''' single click and resets the state for the next press.
        ''' </summary>
        Private Sub doubleClickTimer_Tick(ByVal sender As Object, _
              ByVal e As System.EventArgs) Handles doubleClickTimer.Tick
            milliseconds += 100

            If milliseconds >= SystemInformation.DoubleClickTime Then
                doubleClickTimer.Stop()
                Dim vl = Me.Name.Split("R"c)
                If isDoubleClick Then
                    Owner.DoubleClickSquare(CInt(vl(0).Substring(1)), CInt(vl(1)))
                Else
                    Owner.ClickSquare(CInt(vl(0).Substring(1)), CInt(vl(1)))
                End If
                isFirstClick = True
                isDoubleClick = False
                milliseconds = 0
            End If
        End Sub

        ''' <summary>
        ''' Raised with the hovered label and Gameno; DrawLeague wires it to SetTooTip only for
        ''' result cells when tooltips are wanted.
        ''' </summary>
        Public Event NeedToolTip(ByVal sender As Label, ByVal gameno As String)
        Public Sub Label_MouseHover(sender As Object, e As EventArgs) Handles lbl.MouseHover
            RaiseEvent NeedToolTip(sender, Gameno)
        End Sub
    End Class
End Class
