''' <summary>
''' チェックボックスの後ろに文字列を表示するセル
''' Value は表示する文字列（改行で2行まで）、Checked はチェックの状態。
''' 値はセル自身が持つので、VirtualMode のグリッドでも CellValueNeeded を使わない。
''' </summary>
Public Class DataGridViewCheckBoxLabelCell
    Inherits DataGridViewCheckBoxCell

    ''' <summary>
    ''' Margin in pixels, used left of the box, between the box and the text, and around the
    ''' preferred size (four pads across, two down).
    ''' </summary>
    Private Const Pad As Integer = 3
    ''' <summary>
    ''' The text and the check state live in the cell itself; GetValue returns only the text, and
    ''' the check state reaches Paint through GetFormattedValue.
    ''' </summary>
    Protected _text As String = ""
    Protected blChecked As Boolean
    Private _align As HorizontalAlignment = HorizontalAlignment.Left
    ''' <summary>
    ''' Box rectangle relative to the cell's top-left, recomputed on every Paint; until the first
    ''' Paint it is empty, so OnMouseDown never reports a press.
    ''' </summary>
    Private _area As Rectangle

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property Checked As Boolean
        Get
            Return blChecked
        End Get
        Set(value As Boolean)
            blChecked = value
            Redraw()
        End Set
    End Property

    Public Property TextAlign As HorizontalAlignment
        Get
            Return _align
        End Get
        Set(value As HorizontalAlignment)
            _align = value
            Redraw()
        End Set
    End Property

    ''' <summary>チェックボックスの位置（セルの左上からの相対位置）</summary>
    Public ReadOnly Property CheckBoxArea As Rectangle
        Get
            Return _area
        End Get
    End Property

    ''' <summary>
    ''' The getter always reports String, whatever the setter passed to the base cell.
    ''' </summary>
    Public Overrides Property ValueType As Type
        Get
            Return GetType(String)
        End Get
        Set(value As Type)
            MyBase.ValueType = value
        End Set
    End Property

    Public Overrides Function Clone() As Object
        ' MyBase.Clone copies the base cell's state, so the fields declared here are copied by
        ' hand; _area and CheckBoxState are not copied, and _area is rebuilt on the next Paint.
        Dim c As DataGridViewCheckBoxLabelCell = MyBase.Clone()
        c._text = _text
        c.blChecked = blChecked
        c._align = _align
        Return c
    End Function

    ''' <summary>最後のマウス押下がチェックボックスの上ならPressed</summary>
    Public CheckBoxState As VisualStyles.PushButtonState = VisualStyles.PushButtonState.Normal

    Protected Overrides Sub OnMouseDown(e As DataGridViewCellMouseEventArgs)
        ' Pressed only when the cell has text and the press lands inside the box; e.Location and
        ' _area are both cell-relative, so no offset is needed.
        CheckBoxState = If(_text <> "" AndAlso _area.Contains(e.Location), VisualStyles.PushButtonState.Pressed, VisualStyles.PushButtonState.Normal)
        MyBase.OnMouseDown(e)
    End Sub

    Private Sub Redraw()
        ' Skips invalidation for a cell that is not in a grid or has index -1, so setters can be
        ' used on a detached cell.
        If DataGridView IsNot Nothing AndAlso RowIndex >= 0 AndAlso ColumnIndex >= 0 Then DataGridView.InvalidateCell(Me)
    End Sub

    ''' <summary>Boolean はチェックの状態、それ以外は表示する文字列として受け取る</summary>
    Protected Overrides Function SetValue(rowIndex As Integer, value As Object) As Boolean
        ' A Boolean changes only the check state and anything else changes only the text, so
        ' SetValue(r, True) leaves the text as it was; Nothing becomes an empty string.
        If TypeOf value Is Boolean Then
            blChecked = value
        Else
            _text = If(value Is Nothing, "", value.ToString)
        End If
        Redraw()
        Return True
    End Function

    Protected Overrides Function GetValue(rowIndex As Integer) As Object
        ' The row index is ignored, so every row sharing this cell instance returns the same text.
        Return _text
    End Function

    Protected Overrides Function GetFormattedValue(value As Object, rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, valueTypeConverter As System.ComponentModel.TypeConverter, formattedValueTypeConverter As System.ComponentModel.TypeConverter, context As DataGridViewDataErrorContexts) As Object
        Return blChecked
    End Function

    Private Function BoxSize() As Size
        Return New Size(13, 13)
    End Function

    Protected Overrides Function GetPreferredSize(graphics As Graphics, cellStyle As DataGridViewCellStyle, rowIndex As Integer, constraintSize As Size) As Size
        ' Empty text is measured as a single space, so the height still fits one line of the font.
        ' Example: a 50x15 text gives 13+50+12 = 75 wide and max(13,15)+6 = 21 high.
        Dim sz As Size = TextRenderer.MeasureText(graphics, If(_text = "", " ", _text), cellStyle.Font)
        Return New Size(BoxSize.Width + sz.Width + Pad * 4, Math.Max(BoxSize.Height, sz.Height) + Pad * 2)
    End Function

    Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer, elementState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String, cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)
        Dim selected As Boolean = (elementState And DataGridViewElementStates.Selected) <> 0
        If (paintParts And DataGridViewPaintParts.Background) <> 0 Then
            Using b As New SolidBrush(If(selected, cellStyle.SelectionBackColor, cellStyle.BackColor))
                graphics.FillRectangle(b, cellBounds)
            End Using
        End If
        If (paintParts And DataGridViewPaintParts.Border) <> 0 Then
            PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)
        End If
        Dim bs As Size = BoxSize()
        ' The box sits Pad from the left and is centred vertically: a 25-high cell gives y =
        ' (25-13)\2 = 6. It is computed before the ContentForeground check, so the hit area stays
        ' current even when the foreground is not painted.
        _area = New Rectangle(Pad, (cellBounds.Height - bs.Height) \ 2, bs.Width, bs.Height)
        If (paintParts And DataGridViewPaintParts.ContentForeground) = 0 Then Exit Sub
        ControlPaint.DrawCheckBox(graphics, New Rectangle(cellBounds.X + _area.X, cellBounds.Y + _area.Y, bs.Width, bs.Height),
                                  If(blChecked, ButtonState.Checked Or ButtonState.Flat, ButtonState.Normal Or ButtonState.Flat))
        ' The text starts Pad after the box and stops Pad short of the right edge. For a 100-wide
        ' cell, _area.Right is 16, so the width is 100-16-6 = 78.
        Dim rt As New Rectangle(cellBounds.X + _area.Right + Pad, cellBounds.Y, cellBounds.Width - _area.Right - Pad * 2, cellBounds.Height)
        Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak
        ' Left alignment needs no flag, because left is TextRenderer's default.
        Select Case _align
            Case HorizontalAlignment.Center
                flags = flags Or TextFormatFlags.HorizontalCenter
            Case HorizontalAlignment.Right
                flags = flags Or TextFormatFlags.Right
        End Select
        ' WordBreak wraps long text onto further lines, and VerticalCenter centres the whole block
        ' in the cell height.
        TextRenderer.DrawText(graphics, _text, cellStyle.Font, rt, If(selected, cellStyle.SelectionForeColor, cellStyle.ForeColor), flags)
    End Sub
End Class
