''' <summary>
''' A grid column stands for one court, and its header shows the court number, an optional group
''' name and a checkbox that switches automatic mode. DataGridViewCourtColumn keeps a private
''' CourtInfo record, and DataGridViewCheckBoxHeaderCell draws the checkbox and raises
''' OnCheckChanged when the mouse or Space toggles it. The column writes that flag back into the
''' record and rebuilds the header text. The group part of the text depends on EnableGroup, the auto
''' flag and a scan of the grid cells tagged with this column. CrtInfo must be assigned before any
''' member that reads the record is used, because the record starts as Nothing.
''' </summary>
Public Class DataGridViewCourtColumn
    Inherits DataGridViewCheckBoxColumn
    Public OnGame As Boolean = False
    Public EnableTablet As Boolean = False
    Public NextGame As String = ""
    Public Sub New()
        MyBase.new()
        ' The stock header cell is replaced so that a checkbox is drawn. The handler routes every
        ' toggle into the record, which only exists once CrtInfo has been set.
        Me.HeaderCell = New DataGridViewCheckBoxHeaderCell
        AddHandler CType(Me.HeaderCell, DataGridViewCheckBoxHeaderCell).OnCheckChanged, AddressOf HeaderCell_CheckChanged
    End Sub
    Friend Property CrtInfo() As CourtInfo
        Get
            Return Info
        End Get
        Set(ByVal value As CourtInfo)
            ' The record is rebuilt from its comma-separated ToString text, so the caller's object
            ' is never kept. A last input game is retained only if MatchResults still contains it.
            Info = New CourtInfo(value.ToString.Split(","c))
            ' Setting Checked raises OnCheckChanged only when the header state actually differs,
            ' so the record's flag and the checkbox end up in agreement either way.
            AutoMode = value.bAutoWay
            HeaderCellTextUpdate()
        End Set
    End Property
    Public ReadOnly Property CourtGroup() As String
        Get
            Return info.sGroup
        End Get
    End Property
    Public ReadOnly Property GroupRow() As Integer
        Get
            Return info.iGroupRow
        End Get
    End Property
    Public ReadOnly Property GroupSet() As Boolean
        Get
            Return info.bGroupSet
        End Get
    End Property
    ''' <summary>
    ''' Returns the group only when the court is in auto mode and grouping is enabled. An iGroupRow
    ''' of -1 means the group applies to every row. Otherwise bGroupSet True applies the group when
    ''' iGroupRow is below the row, and False applies it when iGroupRow is at or above it. For
    ''' example, with iGroupRow 5 and bGroupSet True, row 7 gives the group and row 3 gives "".
    ''' </summary>
    Public ReadOnly Property ActiveCourtGroup(Optional ByVal row As Integer = (-1)) As String
        Get
            If Not info.bAutoWay OrElse Not blGroup Then Return ""
            If info.iGroupRow = -1 Then Return info.sGroup

            ' A negative row means the caller gave none, so the grid is scanned. If the scan finds
            ' nothing, the row stays -1.
            If row < 0 Then row = GetActiveLastRow()

            If (info.bGroupSet AndAlso info.iGroupRow < row) OrElse _
                (Not info.bGroupSet AndAlso info.iGroupRow >= row) Then
                Return info.sGroup
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Walks the rows from the top and returns the first row that holds a cell whose Tag minus one
    ''' equals this column's Index and whose game is not finished, on game or None. Returns -1 when
    ''' there is no such cell. Tag therefore holds a 1-based court number.
    ''' </summary>
    Private Function GetActiveLastRow() As Integer
        For i As Integer = 0 To DataGridView.RowCount - 1
            For Each entry In DataGridView.Rows(i).Cells
                If entry.Tag - 1 = Index Then
                    Dim sta = MatchResults.GetGameStat(entry.Value)
                    If sta <> EventManage.MatchResult.GameStatus.GameFinished AndAlso _
                        sta <> EventManage.MatchResult.GameStatus.OnGame _
                        AndAlso sta <> EventManage.MatchResult.GameStatus.None Then
                        Return i
                    End If
                End If
            Next
        Next
        Return -1
    End Function
    Private info As CourtInfo = Nothing
    ''' <summary>
    ''' Keeps an undo stack of earlier values. A Static local in an instance property exists once
    ''' per column. Adding pushes the old game and its timestamp, keyed by game, and ignores a value
    ''' that is already current or already stacked. Removing the current value pops the newest
    ''' entry. For example, going from "A" to "B" to "C" and then removing "C" restores "B" with its
    ''' date and leaves only "A" stacked.
    ''' </summary>
    Public Property LastInputGame(Optional ByVal add As Boolean = True) As String
        Get
            Return info.sLastInputGame
        End Get
        Set(ByVal value As String)
            Static UpdateHist As New Collection

            If Not add Then
                If info.sLastInputGame = value Then
                    If UpdateHist.Count = 0 Then
                        info.sLastInputGame = ""
                    Else
                        ' Collection is 1-based, so Item(Count) is the most recently added entry.
                        Dim item = CType(UpdateHist.Item(UpdateHist.Count), KeyValuePair(Of String, DateTime))
                        UpdateDate = item.Value
                        info.sLastInputGame = item.Key
                        UpdateHist.Remove(item.Key)
                    End If
                ElseIf UpdateHist.Contains(value) Then
                    ' Removing a value that is not current just drops it from the history, so it
                    ' can never be restored later.
                    UpdateHist.Remove(value)
                End If
            Else
                If info.sLastInputGame = value OrElse UpdateHist.Contains(value) Then Exit Property
                UpdateHist.Add(New KeyValuePair(Of String, DateTime)(info.sLastInputGame, UpdateDate), info.sLastInputGame)
                UpdateDate = Now
                info.sLastInputGame = value
            End If
            HeaderCellTextUpdate()
        End Set
    End Property
    ''' <summary>
    ''' Tick 0 marks a column that has never received an input game.
    ''' </summary>
    Private UpdateDate As DateTime = New DateTime(0)
    Public ReadOnly Property LastUpdateDate() As DateTime
        Get
            Return UpdateDate
        End Get
    End Property

    Private blGroup As Boolean = False
    Public Sub EnableGroup(ByVal enabled As Boolean)
        ' An unchanged setting returns early, so the header text is not rebuilt needlessly.
        If blGroup = enabled Then Return

        blGroup = enabled
        HeaderCellTextUpdate()
    End Sub
    Public Property Checkable() As Boolean
        Get
            Return CType(Me.HeaderCell, DataGridViewCheckBoxHeaderCell).Checkable
        End Get
        Set(ByVal value As Boolean)
            CType(Me.HeaderCell, DataGridViewCheckBoxHeaderCell).Checkable = value
        End Set
    End Property
    ''' <summary>
    ''' The getter reads the record, but the setter only moves the header checkbox. The record
    ''' changes through HeaderCell_CheckChanged, and only when the checkbox state actually flips.
    ''' </summary>
    Public Property AutoMode() As Boolean
        Get
            Return info.bAutoWay
        End Get
        Set(ByVal value As Boolean)
            CType(Me.HeaderCell, DataGridViewCheckBoxHeaderCell).Checked = value
        End Set
    End Property
    Private Sub HeaderCell_CheckChanged(ByVal ColumnIndex As Integer, ByVal [checked] As Boolean)
        info.bAutoWay = [checked]
        HeaderCellTextUpdate()
    End Sub
    ''' <summary>
    ''' The text starts as the 1-based court number. With a group, auto mode and grouping enabled,
    ''' "*" is added when iGroupRow is at or above the active row, and the group name follows on a
    ''' second line. Column index 2 with group "A", iGroupRow 4, bGroupSet False and active row 3
    ''' gives "3*", a line break, then "(A)".
    ''' </summary>
    Public Sub HeaderCellTextUpdate()
        Dim strCourt As String = CStr(Me.Index + 1)
        If info.sGroup <> "" AndAlso info.bAutoWay AndAlso blGroup Then
            ' iLastRow stays 0 when iGroupRow is -1, and ActiveCourtGroup then returns the group
            ' without looking at the row.
            Dim iLastRow As Integer = 0

            If info.iGroupRow >= 0 Then
                iLastRow = GetActiveLastRow()
                If info.iGroupRow >= iLastRow Then strCourt &= "*"
            End If
            Dim gName As String = Me.ActiveCourtGroup(iLastRow)
            If gName <> "" Then strCourt &= vbCrLf & "(" & gName & ")"
        End If
        ' Assigning only on a change avoids a needless header repaint.
        If Me.HeaderText <> strCourt Then Me.HeaderText = strCourt
    End Sub
End Class
''' <summary>
''' Holds one court's settings, which travel as six ordered fields: id, group, last input game, auto
''' flag, group row and group side. ToString writes them in the same order the constructor reads
''' them.
''' </summary>
Public Class CourtInfo
    Public CourtID As Integer
    Public sGroup As String = ""
    Public sLastInputGame As String = ""
    Public bAutoWay As Boolean = True       ' Auto Mode
    Public iGroupRow As Integer = -1        ' Auto Court Change Row
    Public bGroupSet As Boolean = True      ' True : Smaller, False : Larger
    ''' <summary>
    ''' At least one field is required, because fields(0) is read unconditionally. A non-numeric id
    ''' leaves CourtID at 0. The last three fields are read only when six or more are present and
    ''' the fifth is numeric. Otherwise the defaults stay: auto on, no group row and bGroupSet True.
    ''' </summary>
    Friend Sub New(ByVal ParamArray fields() As String)
        If IsNumeric(fields(0)) Then CourtID = CInt(fields(0))
        If fields.Length > 1 Then sGroup = fields(1)
        If fields.Length > 2 AndAlso MatchResults.ContainsKey(fields(2)) Then
            sLastInputGame = fields(2)
        End If
        If fields.Length > 5 AndAlso IsNumeric(fields(4)) Then
            bAutoWay = fields(3).Equals("1")
            iGroupRow = CInt(fields(4))
            bGroupSet = fields(5).Equals("1")
        End If
    End Sub
    Public Overrides Function ToString() As String
        Return EventManage.Common.Join(New String() {CourtID.ToString, sGroup, sLastInputGame, _
            IIf(bAutoWay, "1", "0"), iGroupRow.ToString, IIf(bGroupSet, "1", "0")})
    End Function
End Class
''' <summary>
''' A column header cell that draws a checkbox beside its text when Checkable is set. It tracks
''' hover and press states and toggles on a left click inside the glyph or on Space.
''' </summary>
Public Class DataGridViewCheckBoxHeaderCell
    Inherits DataGridViewColumnHeaderCell
    Public Event OnCheckChanged(ByVal ColumnIndex As Integer, ByVal [Checked] As Boolean)

    ''' <summary>
    ''' A PushButtonState is used here as the unchecked checkbox state, because Paint turns it into
    ''' a CheckBoxState by adding 4 when the cell is checked.
    ''' </summary>
    Private _checkState As Windows.Forms.VisualStyles.PushButtonState = Windows.Forms.VisualStyles.PushButtonState.Normal
    Private _checkboxHitArea As Rectangle
    Private _focused As Boolean = False
    Private _align As System.Drawing.StringAlignment = StringAlignment.Center
    Private _checkable As Boolean = False
    ''' <summary>
    ''' Starts checked, which matches the CourtInfo default of auto mode on.
    ''' </summary>
    Protected blChecked As Boolean = True

    Public Property [Checked]() As Boolean
        Get
            Return blChecked
        End Get
        Set(ByVal value As Boolean)
            ' Returning on an equal value means OnCheckChanged fires only on a real change.
            If blChecked = value Then
                Return
            Else
                blChecked = value
            End If
            RaiseEvent OnCheckChanged(Me.ColumnIndex, blChecked)
        End Set
    End Property
    Public Property Checkable() As Boolean
        Get
            Return _checkable
        End Get
        Set(ByVal value As Boolean)
            _checkable = value
            If Not Me.DataGridView Is Nothing Then
                ' Repainting switches between the plain base header and the checkbox layout.
                Me.DataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property
    Public Property TextAlign() As System.Windows.Forms.HorizontalAlignment
        Get
            Select Case _align
                Case StringAlignment.Near
                    Return HorizontalAlignment.Left
                Case StringAlignment.Far
                    Return HorizontalAlignment.Right
                Case Else
                    Return HorizontalAlignment.Center
            End Select
        End Get
        Set(ByVal value As System.Windows.Forms.HorizontalAlignment)
            Select Case value
                Case HorizontalAlignment.Left
                    _align = StringAlignment.Near
                Case HorizontalAlignment.Right
                    _align = StringAlignment.Far
                Case Else
                    _align = StringAlignment.Center
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Relative to the cell's top-left corner, because CalcGeometory subtracts the cell bounds. It
    ''' is empty while the cell is not checkable.
    ''' </summary>
    Public ReadOnly Property CheckBoxArea() As Rectangle
        Get
            Return _checkboxHitArea
        End Get
    End Property
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs, ByVal rowIndex As Integer)
        MyBase.OnKeyDown(e, rowIndex)
        ' Key value 32 is Space, which shows the pressed glyph until the key is released.
        If e.KeyValue = 32 Then
            _checkState = Windows.Forms.VisualStyles.PushButtonState.Pressed
            Me.DataGridView.InvalidateCell(Me)
        End If
    End Sub
    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs, ByVal rowIndex As Integer)
        MyBase.OnKeyUp(e, rowIndex)
        If e.KeyValue = 32 Then
            ' The toggle happens on key release, which mirrors the mouse behaviour.
            Me.Checked = Not Me.Checked
            _checkState = Windows.Forms.VisualStyles.PushButtonState.Normal
            Me.DataGridView.InvalidateCell(Me)
        End If
    End Sub
    Protected Overrides Sub OnEnter(ByVal rowIndex As Integer, ByVal throughMouseClick As Boolean)
        _focused = True
    End Sub
    Protected Overrides Sub OnLeave(ByVal rowIndex As Integer, ByVal throughMouseClick As Boolean)
        _focused = False
        ' Losing focus cancels a pending press, so releasing the key or button afterwards does not
        ' toggle.
        If _checkState <> Windows.Forms.VisualStyles.PushButtonState.Normal Then
            _checkState = Windows.Forms.VisualStyles.PushButtonState.Normal
            Me.DataGridView.InvalidateCell(Me)
        End If
    End Sub
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            ' A press only counts inside the glyph, so clicking the header text does not toggle
            ' the checkbox.
            If _checkboxHitArea.Contains(e.Location) Then
                _checkState = Windows.Forms.VisualStyles.PushButtonState.Pressed
                Me.DataGridView.InvalidateCell(Me)
            End If
        End If
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal rowIndex As Integer)
        If _checkState <> Windows.Forms.VisualStyles.PushButtonState.Normal Then
            _checkState = Windows.Forms.VisualStyles.PushButtonState.Normal
            Me.DataGridView.InvalidateCell(Me)
        End If
    End Sub
    ''' <summary>
    ''' The state changes without an invalidation, so hover feedback appears at the next repaint.
    ''' Moving off the glyph resets Pressed, which cancels the click.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If _checkboxHitArea.Contains(e.Location) Then
            If _checkState <> Windows.Forms.VisualStyles.PushButtonState.Hot AndAlso _
                _checkState <> Windows.Forms.VisualStyles.PushButtonState.Pressed Then
                _checkState = Windows.Forms.VisualStyles.PushButtonState.Hot
            End If
        Else
            If _checkState <> Windows.Forms.VisualStyles.PushButtonState.Normal Then
                _checkState = Windows.Forms.VisualStyles.PushButtonState.Normal
            End If
        End If
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            ' The box toggles only if Pressed survived from mouse down, so dragging off the glyph
            ' and releasing does nothing.
            If _checkState = Windows.Forms.VisualStyles.PushButtonState.Pressed Then
                Me.Checked = (Not Me.Checked)
            End If
            _checkState = Windows.Forms.VisualStyles.PushButtonState.Normal
            Me.DataGridView.InvalidateCell(Me)
        End If
    End Sub
    Protected Overrides Function GetPreferredSize(ByVal graphics As System.Drawing.Graphics, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal rowIndex As Integer, ByVal constraintSize As System.Drawing.Size) As System.Drawing.Size
        Dim size As Size = MyBase.GetPreferredSize(graphics, cellStyle, rowIndex, constraintSize)
        ' The width grows by the glyph width plus a 1-pixel gap. The height becomes the glyph
        ' height plus vertical padding only when the glyph is taller than the base height.
        If _checkable Then ' For a Checkable cell there must be checkbox width
            Dim checkbox As Size = CheckBoxRenderer.GetGlyphSize(graphics, Windows.Forms.VisualStyles.CheckBoxState.CheckedNormal)
            If checkbox.Width > 0 Then size.Width += 1 + checkbox.Width ' Whether the Textalign is Left or Right now, checkbox is saparated with text with at least 1 pixel width 
            If checkbox.Height > size.Height Then ' In case the header text length is only one line but checkbox height is larger than line height.
                size.Height = checkbox.Height + cellStyle.Padding.Vertical
            End If
        End If

        Return size
    End Function
    ''' <summary>
    ''' Places the content block of the preferred size inside the cell according to the style
    ''' alignment, with offsets clamped at 0 when the cell is too small. For example, a 100-wide
    ''' cell with a preferred width of 60 and MiddleCenter gets a horizontal offset of 20. The
    ''' checkbox takes that horizontal offset but is centered vertically on the whole cell. The text
    ''' rectangle starts 1 pixel right of the glyph.
    ''' </summary>
    Protected Sub CalcGeometory(ByVal graphics As System.Drawing.Graphics, ByVal cellBounds As System.Drawing.Rectangle, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal rowIndex As Integer, ByRef checkboxLocation As Point, ByRef textRectangle As Rectangle)
        Dim size As Size = Me.GetPreferredSize(graphics, cellStyle, rowIndex, New Size(0, 0))

        Dim innerLocation As New Point(cellBounds.Location.X + cellStyle.Padding.Left, cellBounds.Location.Y + cellStyle.Padding.Top)
        Dim innerOffset As New Size(0, 0)
        Dim innerIdealW As Integer = cellBounds.Width - size.Width
        Dim innerIdealH As Integer = cellBounds.Height - size.Height

        Select Case cellStyle.Alignment
            Case DataGridViewContentAlignment.BottomCenter : innerOffset.Width = innerIdealW / 2 : innerOffset.Height = innerIdealH
            Case DataGridViewContentAlignment.BottomLeft : innerOffset.Width = 0 : innerOffset.Height = innerIdealH
            Case DataGridViewContentAlignment.BottomRight : innerOffset.Width = innerIdealW : innerOffset.Height = innerIdealH
            Case DataGridViewContentAlignment.MiddleCenter : innerOffset.Width = innerIdealW / 2 : innerOffset.Height = innerIdealH / 2
            Case DataGridViewContentAlignment.MiddleLeft : innerOffset.Width = 0 : innerOffset.Height = innerIdealH / 2
            Case DataGridViewContentAlignment.MiddleRight : innerOffset.Width = innerIdealW : innerOffset.Height = innerIdealH / 2
            Case DataGridViewContentAlignment.TopCenter : innerOffset.Width = innerIdealW / 2 : innerOffset.Height = 0
            Case DataGridViewContentAlignment.TopLeft : innerOffset.Width = 0 : innerOffset.Height = 0
            Case DataGridViewContentAlignment.TopRight : innerOffset.Width = innerIdealW : innerOffset.Height = 0
        End Select
        If innerOffset.Width < 0 Then innerOffset.Width = 0
        If innerOffset.Height < 0 Then innerOffset.Height = 0
        checkboxLocation = innerLocation + New Size(innerOffset.Width, 0)
        innerLocation += innerOffset

        Dim szCheckBox As Size = CheckBoxRenderer.GetGlyphSize(graphics, Windows.Forms.VisualStyles.CheckBoxState.CheckedNormal)
        ' Integer assignment rounds the half. With a cell height of 24 and a glyph height of 13,
        ' (24-13)/2 = 5.5 rounds to 6.
        Dim vCheckBoxOffset As Integer = (cellBounds.Height - szCheckBox.Height) / 2
        If vCheckBoxOffset < 0 Then vCheckBoxOffset = 0
        checkboxLocation.Offset(0, vCheckBoxOffset)
        _checkboxHitArea = New Rectangle(checkboxLocation, szCheckBox)
        ' The hit area is stored relative to the cell, because the mouse event locations that
        ' OnMouseDown and OnMouseMove test are cell-relative.
        _checkboxHitArea.Offset(-cellBounds.Left, -cellBounds.Top)

        textRectangle = New System.Drawing.Rectangle(innerLocation.X + szCheckBox.Width + 1, innerLocation.Y, size.Width - cellStyle.Padding.Horizontal - szCheckBox.Width - 1, size.Height)
    End Sub
    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal elementState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
        If Not _checkable Then 'if it is not a checkable, paint in base class
            ' Clearing the hit area means mouse presses can never reach Pressed while the checkbox
            ' is hidden.
            _checkboxHitArea = New Rectangle(0, 0, 0, 0)
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
            Exit Sub
        End If
        'count the geometry size.
        Dim loc As Point, rec As Rectangle
        Me.CalcGeometory(graphics, cellBounds, cellStyle, rowIndex, loc, rec)

        'paint background
        If (paintParts And Windows.Forms.DataGridViewPaintParts.Background) = Windows.Forms.DataGridViewPaintParts.Background Then
            Dim backColor As Color = CType(IIf((elementState And Windows.Forms.DataGridViewElementStates.Selected) = Windows.Forms.DataGridViewElementStates.Selected, cellStyle.SelectionBackColor, cellStyle.BackColor), Color)
            Dim backColorBrush As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(backColor)

            graphics.FillRectangle(backColorBrush, cellBounds)
            backColorBrush.Dispose()
        End If

        'paint border
        If (paintParts And Windows.Forms.DataGridViewPaintParts.Border) = Windows.Forms.DataGridViewPaintParts.Border Then
            Me.PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)
        End If
        'paint checkbox and text
        If (paintParts And Windows.Forms.DataGridViewPaintParts.ContentForeground) = Windows.Forms.DataGridViewPaintParts.ContentForeground Then
            ' PushButtonState Normal, Hot and Pressed are 1 to 3, and the matching checked
            ' CheckBoxState values are 5 to 7. For example, Hot while checked gives 6, which is
            ' CheckedHot.
            CheckBoxRenderer.DrawCheckBox(graphics, loc, _checkState + IIf(blChecked, 4, 0))
            'Prepare Text Brush
            Dim textColor As Color = CType(IIf((elementState And Windows.Forms.DataGridViewElementStates.Selected) = Windows.Forms.DataGridViewElementStates.Selected, cellStyle.SelectionForeColor, cellStyle.ForeColor), Color)
            Dim textBrush As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(textColor)

            'Preare Text StringFormat
            Dim textFormat As System.Drawing.StringFormat = New System.Drawing.StringFormat
            textFormat.Alignment = Me._align
            textFormat.HotkeyPrefix = Drawing.Text.HotkeyPrefix.None
            textFormat.LineAlignment = StringAlignment.Center
            ' The header text may carry a second line from the column's CRLF-joined text. The
            ' first line is drawn with an added blank line so that it sits in the upper half of
            ' the rectangle.
            Dim items() As String = Me.Value.ToString.Split(New String() {vbCrLf}, StringSplitOptions.None)
            graphics.DrawString(items(0) & IIf(items.Length > 1, vbCrLf & " ", ""), cellStyle.Font, textBrush, rec, textFormat)

            If items.Length > 1 Then
                ' Each line gets an equal share of the height, and the second line is always
                ' left-aligned, whatever TextAlign says.
                Dim hLine As Single = rec.Height / items.Length
                textFormat.Alignment = StringAlignment.Near
                graphics.DrawString(items(1), cellStyle.Font, textBrush, New System.Drawing.RectangleF(rec.X, rec.Top + hLine, rec.Width, hLine), textFormat)
            End If

            textBrush.Dispose()
            textFormat.Dispose()
        End If

        'paint focus
        If (paintParts And Windows.Forms.DataGridViewPaintParts.Focus) = Windows.Forms.DataGridViewPaintParts.Focus AndAlso _focused Then
            'Draw the focusrectangle around the padding, to be consistent with the other cells!
            Dim focusBounds As Rectangle = cellBounds
            ' The focus rectangle is inset by the padding, so it lines up with ordinary cells.
            focusBounds.Offset(cellStyle.Padding.Left, cellStyle.Padding.Top)
            focusBounds.Width -= cellStyle.Padding.Horizontal
            focusBounds.Height -= cellStyle.Padding.Vertical

            If (elementState And Windows.Forms.DataGridViewElementStates.Selected) = Windows.Forms.DataGridViewElementStates.Selected Then
                Windows.Forms.ControlPaint.DrawFocusRectangle(graphics, focusBounds, cellStyle.SelectionForeColor, cellStyle.SelectionBackColor)
            Else
                Windows.Forms.ControlPaint.DrawFocusRectangle(graphics, focusBounds, cellStyle.ForeColor, cellStyle.BackColor)
            End If
        End If
    End Sub
End Class
