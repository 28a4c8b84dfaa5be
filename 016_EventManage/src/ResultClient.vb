' Shows the tournament timetable as a grid of game numbers, with one column per court and one row
' per start time, each cell coloured by its game status. The operator acts on games through a
' remote server connection. Requests go out through rcRemote.GetData or PutData. Replies come back
' to the handlers bound in the constructor: DisplayInput opens result entry, OngameDisplay lists
' games in progress, SetList refreshes cells and colours, and GetChatStatus runs score-sheet
' printing. GameStatusList holds each game's current status, which the click, timer and menu
' handlers read to choose the status they send. Single clicks, double clicks and Timer1 together
' separate a status toggle from a request for result entry.
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions

Imports EventManage.Common
Imports EventManage.Remote
Imports EventClassResult
Imports Microsoft.Win32

''' <summary>
''' 試合結果入力クライアント
''' </summary>
''' <remarks></remarks>
Public Class ResultClient

    ''' <summary>
    ''' Each DataType is bound to exactly one handler below, and a reply of that type is routed to
    ''' it, so a new kind of request needs its own SetDelegate call here.
    ''' </summary>
    Public Sub New()

        InitializeComponent()
        SetControlFont(Me, Nothing)

        '各種カラーリング
        sc = New StatusColor(DataGridView1.DefaultCellStyle.BackColor)
        ' The legend labels' fore colours replace five of the defaults, so changing a label colour
        ' in the designer changes the matching cell colour; None and Disable keep their
        ' constructor values.
        sc.SetColor(Label1.ForeColor, Label2.ForeColor, Label3.ForeColor, Label7.ForeColor, Label8.ForeColor)
        'クリック応答スピード
        GetMouseClickSpeed()

        'リモート側のデータ受取デリゲート設定
        rcRemote.SetDelegate(AddressOf DisplayInput, DataType.Detailput)
        rcRemote.SetDelegate(AddressOf OngameDisplay, DataType.SetGameNumber)
        rcRemote.SetDelegate(AddressOf SetList, DataType.SetGameStatus)
        rcRemote.SetDelegate(AddressOf GetChatStatus, DataType.Resultput)
    End Sub

    ''' <summary>試合状況毎に表示する色</summary>
    Private Structure StatusColor
        Dim Finish As Color
        Dim OnGame As Color
        Dim CanInput As Color
        Dim None As Color
        Dim DropOut As Color
        Dim Postpone As Color
        Dim Disable As Color

        ''' <summary>
        ''' DropOut is not set here and stays Color.Empty until SetColor supplies it.
        ''' </summary>
        Public Sub New(ByVal defaultcolor As Color)
            Finish = Color.SlateBlue
            OnGame = Color.Green
            CanInput = Color.Red
            None = Color.DarkGray
            Disable = defaultcolor
            Postpone = Color.OrangeRed
        End Sub

        Public Sub SetColor(ByVal can As Color, ByVal fin As Color, ByVal ong As Color, ByVal drop As Color, ByVal post As Color)
            Finish = fin : OnGame = ong : CanInput = can : DropOut = drop : Postpone = post
        End Sub
    End Structure
    Private sc As StatusColor

#Region " Window Form Load "
    Private Sub TimeTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'データグリッドビューの初期設定
        Dim tw As Integer = 0
        With DataGridView1
            'コート数のカラムを作成
            For i As Integer = 0 To CourtNum
                Dim strHeadTitle As String = "   MDA-A-10"
                Dim tc As New DataGridViewTextBoxColumn
                tc.CellTemplate = New DataGridViewTextBoxCellEx

                tc.HeaderText = CStr(IIf(i = 0, strHeadTitle, CStr(i)))
                tc.AutoSizeMode = IIf(i = 0, DataGridViewAutoSizeColumnMode.ColumnHeader, DataGridViewAutoSizeColumnMode.None)
                tc.SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns.Add(tc)
                If i = 0 Then
                    tw = tc.Width : .Columns.Remove(tc)
                Else
                    tc.Width = tw
                End If
            Next

            .SelectAll()

            Dim c As Integer = 0
            ' TimeTableList.List(2) is laid out row by row, filling cells 0 to CourtNum-1 before a
            ' new row starts. With CourtNum 4 and 10 entries the grid gets three rows, and the
            ' last row holds two games. Each cell keeps the game key as Value and the paired value
            ' as Tag.
            While c < TimeTableList.List(2).Count
                Dim r As Integer = .Rows.Add
                For i As Integer = 0 To CourtNum - 1
                    .Rows(r).Cells(i).Tag = TimeTableList.List(2)(c).Value
                    .Rows(r).Cells(i).Value = TimeTableList.List(2)(c).Key
                    Select Case GameStatusList.Item(CStr(TimeTableList.List(2)(c).Key))
                        Case MatchResult.GameStatus.DropOut : .Rows(r).Cells(i).Style.BackColor = sc.DropOut
                        Case MatchResult.GameStatus.GameFinished : .Rows(r).Cells(i).Style.BackColor = sc.Finish
                        Case MatchResult.GameStatus.CantInput : .Rows(r).Cells(i).Style.BackColor = sc.None
                        Case MatchResult.GameStatus.NotStart : .Rows(r).Cells(i).Style.BackColor = sc.CanInput
                        Case MatchResult.GameStatus.OnGame : .Rows(r).Cells(i).Style.BackColor = sc.OnGame
                        Case MatchResult.GameStatus.PostPone : .Rows(r).Cells(i).Style.BackColor = sc.Postpone
                        Case Else : .Rows(r).Cells(i).Style.BackColor = sc.None
                    End Select
                    ' Selection colour equals the back colour, so a selected cell still shows its
                    ' status.
                    .Rows(r).Cells(i).Style.SelectionBackColor = .Rows(r).Cells(i).Style.BackColor
                    c += 1
                    If c >= TimeTableList.List(2).Count Then Exit For
                Next
            End While
        End With

        SetRowHeader()

        ' Seeding SelCell with the first cell makes the first click on that cell count as a repeat
        ' click in CellClick.
        SelCell = DataGridView1.Item(0, 0)

        Dim prtDoc As New PrintDocument
        ' The default printer name is passed to PrintScoreSheet.exe until it is changed in the
        ' printer-setting dialog.
        strPrinter = prtDoc.DefaultPageSettings.PrinterSettings.PrinterName
    End Sub

    Private Sub TimeTable_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        '---- Autosize
        Dim rc As Rectangle = Screen.PrimaryScreen.WorkingArea
        With DataGridView1
            ' An empty timetable closes the form at once.
            If .RowCount = 0 Then Me.Close() : Exit Sub
            Dim w As Integer = 0
            Dim h As Integer = 0
            For Each dgvc As DataGridViewColumn In .Columns
                w += dgvc.Width
            Next
            ' Width sums all columns, the row header, a 25 pixel margin, the grid's left offset
            ' and the vertical scroll bar when it is shown, and it is never less than Button1's
            ' right edge plus 10.
            w += .RowHeadersWidth + 25 + .Left
            If .IsScrollBarDisplayed(ScrollBars.Vertical) Then w += SystemInformation.VerticalScrollBarWidth
            If w < Button1.Right Then w = Button1.Right + 10

            ' Each row counts one extra pixel, so 8 rows of 22 pixels give 184 before the header
            ' height and top offset are added; both sizes are then capped at the primary screen's
            ' working area.
            h = (.Rows(0).Height + 1) * .RowCount
            h += .ColumnHeadersHeight + .Top
            If .IsScrollBarDisplayed(ScrollBars.Horizontal) Then h += SystemInformation.HorizontalScrollBarHeight

            ClientSize = New Size(IIf(rc.Width < w, rc.Width, w), _
                                  IIf(rc.Height < h, rc.Height, h))
        End With

    End Sub
#End Region

#Region " データセット関係 "
    ''' <summary>
    ''' 行ヘッダー（左端列の番号部分）に試合開始予定時間を表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetRowHeader()
        Dim dt As Date = TimeTableList.dtTime
        For Each dgvr As DataGridViewRow In DataGridView1.Rows
            ' Rows start at dtTime and step by GameTerm minutes, so a start of 9:00 with a term of
            ' 15 labels rows 9:00, 9:15 and 9:30; minutes are zero-padded and hours are not.
            dgvr.HeaderCell.Value = CStr(dt.Hour) & ":" & Format(dt.Minute, "00")
            dt = dt.AddMinutes(TimeTableList.GameTerm)
        Next
    End Sub

    ''' <summary>
    ''' 試合状況変更時に表示を変更する
    ''' </summary>
    ''' <param name="message"></param>
    ''' <remarks></remarks>
    Private Sub SetList(ByVal message As String)
        Dim List As New List(Of KeyValuePair(Of String, Integer))
        Try
            ' The message is CRLF-separated; the first line is skipped, and each later line is
            ' read as key, value, status.
            Dim r() As String = message.Split(New String() {vbCrLf}, StringSplitOptions.None)
            Dim i As Integer = 0
            Dim Column() As String
            Dim Stat As New Dictionary(Of String, Integer)
            For i = 1 To r.Length - 1
                Column = r(i).Split(","c)
                If CheckCommentLine(Column) = True Then Continue For
                ' Lines with a non-numeric status are dropped, a non-numeric second field becomes
                ' 0, and only the first status seen for a key is kept.
                If Not IsNumeric(Column(2)) Then Continue For

                If Not IsNumeric(Column(1)) Then Column(1) = "0"
                List.Add(New KeyValuePair(Of String, Integer)(Column(0), Column(1)))
                If Not Stat.ContainsKey(Column(0)) Then Stat.Add(Column(0), Column(2))
            Next
            ' The parsed pairs replace TimeTableList.SubList before the grid walk.
            TimeTableList.SubList = List.ToArray

            Dim cnt As Integer = 0
            i = 0
            While i < TimeTableList.List(2).Count
                With DataGridView1
                    For j As Integer = 0 To CourtNum - 1
                        ' This is the same row-major walk as in Load, with cnt as the row and j as
                        ' the court. A cell is rewritten only when its key, its Tag or its stored
                        ' status differs from the new data. Stat.Item throws for a key the message
                        ' did not list.
                        Dim key As String = TimeTableList.List(2).Item(i).Key
                        '状況が変わった時のみ再表示
                        If .Rows(cnt).Cells(j).Value <> key OrElse _
                            .Rows(cnt).Cells(j).Tag <> TimeTableList.List(2).Item(i).Value OrElse _
                            (GameStatusList.ContainsKey(key) AndAlso GameStatusList.Item(key) <> Stat.Item(key)) Then
                            .Rows(cnt).Cells(j).Value = key

                            .Rows(cnt).Cells(j).Tag = TimeTableList.List(2).Item(i).Value
                            ' GameStatusList is updated along with the cell, so later clicks and
                            ' menus act on the new status.
                            GameStatusList.Item(key) = Stat.Item(key)
                            Select Case GameStatusList.Item(key)
                                Case MatchResult.GameStatus.DropOut : .Rows(cnt).Cells(j).Style.BackColor = sc.DropOut
                                Case MatchResult.GameStatus.GameFinished : .Rows(cnt).Cells(j).Style.BackColor = sc.Finish
                                Case MatchResult.GameStatus.CantInput : .Rows(cnt).Cells(j).Style.BackColor = sc.None
                                Case MatchResult.GameStatus.NotStart : .Rows(cnt).Cells(j).Style.BackColor = sc.CanInput
                                Case MatchResult.GameStatus.OnGame : .Rows(cnt).Cells(j).Style.BackColor = sc.OnGame
                                Case MatchResult.GameStatus.PostPone : .Rows(cnt).Cells(j).Style.BackColor = sc.Postpone
                                Case Else : .Rows(cnt).Cells(j).Style.BackColor = sc.None
                            End Select
                            .Rows(cnt).Cells(j).Style.SelectionBackColor = .Rows(cnt).Cells(j).Style.BackColor

                            ' UpdateCellValue makes the grid redraw the changed cell.
                            .UpdateCellValue(j, cnt)
                        End If

                        i += 1
                        If i >= TimeTableList.List(2).Count Then Exit For
                    Next

                    cnt += 1
                End With
            End While

        Catch ex As Exception
            ' A parsing or lookup failure is logged, and the refresh stops at the cell where it
            ' failed.
            ClientLog("Error: " & ex.Message, Me.GetType.Assembly.GetName.Name, False, ex)
        End Try
    End Sub
#End Region

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

#Region " 試合結果の入力 "
    ''' <summary>
    '''  試合入力サブルーチンに場所及び試合情報の取得をDataGridView1の位置を基にコールする
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">A <see cref="DataGridViewCellEventArgs" /> that contains the event data.</param>
    ''' <remarks>
    ''' メモ　契約スレッドの問題から、引数に直指定している．
    ''' 他のサブルーチンから直コールする場合は使用に注意が必要</remarks>
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' Header clicks give a negative index and are ignored, as are empty cells.
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            Dim str As String = CStr(DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value)
            If str <> "" Then
                ' Stopping Timer1 cancels any status toggle armed by the first click of this
                ' double click, so a double click only requests the result detail. The reply
                ' arrives at DisplayInput.
                Timer1.Stop()
                rcRemote.GetData(DataType.Detailput, str)
            End If
        End If
    End Sub


    Private Sub DisplayInput(ByVal message As String)
        ' A leading "0" selects team input, and anything else selects individual input. The
        ' server's "error" reply (e.g. players not decided yet) has no comma.
        Dim p As Integer = message.IndexOf(",")
        If p < 0 Then
        ElseIf message.Substring(0, p) = "0" Then
            '団体戦の結果入力の場合
            Dim rtc As New ResultTeamClientInput(message.Split(","c)(1), message.Substring(p + 1))

            ' A form that reports error_ is not shown, and control falls through to the error
            ' message.
            If Not (rtc.error_) Then
                rtc.ShowDialog()
                Exit Sub
            End If
        Else
            '個人戦の結果入力の場合
            Dim rc As New ResultClientInput(message.Substring(p + 1), CourtNum)
            If Not (rc.error_) Then
                rc.ShowDialog()
                Exit Sub
            End If
        End If
        ' This is reached when the server answers with an error or the input form reports error_.
        MsgBox("大会運営システムとの通信でエラーが発生しました", MsgBoxStyle.Critical, "通信エラー")
    End Sub
#End Region

#Region " 試合中選手一覧 "
    Private Sub msOnGameQry_Click(ByVal sender As Object, ByVal e As EventArgs) Handles msOnGameQry.Click
        ' The reply arrives at OngameDisplay, which opens the list modeless and owned by this
        ' form.
        rcRemote.GetData(DataType.SetGameNumber, "2")
    End Sub

    Private Sub OngameDisplay(ByVal message As String)
        Dim ogq As New OnGameQryClient(message)
        ogq.Show(Me)
    End Sub
#End Region

#Region " 試合状況変更機能 "
    Private SelCell As DataGridViewCell
    ''' <summary>
    ''' A first click on a cell only records it in SelCell. A click on the cell already recorded
    ''' starts Timer1 with that cell in its Tag, and if no double click stops the timer, Timer1_Tick
    ''' toggles the game's status.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' Mono raises CellClick on the press of any button: a right-click only opens the cell menu.
        If Control.MouseButtons = MouseButtons.Right Then Exit Sub
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            Dim cell As DataGridViewTextBoxCellEx = CType(DataGridView1.Item(e.ColumnIndex, e.RowIndex), DataGridViewTextBoxCellEx)
            If cell.Value = "" Then Exit Sub
            If Not cell.Equals(SelCell) Then
                SelCell = cell
            Else
                Timer1.Tag = cell
                Timer1.Start()
            End If
        End If
    End Sub

    Public Sub GetMouseClickSpeed()
        ' レジストリキーを開く
        Dim regkey As RegistryKey = Registry.CurrentUser.OpenSubKey("Control Panel\\Mouse", True)
        Dim RegMouseStat As String = Nothing
        If regkey IsNot Nothing Then RegMouseStat = regkey.GetValue("DoubleClickSpeed") : regkey.Close()
        ' The interval is the system double-click time plus 100 ms, so 500 gives 600. A missing or
        ' non-numeric value falls back to 900, giving 1000.
        Timer1.Interval = IIf(IsNumeric(RegMouseStat), RegMouseStat, 900) + 100
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Timer1.Stop()
        Dim dgvc As DataGridViewTextBoxCellEx = CType(Timer1.Tag, DataGridViewTextBoxCellEx)
        Dim nStat As Integer
        ' Only OnGame and NotStart swap, and any other status makes the tick do nothing. The
        ' request is sent as key,status; the grid is not changed here and only changes through
        ' SetList.
        Select Case GameStatusList.Item(CStr(dgvc.Value))
            Case MatchResult.GameStatus.OnGame : nStat = MatchResult.GameStatus.NotStart
            Case MatchResult.GameStatus.NotStart : nStat = MatchResult.GameStatus.OnGame
            Case Else : Exit Sub
        End Select
        rcRemote.PutData(DataType.SetGameNumber, dgvc.Value & "," & nStat.ToString)
    End Sub
#End Region

#Region " 右クリックメニュー "
    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        ' Right-clicking selects the cell under the pointer, so the context menu and its items act
        ' on SelectedCells(0) as that cell.
        If e.Button = MouseButtons.Right AndAlso e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
            SelCell = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)
        End If
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

        ' Menu items read the first selected cell, and an empty cell cancels the menu.
        Dim cs As DataGridViewTextBoxCellEx = CType(DataGridView1.SelectedCells(0), DataGridViewTextBoxCellEx)

        If cs Is Nothing OrElse cs.Value = "" Then
            e.Cancel = True : Exit Sub
        End If

        '保留にできるかチェック
        If GameStatusList.Item(CStr(cs.Value)) <> MatchResult.GameStatus.CantInput AndAlso GameStatusList.Item(CStr(cs.Value)) <> MatchResult.GameStatus.NotStart AndAlso GameStatusList.Item(CStr(cs.Value)) <> MatchResult.GameStatus.PostPone Then
            ' Postpone is offered only for CantInput, NotStart and PostPone, and it is shown
            ' checked when the game is already postponed.
            tsmiPostpone.Visible = False
        Else
            tsmiPostpone.Visible = True
        End If

        If GameStatusList.Item(CStr(cs.Value)) = MatchResult.GameStatus.PostPone Then
            tsmiPostpone.Checked = True
        Else
            tsmiPostpone.Checked = False
        End If

    End Sub

    Private Sub 保留ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiPostpone.Click

        Dim cs As DataGridViewTextBoxCellEx = CType(DataGridView1.SelectedCells(0), DataGridViewTextBoxCellEx)
        Dim tStat As Integer
        ' NotStart and CantInput both become PostPone, PostPone returns to NotStart, and any other
        ' status sends nothing.
        Select Case GameStatusList.Item(CStr(cs.Value))
            Case MatchResult.GameStatus.NotStart
                tStat = MatchResult.GameStatus.PostPone
            Case MatchResult.GameStatus.PostPone
                tStat = MatchResult.GameStatus.NotStart
            Case MatchResult.GameStatus.CantInput
                tStat = MatchResult.GameStatus.PostPone
            Case Else
                Exit Sub
        End Select
        rcRemote.PutData(DataType.SetGameNumber, cs.Value & "," & tStat.ToString)
    End Sub

    Private Sub tsmiPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiPrint.Click
        If MsgBox("スコアシートを印刷しますか？", MsgBoxStyle.YesNo, DataGridView1.SelectedCells(0).Value) = MsgBoxResult.Yes Then
            ' Command 3 with the game number on the next line asks the server to print. The reply
            ' reaches GetChatStatus, which runs the printer program.
            rcRemote.PutData(DataType.Resultput, "3" & vbCrLf & DataGridView1.SelectedCells(0).Value)
        End If
    End Sub

    Private Sub GetChatStatus(ByVal message As String)
        ' An empty reply is treated as the main arena system having ended, and this client closes.
        If message = "" Then
            MsgBox("メインアリーナのシステムが終了しました。再起動してください", MsgBoxStyle.OkOnly, "確認")
            Me.Close() : Exit Sub
        End If
        Dim msgs() As String = message.Split(New String() {vbCrLf}, StringSplitOptions.None)

        '		3[*CR*LF]試合No.
        Select Case msgs(0)
            ' The first line of the reply is the command code and the second is the game number.
            Case "3"    'スコアシートの印刷
                Try
                    ' Shell starts PrintScoreSheet.exe minimized with the chosen printer, the game
                    ' number and PrintScoresheetStr, and waits up to 500 ms. A launch failure is
                    ' shown in a message box.
                    Shell("PrintScoreSheet.exe """ & _
                                       strPrinter & """ """ & _
                                       msgs(1) & " """ & _
                                        PrintScoresheetStr & """", AppWinStyle.MinimizedFocus, True, 500)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "印刷できませんでした")
                End Try
        End Select

    End Sub



    Private Sub DataGridView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles DataGridView1.ItemDrag
        ' Dragging a cell starts a move, and DragEnter accepts only data of the extended cell
        ' type.
        DataGridView1.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub
    Private Sub DataGridView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DataGridView1.DragEnter
        e.Effect = IIf(e.Data.GetDataPresent(GetType(DataGridViewTextBoxCellEx)), DragDropEffects.Move, DragDropEffects.None)
    End Sub
    Private Sub DataGridView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DataGridView1.DragDrop
        If e.Effect = DragDropEffects.Move Then
            If e.Data.GetDataPresent(GetType(DataGridViewTextBoxCellEx)) Then
                '移動元
                Dim fc As DataGridViewTextBoxCellEx
                fc = CType(e.Data.GetData(GetType(DataGridViewTextBoxCellEx)),  _
                           DataGridViewTextBoxCellEx)
                ' The drop point is converted to grid coordinates to find the target column.
                ' Command 5 sends the dragged game key with that column as a one-based court
                ' number, so dropping on column index 2 sends court 3.
                Dim p As Point = DataGridView1.PointToClient(New Point(e.X, e.Y))
                Dim info As DataGridView.HitTestInfo = DataGridView1.HitTest(p.X, p.Y)

                Dim params As String
                params = "5" & vbCrLf & fc.Value & "," & CStr(info.ColumnIndex + 1)

                rcRemote.PutData(DataType.Resultput, params)

            End If
        End If
    End Sub
#End Region

#Region " 印刷関連 "
    Private strPrinter As String        'パソコンのデフォルトプリンタ名

#Region " 印刷設定の変更 "
    Private Sub msPrinterSetting_Click(ByVal sender As Object, ByVal e As EventArgs) Handles msPrinterSetting.Click
        ' The chosen printer replaces strPrinter only on OK and is used for all later prints.
        Dim pp As New PrintSettingDialog(strPrinter)
        If pp.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            strPrinter = pp.PrinterName
        End If
    End Sub
#End Region

#Region " 空白のスコアシートを印刷 "
    Private Sub msScoreSheetDouble_Click(ByVal sender As Object, ByVal e As EventArgs) Handles msScoreSheetDouble.Click
        BlankScoreSheet(2)
    End Sub

    Private Sub msScoreSheetSingle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles msScoreSheetSingle.Click
        BlankScoreSheet(1)
    End Sub

    Private Sub BlankScoreSheet(ByVal n As Integer)
        If MsgBox("枠線のみのスコアシートを印刷しますか？", MsgBoxStyle.OkCancel, "確認") = MsgBoxResult.Cancel Then Exit Sub
        ' n picks the layout: with 2, two argument slots get a single space, and with 1 they stay
        ' empty. Every other slot after the printer name is an empty quoted string.
        Dim AutoSyuku As String = IIf(n = 2, " ", "")

        Dim param As String = " """ & strPrinter & _
                                """ """ & """ """ & """ """ & """ """ & """ """ & """ """ & """ """ & """ """ & """ """ & """ """ & _
                                AutoSyuku & """ """ & """ """ & """ """ & """ """ & _
                                AutoSyuku & """ """ & """ """ & """ """ & """ """ & """ """ & """ """ & """ """ & """ """ & _
                                PrintScoresheetStr & """"
        Try
            Shell("PrintScoreSheet.exe" & param, AppWinStyle.MinimizedFocus, True, 500)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "印刷できませんでした")
        End Try
    End Sub

#End Region
#End Region

#Region " 文字サイズ変更 "
    Private Sub tsmiString_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiStringBig.Click, tsmiStringSmall.Click
        ' The clicked item's Tag holds the point-size change, positive or negative. The form is
        ' hidden while SetControlFont reapplies fonts and is shown again at the end.
        NormalFont = New Font(NormalFont.FontFamily, NormalFont.SizeInPoints + sender.Tag)
        Me.Visible = False
        SetControlFont(Me, Nothing)

        ' The sample header is measured again under the new font, and that width is given to every
        ' court column, as in Load.
        Dim dgvc As New DataGridViewTextBoxColumn
        dgvc.HeaderText = "   MDA-A-10"
        dgvc.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        DataGridView1.Columns.Add(dgvc)
        Dim w As Integer = dgvc.Width
        DataGridView1.Columns.Remove(dgvc)
        dgvc.Dispose()

        For Each dgvc In DataGridView1.Columns
            dgvc.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            dgvc.Width = w
        Next
        Me.Visible = True
    End Sub
#End Region

#Region " Help "
    Private Sub tsmiHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiHelp.Click
        '自動ヘルプを呼び出す
        Dim ahs As New AutoHelpSub
        ahs.Show(Me)
    End Sub
    ''' <summary>
    ''' ヘルプ検索ワードの使直呼び出し
    ''' </summary>
    ''' <param name="key">呼び出し事項</param>
    ''' <remarks></remarks>
    Public Sub HelpCall(ByVal key As String)
        ' Help keywords run the same handlers as the menus and clicks; result entry uses the first
        ' selected cell as though it were double-clicked, and unknown keys do nothing.
        Select Case key
            Case "試合結果の入力"
                DataGridView1_CellDoubleClick(Me, New DataGridViewCellEventArgs(DataGridView1.SelectedCells(0).ColumnIndex, DataGridView1.SelectedCells(0).RowIndex))
            Case "スコアシートの印刷"
                tsmiPrint_Click(Me, Nothing)
            Case "空白のスコアシートの印刷"
                ' The form is activated first so that the printer drop-down holding the blank
                ' score sheet items can open.
                Me.Activate() : msPrinter.ShowDropDown()
            Case "試合中の選手の確認", "コールされた試合のコートの確認"
                msOnGameQry_Click(Me, Nothing)
            Case Else
        End Select
    End Sub
#End Region

End Class
