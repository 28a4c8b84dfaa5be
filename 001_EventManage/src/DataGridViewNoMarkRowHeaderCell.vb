''' <summary>
''' 選択中の行の三角マークを描かず、文字だけを表示する行ヘッダーセル
''' </summary>
Public Class DataGridViewNoMarkRowHeaderCell
    Inherits DataGridViewRowHeaderCell

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal text As String)
        MyBase.New()
        ' The stored Value becomes the formattedValue that Paint draws.
        Value = text
    End Sub

    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        ' ContentForeground is masked out, so the base paints the background and border but not
        ' the current-row triangle or its own text.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts And Not DataGridViewPaintParts.ContentForeground)
        If (paintParts And DataGridViewPaintParts.ContentForeground) <> 0 AndAlso formattedValue IsNot Nothing Then
            ' Drawn centred and wrapped over the whole cell, always in ForeColor, even when the
            ' row is selected.
            TextRenderer.DrawText(graphics, formattedValue.ToString, cellStyle.Font, cellBounds, cellStyle.ForeColor,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
        End If
    End Sub
End Class
