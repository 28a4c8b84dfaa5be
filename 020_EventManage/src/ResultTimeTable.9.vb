Imports EventClassResult
Imports EventClass

Partial Public Class ResultTimeTable
    Inherits System.Windows.Forms.Form

    Private Enum AutoWay
        Court = 1
        Order = 2
        LeagueCourt = 10
    End Enum

    Public Delegate Sub MovableMessageDelegate()

    Private Enum SkipReason
        試合中
        試合間隔をあけるため
        別種目未終了
        選手と審判が同じ
    End Enum

End Class
''' <summary>
''' Holds two kinds of value. A String becomes the label text, and a Boolean becomes the check
''' state. A numeric Tag above 0 adds a court line under the label.
''' </summary>
Friend Class DataGridViewCheckBoxLabelCellEx
    Inherits DataGridViewCheckBoxLabelCell
    Private OriginalValue As String
    Public Sub New()
        MyBase.New()
    End Sub
    Protected Overrides Function SetValue(rowIndex As Integer, value As Object) As Boolean
        If value.GetType.Name = "String" Then
            If value = "" Then
                Me._text = ""
            Else
                ' For example, value "A" with Tag 3 displays as "A", a line break, then "3 コート".
                Me._text = value & IIf(IsNumeric(Me.Tag) AndAlso CInt(Me.Tag) > 0, vbCrLf & Me.Tag & " コート", "")
            End If
            ' Keeps the text without the court line, so GetValue returns what was set.
            OriginalValue = value
        ElseIf value.GetType.Name = "Boolean" Then
            Me.blChecked = value
            ' Only Boolean values reach the base cell. Values of other types are ignored but still
            ' report success.
            Return MyBase.SetValue(rowIndex, value)
        End If
        Return True
    End Function
    Protected Overrides Function GetValue(rowIndex As Integer) As Object
        If Me.ValueType.Name = "String" Then
            Return OriginalValue
        Else
            Return MyBase.GetValue(rowIndex)
        End If
    End Function
    Public Sub RefreshValue(ByVal iTag As Integer)
        Me.Tag = iTag
        ' Value here comes back through GetValue, so the court line is built on the saved text
        ' rather than on text that already has one.
        Me._text = Me.Value & IIf(CInt(Me.Tag) > 0, vbCrLf & Me.Tag & " コート", "")
        ' Assumes the owning grid is a ListDataGridView, so the changed cell is redrawn.
        CType(Me.DataGridView, ListDataGridView).CellChanged(Me.ColumnIndex, Me.RowIndex)
    End Sub
End Class
