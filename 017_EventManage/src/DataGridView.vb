' A DataGridView text cell keeps its own game-number value apart from the grid's data and shows it
' centred, with a court line under it when Tag holds a positive number. Setting Court tells the
' owning ListDataGridView which cell changed. A court column keeps a list of game strings without
' duplicates and reports the most recently added one.
Imports System.ComponentModel

Public Class DataGridViewTextBoxCellEx : Inherits DataGridViewTextBoxCell
	Private gameno As String
	Public Sub New()
		MyBase.New()
		Me.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
	End Sub

	''' <summary>
	''' Each cell made from the column's template gets a style of its own (Mono's Clone hands on the
	''' template's style object, so one cell's colour would paint them all).
	''' </summary>
	Public Overrides Function Clone() As Object
		Dim c As DataGridViewTextBoxCellEx = MyBase.Clone()
		c.Style = New DataGridViewCellStyle(Me.Style)
		Return c
	End Function

	Protected Overrides Function SetValue(ByVal rowIndex As Integer, ByVal value As Object) As Boolean
		' rowIndex is ignored, since each cell instance holds its own value; returning True
		' reports the store succeeded.
		gameno = value
		Return True
	End Function

	Protected Overrides Function GetValue(rowIndex As Integer) As Object
		Return gameno
	End Function

	' セル書式設定機能をサポートするタイプのセルでは、値をフォーマットするために
	' 次のメソッドをオーバーライドする必要があります。
	Protected Overloads Overrides Function GetFormattedValue(ByVal value As Object,
															 ByVal rowIndex As Integer,
															 ByRef cellStyle As DataGridViewCellStyle,
															 ByVal valueTypeConverter As TypeConverter,
															 ByVal formattedValueTypeConverter As TypeConverter,
															 ByVal context As DataGridViewDataErrorContexts
													) As Object
		cellStyle.WrapMode = DataGridViewTriState.True
		' With gameno "12" and Tag 3 this gives "12", a line break, then "3 コート". An empty gameno
		' gives empty text whatever the court, and the wrap mode set above lets both lines show.
		Dim str As String = IIf(gameno = "", "", gameno & vbCrLf &
							IIf(IsNumeric(Me.Tag) AndAlso CInt(Me.Tag) > 0, CStr(Me.Tag) & " コート", "")
							)
		' フォーマットされた文字列とともに基本クラスのメソッドを呼び出します。
		Return MyBase.GetFormattedValue(str, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
	End Function

	Public Property Court As Integer
		Get
			Return Me.Tag
		End Get
		Set(value As Integer)
			Me.Tag = value
			' The owning grid must be a ListDataGridView for this cast to work.
			CType(Me.DataGridView, ListDataGridView).CellChanged(Me.ColumnIndex, Me.RowIndex)
		End Set
	End Property

End Class


Public Class DataGridViewCourtColumnEx : Inherits DataGridViewTextBoxColumn
	Public OnGame As Boolean = False
	Private cLastInputGame As New List(Of String)
	Default Public Property LastInputGame(add As Boolean) As String
		Get		' ゲーム終了Ｅをしていない種目
			' An empty list yields an empty string.
			Return If(cLastInputGame.Count = 0, "", cLastInputGame(cLastInputGame.Count - 1))
		End Get
		Set(value As String)
			' Adding a value that is already listed leaves its place unchanged, so the getter
			' reports it only if it is still last.
			If Not add AndAlso cLastInputGame.Contains(value) Then
				cLastInputGame.Remove(value)
			ElseIf add AndAlso Not cLastInputGame.Contains(value) Then
				cLastInputGame.Add(value)
			End If
		End Set
	End Property
End Class
