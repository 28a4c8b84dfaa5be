Imports System.Windows.Forms.VisualStyles
''' <summary>
''' A grid cell that shows a check box (e.g. "printed") followed by a label. A String value is the
''' label and a Boolean value the check; both are kept in the cell itself, so the cell also works
''' in a VirtualMode grid.
''' </summary>
Public Class DataGridViewCheckBoxLabelCell
    Inherits DataGridViewCheckBoxCell

    Protected _text As String = ""
    Protected blChecked As Boolean = False
    Public TextAlign As HorizontalAlignment = HorizontalAlignment.Center
    ''' <summary>
    ''' Pressed while the last mouse press in this cell hit the check box.
    ''' </summary>
    Public CheckBoxState As PushButtonState = PushButtonState.Normal

    Public Property Checked() As Boolean
        Get
            Return blChecked
        End Get
        Set(ByVal value As Boolean)
            blChecked = value
            If DataGridView IsNot Nothing AndAlso RowIndex >= 0 AndAlso ColumnIndex >= 0 Then DataGridView.InvalidateCell(Me)
        End Set
    End Property

    ''' <summary>
    ''' The check box, relative to the cell's top left corner.
    ''' </summary>
    Public ReadOnly Property CheckBoxArea() As Rectangle
        Get
            Return New Rectangle(3, 3, 13, 13)
        End Get
    End Property

    Public Overrides Property ValueType() As Type
        Get
            Return GetType(String)
        End Get
        Set(ByVal value As Type)
        End Set
    End Property

    Protected Overrides Function SetValue(ByVal rowIndex As Integer, ByVal value As Object) As Boolean
        If TypeOf value Is Boolean Then
            Checked = value
        Else
            _text = If(value Is Nothing, "", value.ToString)
            If DataGridView IsNot Nothing AndAlso rowIndex >= 0 AndAlso ColumnIndex >= 0 Then DataGridView.InvalidateCell(ColumnIndex, rowIndex)
        End If
        Return True
    End Function

    Protected Overrides Function GetValue(ByVal rowIndex As Integer) As Object
        Return _text
    End Function

    Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As System.ComponentModel.TypeConverter, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
        Return _text
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As DataGridViewCellMouseEventArgs)
        CheckBoxState = IIf(_text <> "" AndAlso CheckBoxArea.Contains(e.Location), PushButtonState.Pressed, PushButtonState.Normal)
    End Sub

    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        Dim selected As Boolean = (elementState And DataGridViewElementStates.Selected) <> 0
        Using b As New SolidBrush(IIf(selected, cellStyle.SelectionBackColor, cellStyle.BackColor))
            graphics.FillRectangle(b, cellBounds)
        End Using
        PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)
        If _text = "" Then Exit Sub

        Dim box As Rectangle = CheckBoxArea
        box.Offset(cellBounds.Location)
        ControlPaint.DrawCheckBox(graphics, box, IIf(blChecked, ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)

        Dim rc As New RectangleF(box.Right + 2, cellBounds.Top + 1, cellBounds.Right - box.Right - 4, cellBounds.Height - 2)
        Using sf As New StringFormat, br As New SolidBrush(IIf(selected, cellStyle.SelectionForeColor, cellStyle.ForeColor))
            sf.Alignment = IIf(TextAlign = HorizontalAlignment.Left, StringAlignment.Near, IIf(TextAlign = HorizontalAlignment.Right, StringAlignment.Far, StringAlignment.Center))
            sf.LineAlignment = StringAlignment.Center
            graphics.DrawString(_text, cellStyle.Font, br, rc, sf)
        End Using
    End Sub
End Class
