' Extends DataGridView with a model of cell entries kept in grid order, each entry holding a text
' value and an integer floor. The model can be reordered, swapped, saved and restored apart from
' the grid cells. Grid-side changes reach the model through CellValueChanged and CellChanged.
' Model changes reach the grid through CellRangeUpdate and CellUpdate, which raise blListUpdate so
' the echo is ignored. RowsAdded and RowsRemoved keep one entry per cell so that ToIndex maps any
' cell to its model position. Mouse handlers turn a press-and-move across cells into ItemDrag, an
' optional mode lets column headers be toggled as a selection, and Print previews a one-page
' timetable with a legend built from the value prefixes.
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataGridView

Public Class ListDataGridView
    Inherits DataGridView

    ''' <summary>
    ''' One model entry. The field floor is -1 for a blank entry or a non-numeric Tag. The field key
    ''' is the entry's permanent identity; in string form it is also the collection key, so the
    ''' entry can be found again after moves shift its position.
    ''' </summary>
    Protected Class cellpos
        Public floor As Integer
        Public value As String
        Public key As Integer
        Public Sub New(ByVal f As Integer, ByVal v As String, ByVal k As Integer)
            floor = f
            value = v
            key = k
        End Sub
        ''' <summary>
        ''' Blank entry with no text and floor -1, used for each slot that RowsAdded creates.
        ''' </summary>
        Public Sub New(ByVal k As Integer)
            floor = -1
            value = ""
            key = k
        End Sub

    End Class

    ''' <summary>
    ''' Model entries in grid order, 1-based, so position ToIndex(x, y) belongs to cell (x, y).
    ''' Integer arguments to Item, Remove and Add's Before address positions, while String arguments
    ''' address keys. CellMove, UndoMove and CellReplace rely on the String form to insert next to a
    ''' particular entry.
    ''' </summary>
    Private CellCollection As New Collection
    ''' <summary>
    ''' Last key handed out. RowsAdded increments it for each new entry and nothing resets it, so
    ''' keys stay unique even after rows are removed.
    ''' </summary>
    Private index As Integer = 0
    ''' <summary>
    ''' True while the model is being written into the grid, so ListDataGridView_CellValueChanged
    ''' does not copy those values straight back into the model.
    ''' </summary>
    Dim blListUpdate As Boolean = False
    Dim bHeaderSelect As Boolean = False
    ''' <summary>
    ''' Finds the grid's child scroll bar controls by type name and reports their Visible state; if
    ''' more than one of a kind exists, the last one found wins. Both is True only when both bars
    ''' are visible, and any other ScrollBars value gives False. The property declares no type, so
    ''' callers receive the Boolean as Object.
    ''' </summary>
    Public Overloads ReadOnly Property [IsScrollBarDisplayed](ByVal sc As ScrollBars)
        Get
            'スクロールバーが表示されているか調べる
            Dim bHS As Boolean = False
            Dim bVS As Boolean = False
            For Each c As Control In Me.Controls
                If c.GetType().Name = "VScrollBar" Then
                    '垂直スクロールバー
                    bVS = c.Visible
                ElseIf c.GetType().Name = "HScrollBar" Then
                    '水平スクロールバー
                    bHS = c.Visible

                End If
            Next
            Select Case sc
                Case ScrollBars.Vertical
                    Return bVS
                Case ScrollBars.Horizontal
                    Return bHS
                Case ScrollBars.Both
                    Return (bVS And bHS)
                Case Else
                    Return False
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Turning the mode on forces CellSelect. Turning it off leaves SelectionMode and the stored
    ''' column set as they are; afterwards SelectedColumnsList returns Nothing and ColumnSelect does
    ''' nothing.
    ''' </summary>
    Public Property ColumnHeaderSelect As Boolean
        Get
            Return bHeaderSelect
        End Get
        Set(bSelected As Boolean)
            bHeaderSelect = bSelected
            If bSelected Then SelectionMode = DataGridViewSelectionMode.CellSelect
        End Set
    End Property
    ''' <summary>
    ''' The grid is read-only to the user and rows are added only from code, so the model changes
    ''' only through the handlers and methods below. New rows get a fixed 21-pixel height and a
    ''' DataGridViewNoMarkRowHeaderCell header.
    ''' </summary>
    Public Sub New()
        AllowDrop = True
        AllowUserToAddRows = False
        AllowUserToDeleteRows = False
        ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        EditMode = DataGridViewEditMode.EditProgrammatically
        Me.ReadOnly = True
        RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        RowTemplate.HeaderCell = New DataGridViewNoMarkRowHeaderCell
        RowTemplate.Height = 21
        DoubleBuffered = True

    End Sub
    ''' <summary>
    ''' Raised when a left or right button pressed on a data cell is held while the pointer moves
    ''' onto a different cell; the event carries that button and the pressed cell.
    ''' </summary>
    Public Event ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs)
    Dim SelectedCell As DataGridViewCell = Nothing
    ''' <summary>
    ''' SelectedCell is the drag source recorded by CellMouseDown. Leaving that cell with the left
    ''' or right button held raises ItemDrag and keeps the source. Leaving it with neither button
    ''' held drops the source, so a new press is needed before another drag can start.
    ''' </summary>
    Private Sub ListDataGridView_CellMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs) Handles Me.CellMouseMove
        If SelectedCell IsNot Nothing Then
            If (e.Button = MouseButtons.Left) Or (e.Button = MouseButtons.Right) Then
                If (SelectedCell.ColumnIndex <> e.ColumnIndex) Or (SelectedCell.RowIndex <> e.RowIndex) Then
                    RaiseEvent ItemDrag(Me, New ItemDragEventArgs(e.Button, SelectedCell))
                    Exit Sub
                End If

            End If
            If (SelectedCell.ColumnIndex <> e.ColumnIndex) Or (SelectedCell.RowIndex <> e.RowIndex) Then
                SelectedCell = Nothing
            End If

        End If

    End Sub

    ''' <summary>
    ''' Header clicks (row or column -1) are ignored, so drags start only from data cells.
    ''' PreviousCell keeps the origin as (column, row) for the test in DragOver.
    ''' </summary>
    Private Sub ListDataGridView_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles Me.CellMouseDown
        If ((e.RowIndex <> -1) And (e.ColumnIndex <> -1)) Then
            SelectedCell = Rows(e.RowIndex).Cells(e.ColumnIndex)
            PreviousCell = New Point(e.ColumnIndex, e.RowIndex)
        End If
    End Sub
    Public Delegate Sub DragEnterEventHandler(sender As Object, e As DragEventArgs)
    ''' <summary>
    ''' Declared Shadows, so handlers attached through a ListDataGridView reference receive this
    ''' event, which DragOver raises, instead of the inherited DragEnter.
    ''' </summary>
    Public Shadows Event DragEnter As DragEnterEventHandler
    Dim PreviousCell As New Point(-1, -1)
    ''' <summary>
    ''' Converts the screen-based drag point to client coordinates and hit-tests it. Outside data
    ''' cells the drop effect becomes None. Over a data cell other than the pressed one, DragEnter
    ''' is raised on every DragOver event rather than once per cell, since PreviousCell is not
    ''' updated here. Over the origin cell the effect is left as it was.
    ''' </summary>
    Private Sub ListDataGridView_DragOver(sender As Object, e As DragEventArgs) Handles Me.DragOver
        Dim pos As Point = Me.PointToClient(New Point(e.X, e.Y))
        Dim ht As DataGridView.HitTestInfo = HitTest(pos.X, pos.Y)
        If ((ht.ColumnIndex < 0) Or (ht.RowIndex < 0)) Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        If ((PreviousCell.X <> ht.ColumnIndex) Or (PreviousCell.Y <> ht.RowIndex)) Then
            RaiseEvent DragEnter(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Losing focus cancels a pending drag source, so a drag cannot resume after returning to the
    ''' grid without a new press.
    ''' </summary>
    Private Sub ListDataGridView_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        If SelectedCell IsNot Nothing Then
            SelectedCell = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Indexes of the columns selected in header mode; each selected column's header is painted
    ''' SlateBlue.
    ''' </summary>
    Private hSelectCourt As New HashSet(Of Integer)
    ''' <summary>
    ''' Acts only on left clicks on the header row, and only in header mode. A click on the top-left
    ''' corner (column -1) selects every column, unless all are already selected, in which case it
    ''' clears them all. A click on a column header toggles that column. For example, with 4 columns
    ''' and 2 selected, one corner click selects all 4 and a second clears them.
    ''' </summary>
    Private Sub DataGridView1_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles Me.CellMouseClick
        If bHeaderSelect AndAlso e.Button = MouseButtons.Left AndAlso e.RowIndex = -1 Then
            Dim bSelected As Boolean = IIf(e.ColumnIndex = -1, hSelectCourt.Count <> Columns.Count, Not hSelectCourt.Contains(e.ColumnIndex))
            ColumnSelect(e.ColumnIndex, bSelected)
            ' Column toggles and the clear-all case drop the grid's own cell selection; a corner
            ' click that selects all keeps it.
            If e.ColumnIndex > -1 OrElse Not bSelected Then ClearSelection()
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when header mode is off; otherwise the selected columns in ascending index
    ''' order, whatever order they were clicked in.
    ''' </summary>
    Public ReadOnly Property SelectedColumnsList As List(Of DataGridViewColumn)
        Get
            If Not bHeaderSelect Then Return Nothing

            Dim lst As New List(Of DataGridViewColumn)
            For Each Idx In hSelectCourt.OrderBy(Function(para) para)
                lst.Add(Columns.Item(Idx))

            Next
            Return lst
        End Get
    End Property

    ''' <summary>
    ''' Index -1 applies the change to every column by recursion. Selecting a column that is already
    ''' selected, or clearing one that is not, does nothing, and selecting an index outside the
    ''' columns throws from Columns.Item.
    ''' </summary>
    Public Sub ColumnSelect(index As Integer, selected As Boolean)
        If Not bHeaderSelect Then Return
        If index = -1 Then
            For Each col As DataGridViewColumn In Me.Columns
                ColumnSelect(col.Index, selected)
            Next
        Else
            If hSelectCourt.Contains(index) AndAlso Not selected Then
                Columns.Item(index).HeaderCell.Style.BackColor = Color.Empty
                hSelectCourt.Remove(index)
            ElseIf Not hSelectCourt.Contains(index) Then

                If selected Then
                    Columns.Item(index).HeaderCell.Style.BackColor = Color.SlateBlue
                    hSelectCourt.Add(index)
                End If
            End If


        End If
    End Sub
    ''' <summary>
    ''' Reads the stored set directly, so it still answers when header mode is off.
    ''' </summary>
    Public Function IsColumnSelected(index As Integer) As Boolean
        Return hSelectCourt.Contains(index)
    End Function

    ''' <summary>
    ''' Copies changes to a data cell into the model. Header cells are ignored, and writes made by
    ''' CellRangeUpdate or CellReplace are skipped through blListUpdate.
    ''' </summary>
    Private Sub ListDataGridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles Me.CellValueChanged
        If blListUpdate Then Exit Sub
        If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then Exit Sub
        CellChanged(e.ColumnIndex, e.RowIndex)

    End Sub
    ''' <summary>
    ''' Copies cell (ColumnIndex, RowIndex) into the model entry at the same position. A numeric Tag
    ''' becomes the floor, anything else gives -1, and the displayed value becomes the text.
    ''' </summary>
    Public Overridable Sub CellChanged(ByVal ColumnIndex As Integer, ByVal RowIndex As Integer)
        Dim lc As cellpos = CType(CellCollection.Item(ToIndex(ColumnIndex, RowIndex)), cellpos)
        If IsNumeric(Rows(RowIndex).Cells(ColumnIndex).Tag) Then
            lc.floor = CInt(Rows(RowIndex).Cells(ColumnIndex).Tag)
        Else
            lc.floor = -1
        End If
        lc.value = CStr(Rows(RowIndex).Cells(ColumnIndex).Value)
    End Sub
    Private Sub ListDataGridView_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles Me.RowsAdded
        ' Every new entry in this loop is inserted at the same fixed position, ahead of the ones
        ' added before it. All of them are empty, so their order among themselves does not show.
        ' Rows added after the last entry, or to an empty model, are appended.
        Dim lastreserve As Integer = IIf(CellCollection.Count >= ToIndex(0, e.RowIndex), ToIndex(0, e.RowIndex), 0)

        For i As Integer = 0 To e.RowCount - 1
            For j As Integer = 0 To ColumnCount - 1
                ' The key comes from the class-level counter, not from the position, so keys keep
                ' rising across calls.
                index += 1
                If lastreserve = 0 Then
                    CellCollection.Add(New cellpos(index), CStr(index))
                Else
                    CellCollection.Add(New cellpos(index), CStr(index), lastreserve, Nothing)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Each Remove at the same position shifts the later entries down. Removing RowCount ×
    ''' ColumnCount times at the first removed row's first slot therefore deletes exactly those
    ''' rows' entries; with 3 columns, removing 2 rows starting at row 1 removes position 4 six
    ''' times.
    ''' </summary>
    Private Sub ListDataGridView_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles Me.RowsRemoved
        Dim index As Integer = ToIndex(0, e.RowIndex)
        For i As Integer = 0 To e.RowCount * ColumnCount - 1
            CellCollection.Remove(index)
        Next
    End Sub
    ''' <summary>
    ''' Returns one (text, floor) pair per model position, with index 0 for the first cell. With a
    ''' floor other than -1, entries on other floors stay as the default pair (no text, floor 0), so
    ''' array indexes still match grid positions.
    ''' </summary>
    Public Function GetCellList(Optional floor As Integer = -1) As KeyValuePair(Of String, Integer)()
        Try
            Dim st(CellCollection.Count - 1) As KeyValuePair(Of String, Integer)
            For i = 1 To CellCollection.Count
                Dim l As cellpos = CType(CellCollection.Item(i), cellpos)
                If (floor = -1 OrElse floor = l.floor) Then
                    st(i - 1) = New KeyValuePair(Of String, Integer)(l.value, l.floor)
                End If
            Next
            Return st
        Catch ex As Exception
            ' Rethrows with the same message and keeps the original as the inner exception, as the
            ' other Try blocks here do.
            Throw New Exception(ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Writes the pairs into the model from position 1 onward, taking each pair's Value as the
    ''' floor and its Key as the text, then pushes the whole model to the grid. Whenever the list
    ''' runs past the model, Rows.Add(1) makes RowsAdded append a row of blank entries. Entries
    ''' beyond the end of the list keep their old contents, and the return value is the number of
    ''' pairs written.
    ''' </summary>
    Public Function SetCellList(l As List(Of KeyValuePair(Of String, Integer))) As Integer
        Try
            Dim i As Integer = 0
            For Each k As KeyValuePair(Of String, Integer) In l
                i += 1
                If i > CellCollection.Count Then
                    Rows.Add(1)
                End If
                Dim c As cellpos = CType(CellCollection.Item(i), cellpos)
                c.floor = k.Value
                c.value = k.Key
            Next
            CellRangeUpdate(1, CellCollection.Count)
            Return l.Count
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Removes the last row only if every entry from its first slot to the end has empty text;
    ''' RowsRemoved then drops those entries. Returns False for an empty grid or when any such entry
    ''' has text, and True after removing one row.
    ''' </summary>
    Public Function RemoveBlankRow() As Boolean
        Try
            If RowCount < 1 Then Return False
            ' First slot of the last row; with 3 columns and 4 rows this is 3 * 3 + 0 + 1 = 10.
            Dim s As Integer = ToIndex(0, RowCount - 1)
            For i = s To CellCollection.Count
                Dim c As cellpos = CType(CellCollection.Item(i), cellpos)
                If c.value <> "" Then
                    Return False
                End If
            Next
            Rows.RemoveAt(RowCount - 1)
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses two lookups. Text of the form "row,column" with both parts numeric addresses a cell
    ''' directly, so "2,5" means row 2, column 5, and a cell beyond the grid gives Nothing. Any
    ''' other text finds the first model entry with exactly that text and turns its position back
    ''' into a cell.
    ''' </summary>
    Public Function FindCell(value As String) As DataGridViewCell
        Try
            Dim xy() As String = value.Split(",")
            If xy.Length >= 2 Then
                If IsNumeric(xy(0)) AndAlso IsNumeric(xy(1)) Then

                    If RowCount > CInt(xy(0)) AndAlso ColumnCount > CInt(xy(1)) Then
                        Return Me(CInt(xy(1)), CInt(xy(0)))
                    Else
                        Return Nothing
                    End If
                End If
            End If
            For i = 1 To CellCollection.Count
                Dim l As cellpos = CType(CellCollection.Item(i), cellpos)
                If l.value = value Then
                    ' Inverse of ToIndex. With 3 columns, i = 6 gives 6 Mod 3 - 1 = -1, which
                    ' wraps to column 2, and row Floor(5 / 3) = 1; ToIndex(2, 1) is 6 again.
                    Dim fx = i Mod ColumnCount - 1
                    If fx = -1 Then fx += ColumnCount
                    Dim fy As Integer = Math.Floor((i - 1) / ColumnCount)
                    Return Me(fx, fy)
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try

    End Function
    ''' <summary>
    ''' Moves the entry at (fromX, fromY) so it sits just before the entry that was at (toX, toY),
    ''' shifting the entries in between by one. It then refreshes that span, clears the selection
    ''' and selects the moved cell. Returns False, changing nothing, when both positions are the
    ''' same.
    ''' </summary>
    Public Function CellMove(ByVal fromX As Integer, ByVal fromY As Integer, ByVal toX As Integer, ByVal toY As Integer) As Boolean
        Try
            Dim fromPos As Integer = ToIndex(fromX, fromY)
            Dim ToPos As Integer = ToIndex(toX, toY)
            If fromPos = ToPos Then Return False
            Dim clup As cellpos = CType(CellCollection.Item(fromPos), cellpos)
            ' The target is remembered by key rather than position because removing the source
            ' first shifts each later position down by one.
            Dim cldn As String = CType(CellCollection.Item(ToPos), cellpos).key
            Dim tmp1 As Integer
            Dim tmp2 As Integer
            CellCollection.Remove(fromPos)
            CellCollection.Add(clup, clup.key, cldn, Nothing)
            tmp1 = IIf(fromPos < ToPos, fromPos, ToPos)
            tmp2 = IIf(fromPos > ToPos, fromPos, ToPos)
            CellRangeUpdate(tmp1, tmp2)
            For Each scell As DataGridViewCell In SelectedCells
                scell.Selected = False
            Next
            ' A backward move lands the entry at ToPos itself, and a forward move lands it at
            ' ToPos - 1. For example, with 3 columns, moving from position 1 to 4 leaves the entry
            ' at 3: (4 - 1) Mod 3 - 1 = -1 wraps to column 2, and row Floor(3 / 3) = 1 steps back
            ' to 0.
            If (fromPos >= ToPos) Then
                Rows(toY).Cells(toX).Selected = True
            Else
                Dim ny As Integer = Math.Floor((ToPos - 1) / ColumnCount)
                Dim nx As Integer = (ToPos - 1) Mod ColumnCount - 1
                If nx < 0 Then
                    nx = ColumnCount - 1
                    ny = ny - 1
                End If
                Rows(ny).Cells(nx).Selected = True
            End If
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Reverses a CellMove made with the same four coordinates. After a forward move the entry sits
    ''' at ToPos - 1 and goes back before the entry now at fromPos. After a backward move it sits at
    ''' ToPos and goes back before the entry now at fromPos + 1, or to the end when that is past the
    ''' model. The selection is cleared and not restored.
    ''' </summary>
    Public Function UndoMove(ByVal fromX As Integer, ByVal fromY As Integer, ByVal toX As Integer, ByVal toY As Integer) As Boolean
        Try
            Dim fromPos As Integer = ToIndex(fromX, fromY)
            Dim ToPos As Integer = ToIndex(toX, toY)
            ' Equal positions, or a source directly before its target, were moves that changed
            ' nothing, so there is nothing to undo.
            If fromPos = ToPos Or fromPos + 1 = ToPos Then Return False
            If fromPos < ToPos Then
                ToPos -= 1
            Else
                fromPos += 1
            End If
            Dim clup As cellpos = CType(CellCollection.Item(ToPos), cellpos)
            Dim cldn As String = If(fromPos > CellCollection.Count, Nothing, CType(CellCollection.Item(fromPos), cellpos).key)
            Dim tmp1 As Integer
            Dim tmp2 As Integer
            CellCollection.Remove(ToPos)
            CellCollection.Add(clup, clup.key, cldn, Nothing)
            tmp1 = IIf(fromPos < ToPos, fromPos, ToPos)
            ' The upper bound is capped at the model size because fromPos + 1 can be one past the
            ' end.
            tmp2 = IIf(fromPos > ToPos, Math.Min(fromPos, CellCollection.Count), ToPos)
            CellRangeUpdate(tmp1, tmp2)
            For Each scell As DataGridViewCell In SelectedCells
                scell.Selected = False
            Next

            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Function
    Public Function CellReplace(ByVal fromX As Integer, ByVal fromY As Integer, ByVal toX As Integer, ByVal toY As Integer) As Boolean
        'fromPosからtoPosへ移動し以降の要素を繰り下げる。
        'toPosのあった要素はfromPosの位置へ。
        Try
            Dim fromPos As Integer = ToIndex(fromX, fromY)
            Dim ToPos As Integer = ToIndex(toX, toY)
            Dim fromData As String
            If fromPos = ToPos Then Return False
            Dim clup As cellpos = CType(CellCollection.Item(fromPos), cellpos)
            ' The net effect swaps the two entries. The source is first reinserted just before the
            ' target; the target is then removed and reinserted before fromData, the entry that
            ' followed the source. When the source is directly before the target, or is the last
            ' entry, its own key stands in. For example, [A,C,X,B] with source 1 and target 4
            ' becomes [B,C,X,A].
            Dim pi As Integer = fromPos
            If (fromPos < CellCollection.Count AndAlso fromPos + 1 <> ToPos) Then
                pi += 1
            End If
            fromData = CType(CellCollection.Item(pi), cellpos).key
            Dim cldn As String = CType(CellCollection.Item(ToPos), cellpos).key
            CellCollection.Remove(fromPos)
            CellCollection.Add(clup, clup.key, cldn, Nothing)
            clup = CType(CellCollection.Item(cldn), cellpos)
            CellCollection.Remove(cldn)
            ' Count is one short here after the Remove above, so fromPos = Count + 1 means the
            ' source was last and the target is appended.
            CellCollection.Add(clup, clup.key, IIf(fromPos = CellCollection.Count + 1, Nothing, fromData), Nothing)
            ' Only the two swapped cells change, so only they are rewritten, with the echo into
            ' the model suppressed.
            blListUpdate = True
            CellUpdate(fromX, fromY)
            CellUpdate(toX, toY)
            blListUpdate = False
            Rows(toY).Cells(toX).Selected = True
            Return True

        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Looks back from cell (x, y) over at most ColumnCount - 1 preceding entries, which may reach
    ''' into the previous row, and decides on the first entry that matches a rule. An entry's class
    ''' is its text before the last "-", or empty if there is none. The same class on the same floor
    ''' gives True, and the same class on another floor gives False. Unless auto is set, a class
    ''' containing cls on another floor within row y also gives False. If no entry decides, or the
    ''' cell is at position 1, the result is True.
    ''' </summary>
    Public Function CheckCellbyFloor(x As Integer, y As Integer, cls As String, floor As Integer, auto As Boolean) As Boolean
        Try
            Dim chk As Integer = ToIndex(x, y)
            ' With 4 columns, cell (2, 1) is position 7, so positions 6, 5 and 4 are scanned;
            ' position 4 is cell (3, 0), which the row test in the third rule leaves out.
            Dim st As Integer = IIf(chk - (ColumnCount - 1) > 0, chk - (ColumnCount - 1), 1)
            For i = chk - 1 To st Step -1
                Dim c As cellpos = CType(CellCollection.Item(i), cellpos)
                Dim cc As String = ""
                ' For example "AB-C-3" gives "AB-C". An empty cls equals the class of every text
                ' without a dash.
                If c.value.Contains("-") Then
                    cc = c.value.Substring(0, c.value.LastIndexOf("-"))
                End If
                If (c.floor = floor) AndAlso cls = cc Then
                    Return True
                ElseIf (c.floor <> floor) AndAlso cls = cc Then
                    Return False
                ElseIf (c.floor <> floor) AndAlso cc.Contains(cls) AndAlso Math.Floor((i - 1) / ColumnCount) = y AndAlso Not auto Then
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Blanks each entry's text and floor but keeps the entries and their keys, so the row count
    ''' stays the same.
    ''' </summary>
    Public Sub ClearCell()
        Try
            For Each l As cellpos In CellCollection
                l.value = ""
                l.floor = -1
            Next
            CellRangeUpdate(1, CellCollection.Count)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes model positions startPos to endPos into their cells, with the echo into the model
    ''' suppressed; a range outside 1 to Count is silently ignored. For example, with 3 columns, i =
    ''' 3 gives row Floor(3 / 3) = 1 and column 3 Mod 3 - 1 = -1, which is corrected to column 2,
    ''' row 0.
    ''' </summary>
    Private Sub CellRangeUpdate(ByVal startPos As Integer, ByVal endPos As Integer)
        Try
            If startPos < 1 OrElse endPos > CellCollection.Count Then Exit Sub
            blListUpdate = True
            For i = startPos To endPos
                Dim tmp1 As Integer = Math.Floor(i / ColumnCount)
                Dim tmp2 As Integer = i Mod ColumnCount - 1
                If tmp2 < 0 Then
                    tmp2 += ColumnCount
                    tmp1 -= 1
                End If
                CellUpdate(tmp2, tmp1)
            Next
            blListUpdate = False
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the model entry for (x, y) into the cell, floor into Tag and text into Value, reading
    ''' the entry late-bound from the untyped collection. Tag is written first, so when the echo is
    ''' not suppressed, CellChanged reads the new floor together with the new text.
    ''' </summary>
    Protected Overridable Sub CellUpdate(x As Integer, y As Integer)
        Try
            Dim index As Integer = ToIndex(x, y)
            Rows(y).Cells(x).Tag = CellCollection.Item(index).floor
            Rows(y).Cells(x).Value = CellCollection.Item(index).value
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Row-major, 1-based model position; with 5 columns, cell (2, 3) is 3 * 5 + 2 + 1 = 18.
    ''' </summary>
    Protected Function ToIndex(ByVal x As Integer, ByVal y As Integer) As Integer
        Return (y * ColumnCount) + x + 1
    End Function
    
    ''' <summary>
    ''' Legend data for printing. The dictionary passed to Print maps each value prefix to its
    ''' legend text, and the list holds the sorted distinct prefixes found in the grid.
    ''' </summary>
    Dim dicConvert As Dictionary(Of String, String)
    Dim lstConvert As New List(Of String)

    ''' <summary>
    ''' Opens a non-modal print preview owned by f for a one-page landscape document. ft is the
    ''' drawing font, type 1 picks the first title and any other value the second, and pos places
    ''' the legend, with None leaving it out. The text before the first "-" of every non-empty cell
    ''' is collected beforehand; each such prefix must be a key of dic, or the lookup throws when
    ''' the legend is drawn.
    ''' </summary>
    Public Sub Print(ByVal ft As Font, type As Integer, ByVal f As Form, ByVal pos As AnchorStyles, ByVal dic As Dictionary(Of String, String))

        Try
            Dim pdTimeTable As New CountPrintDocument
            AddHandler pdTimeTable.PrintPage, MonoPrint.PageHandler(AddressOf Me.pdTimeTable_PrintPage)
            pdTimeTable.DefaultPageSettings.Margins = Common.setting.PrintMargin
            pdTimeTable.DefaultPageSettings.Landscape = True
            pdTimeTable.DocumentName = IIf(type = 1, "メインアリーナ", "サブアリーナ")
            pdTimeTable.Tag = pos
            pdTimeTable.DrawFont = ft
            dicConvert = dic
            lstConvert.Clear()
            For Each r As DataGridViewRow In Rows
                For Each c As DataGridViewCell In r.Cells
                    If c.Value.ToString <> "" AndAlso Not lstConvert.Contains((c.Value.ToString.Split("-")(0))) Then
                        lstConvert.Add(c.Value.ToString.Split("-")(0))
                    End If
                Next
            Next
            lstConvert.Sort()
            Dim prvTimeTable As New PrintPreviewDialogSetting
            With prvTimeTable
                .StartPosition = FormStartPosition.Manual
                .SetBounds(0, 0, 1000, 750)
                .PrintPreviewControl.Zoom = 0.8
                .Document = pdTimeTable
                .Show(f)
            End With
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Draws an underlined heading with the document name beside it, then sizes the table and
    ''' legend without drawing. If both fit under the heading they are drawn directly and centred.
    ''' Otherwise they are drawn onto a bitmap that is scaled down to fit. The whole page is offset
    ''' and scaled by the timetable position and rate from Common.setting, and no further pages are
    ''' requested.
    ''' </summary>
    Private Sub pdTimeTable_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Try
            ' The offset is divided by the scale rate: at rate 100 it is used as given, and at
            ' rate 50 it is doubled.
            e.Graphics.TranslateTransform(Common.setting.PrintPosTimetable.X * 100 / Common.setting.PrintRateTimetable, Common.setting.PrintPosTimetable.Y * 100 / Common.setting.PrintRateTimetable)
            e.Graphics.ScaleTransform(Common.setting.PrintRateTimetable / 100, Common.setting.PrintRateTimetable / 100)
            Dim ft As New Font(CType(sender, CountPrintDocument).DrawFont, FontStyle.Underline)
            Dim title As String = (CType(sender, CountPrintDocument).DocumentName)
            ' The heading is measured with a trailing full-width space, so the name drawn after it
            ' keeps a gap. Its height is taken off the usable height and sets the table's top.
            Dim size As SizeF = e.Graphics.MeasureString("タイムテーブル　", ft, 500)
            Dim height As Integer = e.MarginBounds.Height - size.Height
            Dim width As Integer = e.MarginBounds.Width
            Dim y As Integer = size.Height + e.MarginBounds.Y
            Dim pos As AnchorStyles = CInt(sender.Tag)
            Dim ex As Single = 0
            Dim ey As Single = 0
            e.Graphics.DrawString("タイムテーブル", ft, Brushes.Black, e.MarginBounds.X, e.MarginBounds.Y)
            ft.Dispose()
            ft = CType(sender, CountPrintDocument).DrawFont
            e.Graphics.DrawString(title, ft, Brushes.Black, e.MarginBounds.X + size.Width + 10, e.MarginBounds.Y)
            size = PrintDataGridView(e.Graphics, ft, 0, 0, False, False)
            Dim sizeExample As SizeF
            If pos <> AnchorStyles.None Then
                sizeExample = PrintExample(e.Graphics, ft, 0, 0, False, False, pos, size)
            End If
            Dim sizeMax As SizeF = size
            ' Top and Bottom add the legend's height plus a 10-unit gap, and Left and Right add
            ' its width. In both drawing branches the legend then goes after the table: below it
            ' for Top or Bottom, and to its right for Left or Right.
            If pos = AnchorStyles.Top OrElse pos = AnchorStyles.Bottom Then
                sizeMax.Height += sizeExample.Height + 10
            ElseIf pos = AnchorStyles.Left OrElse pos = AnchorStyles.Right Then
                sizeMax.Width += sizeExample.Width + 10
            End If
            ' When the content does not fit, it is drawn at full size on a white bitmap 1 % larger
            ' than the measured size. A part that exceeds the space by more than 30 % in either
            ' direction is drawn in bold.
            If height < sizeMax.Height OrElse width < sizeMax.Width Then
                Dim bmp As New Bitmap(CInt(sizeMax.Width * 1.01), CInt(sizeMax.Height * 1.01))
                Dim g As Graphics = Graphics.FromImage(bmp)
                g.FillRectangle(Brushes.White, New Rectangle(0, 0, bmp.Width, bmp.Height))
                sizeMax = PrintDataGridView(g, ft, 0, 0, True, height * 1.3 < size.Height Or width * 1.3 < size.Width)
                If pos <> AnchorStyles.None Then
                    If pos = AnchorStyles.Bottom OrElse pos = AnchorStyles.Top Then
                        ey = sizeMax.Height + 10
                    End If
                    If pos = AnchorStyles.Right OrElse pos = AnchorStyles.Left Then
                        ex = sizeMax.Width + 10
                    End If
                    sizeExample = PrintExample(g, ft, CInt(ex), CInt(ey), True, height * 1.3 < sizeExample.Height Or width * 1.3 < sizeExample.Width, pos, sizeMax)
                    If pos = AnchorStyles.Top OrElse pos = AnchorStyles.Bottom Then
                        sizeMax.Height += sizeExample.Height + 10
                    ElseIf pos = AnchorStyles.Left OrElse pos = AnchorStyles.Right Then
                        sizeMax.Width += sizeExample.Width + 10
                    End If
                End If

                Dim w As Single = width
                Dim h As Single = height
                ' Shrinks the content to fit while keeping its aspect ratio, letting the tighter
                ' dimension decide. With 1000 × 600 available and 2000 × 600 measured, the width
                ' ratio 0.5 is the smaller, so h becomes 600 * 1000 / 2000 = 300 and w stays 1000.
                If width / sizeMax.Width > height / sizeMax.Height Then
                    w = sizeMax.Width * height / sizeMax.Height
                Else
                    h = sizeMax.Height * width / sizeMax.Width
                End If
                Dim rect As New Rectangle(e.MarginBounds.X, y, CInt(Math.Ceiling(w)), CInt(Math.Ceiling(h)))
                e.Graphics.DrawImage(bmp, rect)
                g.Dispose()
                bmp.Dispose()
            Else
                ' When everything fits, the table and legend are centred horizontally under the
                ' heading, and the legend starts 10 units past the table's edge.
                Dim x As Integer = e.MarginBounds.X + (width - sizeMax.Width) / 2
                size = PrintDataGridView(e.Graphics, ft, x, y, True, False)
                If pos <> AnchorStyles.None Then
                    ex = x + IIf(pos = AnchorStyles.Left OrElse pos = AnchorStyles.Right, size.Width, 0) + 10
                    ey = y + IIf(pos = AnchorStyles.Top OrElse pos = AnchorStyles.Bottom, size.Height, 0) + 10
                    PrintExample(e.Graphics, ft, CInt(ex), CInt(ey), True, False, pos, size)
                End If
            End If
            e.Graphics.ResetTransform()
            e.HasMorePages = False
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Draws the grid as a ruled table, or only measures it when blDraw is False. The first column
    ''' holds row-header labels and is as wide as a sample time label. Each grid column gets a fixed
    ''' slot sized to a sample cell text plus 10 units, and a numbered header row sits on top;
    ''' blLineBold switches the text to bold. For example, 80 × 20 text gives 90 × 30 slots, so 5
    ''' rows, 4 columns and a 50-wide label column return 410 × 180.
    ''' </summary>
    Private Function PrintDataGridView(ByVal g As Graphics, ByVal ft As Font, ByVal x As Integer, ByVal y As Integer, ByVal blDraw As Boolean, ByVal blLineBold As Boolean) As SizeF
        Try
            Dim btnFont As New Font(ft, IIf(blLineBold, FontStyle.Bold, FontStyle.Regular))
            Dim btnHeight As Integer = 0
            Dim btnWidth As Integer = 0
            Dim sizeCell As SizeF = g.MeasureString("MDSA-A-10", btnFont, 300)
            btnWidth = sizeCell.Width + 10
            btnHeight = sizeCell.Height + 10
            Dim py As Integer = 7
            sizeCell = g.MeasureString("00:00 ～", btnFont, 300)
            Dim width As Integer = sizeCell.Width
            Dim tHeight As Integer = btnHeight * (RowCount + 1)
            Dim tWidth As Integer = btnWidth * ColumnCount + width
            If (blDraw) Then
                g.DrawLine(Pens.Black, x, y, x, tHeight + y)
                Dim xx As Integer = x + width
                For i = 0 To ColumnCount
                    g.DrawLine(Pens.Black, i * btnWidth + xx, y, i * btnWidth + xx, tHeight + y)
                    If i < ColumnCount Then
                        g.DrawString(CStr(i + 1), btnFont, Brushes.Black, (i + 1) * btnWidth + x, y + py)
                    End If
                Next

                ' Draws RowCount + 2 horizontal rules: the top edge, one under the header row and
                ' one under each grid row. Row headers and cell text are drawn 7 units below their
                ' rule.
                For i = 0 To RowCount + 1
                    g.DrawLine(Pens.Black, x, i * btnHeight + y, tWidth + x, i * btnHeight + y)
                    If i < RowCount Then
                        g.DrawString(CStr(Rows(i).HeaderCell.Value), btnFont, Brushes.Black, x, (i + 1) * btnHeight + y + py)
                    End If
                Next
                For Each r As DataGridViewRow In Rows
                    For Each c As DataGridViewCell In r.Cells
                        g.DrawString(CStr(c.Value), btnFont, Brushes.Black, (c.ColumnIndex + 1) * btnWidth + x - 7, (c.RowIndex + 1) * btnHeight + y + py)
                    Next
                Next

            End If

            btnFont.Dispose()
            Return New Size(tWidth, tHeight)

        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Lays out "prefix:text" legend entries starting at (x, y). For Left and Right the entries
    ''' stack downward; when the next one would pass max.Height, a new column starts, shifted by the
    ''' widest entry of the previous column. For Top and Bottom the entries run across with 10-unit
    ''' gaps and wrap when the next would pass max.Width. Positions are kept in an integer Point,
    ''' and the returned size is built from absolute positions, so it includes x and y.
    ''' </summary>
    Private Function PrintExample(ByVal g As Graphics, ByVal ft As Font, ByVal x As Integer, ByVal y As Integer, ByVal blDraw As Boolean, ByVal blLineBold As Boolean, ByVal pos As AnchorStyles, ByVal max As SizeF) As SizeF
        Dim btnFont As New Font(ft, IIf(blLineBold, FontStyle.Bold, FontStyle.Regular))
        Dim cellSize As SizeF
        Dim beforeXy As New Point(x, y)
        Dim bw As Single = 0
        Dim w As Single = 0
        Dim h As Single = 0
        For Each sc As String In lstConvert
            sc = sc & ":" & dicConvert.Item(sc)
            cellSize = g.MeasureString(sc, btnFont, 300)
            If pos = AnchorStyles.Left OrElse pos = AnchorStyles.Right Then
                If beforeXy.Y - y + cellSize.Height > max.Height Then
                    beforeXy.X += bw
                    beforeXy.Y = y
                    bw = cellSize.Width
                End If
            End If
            If pos = AnchorStyles.Bottom OrElse pos = AnchorStyles.Top Then

                If beforeXy.X - x + cellSize.Width > max.Width Then
                    beforeXy.Y += cellSize.Height
                    beforeXy.X = x
                End If

            End If
            If (blDraw) Then

                g.DrawString(sc, btnFont, Brushes.Black, beforeXy.X, beforeXy.Y)
            End If

            If pos = AnchorStyles.Left OrElse pos = AnchorStyles.Right Then

                beforeXy.Y += cellSize.Height
                If bw < cellSize.Width Then bw = cellSize.Width
                If h < beforeXy.Y Then h = beforeXy.Y
            ElseIf pos = AnchorStyles.Bottom OrElse pos = AnchorStyles.Top Then
                beforeXy.X += cellSize.Width + 10
                If w < beforeXy.X Then w = beforeXy.X
            End If
        Next
        If pos = AnchorStyles.Left OrElse pos = AnchorStyles.Right Then
            w = beforeXy.X + bw
        End If
        If pos = AnchorStyles.Bottom OrElse pos = AnchorStyles.Top Then
            h = beforeXy.Y + cellSize.Height
        End If
        btnFont.Dispose()
        Return New Size(w, h)
    End Function

End Class
