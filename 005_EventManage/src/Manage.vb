' Shows one grid column per court, with five fixed rows: in-use checkbox, tablet number, status,
' battery and a detail button. The rows are built at load from the CourtInfo array given to the
' constructor. Court objects raise StatusChange and BatteryChange, and those handlers pass the
' work through Invoke to SetStatus and SetBattery, which update the cells. The status row's Tag
' holds the last ClientStatus, and later decisions read it. Unchecking a court that is mid-game
' puts it in WaitDisconnect until its status returns to Wait, and closing the form while such
' requests are pending only hides it.
Imports System.Windows.Forms

''' <summary>
''' Columns are added in the same loop order as courts, so a column index is also an index into
''' courts; SetStatus and CellValueChanged rely on this.
''' </summary>
Public Class Manage

    ''' <summary>コートごとのTablet情報</summary>
    Private courts As CourtInfo()
    ''' <summary>強制切断待ちリスト</summary>
    Private WaitDisconnect As New Dictionary(Of String, Object)
    ''' <summary>強制切断待ちのステータスカラー</summary>
    Private WaitDisconnectColor As Color = Color.Aqua

    ''' <summary>コンストラクタ</summary>
    ''' <param name="ci">登録されているコート情報</param>
    Public Sub New(ByVal ci As CourtInfo())
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        SetControlFont(Me, Nothing)
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        courts = ci
    End Sub

    ''' <summary>フォームの初期設定</summary>
    ''' <param name="sender">イベントの発生元コンポーネント</param>
    ''' <param name="e">処理中のイベントのデータ</param>
    Private Sub Manage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Every handler below uses these positions as fixed row indexes: 0 checkbox, 1 tablet, 2
        ' status, 3 battery, 4 button.
        Dim i As Integer = 0, themes() As String = {"使用", "Tablet番号", "Status", "Battery(%)", "試合詳細"}
        Dim rows(themes.Length - 1) As DataGridViewRow
        ' Columnの追加
        For i = 0 To themes.Length - 1
            rows(i) = New DataGridViewRow()
            rows(i).HeaderCell = New DataGridViewNoMarkRowHeaderCell(themes(i))
        Next

        Dim court() As String
        For i = 0 To courts.Length - 1
            ' CourtNo must contain a slash or court(1) is out of range; for example "M/2" gives
            ' column name "M/2" and header "メイン 2", and any other prefix gives "サブ".
            court = courts(i).CourtNo.Split("/"c)
            DataGridView1.Columns.Add(courts(i).CourtNo, IIf(court(0) = "M", "メイン ", "サブ ") & court(1))

            ' Rowの追加
            rows(0).Cells.Add(New DataGridViewCheckBoxCell(False))
            ' Values are set while the rows are still detached from the grid, so CellValueChanged
            ' does not fire during setup.
            rows(0).Cells(i).Value = courts(i).Enabled
            rows(0).Cells(i).Tag = courts(i).Enabled
            ' Only CellClick toggles it: a read-only box is not also toggled by the grid itself (Mono).
            rows(0).Cells(i).ReadOnly = True

            rows(1).Cells.Add(New DataGridViewTextBoxCell())
            rows(1).Cells(i).ReadOnly = True
            rows(1).Cells(i).Value = courts(i).Tab

            rows(2).Cells.Add(New DataGridViewTextBoxCell())
            rows(2).Cells(i).ReadOnly = True
            rows(2).Cells(i).Value = StatusWord(courts(i).Status)
            ' The Tag keeps the raw ClientStatus because later logic compares against it, not
            ' against the displayed StatusWord text.
            rows(2).Cells(i).Tag = courts(i).Status

            rows(3).Cells.Add(New DataGridViewTextBoxCell())
            rows(3).Cells(i).ReadOnly = True
            rows(3).Cells(i).Value = courts(i).GetBattery()

            rows(4).Cells.Add(New DataGridViewDisableButtonCell())
            rows(4).Cells(i).Value = "取得"
            ' The button is usable only while the court is OnGame.
            CType(rows(4).Cells(i), DataGridViewDisableButtonCell).ReadOnly = Not (courts(i).Status = ClientStatus.OnGame)

            ' These subscriptions are undone in FormClosed so courts stop calling into a closed
            ' form.
            AddHandler courts(i).StatusChange, AddressOf StatusChange
            AddHandler courts(i).BatteryChange, AddressOf BatteryChange
        Next

        With Me.DataGridView1
            .Rows.AddRange(rows)
            ' The height is the header plus five rows of the first row's height plus margins; for
            ' example a header of 23 and rows of 22 give 23 + 110 = 133 before margins.
            Dim dgv_height As Integer = (.ColumnHeadersHeight + rows(0).Height * themes.Length) + _
                     .Margin.Top + .Margin.Bottom
            ' メニューバーの高さや横軸のスクロールバーの高さなども足す
            Dim fSize As New Size
            ' Scrollbar height is added because the width may be clamped to the screen below,
            ' which makes a horizontal scrollbar appear.
            fSize.Height = dgv_height + Me.MenuStrip1.Height + SystemInformation.HorizontalScrollBarHeight
            For Each col As DataGridViewColumn In .Columns
                fSize.Width += (col.Width)
            Next
            fSize.Width += (.RowHeadersWidth + .Margin.Left + .Margin.Right)
            ' Wide enough for the whole menu: Mono's menu strip shows no overflow button.
            fSize.Width = Math.Max(fSize.Width, MenuStrip1.PreferredSize.Width)
            ' Only the width is clamped to the working area; the height is not.
            If Screen.PrimaryScreen.WorkingArea.Width < fSize.Width Then
                fSize.Width = Screen.PrimaryScreen.WorkingArea.Width
            End If
            Me.ClientSize = fSize
        End With
    End Sub

    ''' <summary>コールバック関数:外部から呼ばれるSTAステータスの状態を反映する関数</summary>
    Private Sub StatusChange(ByVal court As String, ByVal status As ClientStatus)
        Dim sf As New StatusChangeDelegate(AddressOf SetStatus)
        ' Invoke blocks the caller until SetStatus has run on the form's thread.
        Me.Invoke(sf, court, status)
    End Sub

    ''' <summary>コントロールにデリゲートして呼ばれるSTAステータスを反映する関数</summary>
    Private Sub SetStatus(ByVal court As String, ByVal status As ClientStatus)
        ' Columns are looked up by name, which is the CourtNo.
        Dim index As Integer = DataGridView1.Columns(court).Index

        ' 前回までの状態が接続なしかそれ以外かで動作が変わる
        If status = ClientStatus.Disconnected Then
            ' データ取得待ちがないので初期化する
            DataGridView1.Rows(1).Cells(index).Value = ""
            ' On disconnect the tablet number and battery are reset because no data is expected
            ' any more.
            DataGridView1.Rows(3).Cells(index).Value = 0
        ElseIf status = ClientStatus.Wait Then
            ' The Tag still holds the previous status here because it is updated only after this
            ' block, so only a Disconnected to Wait change reloads the tablet number.
            If CType(DataGridView1.Rows(2).Cells(index).Tag, ClientStatus) = ClientStatus.Disconnected Then
                DataGridView1.Rows(1).Cells(index).Value = courts(index).Tab
            End If
        End If

        ' コントロールの状態の更新
        DataGridView1.Rows(2).Cells(index).Value = StatusWord(status)
        ' This must come after the transition check above, which reads the old value.
        DataGridView1.Rows(2).Cells(index).Tag = status
        CType(DataGridView1.Rows(4).Cells(index), DataGridViewDisableButtonCell).ReadOnly = Not (status = ClientStatus.OnGame)
        ' 強制切断待ち状態で一試合終えたら接続を切断する
        If WaitDisconnect.ContainsKey(court) AndAlso status = ClientStatus.Wait Then
            ' A pending forced disconnect completes once the court returns to Wait, meaning its
            ' game has ended.
            ComObj.DisconnectCourt(court)
            WaitDisconnect.Remove(court)
            DataGridView1.Rows(0).Cells(index).Style.BackColor = DataGridView1.DefaultCellStyle.BackColor
            ' If FormClosing hid the form, closing it now runs FormClosing again, which hides it
            ' again while other courts are still pending.
            If Not Me.Visible Then
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>コールバック関数:外部から呼ばれるバッテリー状態を反映する関数</summary>
    Private Sub BatteryChange(ByVal court As String, ByVal value As Integer)
        Dim bf As New BatteryChangeDelegate(AddressOf SetBattery)
        ' Like StatusChange, this blocks until SetBattery has run on the form's thread.
        Me.Invoke(bf, court, value)
    End Sub

    ''' <summary>コントロールにデリゲートして呼ばれるバッテリー状態を反映する関数</summary>
    Private Sub SetBattery(ByVal court As String, ByVal value As Integer)
        Dim index As Integer = DataGridView1.Columns(court).Index
        DataGridView1.Rows(3).Cells(index).Value = value
    End Sub

    ''' <summary>フォームクロージング時の処理</summary>
    ''' <param name="sender">イベントの発生元コンポーネント</param>
    ''' <param name="e">処理中のイベントのデータ</param>
    Private Sub Manage_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Unless ComObj.Finish is set, the close is cancelled and the form hidden while
        ' disconnects are pending, so SetStatus can still complete them.
        If WaitDisconnect.Count > 0 AndAlso Not ComObj.Finish Then
            e.Cancel = True
            Me.Visible = False
        End If
        If Not ComObj.Finish Then
            ' Runs whenever Finish is false, including when the close was cancelled above.
            ComObj.IconOn()
        End If
    End Sub

    ''' <summary>フォームクロースド時の処理</summary>
    ''' <param name="sender">イベントの発生元コンポーネント</param>
    ''' <param name="e">処理中のイベントのデータ</param>
    Private Sub Manage_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' configファイル書き込み
        ComObj.WriteConfig()

        Dim i As Integer
        ' Detaches from every court so later status or battery events do not reach this form.
        For i = 0 To courts.Length - 1
            RemoveHandler courts(i).StatusChange, AddressOf StatusChange
            RemoveHandler courts(i).BatteryChange, AddressOf BatteryChange
        Next
    End Sub

    ''' <summary>マウスクリックでセル操作した時の動作設定</summary>
    ''' <param name="sender">イベントの発生元コンポーネント</param>
    ''' <param name="e">処理中のイベントのデータ</param>
    Private Sub DataGridView1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' Header clicks report index -1 and are ignored.
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            Dim court As String = DataGridView1.Columns(e.ColumnIndex).Name
            Dim cell As DataGridViewCell = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)
            Select Case e.RowIndex
                Case 0 : ' Enabledの反転
                    ' Flipping the value raises CellValueChanged, which does the real work; the
                    ' cell is read-only, so only this line toggles it.
                    cell.Value = Not cell.Value
                    ' チェックボックス操作時はDataGridVIewのフォーカスを外しておく
                    DataGridView1.CurrentCell = DataGridView1.Rows(1).Cells(e.ColumnIndex)
                    DataGridView1.Rows(1).Cells(e.ColumnIndex).Selected = True
                    DataGridView1.Rows(1).Cells(e.ColumnIndex).Selected = False
                Case 4 : 'カスタムButtonの<取得>が押されたときの処理
                    If Not CType(cell, DataGridViewDisableButtonCell).ReadOnly Then
                        ' GetStatus is only sent while the button is enabled, which is when the
                        ' court is OnGame.
                        ComObj.GetStatus(court)
                    End If
            End Select

        End If
    End Sub

    ''' <summary>セルの値が変化したときの動作設定</summary>
    ''' <param name="sender">イベントの発生元コンポーネント</param>
    ''' <param name="e">処理中のイベントのデータ</param>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        ' This also fires when SetStatus writes rows 1 to 3; those rows fall through the Select.
        Dim court As String = DataGridView1.Columns(e.ColumnIndex).Name
        Dim cell As DataGridViewCell = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)
        Select Case e.RowIndex
            Case 0 ' Enabled値の更新
                ' On uncheck the action depends on the last known status: Wait disconnects now,
                ' Disconnected just disables, and anything else is deferred.
                If Not CType(cell.Value, Boolean) Then
                    If CType(DataGridView1.Rows(2).Cells(e.ColumnIndex).Tag, ClientStatus) = ClientStatus.Wait Then
                        ComObj.DisconnectCourt(court)
                    ElseIf CType(DataGridView1.Rows(2).Cells(e.ColumnIndex).Tag, ClientStatus) = ClientStatus.Disconnected Then
                        ' Already disconnected, so the court is disabled both in courts and
                        ' through ComObj's indexed property.
                        courts(e.ColumnIndex).Enabled = False
                        ComObj(court) = False
                    Else
                        ' A court in any other status, such as OnGame, is queued and its checkbox
                        ' tinted until SetStatus sees it return to Wait.
                        MsgBox("Tabletクライアントで試合終了になるまで反映されません", MsgBoxStyle.Information, "注意")
                        WaitDisconnect.Add(court, Nothing)
                        cell.Style.BackColor = WaitDisconnectColor
                    End If
                Else
                    ' Re-checking enables the court and cancels any pending forced disconnect,
                    ' restoring the normal colour.
                    courts(e.ColumnIndex).Enabled = True
                    ComObj(court) = True
                    If WaitDisconnect.ContainsKey(court) Then
                        WaitDisconnect.Remove(court)
                        cell.Style.BackColor = DataGridView1.DefaultCellStyle.BackColor
                    End If
                End If
            Case 4 : 'カスタムButtonの<取得>が押されたときの処理
                If Not CType(cell, DataGridViewDisableButtonCell).ReadOnly Then
                    ComObj.GetStatus(court)
                End If
        End Select
    End Sub

    ''' <summary>Tablet関連のマニュアルの表示</summary>
    ''' <param name="sender">イベントの発生元コンポーネント</param>
    ''' <param name="e">処理中のイベントのデータ</param>
    Private Sub tsmiHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiHelp.Click
        Dim dlg As TabletHelp = New TabletHelp()
        ' Opened modeless with this form as owner.
        dlg.Show(Me)
    End Sub

    ''' <summary>強制切断メニューのドロップダウンリスト作成</summary>
    ''' <param name="sender">イベントの発生元コンポーネント</param>
    ''' <param name="e">処理中のイベントのデータ</param>
    Private Sub tsmiDisconnect_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiDisconnect.DropDownOpening
        Dim items As ToolStripItemCollection = tsmiDisconnect.DropDownItems, tsmi As ToolStripMenuItem
        ' The list is rebuilt on each opening, so it reflects current statuses.
        items.Clear()
        For Each dgv As DataGridViewColumn In DataGridView1.Columns
            ' Only courts whose last status is not Disconnected are offered; the indexer takes the
            ' column first, then the row.
            If Not CType(DataGridView1(dgv.Index, 2).Tag, ClientStatus) = ClientStatus.Disconnected Then
                tsmi = New ToolStripMenuItem(dgv.HeaderText)
                ' The Tag carries the column name (the CourtNo) that tsmi_Click passes to
                ' DisconnectCourt.
                tsmi.Tag = dgv.Name
                AddHandler tsmi.Click, AddressOf tsmi_Click
                items.Add(tsmi)
            End If
        Next
        If items.Count = 0 Then
            ' The placeholder has no click handler, so choosing it does nothing.
            items.Add("なし")
        End If
    End Sub

    ''' <summary>強制切断メニューのドロップダウンリスト選択</summary>
    ''' <param name="sender">イベントの発生元コンポーネント</param>
    ''' <param name="e">処理中のイベントのデータ</param>
    Private Sub tsmi_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim tsmi As ToolStripMenuItem = sender
        ' Disconnects only after the user confirms with Yes.
        If MsgBox(tsmi.Text + "との接続を終了してもいいですか？" + vbCrLf + "※無線接続が切断された等タブレットＰＣと通信できなくなった場合以外は切断しないでください", MsgBoxStyle.YesNo, "強制切断") = MsgBoxResult.Yes Then
            ComObj.DisconnectCourt(tsmi.Tag)
        End If
    End Sub

    ''' <summary>
    ''' The signatures match the court events, so the callbacks can be handed to Invoke unchanged.
    ''' </summary>
    Private Delegate Sub StatusChangeDelegate(ByVal court As String, ByVal status As ClientStatus)
    Private Delegate Sub BatteryChangeDelegate(ByVal court As String, ByVal value As Integer)

End Class

''' <summary>
''' A button cell whose ReadOnly flag doubles as disabled: while it is set, the cell draws a greyed
''' button and ignores mouse input.
''' </summary>
Public Class DataGridViewDisableButtonCell
    Inherits DataGridViewButtonCell
    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Property [ReadOnly]() As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            MyBase.ReadOnly = value
            ' Repaints at once so a status change from SetStatus switches the button look without
            ' waiting for another redraw.
            If DataGridView IsNot Nothing Then
                DataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        ' Skipping the base handlers while read-only keeps the button from showing a pressed
        ' state.
        If Not MyBase.ReadOnly Then
            MyBase.OnMouseDown(e)
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If Not MyBase.ReadOnly Then
            MyBase.OnMouseUp(e)
        End If
    End Sub

    Protected Overrides Sub OnLeave(ByVal rowIndex As Integer, ByVal throughMouseClick As Boolean)
        If Not MyBase.ReadOnly Then
            MyBase.OnLeave(rowIndex, throughMouseClick)
        End If
    End Sub

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal elementState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
        ' The disabled look is drawn by hand: background and border as requested, then a disabled
        ' push button with grey text.
        If MyBase.ReadOnly Then 'セルがReadOnlyのときには、使用不可のボタンとして描画する
            If (paintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background Then
                Dim brush As New SolidBrush(cellStyle.BackColor)
                graphics.FillRectangle(brush, cellBounds)
                brush.Dispose()
            End If
            If (paintParts And DataGridViewPaintParts.Border) = DataGridViewPaintParts.Border Then
                PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)
            End If

            'セルの範囲
            Dim rect As Rectangle = cellBounds
            'ボタンのサイズや表示位置を微調整する
            Dim rs As Rectangle = Me.BorderWidths(advancedBorderStyle)
            ' BorderWidths gives left, top, right and bottom widths in X, Y, Width and Height; for
            ' example borders 0, 0, 1, 1 on a 100 by 22 cell leave a 99 by 21 button at the same
            ' origin.
            rect.X += rs.X
            rect.Y += rs.Y
            rect.Height -= rs.Height
            rect.Width -= rs.Width
            '使用不可のボタンを描画する
            ButtonRenderer.DrawButton(graphics, rect, VisualStyles.PushButtonState.Disabled)
            '値を描画する
            If TypeOf Me.FormattedValue Is String Then
                ' Text is drawn only when the formatted value is a string.
                TextRenderer.DrawText(graphics, CStr(Me.FormattedValue), Me.DataGridView.Font, rect, SystemColors.GrayText)
            End If
        Else
            ' Enabled buttons are given a ControlLight background before normal painting.
            cellStyle.BackColor = System.Drawing.SystemColors.ControlLight
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
        End If
    End Sub

End Class
