Imports System.Drawing.Drawing2D
Imports System.Threading
Imports EventClassResult

Partial Public Class ResultTimeTable
    Inherits System.Windows.Forms.Form

    Private blClose As Boolean = False
    Public chkAutoWay As Boolean = True '自動設定
    Private AutoMode As AutoWay = AutoWay.Order
    Private AutomodeSearchEvent As New AutoResetEvent(True)
    Private SuspendRowinAutoMode As Integer = -1
    Private RecheckGamenos As New Dictionary(Of String, Threading.Timer)
    Private SkipReasons As New Reasons
    Private RightClickColumn As Integer = -1 '右クリックセルの列インデックス
    Private RightClickRow As Integer = -1 '右クリックセルの行インデックス
    Private DelHifn As Integer = 0

    Sub New(ByVal n As String, ByVal c As Integer, ByVal frm As ResultManage)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Text = n & " - タイムテーブル"
        Me.Name = n
        CourtNum = c

        sc = New StatusColor(Me.DataGridView1.DefaultCellStyle.BackColor)
        sc.SetColor(Me.Label1.ForeColor, Me.Label2.ForeColor, Me.Label3.ForeColor, Me.Label7.ForeColor, Me.Label8.ForeColor, Me.Label9.ForeColor)

        cc = New StatusColor(Me.DataGridView1.ColumnHeadersDefaultCellStyle.BackColor)
        ' Column headers share the in-game colour with the cells.
        cc.OnGame = sc.OnGame

        frmParent = frm
    End Sub

    Public Sub CloseForm()
        blClose = True
        Me.Close()
    End Sub

    Private Sub TimeTable_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        EventClassResult.MatchResults.ReleaseObjct("TimeTable" & Me.Name)

        ' Blocks until any auto-mode search holding this event releases it, so the event is never
        ' disposed while that search still uses it. It starts signalled, so with no search running
        ' this returns at once.
        AutomodeSearchEvent.WaitOne()
        AutomodeSearchEvent.Dispose()
    End Sub

    Private Sub TimeTable_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        EventClassResult.UpdateColumnsInfo(False, Me.DataGridView1.Columns, SuspendRowinAutoMode)
        EventClassResult.WriteConfig(Me.Name, Me.DataGridView1.GetCellList(-1))
        ' Unless CloseForm set blClose, the close is cancelled and the form is only hidden.
        ' Columns and config are still saved on every close attempt.
        If Not blClose Then
            e.Cancel = True
            Me.Visible = False
        End If
    End Sub

    Private Sub TimeTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' タイムテーブルの作成
        Common.SetControlFont(Me, Nothing)

        Dim w As Integer = 0
        With Me.DataGridView1
            ' Pass i = 0 adds a measuring column that sizes itself to the header text. Its width
            ' is kept and the column removed, so the CourtNum real columns all get that width.
            For i As Integer = 0 To CourtNum
                Dim c As New DataGridViewCourtColumn
                c.CellTemplate = New DataGridViewCheckBoxLabelCellEx
                c.HeaderText = IIf(i = 0, "   MDA-A-10", i)
                c.AutoSizeMode = IIf(i = 0, DataGridViewAutoSizeColumnMode.ColumnHeader, DataGridViewAutoSizeColumnMode.None)
                c.SortMode = DataGridViewColumnSortMode.NotSortable
                c.OnGame = False
                ' Column names run from "0" to CourtNum-1, the same as their column index, while
                ' the header shows i, the 1-based court number.
                c.Name = i - 1
                .Columns.Add(c)

                If (i = 0) Then
                    w = c.Width
                    .Columns.Remove(c)
                Else
                    c.Width = w
                End If
            Next

            .SelectAll()

            EventClassResult.ReadConfig(Me.Name)

            ' A temporary row with a two-line header is measured. Its preferred height plus 5
            ' becomes the template height, and the row is removed before the list is loaded.
            Me.DataGridView1.Rows.Add()
            Me.DataGridView1.Rows(0).HeaderCell.Value = vbCrLf
            Me.DataGridView1.RowTemplate.Height = (Me.DataGridView1.Rows(0).GetPreferredHeight(0, DataGridViewAutoSizeRowMode.AllCells, True) + 5)
            Me.DataGridView1.Rows.RemoveAt(0)

            ' TimeTableList.List is indexed 1 for メイン and 2 otherwise. If no cells are loaded, the
            ' parent's button for this table is hidden and the form closes.
            If .SetCellList(EventClassResult.TimeTableList.List(IIf(Me.Name = "メイン", 1, 2))) = 0 Then
                If Me.Name = "メイン" Then
                    frmParent.Button2.Visible = False
                Else
                    frmParent.Button3.Visible = False
                End If
                Me.Close()
                Exit Sub
            End If

            ' RemoveBlankRow is called until it returns False, so every blank row is removed, not
            ' just the first.
            Do While .RemoveBlankRow()
                '空白行は削除
            Loop

            For j As Integer = 0 To .RowCount - 1
                For i As Integer = 0 To CourtNum - 1
                    If .Item(i, j).Value <> "" Then
                        If EventClassResult.MatchResults.GetGameStat(.Item(i, j).Value) = MatchResult.GameStatus.OnGame Then
                            If Not SetCourtOnGame(.Item(i, j).Tag, True) Then
                                '組み合わせは試合中になっているが戻ってきている場合は、チェックリング
                                EventClassResult.MatchResults(.Item(i, j).Value).GameStat = MatchResult.GameStatus.NotStart
                                EventClassResult.MatchResults.WriteResult(.Item(i, j).Value)
                            End If
                        End If
                    End If

                    ' Every cell is refreshed, including empty ones, after any game status
                    ' correction above.
                    UpdateCell(Me.DataGridView1.Item(i, j))
                Next

            Next

            ' This call passes True once the cells are placed, and FormClosing calls it with
            ' False.
            EventClassResult.UpdateColumnsInfo(True, .Columns, SuspendRowinAutoMode)
        End With

        SetRowHeader()

        ' This key must match the one released in FormClosed, or the UpdateScore callback stays
        ' registered.
        EventClassResult.MatchResults.RegistObjct(AddressOf UpdateScore, "TimeTable" & Me.Name, 0)

        ' 自動取込みの設定
        Dim idx As Integer = IIf(Me.Name = "メイン", 0, 1)
        If Not EventClassResult.TimeTableList.NoTimeTable Then
            ' The settings arrays use idx 0 for メイン and 1 otherwise, not the 1/2 used by
            ' TimeTableList.List. Any value above 0 means auto mode, so AutoWay.PrintOnly only
            ' matches if it is 0 or below.
            If setting.TTAutoWay(idx) > 0 Then
                Me.cbAuto.Checked = True
                Select Case setting.TTAutoWay(idx)
                    Case SystemSetting.AutoWay.Court
                        Me.tsmiCourt.Checked = True
                    Case SystemSetting.AutoWay.Order
                        Me.tsmiOrder.Checked = True
                    Case SystemSetting.AutoWay.LeagueCourt
                        Me.tsmiLeagueCourt.Checked = True
                End Select
            ElseIf setting.TTAutoWay(idx) = SystemSetting.AutoWay.PrintOnly Then
                Me.cbPrintPossible.Checked = True
            End If

            Select Case setting.UmpireSet(idx)
                Case SystemSetting.UmpireSetWay.LoserWiner
                    Me.tsmiUumpireLoserWinner.Checked = True
                Case SystemSetting.UmpireSetWay.LoserChief
                    Me.tsmiUumpireLoserMain.Checked = True
                Case SystemSetting.UmpireSetWay.LoserLine
                    Me.tsmiUumpireLoserSub.Checked = True
                Case SystemSetting.UmpireSetWay.None
                    Me.tsmiUumpireNothing.Checked = True
            End Select

            Select Case setting.UmpireCheck(idx)
                Case SystemSetting.AutoUmpireCheckWay.None
                    Me.rbNoCheck.Checked = True
                Case SystemSetting.AutoUmpireCheckWay.ChiefOnly
                    Me.rbOnlyUmpire.Checked = True
                Case SystemSetting.AutoUmpireCheckWay.ChiefLine
                    Me.rbUmpireandLinesman.Checked = True
            End Select

        End If
        ' A suspended row is only marked red while auto mode is on. Otherwise the suspension is
        ' dropped.
        If SuspendRowinAutoMode >= 0 AndAlso Me.cbAuto.Checked Then
            DataGridView1.Rows(SuspendRowinAutoMode).HeaderCell.Style.BackColor = Color.Red
        ElseIf SuspendRowinAutoMode >= 0 Then
            SuspendRowinAutoMode = -1
        End If

        Me.txtTerm.Text = IIf(Me.Name = "メイン", setting.AutoTermMain, setting.AutoTermSub)
        Me.txtTerm.Enabled = Me.cbAuto.Checked


        If Not setting.Network AndAlso Not setting.TimetableUpload AndAlso Not setting.NetworkWeb Then
            Me.tsmiNetworkReset.Available = False
        End If

        If setting.InTrial = True Then Me.tsmiUploadTimetable.Available = False
        If setting.InTrial OrElse Not setting.NetworkWeb Then Me.tsmiReceiveResult.Available = False

        If (Me.DataGridView1.RowCount > 0) Then
            SelCell = Me.DataGridView1.Item(0, 0)
        End If

        GetMouseClickSpeed()
    End Sub

    Private Sub TimeTable_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Controls are placed from left to right off GroupBox1 with 15 px gaps, and the labels and
        ' text box are chained leftward from gbUmpireCheck.
        Me.Button1.Left = Me.GroupBox1.Right + 15
        Me.gbUmpireCheck.Left = Me.Button1.Right + 15
        Me.Label6.Left = Me.gbUmpireCheck.Left - 15 - Me.Label6.Width
        Me.txtTerm.Left = Me.Label6.Left - 15 - Me.txtTerm.Width
        Me.Label5.Left = Me.txtTerm.Left - 15 - Me.Label5.Width

        Me.cbDragEdit.Left = Me.Button1.Right - Me.cbDragEdit.Width
        'タイムテーブルは縮小せず、サイズの調整のみ
        Dim r As Rectangle = Screen.PrimaryScreen.WorkingArea
        With Me.DataGridView1
            If Me.DataGridView1.RowCount = 0 Then
                Me.Close()
                Exit Sub
            End If

            Dim w As Integer = 0
            For Each c As DataGridViewCourtColumn In .Columns
                w += c.Width
            Next
            ' Width is the column widths plus row header, 25 and the left margin. For example, 10
            ' courts of 60 px, a row header of 50 and left 12 give 687, capped to the working
            ' area.
            w += (.RowHeadersWidth + 25 + .Left)


            Me.Width = IIf(r.Width < w, r.Width, w)
            If Me.Width < Me.gbUmpireCheck.Right Then Me.Width = Me.gbUmpireCheck.Right + 20
            Me.gbUmpireCheck.Anchor = (AnchorStyles.Top + AnchorStyles.Right)
            Me.Button1.Anchor = (AnchorStyles.Top + AnchorStyles.Right)
            Me.cbDragEdit.Anchor = (AnchorStyles.Top + AnchorStyles.Right)


            .Top = cbAuto.Bottom + 5

            ' For example, 20 rows of 30 px give 620. Header height, 5, Top and the window border
            ' (Height minus ClientSize.Height) are then added.
            Dim h As Integer = (.Rows(0).Height + 1) * .RowCount
            h += (.ColumnHeadersHeight + 5 + .Top) + (Me.Height - Me.ClientSize.Height)
            Me.Height = IIf(r.Height < h, r.Height, h)
            ' A scroll bar's size is added only if the window still fits the working area.
            If .IsScrollBarDisplayed(ScrollBars.Vertical) AndAlso r.Width >= Me.Width + SystemInformation.VerticalScrollBarWidth Then
                Me.Width = Me.Width + SystemInformation.VerticalScrollBarWidth
            End If
            If Me.Width < Me.gbUmpireCheck.Right Then Me.Width = Me.gbUmpireCheck.Right
            If .IsScrollBarDisplayed(ScrollBars.Horizontal) AndAlso r.Height >= Me.Height + SystemInformation.HorizontalScrollBarHeight Then
                Me.Height = Me.Height + SystemInformation.HorizontalScrollBarHeight
            End If


        End With


        If Me.Name = "メイン" Then Me.Activate()
    End Sub


    Private Sub SetRowHeader()
        With EventClassResult.TimeTableList
            Dim dt As Date = .dtTime
            For Each r As DataGridViewRow In DataGridView1.Rows
                ' Rows are labelled from dtTime in steps of GameTerm minutes, with the hour
                ' unpadded. For example, 9:00 with a term of 30 gives 9:00, 9:30, 10:00.
                r.HeaderCell.Value = dt.Hour & ":" & Format(dt.Minute, "00")
                dt = dt.AddMinutes(.GameTerm)
            Next
        End With

    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' Double-clicks on the row header are ignored.
        If e.ColumnIndex < 0 Then Exit Sub

        Dim GameNo As String
        If e.RowIndex < 0 Then
            ' A click on the column header has RowIndex below 0. The game is then looked up by the
            ' 1-based court number of that column.
            GameNo = GetOngameCourt(e.ColumnIndex + 1)
        Else
            GameNo = DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value
        End If

        ' 結果入力画面の表示
        If GameNo <> "" Then
            ' Stops the timer that CellClick starts on a second click, so its pending action does
            ' not run behind the dialog.
            Me.Timer1.Stop()

            ' The part of the game number before the first "-" is the event class key. Type 0
            ' opens the team dialog, and any other type opens the individual dialog. No dialog
            ' opens when error_ is set.
            If EventClassResult.EventClasses(GameNo.ToString.Split("-")(0)).type = 0 Then

                Dim frm As New ResultTeamInput(GameNo)
                If Not frm.error_ Then frm.ShowDialog()
                frm = Nothing
            Else
                Dim frm As New ResultInput(GameNo)
                If Not frm.error_ Then frm.ShowDialog()
            End If
        End If
    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then Exit Sub

        Dim c As DataGridViewCheckBoxLabelCellEx = DataGridView1.Item(e.ColumnIndex, e.RowIndex)
        If c.Value = "" Then Exit Sub

        With c
            ' A pressed checkbox toggles the printed flag and saves it at once, without changing
            ' the selected cell.
            If (.CheckBoxState = VisualStyles.PushButtonState.Pressed) Then
                EventClassResult.MatchResults(.Value).printed = Not (EventClassResult.MatchResults(.Value).printed)
                EventClassResult.MatchResults.WriteResult(.Value)
                Exit Sub
            End If
            ' The first click on a cell only selects it. A click on the already selected cell
            ' starts Timer1 with that cell in its Tag.
            If c.Equals(SelCell) = False Then
                SelCell = c
                Exit Sub
            End If
        End With

        Timer1.Tag = c
        Timer1.Start()
    End Sub

End Class
