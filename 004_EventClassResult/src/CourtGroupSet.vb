' Lets the user give each court of each arena a group: whether the court uses one, its name, the
' match time slot it applies to and whether the group is set or released after the match. AddCourt
' loads each arena's CourtInfo list into dicCourtInfo and ComboBox1. Picking another arena saves
' the grid into the list of the arena it showed, then rebuilds the grid for the new one, and
' closing the form saves once more. The grid is transposed: one column per court and five fixed
' rows. The row 1 checkbox decides whether rows 2 to 4 can be edited, and the row 3 slot decides
' whether row 4 can.
Imports System.Windows.Forms
Imports EventClass.ConstantValue

Public Class CourtGroupSet

    ''' <summary>
    ''' Keyed by the arena text plus "アリーナ", the same text as the ComboBox1 item, so SelectedItem
    ''' finds the list directly.
    ''' </summary>
    Private dicCourtInfo As New Dictionary(Of String, List(Of CourtInfo))
    ''' <summary>
    ''' Items offered in the slot row after "指定なし"; the Key of the chosen item is what iGroupRow
    ''' stores.
    ''' </summary>
    Private TermRow() As Object
    ''' <summary>
    ''' Editing control of the slot-row cell being edited, with that cell's column index in its Tag;
    ''' Nothing outside such an edit.
    ''' </summary>
    Private ComboControl As DataGridViewComboBoxEditingControl = Nothing

    ''' <summary>
    ''' Adds the arena only when GetCourtSetting returns a list. Dictionary.Add throws if the same
    ''' arena is added twice. Arenas must be added before the form loads, because Load selects item
    ''' 0.
    ''' </summary>
    Public Sub AddCourt(ByVal arena As String)
        Dim infoCourt As List(Of CourtInfo) = GetCourtSetting()
        If infoCourt Is Nothing = False Then
            Me.ComboBox1.Items.Add(arena + "アリーナ")
            dicCourtInfo.Add(arena + "アリーナ", infoCourt)
        End If
    End Sub

    Public Sub New(rows() As Object)
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        GetType(DataGridView).GetProperty("DoubleBuffered", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).SetValue(Me.DataGridView1, True, Nothing)
        TermRow = rows
        EventManage.Common.SetControlFont(Me, Nothing)
    End Sub

    Private Sub InzDGV()
        Dim infoCourt As List(Of CourtInfo) = dicCourtInfo(ComboBox1.SelectedItem)

        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        ' Remembers which arena's list the grid holds, so SaveCourtInfo writes there even after
        ' ComboBox1 has moved to another arena.
        DataGridView1.Tag = ComboBox1.SelectedItem

        Dim MaxSize As Size
        Using g As Graphics = DataGridView1.CreateGraphics
            ' Each column is as wide as the text "設定する" plus 25 pixels.
            MaxSize = DataGridViewCell.MeasureTextPreferredSize(g, "設定する", DataGridView1.Font, 1000, TextFormatFlags.Default)
        End Using
        For i As Integer = 0 To infoCourt.Count - 1
            Dim col As DataGridViewColumn = DataGridView1.Columns(DataGridView1.Columns.Add(i, ""))
            col.Width = MaxSize.Width + 25
        Next

        ' The template is set before Rows.Add so that all five rows get this header cell type.
        DataGridView1.RowTemplate.HeaderCell = New EventManage.DataGridViewNoMarkRowHeaderCell()
        DataGridView1.Rows.Add(5)
        DataGridView1.Rows(0).HeaderCell.Value = "コート番号"
        DataGridView1.Rows(1).HeaderCell.Value = "グループを使用"
        DataGridView1.Rows(1).HeaderCell.Style.WrapMode = DataGridViewTriState.[False]
        DataGridView1.Rows(1).HeaderCell.Style.BackColor = Color.Cyan
        DataGridView1.Rows(2).HeaderCell.Value = "グループ名"
        DataGridView1.Rows(2).HeaderCell.Style.BackColor = DataGridView1.Rows(1).HeaderCell.Style.BackColor
        DataGridView1.Rows(3).HeaderCell.Value = "試合の時間帯"
        DataGridView1.Rows(3).HeaderCell.Style.WrapMode = DataGridViewTriState.[False]
        DataGridView1.Rows(3).HeaderCell.Style.BackColor = Color.Yellow
        DataGridView1.Rows(4).HeaderCell.Value = "試合が終わった後のグループ"
        DataGridView1.Rows(4).HeaderCell.Style.BackColor = DataGridView1.Rows(3).HeaderCell.Style.BackColor
        For i As Integer = 0 To infoCourt.Count - 1
            ' Court numbers are shown one-based: CourtID 0 is shown as "1".
            DataGridView1.Rows(0).Cells(i).Value = CType(infoCourt(i).CourtID + 1, String)
            DataGridView1.Rows(0).Cells(i).ReadOnly = True
            DataGridView1.Rows(0).Cells(i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            DataGridView1.Rows(1).Cells(i) = New DataGridViewCheckBoxCell
            DataGridView1.Rows(1).Cells(i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' The grid itself does not toggle these read-only checkboxes; CellMouseClick and
            ' KeyPress flip the value instead.
            DataGridView1.Rows(1).Cells(i).ReadOnly = True
            DataGridView1.Rows(2).Cells(i).Value = infoCourt(i).sGroup

            Dim ComboCell As New DataGridViewComboBoxCell
            ComboCell.DisplayMember = "Value"
            ComboCell.ValueMember = "Key"
            ComboCell.Items.Add(New KeyValuePair(Of Integer, String)(-1, "指定なし"))
            ComboCell.Items.AddRange(TermRow)
            ' The slot is preselected only for a named group whose row is within TermRow. With
            ' three TermRow items, iGroupRow 2 is selected, 3 leaves the cell empty, and -1
            ' selects "指定なし".
            If infoCourt(i).sGroup <> "" Then
                If TermRow.Length > infoCourt(i).iGroupRow Then
                    ComboCell.Value = infoCourt(i).iGroupRow
                End If
            End If
            DataGridView1.Rows(3).Cells(i) = ComboCell

            ComboCell = New DataGridViewComboBoxCell
            ComboCell.DisplayMember = "Value"
            ComboCell.ValueMember = "Key"
            ComboCell.Items.Add(New KeyValuePair(Of Boolean, String)(True, "設定する"))
            ComboCell.Items.Add(New KeyValuePair(Of Boolean, String)(False, "解除する"))
            If infoCourt(i).sGroup <> "" Then
                ' The action is shown only when a real slot is chosen; with iGroupRow -1 the cell
                ' stays empty.
                If infoCourt(i).iGroupRow >= 0 Then
                    ComboCell.Value = infoCourt(i).bGroupSet
                End If
            End If
            ComboCell.Style.Alignment = DataGridViewContentAlignment.TopCenter
            DataGridView1.Rows(4).Cells(i) = ComboCell

            ' This is set last in each column. Setting Value raises CellValueChanged, which locks
            ' or unlocks rows 2 to 4 of this column, so those cells must already be the new ones.
            DataGridView1.Rows(1).Cells(i).Value = infoCourt(i).sGroup <> ""
        Next
    End Sub

    Private Sub SaveCourtInfo()
        ' Commits the value of a cell still being edited so that it is read below.
        DataGridView1.EndEdit()
        Dim infoCourt As List(Of CourtInfo) = dicCourtInfo(DataGridView1.Tag)
        For i As Integer = 0 To infoCourt.Count - 1
            Dim row As CourtInfo = infoCourt(i)
            If DataGridView1(i, 1).Value Then
                row.sGroup = DataGridView1(i, 2).Value
                ' For a checked court with name "A", slot key 2 and action False, the result is
                ' "A", 2, False. An empty name gives -1 and True, and so does an empty slot cell.
                row.iGroupRow = IIf(row.sGroup = "" OrElse CellKey(DataGridView1(i, 3)) Is Nothing, -1, CellKey(DataGridView1(i, 3)))
                row.bGroupSet = IIf(row.iGroupRow = -1 OrElse CellKey(DataGridView1(i, 4)) Is Nothing, True, CellKey(DataGridView1(i, 4)))
            Else
                row.sGroup = ""
                row.iGroupRow = -1
                row.bGroupSet = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' The Key of a slot or action cell. Under Mono a cell that was edited in the grid holds the
    ''' item's text ("[1, 00:30]", or "" for none), so the item with that text gives the Key.
    ''' </summary>
    Private Function CellKey(ByVal cell As DataGridViewCell) As Object
        ' Outside Mono the cell already holds the Key (Integer or Boolean), or Nothing.
        If Not TypeOf cell.Value Is String Then Return cell.Value
        For Each item As Object In CType(cell, DataGridViewComboBoxCell).Items
            If item.ToString = cell.Value Then Return item.Key
        Next
        Return Nothing
    End Function

    ''' <summary>The item whose Key a slot or action cell holds, or Nothing.</summary>
    Private Function CellItem(ByVal cell As DataGridViewCell) As Object
        Dim key As Object = CellKey(cell)
        For Each item As Object In CType(cell, DataGridViewComboBoxCell).Items
            ' When CellKey gives Nothing, no Key equals it, so Nothing is returned.
            If item.Key.Equals(key) Then Return item
        Next
        Return Nothing
    End Function

    Private Sub CourtGroupSet_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' This raises SelectedIndexChanged, which builds the grid. It throws if no arena was
        ' added.
        ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Tag is Nothing only before the first build, when there is nothing to save.
        If DataGridView1.Tag Is Nothing = False Then
            SaveCourtInfo()
        End If
        InzDGV()
    End Sub

    Private Sub CourtGroupSet_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        SaveCourtInfo()
    End Sub

    Private Sub CourtGroupSet_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        'DGVの高さを求める
        Dim dgHeight As Integer = 0
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' One pixel per row is added for the grid line.
            dgHeight = dgHeight + (row.Height + 1)
        Next
        '説明文の高さを求め揃える
        Label2.Top = Label1.Bottom
        Label3.Top = Label2.Bottom
        ComboBox1.Top = Label3.Bottom
        ' The labels are stacked under one another, and the grid goes below the combo box.
        DataGridView1.Top = ComboBox1.Bottom + Label3.Margin.Bottom
        'DGVの初期高さを足す
        dgHeight = dgHeight + DataGridView1.Top
        'フォーム幅を出す
        Dim fmWidth = DataGridView1.RowHeadersWidth
        For Each col As DataGridViewColumn In DataGridView1.Columns
            fmWidth = fmWidth + (col.Width + 1)
        Next
        ' The form is never narrower than Label3.
        If fmWidth < Label3.Width Then
            fmWidth = Label3.Width
        End If

        'フォームの幅と高さを設定
        Me.ClientSize = New Size(fmWidth, dgHeight)
    End Sub

    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If e.ColumnIndex >= 0 AndAlso e.RowIndex = 1 Then
            ' bEnabled is True when the box is unchecked, so it marks the cells to lock.
            Dim bEnabled As Boolean = Not DataGridView1(e.ColumnIndex, e.RowIndex).Value
            CellReadOnlyChange(DataGridView1(e.ColumnIndex, 2), bEnabled)
            CellReadOnlyChange(DataGridView1(e.ColumnIndex, 3), bEnabled)
            ' The action row also stays locked while the slot is empty or "指定なし" (Key -1).
            CellReadOnlyChange(DataGridView1(e.ColumnIndex, 4), bEnabled OrElse CellKey(DataGridView1(e.ColumnIndex, 3)) Is Nothing OrElse CellKey(DataGridView1(e.ColumnIndex, 3)) = -1)
        End If
    End Sub

    Private Sub DataGridView1_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseClick
        If e.ColumnIndex >= 0 Then
            If TypeOf (DataGridView1(e.ColumnIndex, e.RowIndex)) Is DataGridViewCheckBoxCell Then
                ' The flip raises CellValueChanged, which updates the locks for this column.
                DataGridView1(e.ColumnIndex, e.RowIndex).Value = Not DataGridView1(e.ColumnIndex, e.RowIndex).Value
            ElseIf TypeOf (DataGridView1(e.ColumnIndex, e.RowIndex)) Is DataGridViewComboBoxCell AndAlso DataGridView1(e.ColumnIndex, e.RowIndex).ReadOnly = False Then
                ' Editing starts and the list drops down at once, so one click opens a combo cell.
                DataGridView1.BeginEdit(False)
                DirectCast(DataGridView1.EditingControl, DataGridViewComboBoxEditingControl).DroppedDown = True
            End If
        End If
    End Sub

    Private Sub DataGridView1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles DataGridView1.KeyPress
        ' Space flips the checkbox of the current cell in row 1, as a click does.
        If DataGridView1.CurrentCellAddress.Y = 1 AndAlso e.KeyChar = " "c Then
            DataGridView1.CurrentCell.Value = Not DataGridView1.CurrentCell.Value
        End If
    End Sub


    Private Sub DataGridView1_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        If DataGridView1.CurrentCellAddress.X >= 0 Then
            ' Under Mono the chosen item's text is parsed into the type of the value the cell holds
            ' (an Integer or Boolean Key refuses it), and the list starts with no item chosen. So the
            ' cell holds its item's text, which CellKey maps back, and the list starts on that item.
            If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso TypeOf e.Control Is ComboBox Then
                Dim item As Object = CellItem(DataGridView1.CurrentCell)
                If item IsNot Nothing Then DataGridView1.CurrentCell.Value = item.ToString : CType(e.Control, ComboBox).SelectedItem = item
            End If
            ' Only slot-row edits are watched, to keep the action row in step with the chosen
            ' slot.
            If DataGridView1.CurrentCellAddress.Y = 3 Then
                ComboControl = e.Control
                ComboControl.Tag = DataGridView1.CurrentCellAddress.X
                AddHandler ComboControl.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
            End If
        End If
    End Sub

    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        ' Under Mono a slot or action cell shows the Key or item's text that it holds, so the
        ' item's display text is shown instead.
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 AndAlso TypeOf DataGridView1(e.ColumnIndex, e.RowIndex) Is DataGridViewComboBoxCell Then
            Dim item As Object = CellItem(DataGridView1(e.ColumnIndex, e.RowIndex))
            If item IsNot Nothing Then e.Value = item.Value
        End If
    End Sub

    Private Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Item 0 is "指定なし": the action is cleared and locked. Choosing a real slot while the
        ' action is empty unlocks it and starts it on True ("設定する").
        If ComboControl.SelectedIndex = 0 Then
            DataGridView1.Item(ComboControl.Tag, 4).Value = Nothing
            CellReadOnlyChange(DataGridView1.Item(ComboControl.Tag, 4), True)
        Else
            If DataGridView1.Item(ComboControl.Tag, 4).Value Is Nothing Then
                CellReadOnlyChange(DataGridView1.Item(ComboControl.Tag, 4), False)
                DataGridView1.Item(ComboControl.Tag, 4).Value = True
            End If
        End If
    End Sub


    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        If ComboControl Is Nothing = False Then
            ' The handler is detached here so that it does not stay on the editing control, which
            ' the grid can reuse for a later edit in another row.
            RemoveHandler ComboControl.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
            ComboControl = Nothing
        End If
    End Sub


    Private Sub CellReadOnlyChange(ByVal cell As DataGridViewCell, ByVal bReadOnly As Boolean)
        If cell Is Nothing = False Then
            cell.Style.ForeColor = IIf(bReadOnly, SystemColors.ControlDarkDark, DataGridView1.DefaultCellStyle.ForeColor)
            cell.Style.BackColor = IIf(bReadOnly, SystemColors.ControlLight, DataGridView1.DefaultCellStyle.BackColor)
            ' The selection colours match the cell colours, so a selected locked cell still looks
            ' grey.
            cell.Style.SelectionForeColor = cell.Style.ForeColor
            cell.Style.SelectionBackColor = cell.Style.BackColor
            cell.ReadOnly = bReadOnly
        End If
    End Sub

End Class
