' Shows one arena's timetable as a grid: each column is a court, each row a time slot, and each
' cell holds a game number whose cell Tag is its court number. Clicks, the context menus and
' drag-and-drop change a game's status, court, umpires or printed flag, and each change is saved
' with MatchResults.WriteResult. UpdateScore is registered with MatchResults under "TimeTable" &
' Name and takes one game number: it recolours the cells and, in auto mode, calls
' GetNextGameSearchAuto for each vacant court. GetNextGameSearchAuto uses GetNextGameSearch and
' GameInputCheck, puts the chosen game on game and prints its score sheet. Games skipped to keep
' the rest interval are retried later by one-shot thread timers that call SubmitSkipGame, and
' AutomodeSearchEvent lets only one of these searches run at a time. Closing only hides the form
' unless CloseForm was called first.
Option Explicit On
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports EventClassResult
Imports EventClass
Imports System.ComponentModel
Imports EventClassResult.EventClassResult
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ResultTimeTable
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tsmiResultOutpu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiResultWrite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiResultRead As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tsmiNetworkReset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiReceiveResult As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiUploadTimetable As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Opened by a right-button drop. Its Tag carries a two-element array: the dragged game number,
    ''' then the target game number, which ContextMenu2_Click reads to assign umpires.
    ''' </summary>
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiGameno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiUmpireLinesman As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiUmpire As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiLinesman As System.Windows.Forms.ToolStripMenuItem

#Region "定数"
    ''' <summary>
    ''' Count of court columns in the grid, given by the constructor. It is the bound of most
    ''' per-court loops, and court numbers run from 1 to this value.
    ''' </summary>
    Private CourtNum As Integer
    ''' <summary>
    ''' sc colours cells by game status. cc colours column headers: its Disable is the header's
    ''' default back colour and only its OnGame is copied from sc, so a header shows either the
    ''' court-on-game colour or its normal colour.
    ''' </summary>
    Private sc, cc As StatusColor
    ''' <summary>
    ''' The owning ResultManage form. Its Button2 or Button3 is hidden when this table is empty,
    ''' AutoWayUpdate is forwarded to it, and its ttMain or ttSub table is refreshed after results
    ''' are read.
    ''' </summary>
    Private frmParent As ResultManage
    ''' <summary>
    ''' The single movable warning window. While it is open, new warnings are appended to its text
    ''' and no second window is opened.
    ''' </summary>
    Private frmMsg As MovableMessage
    ''' <summary>
    ''' Last cell picked by a click or a right-click. A single click only starts the status toggle
    ''' on a cell that is already SelCell, so the first click on a new cell just selects it.
    ''' </summary>
    Private SelCell As DataGridViewCell
    ''' <summary>
    ''' The mouse button that started the current drag. DataGridView1_DragDrop moves or swaps games
    ''' for the left button and offers the umpire menu for the right button.
    ''' </summary>
    Private DragButton As MouseButtons

#End Region

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Stays False until CloseForm sets it. While False, TimeTable_FormClosing cancels the close
    ''' and hides the form, so the form and its registration with MatchResults stay alive.
    ''' </summary>
    Private blClose As Boolean = False
    ''' <summary>
    ''' Public switch combined with cbAuto in isAutoModeEnabled. Both must be True before
    ''' UpdateScore starts any automatic assignment.
    ''' </summary>
    Public chkAutoWay As Boolean = True '自動設定
    ''' <summary>
    ''' Current way of automatic assignment. It starts as Order and changes only in
    ''' tsmiAutowayItem_CheckedChanged while cbAuto is checked. Its values are also tested bit by
    ''' bit; see the AutoWay enum.
    ''' </summary>
    Private AutoMode As AutoWay = AutoWay.Order
    ''' <summary>
    ''' Created signalled, so the first WaitOne passes at once. GetNextGameSearchAuto and
    ''' SubmitSkipGame each call WaitOne before a search and Set after it, so a UI-thread search and
    ''' a timer-thread search never overlap. FormClosed waits on it before disposing, so a running
    ''' search can finish first.
    ''' </summary>
    Private AutomodeSearchEvent As New AutoResetEvent(True)
    ''' <summary>
    ''' Row index from which the automatic search stops scanning, or -1 when there is none. It is
    ''' handed to UpdateColumnsInfo whenever column info is saved or loaded, and its row header is
    ''' painted red while auto mode is on.
    ''' </summary>
    Private SuspendRowinAutoMode As Integer = -1
    ''' <summary>
    ''' Maps a skipped game number to the one-shot timer that will retry it. The key check in
    ''' UpdateScore keeps one timer per game, and SubmitSkipGame disposes the timer and removes the
    ''' entry when it fires.
    ''' </summary>
    Private RecheckGamenos As New Dictionary(Of String, Threading.Timer)
    ''' <summary>
    ''' Skip reasons gathered by the latest UpdateScore pass. It is cleared at the start of each
    ''' pass and read by the cell tooltip to show why a waiting game was passed over.
    ''' </summary>
    Private SkipReasons As New Reasons
    Private RightClickColumn As Integer = -1 '右クリックセルの列インデックス
    Private RightClickRow As Integer = -1 '右クリックセルの行インデックス
    ''' <summary>
    ''' Shared between InputKeyDown and InputTextChange. 0 means normal typing, 1 means the next
    ''' text change comes from a deletion, and 2 means the deleted text ended in "-", so one more
    ''' character is removed.
    ''' </summary>
    Private DelHifn As Integer = 0

    ''' <summary>
    ''' n becomes both Name and the title, c is the court count and frm is the parent.
    ''' InitializeComponent must run first because the colours below are read from designer
    ''' controls.
    ''' </summary>
    Sub New(ByVal n As String, ByVal c As Integer, ByVal frm As ResultManage)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Text = n & " - タイムテーブル"
        ' Name is the key used all over the form. "メイン" picks timetable list 1 and settings index
        ' 0, and any other name picks list 2 and index 1. Name also gives the "M/" or "S/" tablet
        ' prefix and the config that is read and written.
        Me.Name = n
        CourtNum = c

        ' The labels act as a colour legend. SetColor takes can, fin, ong, drop, post and temp in
        ' that order, so Label1 gives the can-input colour, Label2 finished, Label3 on game,
        ' Label7 drop-out, Label8 postponed and Label9 temporary.
        sc = New StatusColor(Me.DataGridView1.DefaultCellStyle.BackColor)
        sc.SetColor(Me.Label1.ForeColor, Me.Label2.ForeColor, Me.Label3.ForeColor, Me.Label7.ForeColor, Me.Label8.ForeColor, Me.Label9.ForeColor)

        cc = New StatusColor(Me.DataGridView1.ColumnHeadersDefaultCellStyle.BackColor)
        ' Only the on-game colour is shared with sc. SetCourtOnGame and the auto-mode handlers
        ' switch headers between cc.OnGame and cc.Disable, and CourtNoChange tests a header for
        ' cc.OnGame.
        cc.OnGame = sc.OnGame

        frmParent = frm
    End Sub

    ''' <summary>
    ''' The only way to really close the form. Setting blClose first lets TimeTable_FormClosing pass
    ''' the close through instead of hiding.
    ''' </summary>
    Public Sub CloseForm()
        blClose = True
        Me.Close()
    End Sub

    Private Sub TimeTable_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Releases the registration made in TimeTable_Load, so MatchResults stops calling
        ' UpdateScore on a closed form.
        EventClassResult.MatchResults.ReleaseObjct("TimeTable" & Me.Name)

        ' Waits for any running search to call Set before the event is disposed, so a search
        ' cannot end on a disposed event.
        AutomodeSearchEvent.WaitOne()
        AutomodeSearchEvent.Dispose()
    End Sub

    Private Sub TimeTable_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Column info and the cell list are saved on every close attempt, including the ones that
        ' only hide the form.
        EventClassResult.UpdateColumnsInfo(False, Me.DataGridView1.Columns, SuspendRowinAutoMode)
        EventClassResult.WriteConfig(Me.Name, Me.DataGridView1.GetCellList(-1))
        If Not blClose Then
            e.Cancel = True
            Me.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Builds the columns, fills the cells from the saved timetable list, repairs on-game states,
    ''' then restores the auto settings for this table from setting.
    ''' </summary>
    Private Sub TimeTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' タイムテーブルの作成
        Common.SetControlFont(Me, Nothing)

        ' Column 0 of this loop is a measuring column: it gets a sample header and ColumnHeader
        ' auto-size, its width is read, and it is removed. Every court column then gets that
        ' width. For i = 3 the column has header "3" and Name "2", which is its index once the
        ' first column is removed.
        Dim w As Integer = 0
        With Me.DataGridView1
            For i As Integer = 0 To CourtNum
                Dim c As New DataGridViewCourtColumn
                c.CellTemplate = New DataGridViewCheckBoxLabelCellEx
                c.HeaderText = IIf(i = 0, "   MDA-A-10", i)
                c.AutoSizeMode = IIf(i = 0, DataGridViewAutoSizeColumnMode.ColumnHeader, DataGridViewAutoSizeColumnMode.None)
                c.SortMode = DataGridViewColumnSortMode.NotSortable
                c.OnGame = False
                c.Name = i - 1
                .Columns.Add(c)

                If (i = 0) Then
                    w = c.Width
                    .Columns.Remove(c)
                Else
                    c.Width = w
                End If
            Next

            ' Every cell is selected before ReadConfig and the cell list are loaded.
            .SelectAll()

            ' Reads this table's saved config before the cells are filled.
            EventClassResult.ReadConfig(Me.Name)

            ' A temporary row with a two-line header value gives the preferred height of a
            ' two-line row, since a cell shows the game number with a court line below it. Five
            ' pixels are added and the height goes into RowTemplate, then the row is removed.
            Me.DataGridView1.Rows.Add()
            Me.DataGridView1.Rows(0).HeaderCell.Value = vbCrLf
            Me.DataGridView1.RowTemplate.Height = (Me.DataGridView1.Rows(0).GetPreferredHeight(0, DataGridViewAutoSizeRowMode.AllCells, True) + 5)
            Me.DataGridView1.Rows.RemoveAt(0)

            ' SetCellList returns how many games were placed. Zero hides the parent's button for
            ' this table, and Close then goes through FormClosing, which only hides the form
            ' because blClose is still False.
            If .SetCellList(EventClassResult.TimeTableList.List(IIf(Me.Name = "メイン", 1, 2))) = 0 Then
                If Me.Name = "メイン" Then
                    frmParent.Button2.Visible = False
                Else
                    frmParent.Button3.Visible = False
                End If
                Me.Close()
                Exit Sub
            End If

            ' RemoveBlankRow is called until it returns False, removing one blank row per call.
            Do While .RemoveBlankRow()
                '空白行は削除
            Loop

            ' Repairs saved on-game states. The first on-game game found for a court marks that
            ' court on game. A later one for the same court makes SetCourtOnGame return False, and
            ' that game is set back to NotStart and written, so at most one game per court stays
            ' on game.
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

                    ' Every cell is coloured, empty ones included; empty cells get sc.Disable.
                    UpdateCell(Me.DataGridView1.Item(i, j))
                Next

            Next

            ' Called with True once the cells exist. SuspendRowinAutoMode is tested afterwards,
            ' once the settings are applied.
            EventClassResult.UpdateColumnsInfo(True, .Columns, SuspendRowinAutoMode)
        End With

        ' Row header times need the final row count, so this runs after blank rows are removed.
        SetRowHeader()

        ' The key "TimeTable" & Name must match the key released in TimeTable_FormClosed.
        EventClassResult.MatchResults.RegistObjct(AddressOf UpdateScore, "TimeTable" & Me.Name, 0)

        ' 自動取込みの設定
        Dim idx As Integer = IIf(Me.Name = "メイン", 0, 1)
        ' When NoTimeTable is set, none of the saved auto, umpire or check settings are applied,
        ' and the form keeps its designer defaults.
        If Not EventClassResult.TimeTableList.NoTimeTable Then
            ' The settings arrays use idx 0 for メイン and 1 otherwise, not the 1/2 used by
            ' TimeTableList.List. Any value above 0 means auto mode, so AutoWay.PrintOnly only
            ' matches if it is 0 or below.
            If setting.TTAutoWay(idx) > 0 Then
                Me.cbAuto.Checked = True
                ' Only the menu item is checked here. Checking cbAuto above raised
                ' cbAuto_CheckedChanged while AutoMode was still Order, and this check raises
                ' tsmiAutowayItem_CheckedChanged, which sets AutoMode to match.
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

            ' Restores how umpires are taken from the previous game; GetUmpire reads these menu
            ' checks.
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

            ' Restores which umpire clashes GameInputCheck looks for in auto mode.
            Select Case setting.UmpireCheck(idx)
                Case SystemSetting.AutoUmpireCheckWay.None
                    Me.rbNoCheck.Checked = True
                Case SystemSetting.AutoUmpireCheckWay.ChiefOnly
                    Me.rbOnlyUmpire.Checked = True
                Case SystemSetting.AutoUmpireCheckWay.ChiefLine
                    Me.rbUmpireandLinesman.Checked = True
            End Select

        End If
        ' A restored suspended row is kept only when auto mode is on, and it is shown with a red
        ' row header. Otherwise it is dropped.
        If SuspendRowinAutoMode >= 0 AndAlso Me.cbAuto.Checked Then
            DataGridView1.Rows(SuspendRowinAutoMode).HeaderCell.Style.BackColor = Color.Red
        ElseIf SuspendRowinAutoMode >= 0 Then
            SuspendRowinAutoMode = -1
        End If

        ' Minimum rest, in minutes, between a player's games. GameInputCheck skips a game while it
        ' is not yet over, and each table has its own setting.
        Me.txtTerm.Text = IIf(Me.Name = "メイン", setting.AutoTermMain, setting.AutoTermSub)
        Me.txtTerm.Enabled = Me.cbAuto.Checked


        ' The network reset item is offered only when at least one of the three network options is
        ' on.
        If Not setting.Network AndAlso Not setting.TimetableUpload AndAlso Not setting.NetworkWeb Then
            Me.tsmiNetworkReset.Available = False
        End If

        ' In trial mode neither the upload nor the download item is offered, and the download item
        ' also needs NetworkWeb.
        If setting.InTrial = True Then Me.tsmiUploadTimetable.Available = False
        If setting.InTrial OrElse Not setting.NetworkWeb Then Me.tsmiReceiveResult.Available = False

        ' The top-left cell starts as SelCell, so the first single click on it counts as a click
        ' on the selected cell.
        If (Me.DataGridView1.RowCount > 0) Then
            SelCell = Me.DataGridView1.Item(0, 0)
        End If

        ' Must run before any click, since it sets the interval that separates a single click from
        ' a double click.
        GetMouseClickSpeed()
    End Sub

    Private Sub TimeTable_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Controls are laid out left to right from GroupBox1 with 15-pixel gaps. Label6, txtTerm
        ' and Label5 are placed leftwards from gbUmpireCheck.
        Me.Button1.Left = Me.GroupBox1.Right + 15
        Me.gbUmpireCheck.Left = Me.Button1.Right + 15
        Me.Label6.Left = Me.gbUmpireCheck.Left - 15 - Me.Label6.Width
        Me.txtTerm.Left = Me.Label6.Left - 15 - Me.txtTerm.Width
        Me.Label5.Left = Me.txtTerm.Left - 15 - Me.Label5.Width

        ' Right-aligns cbDragEdit with Button1.
        Me.cbDragEdit.Left = Me.Button1.Right - Me.cbDragEdit.Width
        'タイムテーブルは縮小せず、サイズの調整のみ
        Dim r As Rectangle = Screen.PrimaryScreen.WorkingArea
        With Me.DataGridView1
            ' A table with no rows is closed, which only hides it, before the sizing below reads
            ' Rows(0).
            If Me.DataGridView1.RowCount = 0 Then
                Me.Close()
                Exit Sub
            End If

            ' Width is the sum of the court column widths, plus the row header width, 25 pixels
            ' and the grid's left offset, capped at the working area. For example, 10 columns of
            ' 80 with a 60-pixel header and left 10 give 895.
            Dim w As Integer = 0
            For Each c As DataGridViewCourtColumn In .Columns
                w += c.Width
            Next
            w += (.RowHeadersWidth + 25 + .Left)


            Me.Width = IIf(r.Width < w, r.Width, w)
            ' The form is never narrower than the right edge of gbUmpireCheck plus 20, so the
            ' controls at the top stay visible.
            If Me.Width < Me.gbUmpireCheck.Right Then Me.Width = Me.gbUmpireCheck.Right + 20
            ' Anchoring is set only after the width is final, so these controls follow the right
            ' edge when the user resizes the form.
            Me.gbUmpireCheck.Anchor = (AnchorStyles.Top + AnchorStyles.Right)
            Me.Button1.Anchor = (AnchorStyles.Top + AnchorStyles.Right)
            Me.cbDragEdit.Anchor = (AnchorStyles.Top + AnchorStyles.Right)


            ' Puts the grid just under the row of controls, before the height is computed from its
            ' top.
            .Top = cbAuto.Bottom + 5

            ' Height is (row height + 1) times the row count, plus the column header height, 5
            ' pixels, the grid top and the form's non-client height, capped at the working area.
            ' For example, 20 rows of 40 pixels give 820 before the extras.
            Dim h As Integer = (.Rows(0).Height + 1) * .RowCount
            h += (.ColumnHeadersHeight + 5 + .Top) + (Me.Height - Me.ClientSize.Height)
            Me.Height = IIf(r.Height < h, r.Height, h)
            ' Room for a scrollbar is added only when the wider or taller form still fits in the
            ' working area.
            If .IsScrollBarDisplayed(ScrollBars.Vertical) AndAlso r.Width >= Me.Width + SystemInformation.VerticalScrollBarWidth Then
                Me.Width = Me.Width + SystemInformation.VerticalScrollBarWidth
            End If
            If Me.Width < Me.gbUmpireCheck.Right Then Me.Width = Me.gbUmpireCheck.Right
            If .IsScrollBarDisplayed(ScrollBars.Horizontal) AndAlso r.Height >= Me.Height + SystemInformation.HorizontalScrollBarHeight Then
                Me.Height = Me.Height + SystemInformation.HorizontalScrollBarHeight
            End If


        End With


        ' Only the "メイン" table takes focus when shown.
        If Me.Name = "メイン" Then Me.Activate()
    End Sub


    ''' <summary>
    ''' Labels each row with its start time. Row 0 gets TimeTableList.dtTime and each later row adds
    ''' GameTerm minutes, in "H:mm" form. A 9:00 start with a 30-minute term gives 9:00, 9:30 and
    ''' 10:00.
    ''' </summary>
    Private Sub SetRowHeader()
        With EventClassResult.TimeTableList
            Dim dt As Date = .dtTime
            For Each r As DataGridViewRow In DataGridView1.Rows
                r.HeaderCell.Value = dt.Hour & ":" & Format(dt.Minute, "00")
                dt = dt.AddMinutes(.GameTerm)
            Next
        End With

    End Sub

    ''' <summary>
    ''' Opens result entry for a cell, or for a court when its header is double-clicked.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.ColumnIndex < 0 Then Exit Sub

        Dim GameNo As String
        If e.RowIndex < 0 Then
            ' A header double-click takes the game now on game on that court. Court numbers are
            ' column index + 1, and an empty string means the court is free.
            GameNo = GetOngameCourt(e.ColumnIndex + 1)
        Else
            GameNo = DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value
        End If

        ' 結果入力画面の表示
        If GameNo <> "" Then
            ' Stops the single-click timer started by the first click of this double click, so the
            ' status toggle in Timer1_Tick does not also run.
            Me.Timer1.Stop()

            ' The class key is the text before the first "-". Team classes open ResultTeamInput
            ' and all other classes open ResultInput, and neither dialog is shown when its
            ' constructor set error_.
            If EventClassResult.EventClasses(GameNo.Split("-")(0)).type = EventClass.TYPE_TEAM Then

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
        ' Mono raises CellClick on the press of any button: a right-click only opens the cell menu.
        If Control.MouseButtons = Windows.Forms.MouseButtons.Right Then Exit Sub

        ' The grid's cells are DataGridViewCheckBoxLabelCellEx, so the cast holds for any court
        ' cell.
        Dim c As DataGridViewCheckBoxLabelCellEx = DataGridView1.Item(e.ColumnIndex, e.RowIndex)
        If c.Value = "" Then Exit Sub

        With c
            ' A click on the cell's check box only flips the printed flag and saves it. It does
            ' not select the cell or start the toggle timer.
            If (.CheckBoxState = VisualStyles.PushButtonState.Pressed) Then
                EventClassResult.MatchResults(.Value).printed = Not (EventClassResult.MatchResults(.Value).printed)
                EventClassResult.MatchResults.WriteResult(.Value)
                Exit Sub
            End If
            ' The first click on a different cell only moves SelCell.
            If c.Equals(SelCell) = False Then
                SelCell = c
                Exit Sub
            End If
        End With

        ' A second click on the selected cell stores it and starts the one-shot timer. A double
        ' click within the interval reaches CellDoubleClick, which stops the timer, so Timer1_Tick
        ' runs only for a lone single click.
        Timer1.Tag = c
        Timer1.Start()
    End Sub


	'タイマーを使用してマウスのダブルクリックに対処する
	Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		' One-shot: the timer is stopped before any work, so each click produces at most one
		' toggle.
		Timer1.Stop()
		Dim cell As DataGridViewCheckBoxLabelCellEx = Timer1.Tag
		With cell
			' Postponed games cannot be started or stopped by a click.
			If MatchResults.GetGameStat(.Value) <> MatchResult.GameStatus.PostPone Then
				' On a tablet court the status is not changed here. A message goes to the gateway
				' with the court ID, for example "M/3" for court 3 of "メイン": GetNextGame for a
				' waiting game and SetGameNumber for a game on game.
				If CType(DataGridView1.Columns(.Tag - 1), DataGridViewCourtColumn).EnableTablet Then
					Dim strCourtToTablet As String = IIf(Me.Name = "メイン", "M/", "S/") & .Tag
					Select Case MatchResults.GetGameStat(.Value)
						Case MatchResult.GameStatus.NotStart
							Net.SendMessage(DataType.GetNextGame, clsRemoteClient.ClientType.Gateway, strCourtToTablet, .Value)
						Case MatchResult.GameStatus.OnGame
							Net.SendMessage(DataType.SetGameNumber, clsRemoteClient.ClientType.Gateway, strCourtToTablet, .Value)
					End Select
					Exit Sub
				End If
				' On other courts a click toggles the game. NotStart becomes OnGame only if the
				' court is free, and the start time is stamped only the first time. OnGame becomes
				' NotStart, and clearing a court always succeeds.
				Select Case MatchResults.GetGameStat(.Value)
					Case MatchResult.GameStatus.NotStart
						If SetCourtOnGame(.Tag, True) Then
							MatchResults(.Value).GameStat = MatchResult.GameStatus.OnGame
							If MatchResults(.Value).tmGameStart = "" Then
								MatchResults(.Value).tmGameStart = Now.ToString("HH:mm")
							End If
							MatchResults.WriteResult(.Value)
							UpdateCell(cell)
						End If
					Case MatchResult.GameStatus.OnGame
						If SetCourtOnGame(.Tag, False) Then
							MatchResults(.Value).GameStat = MatchResult.GameStatus.NotStart
							MatchResults.WriteResult(.Value)
							UpdateCell(cell)
						End If
				End Select
			End If
		End With
	End Sub

	''' <summary>
	''' マウスのダブルクリック時間を取得し、タイマーに設定する
	''' </summary>
	Private Sub GetMouseClickSpeed()
		' The double-click time is read from the current user's mouse settings, falling back to
		' SystemInformation.DoubleClickTime when the key is absent.
		Dim hkey As Microsoft.Win32.RegistryKey
		hkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\\Mouse", True)
		' Where the key does not exist (Mono), the system's double-click time is used.
		Dim strClickTime As String = If(hkey Is Nothing, SystemInformation.DoubleClickTime.ToString, hkey.GetValue("DoubleClickSpeed"))
		If hkey IsNot Nothing Then hkey.Close()
		' The interval is the double-click time plus 50 ms, so the timer fires just after a double
		' click could still arrive. A setting of "500" gives 550 ms, and a non-numeric value gives
		' 900 + 50 = 950 ms.
		Timer1.Interval = IIf(IsNumeric(strClickTime), strClickTime, 900) + 50
	End Sub

	''' <summary>
	''' Called with one game number whose result changed. It recolours that game and its class,
	''' releases the court, and in auto mode fills vacant courts with the next eligible games,
	''' printing their sheets and gathering warnings.
	''' </summary>
	Public Sub UpdateScore(strGameNo As String)
		Try
			' FindCell gives Nothing for games that belong to the other table, and those are
			' ignored.
			Dim cell As DataGridViewCheckBoxLabelCellEx = DataGridView1.FindCell(strGameNo)
			If cell Is Nothing Then Exit Sub
			DataGridView1.SuspendLayout()
			'ビープ音がうるさいので対戦中を解除しておく
			If cell.Style.BackColor = sc.OnGame Then
				SetCourtOnGame(cell.Tag, False)
			End If
			' The column index is the court number minus 1.
			Dim col As DataGridViewCourtColumn = DataGridView1.Columns(cell.Tag - 1)
			' The court remembers its last finished game under True and its last reset game under
			' False. GetNextGameSearch and CourtNoChange pass the True value to GetUmpire to take
			' umpires from that game's players.
			Select Case MatchResults.GetGameStat(strGameNo)
				Case MatchResult.GameStatus.GameFinished, MatchResult.GameStatus.Temporary
					col.LastInputGame(True) = strGameNo
				Case MatchResult.GameStatus.NotStart
					col.LastInputGame(False) = strGameNo
			End Select
			UpdateCell(cell)	'セルの色の更新：欠場等
			' Every game of the same class whose number has exactly one "-", such as "MS-12" but
			' not "MS-A-3", is recoloured. FindCell skips those not shown in this table.
			Dim classNo As String = strGameNo.Split("-")(0)
			For Each r As KeyValuePair(Of String, MatchResult) In MatchResults.MatchResultInClass(classNo, 0, False)
				If r.Key.Split("-").Length = 2 Then
					UpdateCell(r.Key)
				End If
			Next
			' The colours set by UpdateCell just above serve as the status test here and below:
			' the finished and temporary colours mean the game is over.
			If cell.Style.BackColor = sc.Finish OrElse cell.Style.BackColor = sc.Temporary Then Mainform.ReleasePostPone(strGameNo)
			'記録席のオート選択が有効なら、すぐ隣にある試合を表示対象にする
			If isAutoModeEnabled AndAlso (cell.Style.BackColor = sc.Finish OrElse cell.Style.BackColor = sc.Temporary) Then
				' Gathers the warnings from WarnPlayerIsUmpire for every game started in this
				' pass.
				Dim strPostPone As String = ""
				SkipReasons.Clear()
				' Each game found is put on game, which takes its court out of IsExistVacantCourt,
				' so the loop ends when every auto court is busy or a search finds nothing.
				Do While IsExistVacantCourt()		'引き続きの入力コートがない場合はページNo.のリセットを行わない
					Dim strUmpire As String() = Nothing
					Dim strLinesman As String() = Nothing
					' The search begins from the court of the finished game, and umpires for the
					' chosen game come back through the two ByRef arrays.
					Dim nextCell As DataGridViewCheckBoxLabelCellEx = GetNextGameSearchAuto(cell.Tag, SkipReasons, strUmpire, strLinesman, False)
					If nextCell Is Nothing Then		'該当試合がない、あるいは振られるべき試合ではなかった
						If SkipReasons.Exists("") Then	'対象コードがない場合はループを抜けるが、スキップして飛ばされた試合がある場合は時間をおいて再度チェックする
							For Each item As KeyValuePair(Of String, Object) In SkipReasons.GetGames(SkipReason.試合間隔をあけるため)
								If Not RecheckGamenos.ContainsKey(item.Key) Then
									' Each game skipped to keep the rest interval gets a one-shot
									' timer due at the remaining rest time plus 10 ms; Infinite
									' means it does not repeat. A remaining 4 min 30 s gives
									' 270010 ms. The game number is the timer state passed to
									' SubmitSkipGame.
									RecheckGamenos.Add(item.Key, New Threading.Timer(New TimerCallback(AddressOf SubmitSkipGame), item.Key, CType(CType(item.Value, TimeSpan).TotalMilliseconds, Integer) + 10, System.Threading.Timeout.Infinite))
								End If
							Next
						End If
						Exit Do
					Else
						' A game that is now assigned is dropped from the skip list, so its
						' tooltip no longer reports it as skipped.
						If SkipReasons.Exists(nextCell.Value) Then SkipReasons.Remove(nextCell.Value)
						' The returned cell's Tag is the court chosen by the search, since
						' GetNextGameSearchAuto moves the game there when needed.
						col = DataGridView1.Columns(nextCell.tag - 1)
						col.NextGame = nextCell.Value	'	次試合の色を青色にする
						Dim strOnGameNo As String = GetOngameCourt(nextCell.tag)
						If strOnGameNo <> "" Then 		'対戦中のコードを入力したり、time-outやbreakの試合を開始する場合はコートをクリアする
							MatchResults(strOnGameNo).GameStat = MatchResult.GameStatus.NotStart
							SetCourtOnGame(nextCell.Tag, False)
							MatchResults.WriteResult(strOnGameNo)
							UpdateCell(strOnGameNo)
						End If
						' The court was cleared just above when it held a game, so this succeeds
						' unless the court was marked on game with no on-game game in it.
						If SetCourtOnGame(nextCell.Tag, True) Then
							MatchResults(nextCell.Value).GameStat = MatchResult.GameStatus.OnGame
						End If
						' The umpires chosen during the search are stored even when the court
						' could not be marked on game.
						MatchResults(nextCell.Value).strUmpire = strUmpire
						MatchResults(nextCell.Value).strLinesman = strLinesman
						' Sheets are printed only for non-tablet courts and for games not printed
						' yet. The printed flag and the umpire warning follow only when
						' PrintScoreSheet reports success.
						If col.EnableTablet = False AndAlso (MatchResults(nextCell.Value).printed = False AndAlso PrintScoreSheet(nextCell.Value, nextCell.tag)) Then
							MatchResults(nextCell.Value).printed = True
							strPostPone &= WarnPlayerIsUmpire(nextCell.Value)
						End If
						MatchResults.WriteResult(nextCell.Value)
						UpdateCell(nextCell)
					End If
				Loop
				' The toast is shown only when games were skipped and courts are still left
				' vacant.
				If SkipReasons.Exists("") AndAlso IsExistVacantCourt() Then
					ToastMessage("試合を飛ばしました", SkipReasons.Message(), True)
				End If
				' The close hint is added once at the end. An open window has its old hint removed
				' before the new text is appended, so the hint stays last.
				If strPostPone <> "" Then
					strPostPone &= vbCrLf & "ダブルクリックで閉じます"
					If frmMsg Is Nothing OrElse frmMsg.IsDisposed Then
						frmMsg = New MovableMessage(strPostPone, New Point(0, 0)) With {.EnableDoubleClickClose = True, .StartPosition = FormStartPosition.CenterScreen, .BackColor = Color.LightBlue}
						frmMsg.Show()
					Else
						frmMsg.LabelText = frmMsg.LabelText.Replace(vbCrLf & "ダブルクリックで閉じます", "") & strPostPone
					End If
				End If
			ElseIf cbPrintPossible.Checked Then
				' Reached when auto mode is off or the game did not finish. With cbPrintPossible
				' on, every waiting game's sheet is printed at once.
				PrintAll()
			End If
			' Runs after every change above so the court headers match the games on game.
			CheckOnGameCourt()
			DataGridView1.ResumeLayout()
		Catch ex As Exception
			DataGridView1.ResumeLayout()
			Log("ResultTimeTable.vb:" & ex.Message, "UpdateScore", True, ex)
		End Try
	End Sub

	''' <summary>
	''' オートモード時の次試合検索
	''' </summary>
	''' <param name="iCourt">現在のコート番号</param>
	''' <param name="reason">理由</param>
	''' <param name="strUmpire">出力　審判２名のコード</param>
	''' <param name="strLinesman">出力　線審２名のコード</param>
	Private Function GetNextGameSearchAuto(ByVal iCourt As Integer, ByVal reason As Reasons, ByRef strUmpire As String(), ByRef strLinesman As String(),
																				 blTablet As Boolean) As DataGridViewCheckBoxLabelCellEx
		' Without a tablet request, nothing is searched unless auto mode is on. A tablet request
		' searches even with auto mode off.
		If blTablet = False AndAlso Not isAutoModeEnabled Then Return Nothing
		' Blocks until no other search is running; the matching Set is just before the Return.
		AutomodeSearchEvent.WaitOne()
		Dim ret As DataGridViewCheckBoxLabelCellEx
		' LeagueCourt mode searches per court first. If that finds nothing, or finds a non-league
		' game, an order search also runs, and the order result wins when it sits in an earlier
		' row. iCourt then takes the court that search chose.
		If AutoMode = AutoWay.LeagueCourt Then
			ret = GetNextGameSearch(True, iCourt, reason, strUmpire, strLinesman, blTablet)
			If ret Is Nothing OrElse Not EventClasses.IsLeague(ret.Value.ToString) Then
				Dim iCourt2 As Integer = iCourt
				Dim retCourt As DataGridViewCheckBoxLabelCellEx = GetNextGameSearch(False, iCourt2, reason, strUmpire, strLinesman, blTablet)
				If retCourt IsNot Nothing AndAlso (ret Is Nothing OrElse ret.RowIndex > retCourt.RowIndex) Then
					iCourt = iCourt2
					ret = retCourt
				End If
			End If
		Else
			' The mode is turned into the court flag by a bit test: Court (1) And 1 gives 1, so
			' the search is per court. Order (2) gives 0, so the search runs in row order.
			ret = GetNextGameSearch(AutoMode And AutoWay.Court, iCourt, reason, strUmpire, strLinesman, blTablet)
		End If
		' A game found for another court is moved to the chosen court, and column info and the
		' cell list are saved at once so the move persists.
		If ret IsNot Nothing AndAlso ret.Tag <> iCourt Then
			ret.RefreshValue(iCourt)
			UpdateColumnsInfo(False, DataGridView1.Columns, SuspendRowinAutoMode)
			WriteConfig(Name, DataGridView1.GetCellList(-1))
		End If
		AutomodeSearchEvent.Set()
		Return ret
	End Function

	''' <summary>
	''' Finds the first eligible waiting game for the vacant courts, which are tried in a set order,
	''' and returns its cell. iCourt returns the court it was found for, and the umpire arrays are
	''' filled. Each game passed over for a reason is added to reason.
	''' </summary>
	Private Function GetNextGameSearch(ByVal blCourt As Boolean, ByRef iCourt As Integer, ByVal reason As Reasons, ByRef strUmpire As String(), ByRef strLinesman As String(),
																		 blTablet As Boolean) As DataGridViewCheckBoxLabelCellEx
		Dim cell As DataGridViewCheckBoxLabelCellEx = Nothing
		Dim dic As New Dictionary(Of Int32, DataGridViewCourtColumn)
		' A tablet request searches only its own court, whatever that court's flags are.
		If blTablet Then
			dic.Add(iCourt, DataGridView1.Columns(iCourt - 1))
		Else
			For Each col As DataGridViewCourtColumn In DataGridView1.Columns
				' The column Tag is reused as the sort key: the row count by default, or in court
				' mode the row of the column's first waiting game.
				col.Tag = DataGridView1.RowCount

				If blCourt Then
					'まずは入力可のRowIndexを探す
					For i As Integer = 0 To DataGridView1.RowCount - 1
						If MatchResults.GetGameStat(DataGridView1.Item(col.Index, i).Value) = MatchResult.GameStatus.NotStart Then
							col.Tag = i
							Exit For
						End If
					Next
				End If
				' Only courts in auto mode that are neither on game nor run by a tablet are
				' candidates; IsExistVacantCourt uses the same test.
				If col.AutoMode AndAlso Not col.OnGame AndAlso Not col.EnableTablet Then
					dic.Add(col.Index + 1, col)
				End If
			Next
			If dic.Count = 0 Then Return Nothing
		End If
		' Courts are ordered by the Tag padded to two digits, then by the HHmm of their last
		' update. A Tag of 3 updated at 10:05 gives "031005", which comes before "040930", so
		' courts whose waiting game is higher up go first.
		Dim lst As IOrderedEnumerable(Of KeyValuePair(Of Integer, DataGridViewCourtColumn)) = dic.OrderBy(Function(pred) String.Format("{0:00}", pred.Value.Tag) & pred.Value.LastUpdateDate.ToString("HHmm"))
		For Each item As KeyValuePair(Of Integer, DataGridViewCourtColumn) In lst
			' The row limit for this court starts at the last row and can be lowered to end the
			' scan early.
			Dim iRowIndex As Integer = DataGridView1.RowCount - 1
			' This court's last finished game is where new umpires are taken from when a game's
			' umpires must be recomputed.
			Dim strLastInputGame As String = item.Value.LastInputGame(True)
			' The court's current group. Only games on a court whose group in the same row matches
			' it are candidates.
			Dim strCourtGroup As String = item.Value.ActiveCourtGroup(-1)
			Dim iFound As Integer = 0
			' Written back to the caller on every pass, so when a cell is returned the caller
			' knows which court it was chosen for.
			iCourt = item.Key
			Dim StartIgnore As Boolean = False
			For iRow As Integer = 0 To DataGridView1.RowCount - 1
				If SuspendRowinAutoMode >= 0 AndAlso iRow >= SuspendRowinAutoMode Then Exit For
				' Number of courts sharing this group in this row, which is how many waiting games
				' one row of the group can hold.
				Dim iCourseCount As Integer = 0
				For iCourse As Integer = 0 To CourtNum - 1
					If strCourtGroup = CType(DataGridView1.Columns(iCourse), DataGridViewCourtColumn).ActiveCourtGroup(iRow) Then
						iCourseCount += 1
					End If
				Next
				For iCourse As Integer = 0 To CourtNum - 1
					Dim cellTemp As DataGridViewCheckBoxLabelCellEx = DataGridView1.Rows(iRow).Cells(iCourse)
					If cellTemp.Value = "" Then Continue For
					Dim gs As MatchResult.GameStatus = MatchResults.GetGameStat(cellTemp.Value)
					' Only waiting games in this court's group are counted and checked.
					If gs = MatchResult.GameStatus.NotStart AndAlso
					strCourtGroup = CType(DataGridView1.Columns(cellTemp.Tag - 1), DataGridViewCourtColumn).ActiveCourtGroup(iRow) Then
						iFound += 1
						' In order mode iFound keeps counting across rows, so the scan stops at
						' the row where the count first exceeds the group's width. With 4 courts
						' and 4 waiting games per row, the fifth game, in the second row, ends the
						' scan there.
						If Not blCourt AndAlso iFound > iCourseCount Then
							iRowIndex = iRow
							Exit For
						End If
						' Games already skipped in this pass are not checked again.
						If reason.Exists(cellTemp.Value) Then Continue For
						'コート毎オートの場合は自コート正順または他コート逆順とする
						If (blCourt OrElse Not (AutoMode <> AutoWay.LeagueCourt OrElse Not EventClasses.IsLeague(cellTemp.Value.ToString))) AndAlso
							cellTemp.Tag <> iCourt Then Continue For
						' In the order pass of LeagueCourt mode, league games are left to the
						' per-court pass.
						If Not blCourt AndAlso AutoMode = AutoWay.LeagueCourt AndAlso EventClasses.IsLeague(cellTemp.Value.ToString) Then Continue For
						'対戦中の試合を待つ設定、かつ未入力の試合であれば、冒頭で試合を記録する
						If blTablet AndAlso gs = MatchResult.GameStatus.OnGame Then
							If cellTemp.Tag <> iCourt Then Continue For
						End If
						'コートオートでリーグ戦な場合はコート未入力分を引き受ける
						If blCourt AndAlso AutoMode = AutoWay.LeagueCourt AndAlso gs <> MatchResult.GameStatus.GameFinished AndAlso gs <> MatchResult.GameStatus.DropOut AndAlso
							gs <> MatchResult.GameStatus.Temporary AndAlso Not EventClasses.IsLeague(cellTemp.Value.ToString) Then
							iRowIndex = iRow
							Exit For
						End If
						' The first waiting game on this court itself limits the scan to its row,
						' so a game further down is never taken ahead of it.
						If blCourt AndAlso Not StartIgnore AndAlso cellTemp.Tag = iCourt AndAlso gs <> MatchResult.GameStatus.GameFinished AndAlso gs <> MatchResult.GameStatus.DropOut AndAlso
							gs <> MatchResult.GameStatus.Temporary Then
							StartIgnore = True
							iRowIndex = iRow
						End If

						' With the overwrite flag, umpires are recomputed from this court's last
						' finished game. Otherwise the stored umpires are used, with placeholders
						' such as "MS-5-L" resolved to names.
						If MatchResults(cellTemp.Value).blUmpireOverwrite Then
							strUmpire = {"", ""}
							strLinesman = {"", ""}
							GetUmpire(strLastInputGame, iCourt, strUmpire, strLinesman)
						Else
							strUmpire = MatchResults(cellTemp.Value).strUmpire
							strLinesman = MatchResults(cellTemp.Value).strLinesman
							GetArangedUmpire(strUmpire, strLinesman)
						End If
						If blTablet AndAlso gs = MatchResult.GameStatus.OnGame Then Return cellTemp

						' Nothing from GameInputCheck means the game may start now. A reason with
						' an empty game number, such as a player already on game, is not kept, so
						' no retry timer is set for it.
						Dim tgtReason As ReasonPair = GameInputCheck(cellTemp.Value, strUmpire, strLinesman)

						'対戦中のまま先送りされている試合がある場合は無視する
						If tgtReason Is Nothing Then
							Return cellTemp
						ElseIf tgtReason.gameno <> "" Then
							reason.Add(tgtReason)
						End If

					End If
				Next
				' Once the row limit is reached, this court is done and the next court in order is
				' tried.
				If iRow >= iRowIndex Then Exit For
			Next
		Next

		Return Nothing

	End Function

	''' <summary>
	''' 指定コードのセル更新
	''' </summary>
	Public Sub UpdateCell(gameno As String)
		' Games that are not in this table are ignored.
		Dim cell As DataGridViewCheckBoxLabelCellEx = DataGridView1.FindCell(gameno)
		If cell IsNot Nothing Then UpdateCell(cell)
	End Sub

	''' <summary>
	''' セルの色の更新
	''' </summary>
	Private Sub UpdateCell(cell As DataGridViewCheckBoxLabelCellEx)
		' Sets the cell colour from the game's status and its check box from the printed flag.
		With cell
			If .Value = "" Then
				.Style.BackColor = sc.Disable
			Else
				Select Case MatchResults.GetGameStat(.Value)
					Case MatchResult.GameStatus.DropOut : .Style.BackColor = sc.DropOut
					Case MatchResult.GameStatus.GameFinished : .Style.BackColor = sc.Finish
					Case MatchResult.GameStatus.CantInput : .Style.BackColor = sc.None
					Case MatchResult.GameStatus.NotStart : .Style.BackColor = sc.CanInput
					Case MatchResult.GameStatus.OnGame : .Style.BackColor = sc.OnGame
					Case MatchResult.GameStatus.PostPone : .Style.BackColor = sc.Postpone
					Case MatchResult.GameStatus.Temporary : .Style.BackColor = sc.Temporary
				End Select
				' Each non-empty cell update in the "サブ" table sends a ResultChange message with
				' "2" when the network is on.
				If Net.isEnable AndAlso Me.Name = "サブ" Then Net.SendMessage(DataType.ResultChange, clsRemoteClient.ClientType.ResultClient, "", "2")
			End If
			' The selection colour is set equal to the status colour, so a selected cell still
			' shows its status.
			.Style.SelectionBackColor = .Style.BackColor
			If .Value = "" Then
				.Checked = False
			Else
				.Checked = MatchResults(.Value).printed
			End If
		End With
	End Sub

	''' <summary>
	''' 使用可能な空きコートが存在するかをチェック
	''' </summary>
	Private Function IsExistVacantCourt() As Boolean
		' True when at least one court could still take a game automatically; it uses the same
		' test as the candidate courts in GetNextGameSearch.
		For Each col As DataGridViewCourtColumn In DataGridView1.Columns
			If col.AutoMode AndAlso Not col.OnGame AndAlso Not col.EnableTablet Then Return True
		Next
		Return False
	End Function

    ''' <summary>
    ''' Returns Nothing when the game may start now, or the reason it may not. The array parameters
    ''' receive the umpires and linesmen the caller plans to assign.
    ''' </summary>
    Private Function GameInputCheck(ByVal strGameno As String, ByRef strLoser() As String, ByRef strWinner() As String) As ReasonPair
        ' Entrant numbers of the two sides. Zero counts as no entrant, so those sides are skipped
        ' below.
        Dim iPlayer() As Integer = {MatchResults.GetPlayers(strGameno, 0, False), MatchResults.GetPlayers(strGameno, 1, False)}
        ' A player already on game blocks the game. The empty game number stops the reason from
        ' scheduling a retry.
        If CheckOnGame(1, iPlayer, strGameno) Then
            Return New ReasonPair(SkipReason.試合中, "", Nothing)
        End If
        ' Whether to check that a player's games in other classes are over, which is a per-table
        ' setting.
        Dim AutoCheckKind As Boolean = IIf(Me.Name = "メイン", setting.AutoKindsFinishMain, setting.AutoKindsFinishSub)

        For n As Integer = 0 To 1
            If iPlayer(n) Then
                ' Checks each member of the entrant in turn, stopping at the first empty name.
                For j As Integer = 1 To Entrants(iPlayer(n)).Count
                    If Entrants(iPlayer(n)).LongName(j) = "" Then
                        Exit For
                    End If
                    ' The rest check applies only when txtTerm is above zero. GetPreviousGameTime
                    ' returns Nothing when the member has no finished game, and then nothing is
                    ' checked. A game finished at 10:00 with a 20-minute term, checked at 10:12,
                    ' returns the 8 minutes left as the reason's info.
                    If txtTerm.Value > 0 Then
                        Dim dtPrevious As Date
                        dtPrevious = GetPreviousGameTime(Entrants(iPlayer(n)).LongName(j))
                        If dtPrevious <> Nothing Then
                            If dtPrevious.AddMinutes(txtTerm.Value) > Now Then
                                Return New ReasonPair(SkipReason.試合間隔をあけるため, strGameno, dtPrevious.AddMinutes(txtTerm.Value).Subtract(Now))
                            End If
                        End If
                    End If
                    If AutoCheckKind = False Then
                        Continue For
                    End If
                    If Not Entrants(iPlayer(n)).Values.ContainsKey(j) Then Continue For
                    Dim strPlayers() As Long
                    ' SearchMember gives the entrant numbers found for this member's stored
                    ' values. The entrant of this game is skipped, so only other entrants of the
                    ' same member are checked.
                    strPlayers = Entrants.SearchMember(Entrants(iPlayer(n)).Values(j)(0), Entrants(iPlayer(n)).Values(j)(2))
                    For ii As Integer = 0 To strPlayers.Length - 1
                        If strPlayers(ii) = iPlayer(n) Then
                            Continue For
                        End If
                        ' A member who still has a game in another class by both IsGameExist
                        ' checks blocks this game.
                        For Each ec As EventClass In EventClasses.Values(False, 2)
                            If ec.key = MatchResults(strGameno).ClassName Then
                                Continue For
                            End If
                            If MatchResults.IsGameExist(1, GamePair, ec.key, strPlayers(ii)) AndAlso MatchResults.IsGameExist(2, GamePair, ec.key, strPlayers(ii)) Then
                                Return New ReasonPair(SkipReason.別種目未終了, strGameno, Nothing)
                            End If
                        Next
                    Next
                Next
            End If
        Next

        ' The clash checks below run only in auto mode with umpire checking turned on.
        If cbAuto.Checked = False OrElse (rbNoCheck.Checked) Then
            Return Nothing
        End If


        ' CheckOnGame with 2 asks whether a player is umpiring elsewhere; with 3 it asks about
        ' linesmen, which counts only when rbUmpireandLinesman is chosen.
        If CheckOnGame(2, iPlayer, strGameno) Then
            Return New ReasonPair(SkipReason.試合中, "", Nothing)
        End If
        If rbUmpireandLinesman.Checked = True AndAlso CheckOnGame(3, iPlayer, strGameno) Then
            Return New ReasonPair(SkipReason.試合中, "", Nothing)
        End If

        ' A player who is also one of this game's own umpires or linesmen blocks it.
        If CheckUmipre(iPlayer, strLoser, strWinner) > 0 Then
            Return New ReasonPair(SkipReason.選手と審判が同じ, strGameno, Nothing)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns 1 when a player's name matches an umpire, 2 when it matches a linesman and 0 for no
    ''' clash. The first match wins, with umpire checked before linesman for each slot. Both arrays
    ''' are read with the same index, so they must be at least as long as strUmpire.
    ''' </summary>
    Private Function CheckUmipre(ByVal iPlayer() As Integer, ByVal strUmpire() As String, ByVal strLinsman() As String) As Integer
        For i As Integer = 0 To 1
            If iPlayer(i) Then
                For j As Integer = 0 To strUmpire.Length - 1
                    For s As Integer = 1 To 2
                        If Entrants(iPlayer(i)).LongName(s) = "" Then
                            Continue For
                        End If
                        If Entrant.Compare(Entrants(iPlayer(i)).LongName(s), strUmpire(j)) Then
                            Return 1
                        End If
                        If Entrant.Compare(Entrants(iPlayer(i)).LongName(s), strLinsman(j)) Then
                            Return 2
                        End If
                    Next
                Next
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Collects both members' names of each entrant, empty ones included. The game is taken as on
    ''' game when the first value returned by the check chosen by iFlg equals iFlg; an empty result
    ''' gives 0 and so False.
    ''' </summary>
    Private Function CheckOnGame(ByVal iFlg As Integer, ByVal iEntrantNo() As Integer, ByVal strGameno As String) As Boolean
        Dim strPlayer As New List(Of String)

        For i As Integer = 0 To iEntrantNo.Length - 1
            For j As Integer = 1 To 2
                strPlayer.Add(Entrants(iEntrantNo(i)).LongName(j))
            Next
        Next
        If iFlg = 1 Then
            If iFlg = CheckOnGamePlayer(strPlayer.ToArray(), strGameno, True).FirstOrDefault() Then
                Return True
            End If
        Else
            If iFlg = CheckOnGameUmpire(strPlayer.ToArray(), strGameno, True).FirstOrDefault() Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds a warning listing where this game's people are busy. The name list holds players at
    ''' 0-3, umpires at 4-5 and linesmen at 6-7, and the index marks each line as umpire or
    ''' linesman.
    ''' </summary>
    Private Function WarnPlayerIsUmpire(ByVal gameno As String) As String
        Dim strName As New List(Of String)
        For i As Integer = 0 To 1
            For j As Integer = 1 To 2
                strName.Add(Entrants(MatchResults.GetPlayers(gameno, i, False)).LongName(j))
            Next
        Next
        For i As Integer = 0 To 1
            strName.Add(MatchResults(gameno).strUmpire(i))
        Next
        For i As Integer = 0 To 1
            strName.Add(MatchResults(gameno).strLinesman(i))
        Next

        Dim strMsg As String = ""
        ' This game is on game by now, so it is in the list and reaches the same-game branch.
        Dim curr() As MatchResult = MatchResults.GetMatchByStat(MatchResult.GameStatus.OnGame)
        For i As Integer = 0 To strName.Count - 1
            If strName(i) <> "" Then
                For Each r As MatchResult In curr
                    Dim iCourt As Integer = GetCourtNum(r.GameNo)
                    For j As Integer = 0 To 1
                        ' For other games on game, it reports a name that is playing, umpiring or
                        ' acting as linesman there.
                        If r.GameNo <> gameno Then
                            For n As Integer = 1 To 2
                                If Entrant.Compare(strName(i), Entrants(MatchResults.GetPlayers(r.GameNo, j, False)).LongName(n)) Then
                                    strMsg &= "　" & IIf(i = 4 OrElse i = 5, "(主審)", IIf(i > 5, "(線審)", "")) & strName(i) & "は" & iCourt & "コートで試合中です" & vbCrLf
                                End If
                            Next
                            If Entrant.Compare(strName(i), MatchResults(r.GameNo).strUmpire(j)) Then
                                strMsg &= "　" & IIf(i = 4 OrElse i = 5, "(主審)", IIf(i > 5, "(線審)", "")) & strName(i) & "は" & iCourt & "コートで主審中です" & vbCrLf
                            End If
                            If Entrant.Compare(strName(i), MatchResults(r.GameNo).strLinesman(j)) Then
                                strMsg &= "　" & IIf(i = 4 OrElse i = 5, "(主審)", IIf(i > 5, "(線審)", "")) & strName(i) & "は" & iCourt & "コートで線審中です" & vbCrLf
                            End If
                        ElseIf i < 4 Then
                            If Entrant.Compare(strName(i), MatchResults(r.GameNo).strUmpire(j)) Then
                                strMsg &= "　" & strName(i) & "は同じコートで主審に設定されています" & vbCrLf
                            End If
                            If Entrant.Compare(strName(i), MatchResults(r.GameNo).strLinesman(j)) Then
                                strMsg &= "　" & strName(i) & "は同じコートで線審に設定されています" & vbCrLf
                            End If
                        End If
                    Next
                Next

            End If
        Next
        Dim iCourtNum As Integer = GetCourtNum(gameno)
        ' An empty string means no conflict. Otherwise the text starts with the game number and
        ' court and ends with a blank line, so several warnings can be joined.
        Return IIf(strMsg = "", "", "試合番号 " & gameno & " (" & iCourtNum & "コート)" & vbCrLf & strMsg & vbCrLf)
    End Function

    ''' <summary>
    ''' Returns when the named person's most recent finished or temporary game ended, using Ticks,
    ''' or Nothing, which is Date.MinValue, when there is none. Names must be equal as strings;
    ''' Entrant.Compare is not used here.
    ''' </summary>
    Private Function GetPreviousGameTime(ByVal PlayerName As String) As Date
        Dim allmatchend As New List(Of MatchResult)(MatchResults.GetMatchByStat(MatchResult.GameStatus.GameFinished))
        allmatchend.AddRange(New List(Of MatchResult)(MatchResults.GetMatchByStat(MatchResult.GameStatus.Temporary)))
        For Each prev In allmatchend.OrderByDescending(Function(pred) CType(pred.Ticks, Long))
            Dim iPlayer() As Integer = {MatchResults.GetPlayers(prev.GameNo, 0, True), MatchResults.GetPlayers(prev.GameNo, 1, True)}
            For n As Integer = 0 To 1
                If iPlayer(n) Then
                    For j As Integer = 1 To 2
                        If Entrants(iPlayer(n)).LongName(j) <> "" AndAlso Entrants(iPlayer(n)).LongName(j) = PlayerName Then
                            Return New Date(prev.Ticks)
                        End If
                    Next
                End If
            Next
        Next
        Return Nothing
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Only hides the form, since blClose is still False.
        Me.Close()
    End Sub

    ''' <summary>
    ''' A right press on a cell selects it and makes it SelCell, so the context menu works on that
    ''' cell. A press on a column header or a row header only records its index for
    ''' ContextMenuStrip1_Opening.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' クリックされたセルが存在するとき
            If e.ColumnIndex >= 0 Then
                If e.RowIndex >= 0 Then
                    ' クリックされたセルを選択状態にする
                    DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
                    ' クリックされたセルを取得する
                    SelCell = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)
                Else
                    RightClickColumn = e.ColumnIndex
                End If
            Else
                If e.RowIndex >= 0 Then
                    RightClickRow = e.RowIndex
                End If
            End If
        End If
    End Sub

    Private Sub DataGridView1_MouseDown(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseDown
        ' Mono raises CellMouseDown for the cells alone: a press on a column or row header is handed on here.
        If Type.GetType("Mono.Runtime") Is Nothing Then Exit Sub
        ' HitTest gives -1 for the header axis, so the event built here falls into the
        ' column-header or row-header branch of CellMouseDown, with the pressed button copied from
        ' e.
        Dim hti As DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)
        If hti.Type = DataGridViewHitTestType.ColumnHeader OrElse hti.Type = DataGridViewHitTestType.RowHeader Then
            DataGridView1_CellMouseDown(sender, New DataGridViewCellMouseEventArgs(hti.ColumnIndex, hti.RowIndex, e.X, e.Y, e))
        End If
    End Sub

    ''' <summary>
    ''' Prints every waiting or on-game game not yet printed, except team classes and tablet courts,
    ''' in one batch. A single file is written with one line per game and PrintScoreSheet.exe is run
    ''' on it.
    ''' </summary>
    Private Sub tsmiPrintPossible_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiPrintPossible.Click
        If MsgBox("試合可能なスコアシートを印刷しますか？", MsgBoxStyle.OkCancel, "確認") = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        Dim stw As System.IO.StreamWriter = Nothing
        Dim lstGame As New List(Of String)
        Dim bRet As Boolean = True
        Dim bPrintFirst As Boolean = True
        DataGridView1.SuspendLayout()
        Try
            ' An existing ScoreSheet.tmp means a batch is still printing, so no new batch is
            ' started.
            Dim strPath As String = ConfigDir & "\ScoreSheet.tmp"
            If System.IO.File.Exists(strPath) Then
                MsgBox("印刷中です")
                DataGridView1.ResumeLayout()
                Exit Sub
            End If
            For Each row As DataGridViewRow In DataGridView1.Rows
                For Each objCell As DataGridViewCheckBoxLabelCellEx In row.Cells
                    If objCell.Value = "" OrElse EventClasses(objCell.Value.ToString().Split("-")(0)).type = EventClass.TYPE_TEAM Then
                        Continue For
                    End If
                    If CType(DataGridView1.Columns(objCell.Tag - 1), DataGridViewCourtColumn).EnableTablet = True Then
                        Continue For
                    End If
                    If MatchResults(objCell.Value).printed Then
                        Continue For
                    End If
                    ' OnGame and NotStart have empty cases and fall through to printing. The other
                    ' statuses skip the game.
                    Select Case MatchResults.GetGameStat(objCell.Value)
                        Case MatchResult.GameStatus.CantInput
                            Continue For
                        Case MatchResult.GameStatus.OnGame
                        Case MatchResult.GameStatus.GameFinished
                            Continue For
                        Case MatchResult.GameStatus.Temporary
                            Continue For
                        Case MatchResult.GameStatus.PostPone
                            Continue For
                        Case MatchResult.GameStatus.NotStart
                    End Select
                    Dim i1 As Integer = MatchResults.GetPlayers(objCell.Value, 0, False)
                    Dim i2 As Integer = MatchResults.GetPlayers(objCell.Value, 1, False)
                    ' The file is created and its first line, the printer name, is written only
                    ' when the first game to print is found, so no file is made when there is
                    ' nothing to print.
                    If bPrintFirst Then
                        bPrintFirst = False
                        stw = New System.IO.StreamWriter(strPath, False, ste)
                        stw.WriteLine(setting.MainPrinter)
                    End If
                    ' Team text is team1, plus "・" and team2 when team2 is present and different.
                    Dim strTeam1 As String = Entrants(i1).team1 & IIf(Entrants(i1).team1 = Entrants(i1).team2 OrElse Entrants(i1).team2 = "", "", "・" & Entrants(i1).team2)
                    Dim strTeam2 As String = Entrants(i2).team1 & IIf(Entrants(i2).team1 = Entrants(i2).team2 OrElse Entrants(i2).team2 = "", "", "・" & Entrants(i2).team2)
                    Dim strUmpire As String = DivideUmpire(MatchResults(objCell.Value).strUmpire)
                    Dim strLinesman As String = DivideUmpire(MatchResults(objCell.Value).strLinesman)

                    Dim strPoint As String = IIf(setting.PrintPointSetting, EventClasses.GetPointStr(objCell.Value), "")
                    ' Fields, tab-separated: association, event name, long game number, court
                    ' (blank when PrintwithoutCourt), date, class event name, kana and name of
                    ' each member of both entrants, both teams, umpire, game number, linesman, 1
                    ' for "サブ" or 0, and the point string.
                    Dim strBuf As String = setting.AssociationName & vbTab & EventName & vbTab & MatchResults(objCell.Value).strLongGameNo & vbTab &
                             IIf(setting.PrintwithoutCourt, "", objCell.Tag) & vbTab & EventDate & vbTab &
                             EventClasses(MatchResults(objCell.Value).ClassName).EventName & vbTab &
                             Entrants(i1).kana1 & vbTab & Entrants(i1).name1 & vbTab &
                             Entrants(i1).kana2 & vbTab & Entrants(i1).name2 & vbTab &
                             Entrants(i2).kana1 & vbTab & Entrants(i2).name1 & vbTab &
                             Entrants(i2).kana2 & vbTab & Entrants(i2).name2 & vbTab &
                             strTeam1 & vbTab & strTeam2 & vbTab &
                             strUmpire & vbTab &
                             objCell.Value & vbTab &
                             strLinesman & vbTab &
                             IIf(Me.Name = "サブ", 1, 0) & vbTab &
                             strPoint

                    stw.WriteLine(strBuf)
                    lstGame.Add(objCell.Value)
                    ' The check box is set at once. If anything fails, the check boxes of all
                    ' listed games are cleared again.
                    objCell.Checked = True

                Next
            Next
            If Not stw Is Nothing Then
                stw.Close()
            End If
            stw = Nothing
            If Not bPrintFirst Then
                ' Waits up to 5000 ms for PrintScoreSheet.exe, and only when at least one game was
                ' written.
                Shell("PrintScoreSheet.exe """ & strPath & """", AppWinStyle.MinimizedFocus, True, 5000)
            End If

        Catch ex As Exception
            If Not stw Is Nothing Then
                stw.Close()
            End If

            MsgBox(ex.Message & vbCrLf & "再度印刷して下さい", MsgBoxStyle.Exclamation, "印刷エラー")
            For Each strBuf As String In lstGame
                CType(DataGridView1.FindCell(strBuf), DataGridViewCheckBoxLabelCellEx).Checked = False
            Next


            bRet = False
        End Try
        DataGridView1.ResumeLayout()

        ' The printed flags are saved only when the whole batch went without an exception.
        If bRet Then
            For Each strBuf As String In lstGame
                MatchResults(strBuf).printed = True
                MatchResults.WriteResult(strBuf)
            Next

        End If
    End Sub


    Private Sub 試合中ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' Acts on the first selected cell, which a right press has just set, and toggles it like a
        ' single click in Timer1_Tick.
        Dim c = CType(DataGridView1.SelectedCells(0), DataGridViewCheckBoxLabelCellEx)
        If c IsNot Nothing AndAlso c.Value <> "" Then
            With c
                If CType(DataGridView1.Columns(.Tag - 1), DataGridViewCourtColumn).EnableTablet Then
                    Dim strID As String
                    strID = IIf(Name = "メイン", "M/", "S/") & .Tag
                    Select Case MatchResults.GetGameStat(.Value)
                        Case 1 'On Game
                            Net.SendMessage(DataType.GetNextGame, clsRemoteClient.ClientType.Gateway, strID, .Value.ToString)
                        Case 2 'Over
                            Net.SendMessage(DataType.SetGameNumber, clsRemoteClient.ClientType.Gateway, strID, .Value.ToString)
                    End Select
                Else
                    ' Same toggle as Timer1_Tick for non-tablet courts, except that postponed
                    ' games reach this point and match neither case.
                    Select Case MatchResults.GetGameStat(.Value)
                        Case MatchResult.GameStatus.NotStart
                            If SetCourtOnGame(.Tag, True) Then
                                MatchResults(.Value).GameStat = MatchResult.GameStatus.OnGame
                                If MatchResults(.Value).tmGameStart = "" Then MatchResults(.Value).tmGameStart = Now.ToString("HH:mm")
                                MatchResults.WriteResult(.Value)
                                UpdateCell(c)
                            End If
                        Case MatchResult.GameStatus.OnGame
                            If SetCourtOnGame(.Tag, False) Then
                                MatchResults(.Value).GameStat = MatchResult.GameStatus.NotStart
                                MatchResults.WriteResult(.Value)
                                UpdateCell(c)
                            End If
                    End Select
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Toggles postponement. NotStart and None become PostPone, and PostPone becomes NotStart with
    ''' the flag removed through Mainform. Any other status changes nothing and writes nothing.
    ''' </summary>
    Private Sub 保留ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim c = CType(DataGridView1.SelectedCells(0), DataGridViewCheckBoxLabelCellEx)
        If c IsNot Nothing AndAlso c.Value <> "" Then
            With c
                Select Case MatchResults.GetGameStat(.Value)
                    Case MatchResult.GameStatus.NotStart
                        MatchResults(.Value).GameStat = MatchResult.GameStatus.PostPone
                    Case MatchResult.GameStatus.PostPone
                        MatchResults(.Value).GameStat = MatchResult.GameStatus.NotStart
                        Mainform.RemovePostPoneFlag(.Value)
                    Case MatchResult.GameStatus.None
                        MatchResults(.Value).GameStat = MatchResult.GameStatus.PostPone
                    Case Else
                        Exit Sub
                End Select
                MatchResults.WriteResult(.Value)
                UpdateCell(c)
            End With
        End If
    End Sub


    ''' <summary>
    ''' The menu item's Tag holds the game number and its Text the target court number. Clash codes
    ''' 1 and 2 from CourtNoChange are shown, while -1 and 0 are silent.
    ''' </summary>
    Private Sub コートToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Select Case CourtNoChange(sender.Tag, sender.Text)
            Case 1
                MsgBox("対戦者と主審が同じ人です", MsgBoxStyle.Information, "注意")
            Case 2
                MsgBox("対戦者と線審が同じ人です", MsgBoxStyle.Information, "注意")
        End Select
    End Sub

    ''' <summary>
    ''' Clears the umpires and sets the overwrite flag, so the next search or court change
    ''' recomputes them from the court's last finished game.
    ''' </summary>
    Private Sub 審判ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim c = CType(DataGridView1.SelectedCells(0), DataGridViewCheckBoxLabelCellEx)
        If c IsNot Nothing AndAlso c.Value <> "" Then
            MatchResults(c.Value).strUmpire = {"", ""}
            MatchResults(c.Value).strLinesman = {"", ""}
            MatchResults(c.Value).blUmpireOverwrite = True
            MatchResults.WriteResult(c.Value)
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the game is not in this table. Otherwise the game becomes PostPone or
    ''' NotStart, is saved and recoloured.
    ''' </summary>
    Public Function PostPoneGame(gameno As String, blPostPone As Boolean) As Boolean
        Dim c As DataGridViewCheckBoxLabelCellEx = CType(DataGridView1.FindCell(gameno), DataGridViewCheckBoxLabelCellEx)
        If c Is Nothing OrElse c.Value = "" Then
            Return False
        Else
            MatchResults(gameno).GameStat = IIf(blPostPone, MatchResult.GameStatus.PostPone, MatchResult.GameStatus.NotStart)
            MatchResults.WriteResult(gameno)
            UpdateCell(c)
            Return True
        End If
    End Function
    ''' <summary>
    ''' The menu item's Tag holds the game number.
    ''' </summary>
    Private Sub LastGame_Click(sender As Object, e As EventArgs)
        If EventClasses(sender.Tag.ToString.Split("-"c)(0)).type = EventClass.TYPE_TEAM Then
            Dim r As New ResultTeamInput(sender.Tag)
            If Not r.error_ Then r.ShowDialog()
        Else
            Dim r As New ResultInput(sender.Tag)
            If Not r.error_ Then r.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Gives CourtGroupSet one (row index, header time text) pair per row. Column info is saved
    ''' before the dialog opens and header texts are refreshed after it closes.
    ''' </summary>
    Private Sub tsmiCourGroup_Click(sender As Object, e As EventArgs)
        'コースグループ設定
        Dim mySorter As New List(Of Object)
        For i As Integer = 0 To DataGridView1.RowCount - 1
            mySorter.Add(New KeyValuePair(Of Integer, String)(i, CType(DataGridView1.Rows(i).HeaderCell.Value, String)))
        Next
        Dim c As New CourtGroupSet(mySorter.ToArray)
        UpdateColumnsInfo(False, DataGridView1.Columns, SuspendRowinAutoMode)
        c.AddCourt(Name)
        c.ShowDialog(Me)
        For Each coloumn As DataGridViewCourtColumn In DataGridView1.Columns
            coloumn.HeaderCellTextUpdate()
        Next
    End Sub

    ''' <summary>
    ''' The menu is rebuilt each time it opens. A press on a column header or a row header, recorded
    ''' by CellMouseDown, gives that header's menu and resets the index. Otherwise the menu is for
    ''' the selected cell and is cancelled when that cell is empty.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        e.Cancel = False
        ContextMenuStrip1.Items.Clear()
        With DataGridView1
            Dim c As DataGridViewCheckBoxLabelCellEx
            If RightClickColumn >= 0 Then 'カラムの上で右クリック
                'コートグループ設定
                Dim c1 As New ToolStripMenuItem("コートグループの設定") With {
                    .DisplayStyle = ToolStripItemDisplayStyle.Text,
                    .Name = "tsmiCourGroup",
                    .Tag = RightClickColumn
                }
                AddHandler c1.Click, AddressOf tsmiCourGroup_Click
                ' Items inserted at 0 appear above those added before, so "最後に入力した試合を表示" ends up
                ' above the court group item.
                ContextMenuStrip1.Items.Insert(0, c1)

                Dim str As String = CType(.Columns(RightClickColumn), DataGridViewCourtColumn).LastInputGame(True)
                If str <> "" Then
                    Dim tsm As New ToolStripMenuItem("最後に入力した試合を表示")
                    tsm.DisplayStyle = ToolStripItemDisplayStyle.Text
                    tsm.Name = "LastGame"
                    tsm.Tag = str
                    AddHandler tsm.Click, AddressOf LastGame_Click
                    Me.ContextMenuStrip1.Items.Insert(0, tsm)
                End If
                RightClickColumn = -1
                Exit Sub
            End If
            If RightClickRow >= 0 Then '行の上で右クリック
                Dim tsm As New ToolStripMenuItem("1行印刷")
                tsm.DisplayStyle = ToolStripItemDisplayStyle.Text
                tsm.Name = "tsmiPrintRow"
                tsm.Tag = RightClickRow
                AddHandler tsm.Click, AddressOf 印刷ToolStripMenuItem2_Click
                Me.ContextMenuStrip1.Items.Insert(0, tsm)
                ' The suspend item is offered only in auto mode and is shown checked when this row
                ' is already the suspended row.
                If isAutoModeEnabled Then
                    Dim tsmSuspend As New ToolStripMenuItem("この行以降の進行を一時停止")
                    tsmSuspend.DisplayStyle = ToolStripItemDisplayStyle.Text
                    tsmSuspend.Checked = SuspendRowinAutoMode = RightClickRow
                    tsmSuspend.Name = "tsmiSuspendRow"
                    tsmSuspend.Tag = RightClickRow
                    RightClickRow = -1
                    AddHandler tsmSuspend.Click, AddressOf tsmiSuspendRow_Click
                    Me.ContextMenuStrip1.Items.Insert(0, tsmSuspend)
                End If
                RightClickRow = -1
                Exit Sub
            End If
            If .SelectedCells.Count = 0 OrElse .SelectedCells(0).Value = "" Then e.Cancel = True : Exit Sub
            c = CType(.SelectedCells(0), DataGridViewCheckBoxLabelCellEx)

            ' The one-sheet print item is offered only when the class type is above 0.
            If EventClasses(c.Value.ToString.Split("-"c)(0)).type > 0 Then
                '1枚印刷
                Dim tsm As New ToolStripMenuItem("1枚印刷")
                tsm.DisplayStyle = ToolStripItemDisplayStyle.Text
                tsm.Name = "Print1"
                AddHandler tsm.Click, AddressOf 印刷ToolStripMenuItem_Click
                Me.ContextMenuStrip1.Items.Insert(0, tsm)
            End If

            Dim gameStat As MatchResult.GameStatus = MatchResults.GetGameStat(c.Value)
            Select Case gameStat
                Case MatchResult.GameStatus.NotStart, MatchResult.GameStatus.OnGame
                    Dim t As New ToolStripMenuItem("試合中")
                    t.CheckOnClick = True
                    t.DisplayStyle = ToolStripItemDisplayStyle.Text
                    t.Checked = (gameStat = MatchResult.GameStatus.OnGame)
                    t.Name = "OnGame"
                    AddHandler t.Click, AddressOf 試合中ToolStripMenuItem_Click
                    Me.ContextMenuStrip1.Items.Insert(0, t)

                    If Not cbDragEdit.Checked Then 'ドラッグ編集中は試合番号入れ替えをしない
                        t = New ToolStripMenuItem("コート変更")
                        t.DisplayStyle = ToolStripItemDisplayStyle.Text
                        t.Name = "ChengeCourt"
                        Dim tsm As New List(Of ToolStripMenuItem)
                        ' Lists every other court. For a game on game, courts that are already on
                        ' game are left out.
                        For i As Integer = 0 To CourtNum - 1
                            If i + 1 <> c.Tag Then
                                If Not (gameStat = MatchResult.GameStatus.OnGame AndAlso CType(DataGridView1.Columns(i), DataGridViewCourtColumn).OnGame) Then
                                    tsm.Add(New ToolStripMenuItem With {.Text = (i + 1).ToString, .Tag = c.Value})
                                    AddHandler tsm(tsm.Count - 1).Click, AddressOf コートToolStripMenuItem_Click
                                End If
                            End If
                        Next
                        t.DropDownItems.AddRange(tsm.ToArray)
                        Me.ContextMenuStrip1.Items.Add(t)
                    End If
            End Select
            Select Case gameStat
                Case MatchResult.GameStatus.NotStart, MatchResult.GameStatus.PostPone, MatchResult.GameStatus.None
                    Dim t As New ToolStripMenuItem("保留")
                    t.CheckOnClick = True
                    t.DisplayStyle = ToolStripItemDisplayStyle.Text
                    t.Checked = (gameStat = MatchResult.GameStatus.PostPone)
                    t.Name = "Postpone"
                    AddHandler t.Click, AddressOf 保留ToolStripMenuItem_Click
                    Me.ContextMenuStrip1.Items.Add(t)
            End Select
            ' Offered for every non-empty cell, whatever its status.
            Dim t1 As New ToolStripMenuItem("審判設定をクリア")
            AddHandler t1.Click, New EventHandler(AddressOf 審判ToolStripMenuItem_Click)
            Me.ContextMenuStrip1.Items.Add(t1)
            If ContextMenuStrip1.Items.Count = 0 Then e.Cancel = True

        End With
    End Sub

    ''' <summary>
    ''' Asks first, then prints even when the game was printed before. The printed flag is set and
    ''' saved only when it was not set yet.
    ''' </summary>
    Private Sub 印刷ToolStripMenuItem_Click(sender As Object, e As EventArgs)

        Dim c = CType(DataGridView1.SelectedCells(0), DataGridViewCheckBoxLabelCellEx)
        If c IsNot Nothing AndAlso c.Value <> "" AndAlso MsgBox("スコアシートを印刷しますか？", MsgBoxStyle.OkCancel, c.Value) = MsgBoxResult.Ok Then
            PrintScoreSheet(c.Value, c.Tag)
            If Not MatchResults(c.Value).printed Then
                c.Checked = True
                MatchResults(c.Value).printed = True
                MatchResults.WriteResult(c.Value)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The menu item's Tag is the row index. Only waiting or on-game games not printed yet are
    ''' printed, and each is marked printed only when PrintScoreSheet succeeds.
    ''' </summary>
    Private Sub 印刷ToolStripMenuItem2_Click(sender As Object, e As EventArgs)

        If IsNumeric(sender.Tag) AndAlso sender.Tag >= 0 Then
            Dim r As DataGridViewRow = DataGridView1.Rows(sender.Tag)
            If MsgBox("スコアシートを印刷しますか？", MsgBoxStyle.OkCancel, r.HeaderCell.Value) = MsgBoxResult.Ok Then
                For Each c As DataGridViewCheckBoxLabelCellEx In r.Cells
                    If c.Value <> "" AndAlso (MatchResults.GetGameStat(c.Value) = MatchResult.GameStatus.NotStart OrElse MatchResults.GetGameStat(c.Value) = MatchResult.GameStatus.OnGame) Then
                        If Not MatchResults(c.Value).printed Then
                            If PrintScoreSheet(c.Value, c.Tag) Then
                                c.Checked = True
                                MatchResults(c.Value).printed = True
                                MatchResults.WriteResult(c.Value)
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picking the current suspended row clears it; picking another row moves the red mark there.
    ''' The old row's header colour is reset first in both cases.
    ''' </summary>
    Private Sub tsmiSuspendRow_Click(sender As Object, e As EventArgs)
        If IsNumeric(sender.Tag) AndAlso sender.Tag >= 0 Then
            Dim selectedRow As Integer = CType(sender.Tag, Integer)
            If SuspendRowinAutoMode >= 0 Then DataGridView1.Rows(SuspendRowinAutoMode).HeaderCell.Style.BackColor = DefaultBackColor
            If SuspendRowinAutoMode = selectedRow Then
                SuspendRowinAutoMode = -1
            Else
                DataGridView1.Rows(selectedRow).HeaderCell.Style.BackColor = Color.Red
                SuspendRowinAutoMode = selectedRow
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the dragged game's umpires from the target game. A finished or temporary target gives
    ''' names: the umpire is the target's loser, and the linesman is its winner or loser. Otherwise
    ''' a placeholder goes in slot 0, for example "MS-5-L", which GetArangedUmpire later resolves.
    ''' </summary>
    Private Sub ContextMenu2_Click(sender As Object, e As EventArgs) Handles tsmiUmpireLinesman.Click, tsmiUmpire.Click, tsmiLinesman.Click
        Dim str() As String = ContextMenuStrip2.Tag
        If MatchResults.GetGameStat(str(1)) = MatchResult.GameStatus.GameFinished OrElse MatchResults.GetGameStat(str(1)) = MatchResult.GameStatus.Temporary Then
            If sender Is tsmiUmpireLinesman OrElse sender Is tsmiUmpire Then MatchResults(str(0)).strUmpire = Entrants(MatchResults.GetPlayers(str(1), MatchResults(str(1)).loser, False)).LongName
            If sender Is tsmiUmpireLinesman Then MatchResults(str(0)).strLinesman = Entrants(MatchResults.GetPlayers(str(1), MatchResults(str(1)).winner, False)).LongName
            If sender Is tsmiLinesman Then MatchResults(str(0)).strLinesman = Entrants(MatchResults.GetPlayers(str(1), MatchResults(str(1)).loser, False)).LongName
        Else
            If sender Is tsmiUmpireLinesman OrElse sender Is tsmiUmpire Then MatchResults(str(0)).strUmpire(0) = str(1) + "-L"
            If sender Is tsmiUmpireLinesman Then MatchResults(str(0)).strLinesman(0) = str(1) + "-W"
            If sender Is tsmiLinesman Then MatchResults(str(0)).strLinesman(0) = str(1) + "-L"
        End If
        ' The overwrite flag is cleared so searches keep these umpires instead of recomputing
        ' them.
        MatchResults(str(0)).blUmpireOverwrite = False
        MatchResults.WriteResult(str(0))
    End Sub


#Region "自動計算"
    ''' <summary>
    ''' Turning auto mode on or off enables the auto-only controls, refreshes the headers and
    ''' updates the title. Turning it off also clears the suspended row.
    ''' </summary>
    Private Sub cbAuto_CheckedChanged(sender As Object, e As EventArgs) Handles cbAuto.CheckedChanged
        If setting.Log Then
            Log("cbAuto:" + cbAuto.Checked.ToString() + " tsmiCourt:" + tsmiCourt.Checked.ToString() + " tsmiOrder:" + tsmiOrder.Checked.ToString() + " tsmiLeagueCourt:" + tsmiLeagueCourt.Checked.ToString(), "ResultTimeTable:cbAuto_CheckedChanged", False, Nothing)
        End If
        gbUmpireCheck.Enabled = cbAuto.Checked
        tsmiAutoway.Enabled = cbAuto.Checked
        txtTerm.Enabled = cbAuto.Checked
        Dim wwstatus = ""
        If cbAuto.Checked Then
            ' Checking a menu item raises tsmiAutowayItem_CheckedChanged when its check changes,
            ' and with cbAuto checked that handler re-applies the mode.
            Select Case AutoMode
                Case AutoWay.Court
                    tsmiCourt.Checked = True
                    wwstatus = "コートごと"
                Case AutoWay.Order
                    tsmiOrder.Checked = True
                    wwstatus = "流し込み"
                Case AutoWay.LeagueCourt
                    tsmiLeagueCourt.Checked = True
                    wwstatus = "リーグはコートごと"
            End Select
        Else
            If SuspendRowinAutoMode >= 0 Then
                DataGridView1.Rows(SuspendRowinAutoMode).HeaderCell.Style.BackColor = DefaultBackColor
                SuspendRowinAutoMode = -1
            End If
        End If
        ' When no umpire way is checked, loser-as-umpire, winner-as-linesman is chosen.
        If tsmiUumpireLoserWinner.Checked = False AndAlso
            tsmiUumpireLoserMain.Checked = False AndAlso
            tsmiUumpireLoserSub.Checked = False AndAlso
            tsmiUumpireNothing.Checked = False Then
            tsmiUumpireLoserWinner.Checked = True
        End If

        ' Printing every possible sheet is available only with auto mode off. The EnabledChanged
        ' handler unchecks it when it is disabled.
        cbPrintPossible.Enabled = Not cbAuto.Checked
        ' The branch above has already cleared the row when auto mode is off, so the mark can only
        ' turn red here.
        If SuspendRowinAutoMode >= 0 Then
            DataGridView1.Rows(SuspendRowinAutoMode).HeaderCell.Style.BackColor = CType(IIf(cbAuto.Checked, Color.Red, DefaultBackColor), Color)
        End If
        For Each col As DataGridViewCourtColumn In DataGridView1.Columns
            col.HeaderCell.Style.BackColor = CType(IIf(col.OnGame = False, cc.Disable, cc.OnGame), Color)
            ' Groups are enabled for a mode whose bit 2 is set: Order (2) and LeagueCourt (10,
            ' binary 1010) have it, and Court (1) does not.
            col.EnableGroup(cbAuto.Checked AndAlso (AutoMode And 2) > 0)
            col.Checkable = cbAuto.Checked
        Next

        Me.Text = Me.Name + CType(IIf(cbAuto.Checked, " - 自動:" + wwstatus, ""), String) + " - タイムテーブル"

        If setting.Log Then
            Log("cbAuto:" + cbAuto.Checked.ToString() + " tsmiCourt:" + tsmiCourt.Checked.ToString() + " tsmiOrder:" + tsmiOrder.Checked.ToString() + " tsmiLeagueCourt:" + tsmiLeagueCourt.Checked.ToString() + " Mode:" + AutoMode.ToString(), "ResultTimeTable:cbAuto_CheckedChanged End", False, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Keeps cbPrintPossible unchecked whenever it is disabled, so UpdateScore never prints
    ''' everything while auto mode is on.
    ''' </summary>
    Private Sub cbPrintPossible_EnabledChanged(sender As Object, e As EventArgs) Handles cbPrintPossible.EnabledChanged
        If cbPrintPossible.Enabled = False Then
            cbPrintPossible.Checked = False
        End If
    End Sub
#End Region

#Region "印刷処理"
    ''' <summary>
    ''' Prints the first row's waiting or on-game games that are not printed, skipping tablet
    ''' courts, and says so when none was printed.
    ''' </summary>
    Private Sub tsmiPrint1Game_Click(sender As Object, e As EventArgs) Handles tsmiPrint1Game.Click
        If MsgBox("タイムテーブル１列目のスコアシートを印刷しますか？", MsgBoxStyle.OkCancel, "確認") = Global.Microsoft.VisualBasic.MsgBoxResult.Cancel Then Exit Sub
        Dim blPrint As Boolean = False
        For Each cell As DataGridViewCheckBoxLabelCellEx In DataGridView1.Rows(0).Cells
            If cell.Value = "" OrElse CType(DataGridView1.Columns(cell.Tag - 1), DataGridViewCourtColumn).EnableTablet Then
                Continue For
            End If
            If EventClassResult.MatchResults.GetGameStat(CType(cell.Value, String)) = MatchResult.GameStatus.NotStart OrElse
                EventClassResult.MatchResults.GetGameStat(CType(cell.Value, String)) = MatchResult.GameStatus.OnGame Then
                If EventClassResult.MatchResults.Item(CType(cell.Value, String)).printed = False Then
                    If PrintScoreSheet(CType(cell.Value, String), CInt(cell.Tag)) Then
                        blPrint = True
                        cell.Checked = True
                        EventClassResult.MatchResults.Item(CType(cell.Value, String)).printed = True
                        EventClassResult.MatchResults.WriteResult(CType(cell.Value, String))
                    End If
                End If
            End If
        Next
        If Not blPrint Then MsgBox("印刷する試合がありません", MsgBoxStyle.Information, "エラー")
    End Sub
    ''' <summary>
    ''' Prints every waiting game on a non-tablet court that is not yet printed, marking each only
    ''' on success.
    ''' </summary>
    Private Sub PrintAll()
        For Each row As DataGridViewRow In DataGridView1.Rows
            For Each cell As DataGridViewCheckBoxLabelCellEx In row.Cells
                If cell.Value = "" OrElse CType(DataGridView1.Columns(cell.Tag - 1), DataGridViewCourtColumn).EnableTablet Then
                    Continue For
                End If
                If EventClassResult.MatchResults.GetGameStat(CType(cell.Value, String)) = MatchResult.GameStatus.NotStart AndAlso
                    EventClassResult.MatchResults.Item(CType(cell.Value, String)).printed = False Then
                    If PrintScoreSheet(CType(cell.Value, String), CInt(cell.Tag)) Then
                        cell.Checked = True
                        EventClassResult.MatchResults.Item(CType(cell.Value, String)).printed = True
                        EventClassResult.MatchResults.WriteResult(CType(cell.Value, String))
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Returns True once PrintScoreSheet.exe has been started with this game's arguments. It
    ''' returns False for team classes, for an empty argument string and when Shell throws. The
    ''' quoted printer name comes first, and Shell waits up to 500 ms.
    ''' </summary>
    Friend Function PrintScoreSheet(ByVal strGameno As String, ByVal iCourt As Integer) As Boolean
        If EventClassResult.EventClasses(strGameno.Split("-"c)(0)).type = EventClass.TYPE_TEAM Then
            'リーグ戦はスコアシートはない
            Return False
        End If
        Dim strPara = EventClassResult.PrintScoreSheetStr(strGameno, iCourt, Me.Name = "サブ")
        If strPara = "" Then Return False
        strPara = " """ + setting.MainPrinter + """ """ + strPara
        Try
            Shell("PrintScoreSheet.exe" + strPara, AppWinStyle.MinimizedFocus, True, 500)
        Catch ex As Exception
            Log("ResultTimeTable.vb: " + strPara + vbCrLf + ex.Message, "PrintScoreSheet(" + strGameno + ")", True, ex)
            Return False
        End Try
        Return True
    End Function
#End Region

#Region "Drag Drop Course change"
    ''' <summary>
    ''' Move is allowed unless an on-game game would land on a court that cannot take it. With
    ''' network tablets that is a tablet court; otherwise it is a court already on game. In
    ''' drag-edit mode any drop is allowed.
    ''' </summary>
    Private Sub DataGridView1_DragEnter(sender As Object, e As DragEventArgs) Handles DataGridView1.DragEnter

        e.Effect = DragDropEffects.None
        If Not e.Data.GetDataPresent(GetType(DataGridViewCheckBoxLabelCellEx)) Then Exit Sub
        If setting.Network AndAlso setting.NetworkTablet AndAlso Not cbDragEdit.Checked Then
            Dim cell = CType(e.Data.GetData(GetType(DataGridViewCheckBoxLabelCellEx)), DataGridViewCheckBoxLabelCellEx)
            Dim hInfo = DataGridView1.HitTest(DataGridView1.PointToClient(New Point(e.X, e.Y)).X, DataGridView1.PointToClient(New Point(e.X, e.Y)).Y)
            If EventClassResult.MatchResults.GetGameStat(CType(cell.Value, String)) = MatchResult.GameStatus.OnGame AndAlso
                hInfo.ColumnIndex >= 0 AndAlso CType(DataGridView1.Columns(hInfo.ColumnIndex), DataGridViewCourtColumn).EnableTablet Then
                Exit Sub
            End If
        ElseIf Not cbDragEdit.Checked Then
            Dim cell = CType(e.Data.GetData(GetType(DataGridViewCheckBoxLabelCellEx)), DataGridViewCheckBoxLabelCellEx)
            Dim hInfo = DataGridView1.HitTest(DataGridView1.PointToClient(New Point(e.X, e.Y)).X, DataGridView1.PointToClient(New Point(e.X, e.Y)).Y)
            If EventClassResult.MatchResults.GetGameStat(CType(cell.Value, String)) = MatchResult.GameStatus.OnGame AndAlso
                hInfo.ColumnIndex >= 0 AndAlso CType(DataGridView1.Columns(hInfo.ColumnIndex), DataGridViewCourtColumn).OnGame Then
                Exit Sub
            End If
        End If
        e.Effect = DragDropEffects.Move
    End Sub
    ''' <summary>
    ''' A left-button drop swaps cells in drag-edit mode, or else moves the game to the target
    ''' column's court. The target row matters only for the swap.
    ''' </summary>
    Private Sub DataGridView1_DragDrop(sender As Object, e As DragEventArgs) Handles DataGridView1.DragDrop
        If e.Effect <> DragDropEffects.Move Then Exit Sub
        If e.Data.GetDataPresent(GetType(DataGridViewCheckBoxLabelCellEx)) Then
            Dim sourceCell = CType(e.Data.GetData(GetType(DataGridViewCheckBoxLabelCellEx)), DataGridViewCheckBoxLabelCellEx)
            Dim hInfo = DataGridView1.HitTest(DataGridView1.PointToClient(New Point(e.X, e.Y)).X, DataGridView1.PointToClient(New Point(e.X, e.Y)).Y)
            If hInfo.ColumnIndex < 0 Then Exit Sub
            If DragButton = MouseButtons.Left Then
                If cbDragEdit.Checked Then
                    DataGridView1.CellReplace(sourceCell.ColumnIndex, sourceCell.RowIndex, hInfo.ColumnIndex, hInfo.RowIndex)
                    UpdateCell(CType(DataGridView1.Rows(hInfo.RowIndex).Cells(hInfo.ColumnIndex), DataGridViewCheckBoxLabelCellEx))
                    UpdateCell(sourceCell)

                    EventClassResult.UpdateColumnsInfo(False, DataGridView1.Columns, SuspendRowinAutoMode)
                    EventClassResult.WriteConfig(Name, DataGridView1.GetCellList(-1))
                Else
                    Select Case CourtNoChange(CType(sourceCell.Value, String), hInfo.ColumnIndex + 1)
                        Case 1
                            MessageDialog.ShowDialog("対戦者と主審が同じ人です")
                        Case 2
                            MessageDialog.ShowDialog("対戦者と線審が同じ人です")
                    End Select
                End If
            ElseIf DragButton = MouseButtons.Right Then
                ' A right-button drop onto a non-empty cell offers umpire assignment from that
                ' target game, but only in auto mode or when the target is finished or temporary.
                If DataGridView1.Item(hInfo.ColumnIndex, hInfo.RowIndex).Value = "" Then Exit Sub
                If isAutoModeEnabled OrElse
                    EventClassResult.MatchResults.GetGameStat(CType(DataGridView1.Item(hInfo.ColumnIndex, hInfo.RowIndex).Value, String)) = MatchResult.GameStatus.GameFinished OrElse
                    EventClassResult.MatchResults.GetGameStat(CType(DataGridView1.Item(hInfo.ColumnIndex, hInfo.RowIndex).Value, String)) = MatchResult.GameStatus.Temporary Then
                    tsmiGameno.Text = "試合番号:" + CType(sourceCell.Value, String)
                    ContextMenuStrip2.Tag = New String() {CType(sourceCell.Value, String), CType(DataGridView1.Item(hInfo.ColumnIndex, hInfo.RowIndex).Value, String)}
                    ContextMenuStrip2.Show(DataGridView1, DataGridView1.PointToClient(New Point(e.X, e.Y)))
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Blocks only one case: dragging an on-game game from a tablet court outside drag-edit mode.
    ''' Empty cells never start a drag.
    ''' </summary>
    Private Sub DataGridView1_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles DataGridView1.ItemDrag
        If cbDragEdit.Checked OrElse
            (Not CType(DataGridView1.Columns(e.Item.Tag - 1), DataGridViewCourtColumn).EnableTablet OrElse
            EventClassResult.MatchResults.GetGameStat(CType(e.Item.Value, String)) <> MatchResult.GameStatus.OnGame) Then
            If Not e.Item.Value = "" Then
                DragButton = e.Button
                DataGridView1.DoDragDrop(e.Item, DragDropEffects.Move)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves a game to court no and returns 0 when nothing clashes, or 1 or 2 from CheckUmipre when
    ''' recomputed umpires clash with a player. It returns -1 in drag-edit mode or when the game is
    ''' not in this table.
    ''' </summary>
    Public Function CourtNoChange(ByVal gameno As String, ByVal no As Integer) As Integer
        If cbDragEdit.Checked Then Return -1
        Dim iCourt = GetCourtNum(gameno)
        If iCourt = 0 Then Return -1

        Dim ret = 0
        Dim fromCell = CType(DataGridView1.FindCell(gameno), DataGridViewCheckBoxLabelCellEx)

        If iCourt <> no Then
            If EventClassResult.MatchResults.GetGameStat(gameno) = MatchResult.GameStatus.OnGame Then
                ' Moving an on-game game to a court already on game swaps courts: that court's
                ' game moves to the old court. Otherwise the on-game flag moves from the old court
                ' to the new one.
                If DataGridView1.Columns(no - 1).HeaderCell.Style.BackColor = cc.OnGame Then
                    Dim swapCell = CType(DataGridView1.FindCell(GetOngameCourt(no)), DataGridViewCheckBoxLabelCellEx)
                    swapCell.RefreshValue(iCourt)
                    DataGridView1.InvalidateCell(swapCell)
                Else
                    SetCourtOnGame(iCourt, False)
                    SetCourtOnGame(no, True)
                End If
            End If
            fromCell.RefreshValue(no)
            DataGridView1.InvalidateCell(fromCell)

            ' Saves the new positions, as GetNextGameSearchAuto does after a move.
            EventClassResult.UpdateColumnsInfo(False, DataGridView1.Columns, SuspendRowinAutoMode)
            EventClassResult.WriteConfig(Name, DataGridView1.GetCellList(-1))
        End If
        ' Only a waiting game with the overwrite flag gets new umpires, taken from the target
        ' court's last finished game.
        If EventClassResult.MatchResults(gameno).blUmpireOverwrite AndAlso EventClassResult.MatchResults.GetGameStat(gameno) = MatchResult.GameStatus.NotStart Then
            Dim strUmpire() As String = New String() {"", ""}
            Dim strLinesman() As String = New String() {"", ""}
            Dim Mae As String = CType(DataGridView1.Columns(no - 1), DataGridViewCourtColumn).LastInputGame(True)
            GetUmpire(Mae, no, strUmpire, strLinesman)
            ret = CheckUmipre(New Integer() {CInt(EventClassResult.MatchResults.GetPlayers(gameno, 0, False)), CInt(EventClassResult.MatchResults.GetPlayers(gameno, 1, False))}, strUmpire, strLinesman)
            EventClassResult.MatchResults(gameno).strUmpire = strUmpire
            EventClassResult.MatchResults(gameno).strLinesman = strLinesman
            EventClassResult.MatchResults.WriteResult(gameno)
        End If
        ' The "サブ" table sends CMD_UPDATETABLE with "2" after every call that gets past the checks
        ' at the top, whether or not the court changed.
        If CBool(ResultMain.Net.isEnable) AndAlso Me.Name = "サブ" Then
            ResultMain.Net.SendMessage(DataType.CMD_UPDATETABLE, clsRemoteClient.ClientType.Gateway, "", CStr(2))
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Fills the arrays from a finished game: its loser and winner are found through winner and
    ''' loser. Nothing changes when there is no game or the winner is negative.
    ''' </summary>
    Private Sub GetUmpire(ByVal strGameNo As String, ByVal iCourt As Integer, ByRef strUmpire() As String, ByRef strLinesman() As String)
        If strGameNo = "" Then Exit Sub
        Dim winner = EventClassResult.MatchResults(strGameNo).winner
        If winner < 0 Then Exit Sub
        Dim Umpire = EventClassResult.Entrants(EventClassResult.MatchResults.GetPlayers(strGameNo, EventClassResult.MatchResults(strGameNo).loser, False)).LongName()
        Dim Linesman = EventClassResult.Entrants(EventClassResult.MatchResults.GetPlayers(strGameNo, winner, False)).LongName()
        ' Loser-winner gives loser as umpire and winner as linesman. Loser-main gives loser as
        ' umpire only, and loser-sub gives loser as linesman only. With none checked, both arrays
        ' are blank.
        strUmpire = CType(IIf(tsmiUumpireLoserWinner.Checked OrElse tsmiUumpireLoserMain.Checked, Umpire, New String() {"", ""}), String())
        strLinesman = CType(IIf(tsmiUumpireLoserWinner.Checked,
                                Linesman,
                                IIf(tsmiUumpireLoserSub.Checked,
                                    Umpire,
                                    New String() {"", ""})), String())
        ' Fills an empty linesman slot from the loser of the second entry returned by
        ' GetFinshedGameinCourt. This happens only for game numbers with exactly one "-" and for
        ' tournament or league-then-tournament classes that set UmpireTwice.
        If strLinesman(1) = "" Then
            ' The court's finished games come newest first, so Before(1) is the game before the
            ' last one.
            Dim Before = GetFinshedGameinCourt(iCourt)
            If Before.Count > 1 AndAlso Before(1).GameNo.Split("-"c).Length = 2 Then
                If EventClassResult.EventClasses(Before(1).ClassName).PlayMethod = EventClass.PMType.Tornament OrElse EventClassResult.EventClasses(Before(1).ClassName).PlayMethod = EventClass.PMType.LeageTornament Then
                    Dim UmpireTwice As Boolean
                    If EventClassResult.EventClasses(Before(1).ClassName).PlayMethod = EventClass.PMType.Tornament Then
                        UmpireTwice = EventClassResult.EventClasses(Before(1).ClassName).pm.UmpireTwice
                    Else
                        ' League-then-tournament classes read the setting from their tournament, pm(0).
                        UmpireTwice = EventClassResult.EventClasses(Before(1).ClassName).pm(0).UmpireTwice
                    End If
                    If UmpireTwice Then
                        ' The first member of that earlier loser goes into the first empty
                        ' linesman slot.
                        If strLinesman(0) = "" Then
                            strLinesman(0) = EventClassResult.Entrants(
                                EventClassResult.MatchResults.GetPlayers(Before(1).GameNo, Before(1).loser, False)).LongName(1)
                        Else
                            strLinesman(1) = EventClassResult.Entrants(
                                EventClassResult.MatchResults.GetPlayers(Before(1).GameNo, Before(1).loser, False)).LongName(1)
                        End If
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Turns slot-0 placeholders in each array into names. "class/block/rank" becomes the entrant
    ''' with that rank once the league block is finished, and a readable text before that. "game-L"
    ''' or "game-W" becomes that game's loser or winner. The arrays are changed in place.
    ''' </summary>
    Private Sub GetArangedUmpire(ByRef strUmpire() As String, ByRef strLinesman() As String)
        For Each strRenban In New String()() {strUmpire, strLinesman}
            Dim strings = strRenban(0).Split("/"c)
            If strings.Length = 3 AndAlso EventClassResult.EventClasses.Contains(strings(0)) AndAlso
                IsNumeric(strings(2)) AndAlso strings(1).Length = 1 AndAlso strings(2).Length = 1 Then
                ' For "MS/A/2" with block A finished, the entrant ranked 2 fills both slots with
                ' their two names.
                If EventClassResult.MatchResults.IsLeagueFinished(strings(0), strings(1)) Then
                    For Each res In EventClassResult.MatchResults.GetLeagueDecision(strings(0), strings(1))
                        If res(1) = CDbl(strings(2)) Then
                            strRenban(0) = EventClassResult.Entrants(res(0)).LongName(1)
                            strRenban(1) = EventClassResult.Entrants(res(0)).LongName(2)
                            Exit For
                        End If
                    Next
                Else
                    strRenban(0) = strings(1) + " ブロック " + CStr(strings(2)) + " 位"
                End If
            Else
                ' The game number is the text before the last "-", so "MS-5-W" looks up game
                ' "MS-5".
                Dim iDash As Integer = strRenban(0).LastIndexOf("-"c)
                If iDash > 0 AndAlso EventClassResult.MatchResults.ContainsKey(strRenban(0).Substring(0, iDash)) Then
                    If strRenban(0).EndsWith("-L") OrElse strRenban(0).EndsWith("-W") Then
                        Dim GameNo = strRenban(0).Substring(0, iDash)
                        Dim player = EventClassResult.MatchResults.GetPlayers(GameNo, If(strRenban(0).EndsWith("-W"),
                                        EventClassResult.MatchResults(GameNo).winner,
                                        EventClassResult.MatchResults(GameNo).loser), False)
                        ' When the player is not known yet, slot 0 shows which game's loser or
                        ' winner is meant.
                        If player > 0 Then
                            strRenban(0) = EventClassResult.Entrants(player).LongName(1)
                            strRenban(1) = EventClassResult.Entrants(player).LongName(2)
                        Else
                            strRenban(0) = "試合番号:" + GameNo + " の" + CStr(IIf(strRenban(0).EndsWith("-L"), "敗者", "勝者"))
                        End If
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the court number in the game's cell Tag, or 0 when the game is not in this table.
    ''' Several callers use 0 to mean "the other table".
    ''' </summary>
    Public Function GetCourtNum(ByVal GameNo As String) As Integer

        Dim FromCell = CType(DataGridView1.FindCell(GameNo), DataGridViewCheckBoxLabelCellEx)
        If FromCell Is Nothing Then
            Return 0
        End If
        Return CType(FromCell.Tag, Integer)
    End Function

#End Region



    ''' <summary>
    ''' Scans the cells row by row and returns the first on-game game whose cell is on this court,
    ''' or an empty string when the court is free.
    ''' </summary>
    Public Function GetOngameCourt(Court As Integer) As String
        For r As Integer = 0 To DataGridView1.RowCount - 1
            For c As Integer = 0 To DataGridView1.ColumnCount - 1
                Dim dgcell As DataGridViewCheckBoxLabelCellEx = DataGridView1.Rows(r).Cells(c)
                If dgcell.Tag = Court AndAlso dgcell.Value <> "" AndAlso MatchResults.GetGameStat(dgcell.Value) = MatchResult.GameStatus.OnGame Then
                    Return dgcell.Value.ToString
                End If
            Next
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Runs on a thread-pool timer thread when a skipped game's rest time is over. The game is
    ''' started on the first fitting vacant court that passes GameInputCheck; otherwise nothing
    ''' changes and no new timer is set.
    ''' </summary>
    Private Sub SubmitSkipGame(gameno As Object)

        ' The timer is disposed and removed first, so each timer fires this work once.
        If RecheckGamenos.ContainsKey(gameno.ToString) Then
            RecheckGamenos(gameno.ToString).Dispose()
            RecheckGamenos.Remove(gameno.ToString)
            ' A game that is no longer waiting is left alone.
            If MatchResults.GetGameStat(gameno.ToString) = MatchResult.GameStatus.NotStart Then
                AutomodeSearchEvent.WaitOne()
                Dim autoCourt As New Dictionary(Of Integer, DataGridViewCourtColumn)
                For Each col As DataGridViewCourtColumn In DataGridView1.Columns
                    If col.AutoMode AndAlso Not col.OnGame AndAlso Not col.EnableTablet Then
                        autoCourt.Add(col.Index + 1, col)
                    End If
                Next
                If autoCourt.Count = 0 Then
                    'Invokeのないコート、かつtablet使用なし＝通常進行、ということで次の試合は表示されている
                    AutomodeSearchEvent.Set()
                    Exit Sub
                End If
                'leaguecourtはコートが指定されているケースが大半のため
                Dim CourtNoDef As Integer = 0
                ' The game is bound to its own court in Court mode (1 And 1 is 1) and for league
                ' games in LeagueCourt mode. Order (2) and LeagueCourt (10) give 0 for the bit
                ' test, so any vacant court can be used.
                If (AutoMode And 1) > 0 OrElse (EventClasses.IsLeague(gameno) AndAlso AutoMode = AutoWay.LeagueCourt) Then
                    CourtNoDef = DataGridView1.FindCell(gameno).Tag
                End If
                Dim strMessage As String = ""
                ' Vacant courts are tried in order of the HHmm of their last update.
                For Each kv As KeyValuePair(Of Integer, DataGridViewCourtColumn) In autoCourt.OrderBy(Function(pred) pred.Value.LastUpdateDate.ToString("HHmm"))
                    Dim CNo As Integer = kv.Key
                    If CourtNoDef <= 0 OrElse CNo = CourtNoDef Then    'courtno==' は、コート指定なしの場合
                        Dim umpire As String() = {"", ""}
                        Dim linesman As String() = {"", ""}
                        If MatchResults(gameno.ToString).blUmpireOverwrite Then
                            GetUmpire(kv.Value.LastInputGame(True), CNo, umpire, linesman)
                        Else
                            umpire = MatchResults(gameno.ToString).strUmpire
                            linesman = MatchResults(gameno.ToString).strLinesman
                            GetArangedUmpire(umpire, linesman)
                        End If

                        ' The first court where the game passes every check takes it: umpires are
                        ' stored, the game is moved if needed, then marked next and on game,
                        ' printed and saved.
                        If GameInputCheck(gameno.ToString, umpire, linesman) Is Nothing Then
                            Dim dgc As DataGridViewCheckBoxLabelCellEx = DataGridView1.FindCell(gameno.ToString)
                            MatchResults(gameno.ToString).strUmpire = umpire
                            MatchResults(gameno.ToString).strLinesman = linesman

                            DataGridView1.SuspendLayout()
                            If dgc.Tag <> CNo Then
                                dgc.RefreshValue(CNo)
                                UpdateColumnsInfo(False, DataGridView1.Columns, SuspendRowinAutoMode)
                                WriteConfig(Name, DataGridView1.GetCellList(-1))
                            End If
                            DataGridView1.Columns.Item(dgc.Tag - 1).NextGame = gameno.ToString

                            If SetCourtOnGame(dgc.Tag, True) Then
                                MatchResults(gameno.ToString).GameStat = MatchResult.GameStatus.OnGame
                            End If
                            If Not MatchResults(gameno.ToString).printed Then
                                If PrintScoreSheet(gameno.ToString, dgc.Tag) Then
                                    MatchResults(gameno.ToString).printed = True
                                    strMessage &= WarnPlayerIsUmpire(gameno.ToString)
                                End If
                            End If
                            MatchResults.WriteResult(gameno.ToString)
                            UpdateCell(dgc)
                            DataGridView1.ResumeLayout()
                            ToastMessage("時間が経過したため試合を開始できます", gameno.ToString, False)
                            Exit For
                        End If
                    End If
                Next
                If strMessage <> "" Then
                    strMessage &= vbCrLf & "ダブルクリックで閉じます"
                    ' The warning window is created or updated on the form's UI thread through
                    ' Invoke.
                    Me.Invoke(New MovableMessageDelegate(Sub() ShowMovableMessage(strMessage)))
                End If
                ' Released on every path that called WaitOne, including the one that found no
                ' vacant court.
                AutomodeSearchEvent.Set()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the text in the movable message, or adds it to the one already open, so that the
    ''' close hint stays at its end (as UpdateScore does).
    ''' </summary>
    Private Sub ShowMovableMessage(ByVal text As String)
        If frmMsg Is Nothing OrElse frmMsg.IsDisposed Then
            frmMsg = New MovableMessage(text, New Point(0, 0)) With {.EnableDoubleClickClose = True, .StartPosition = FormStartPosition.CenterScreen, .BackColor = Color.LightBlue}
            frmMsg.Show()
        Else
            frmMsg.LabelText = frmMsg.LabelText.Replace(vbCrLf & "ダブルクリックで閉じます", "") & text
        End If
    End Sub

    ''' <summary>
    ''' Answers a request for the next game on court iCourt. In auto mode the court's planned
    ''' NextGame is returned while it is still waiting or on game. Otherwise a tablet search is run
    ''' for that court alone. A failure returns "error" and a line break followed by the skip
    ''' reasons, or a no-games text.
    ''' </summary>
    Public Function GetNextGame(iCourt As Integer) As String
        If cbAuto.Checked Then
            Dim nextgame As String = CType(DataGridView1.Columns.Item(iCourt - 1), DataGridViewCourtColumn).NextGame
            If nextgame <> "" Then
                If MatchResults.GetGameStat(nextgame) = MatchResult.GameStatus.NotStart OrElse MatchResults.GetGameStat(nextgame) = MatchResult.GameStatus.OnGame Then
                    Return nextgame
                End If
            End If
        End If
        Dim searchReasons As Reasons = New Reasons()
        Dim umpire As String() = Nothing
        Dim linesman As String() = Nothing
        Dim dgc As DataGridViewCheckBoxLabelCellEx = GetNextGameSearchAuto(iCourt, searchReasons, umpire, linesman, True)
        If dgc Is Nothing Then
            Return "error" & vbCrLf & IIf(searchReasons.Exists(""), searchReasons.Message, "実施する試合が残っていません")
        Else
            MatchResults(dgc.Value).strUmpire = umpire
            MatchResults(dgc.Value).strLinesman = linesman
            MatchResults.WriteResult(dgc.Value)
            UpdateCell(dgc)
            Return dgc.Value.ToString
        End If
    End Function

    ''' <summary>
    ''' Returns the finished and temporary games whose cells are on this court, newest first by
    ''' Ticks. The HashSet gives quick lookups against the court's cell list.
    ''' </summary>
    Private Function GetFinshedGameinCourt(court As Integer) As List(Of MatchResult)
        Dim indb As KeyValuePair(Of String, Integer)() = DataGridView1.GetCellList(court)
        Dim all As New List(Of MatchResult)(MatchResults.GetMatchByStat(MatchResult.GameStatus.GameFinished))
        all.AddRange(New List(Of MatchResult)(MatchResults.GetMatchByStat(MatchResult.GameStatus.Temporary)))
        '検索を早くするため
        Dim [set] As New HashSet(Of String)
        For Each kv As KeyValuePair(Of String, Integer) In indb
            [set].Add(kv.Key)
        Next
        Dim matches = From mr As MatchResult In all Where [set].Contains(mr.Gameno) Order By mr.Ticks Descending
        Return New List(Of MatchResult)(matches)
    End Function

    ''' <summary>
    ''' Returns False only when asked to mark a court on game that already is. Clearing always
    ''' returns True, even when the court was already free. The header colour follows the flag.
    ''' </summary>
    Public Function SetCourtOnGame(CourtNo As Integer, OnGame As Boolean) As Boolean
        Dim doc As DataGridViewCourtColumn = DataGridView1.Columns.Item(CourtNo - 1)

        If OnGame AndAlso doc.OnGame Then
            Return False
        ElseIf Not OnGame AndAlso Not doc.OnGame Then
            Return True
        End If

        doc.OnGame = OnGame
        doc.HeaderCell.Style.BackColor = IIf(OnGame, cc.OnGame, cc.Disable)
        Return True
    End Function

    ''' <summary>
    ''' Keeps at most one on-game game per court. Scanning rows top to bottom and courts left to
    ''' right, any later on-game game on an already-seen court is set back to NotStart. Courts with
    ''' no on-game game are then cleared.
    ''' </summary>
    Private Sub CheckOnGameCourt()
        Dim hs As New HashSet(Of Integer)
        With DataGridView1
            For row As Integer = 0 To .RowCount - 1
                For col As Integer = 0 To CourtNum - 1
                    If .Item(col, row).Value <> "" Then
                        '並行試合中がある
                        If MatchResults.GetGameStat(.Item(col, row).Value) = MatchResult.GameStatus.OnGame Then
                            If hs.Contains(.Item(col, row).Tag) Then
                                'すでに登録されているコートだった
                                MatchResults(DataGridView1.Item(col, row).Value).GameStat = MatchResult.GameStatus.NotStart
                                MatchResults.WriteResult(.Item(col, row).Value)
                                UpdateCell(.Item(col, row))
                            Else
                                hs.Add(.Item(col, row).Tag)
                            End If
                        End If
                    End If
                Next
            Next

            For i As Integer = 1 To CourtNum
                If Not hs.Contains(i) Then
                    SetCourtOnGame(i, False)
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Passes the request straight to the parent form.
    ''' </summary>
    Public Sub AutoWayUpdate(blStart As Boolean)
        frmParent.AutoWayUpdate(blStart)
    End Sub

    ''' <summary>
    ''' Auto assignment needs both the check box and the public chkAutoWay switch.
    ''' </summary>
    Public ReadOnly Property isAutoModeEnabled As Boolean
        Get
            Return cbAuto.Checked AndAlso chkAutoWay
        End Get
    End Property

    ''' <summary>
    ''' A court switched to a tablet gives up its on-game game, which becomes NotStart.
    ''' </summary>
    Public Sub SetCourttoTablet(iCourtNo As Integer, blOn As Boolean)
        CType(DataGridView1.Columns.Item(iCourtNo - 1), DataGridViewCourtColumn).EnableTablet = blOn
        If blOn Then
            Dim gameno As String = GetOngameCourt(iCourtNo)
            If gameno <> "" Then
                If SetCourtOnGame(iCourtNo, False) Then
                    MatchResults(gameno).GameStat = MatchResult.GameStatus.NotStart
                    MatchResults.WriteResult(gameno)
                    UpdateCell(gameno)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows tooltips by hand through ToolTip1. ShowCellToolTips is turned off while one shows so
    ''' the grid's own tooltip does not also appear, and CellMouseLeave turns it back on.
    ''' </summary>
    Private Sub DataGridView1_CellToolTipTextNeeded(sender As Object, e As DataGridViewCellToolTipTextNeededEventArgs) Handles DataGridView1.CellToolTipTextNeeded
        If e.ColumnIndex < 0 Then Exit Sub
        Dim r As Rectangle = DataGridView1.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
        If e.RowIndex < 0 Then
            ' Column headers have a hint only in auto mode.
            If cbAuto.Checked Then
                DataGridView1.ShowCellToolTips = False
                ToolTip1.Show("自動進行の対象外にするにはチェックを外してください", DataGridView1, r.Right, r.Top + r.Height \ 2, 3500)
                Exit Sub
            End If
            Exit Sub
        End If
        Dim startponit As String = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value

        If startponit = "" Then Exit Sub
        DataGridView1.ShowCellToolTips = False
        Dim status As MatchResult.GameStatus = MatchResults.GetGameStat(startponit)

        Dim strTT As String = startponit
        ' A tournament-style game with no game above it is marked as the final.
        If EventClasses(MatchResults(startponit).ClassName).PlayMethod = EventClass.PMType.LeageTornament OrElse EventClasses(MatchResults(startponit).ClassName).PlayMethod = EventClass.PMType.Tornament Then
            If MatchResults.GetAboveGameno(startponit).Count = 0 Then
                strTT &= "(決勝)"
            End If
        End If
        Select Case status
            Case MatchResult.GameStatus.GameFinished, MatchResult.GameStatus.DropOut
                strTT &= "　終了"
            Case MatchResult.GameStatus.NotStart
                strTT &= "　開始前"
            Case MatchResult.GameStatus.OnGame
                strTT &= "　試合中"
            Case MatchResult.GameStatus.PostPone
                strTT &= "　保留中"
            ' A temporary game gets its own message, with an extra line for league games, and no
            ' player list.
            Case MatchResult.GameStatus.Temporary
                Dim League As String = IIf(EventClasses.IsLeague(startponit), vbCrLf & "得点を入力するまでリーグ順位は確定しません", "")
                ToolTip1.Show("試合は終了していますが得点が入力されていません" & League, DataGridView1, r.Right, r.Top + r.Height \ 2, 3500)
                Return
        End Select
        strTT &= vbCrLf & vbTab
        Try
            Dim plA As Integer = MatchResults.GetPlayers(startponit, 0, True)
            Dim plB As Integer = MatchResults.GetPlayers(startponit, 1, True)
            ' For a waiting game, each member is listed with what they are doing now, and any skip
            ' reason from the latest UpdateScore pass is added.
            If status = MatchResult.GameStatus.NotStart Then
                strTT &= Entrants(plA).LongName(1) & " " & GetPlayerStatus(plA, 1) & vbCrLf
                If Entrants(plA).name2 <> "" Then
                    strTT &= Entrants(plA).LongName(2) & " " & GetPlayerStatus(plA, 2) & vbCrLf
                End If

                strTT &= vbTab & Entrants(plB).LongName(1) & " " & GetPlayerStatus(plB, 1)
                If Entrants(plB).name2 <> "" Then
                    strTT &= vbCrLf & Entrants(plB).LongName(2) & " " & GetPlayerStatus(plB, 2)
                End If

                Dim reason As String = SkipReasons.Item(startponit)
                If reason <> "" Then
                    strTT = strTT & vbCrLf & vbCrLf & "試合を飛ばしました(" & reason & ")"
                End If

                ToolTip1.Show(strTT, DataGridView1, r.Right, r.Top + r.Height \ 2, 5000)
                Return

            Else
                ' Other games show names in columns padded to 11 full-width spaces. When a winner
                ' is set, each score line follows with ":" turned into "-", padded left to 13.
                If plA > 0 Then
                    strTT &= Entrants(plA).name1.PadRight(11, "　")
                Else
                    strTT &= "".PadRight(11, "　")
                End If
                If plB > 0 Then
                    strTT &= Entrants(plB).name1
                End If
                If plA > 0 AndAlso Entrants(plA).name2 <> "" Then
                    strTT &= vbCrLf & Entrants(plA).name2.PadRight(11, "　")
                End If
                If plB > 0 AndAlso Entrants(plB).name2 <> "" Then strTT &= IIf(plA > 0, "", vbCrLf & "".PadRight(11, "　")) & Entrants(plB).name2
                If MatchResults(startponit).winner > -1 Then
                    Dim wp As Integer() = GetWinPoint(startponit)
                    Dim strS As String() = MatchResults(startponit).PointString(True, wp(0))
                    For i As Integer = 0 To strS.Length - 1
                        If strS(i) IsNot Nothing Then
                            strTT &= vbCrLf & strS(i).Replace(":", "-").PadLeft(13, "　")
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            ' The error is raised again with the message only.
            Throw New Exception(ex.Message)
        End Try
        ToolTip1.Show(strTT, DataGridView1, r.Right, r.Top + r.Height \ 2, 3500)
    End Sub

    Private Sub DataGridView1_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellMouseLeave
        If Not DataGridView1.ShowCellToolTips Then
            ToolTip1.Hide(DataGridView1)
            DataGridView1.ShowCellToolTips = True
        End If
    End Sub

    ''' <summary>
    ''' Reports what a member is doing now: playing, umpiring or acting as linesman in an on-game
    ''' game, or "あき". The place is a court number, or the other table's name when the game is not
    ''' in this table. The first match wins.
    ''' </summary>
    Private Function GetPlayerStatus(EntrantsNo As Long, position As Integer) As String
        Dim EntrantName As String = Entrants(EntrantsNo).LongName(position)
        Dim matchs() As MatchResult = MatchResults.GetMatchByStat(MatchResult.GameStatus.OnGame)
        For i As Integer = 0 To matchs.Length - 1
            Dim iCourt As Integer = GetCourtNum(matchs(i).GameNo)
            Dim strCourt As String = IIf(iCourt = 0, IIf(Name = "メイン", "サブ", "メイン"), iCourt.ToString & "コート")
            For pos As Integer = 0 To 1
                Dim plA As Long = MatchResults.GetPlayers(matchs(i).GameNo, pos, False)
                For j As Integer = 1 To 2
                    If Entrant.Compare(Entrants(plA).LongName(j), EntrantName) Then
                        Return "試合中(" & strCourt & ")"
                    End If
                Next
                If MatchResults(matchs(i).GameNo).strUmpire(pos) <> "" AndAlso Entrant.Compare(EntrantName, MatchResults(matchs(i).GameNo).strUmpire(pos)) Then Return "主審中(" & strCourt & ")"
                If MatchResults(matchs(i).GameNo).strLinesman(pos) <> "" AndAlso Entrant.Compare(EntrantName, MatchResults(matchs(i).GameNo).strLinesman(pos)) Then Return "線審中(" & strCourt & ")"
            Next
        Next
        Return "あき"
    End Function

    ''' <summary>
    ''' Tooltips show only while this form is active.
    ''' </summary>
    Private Sub TimeTable_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        DataGridView1.ShowCellToolTips = True
    End Sub

    Private Sub TimeTable_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        DataGridView1.ShowCellToolTips = False
    End Sub

    ''' <summary>
    ''' Clicking an item checks it; the CheckedChanged handlers uncheck its siblings, so each menu
    ''' works like radio buttons, and clicking a checked item keeps it checked.
    ''' </summary>
    Private Sub MenuItem_Click(sender As Object, e As EventArgs) Handles tsmiOrder.Click, tsmiCourt.Click, tsmiUumpireLoserWinner.Click, tsmiUumpireLoserMain.Click, tsmiUumpireLoserSub.Click, tsmiUumpireNothing.Click, tsmiLeagueCourt.Click
        CType(sender, ToolStripMenuItem).Checked = True
    End Sub

    ''' <summary>
    ''' Unchecking the siblings raises this handler again with Checked False, and those calls do
    ''' nothing. With auto mode off, a check changes nothing here.
    ''' </summary>
    Private Sub tsmiAutowayItem_CheckedChanged(sender As Object, e As EventArgs) Handles tsmiOrder.CheckedChanged, tsmiCourt.CheckedChanged, tsmiLeagueCourt.CheckedChanged
        If CType(sender, ToolStripMenuItem).Checked AndAlso cbAuto.Checked Then
            For Each ts As ToolStripMenuItem In tsmiAutoway.DropDownItems
                If Not sender.Equals(ts) Then
                    ts.Checked = False
                End If
            Next
            Dim strMode As String = ""
            If tsmiCourt.Checked Then
                AutoMode = AutoWay.Court
                strMode = "コートごと"
            End If
            If tsmiOrder.Checked Then
                AutoMode = AutoWay.Order
                strMode = "流し込み"
            End If
            If tsmiLeagueCourt.Checked Then
                AutoMode = AutoWay.LeagueCourt
                strMode = "リーグはコートごと"
            End If
            For Each doc As DataGridViewCourtColumn In DataGridView1.Columns
                doc.HeaderCell.Style.BackColor = IIf(Not doc.OnGame, cc.Disable, cc.OnGame)
                ' Same group rule as cbAuto_CheckedChanged: groups are on for Order and
                ' LeagueCourt.
                doc.EnableGroup((AutoMode And 2) > 0)
            Next
            Me.Text = Me.Name & " - 自動:" & strMode & " - タイムテーブル"
            If setting.Log Then Log(
                $"cbAuto:{cbAuto.Checked} tsmiCourt:{tsmiCourt.Checked} tsmiOrder:{tsmiOrder.Checked} tsmiLeagueCourt:{tsmiLeagueCourt.Checked} Mode:{AutoMode.ToString}",
                $"ResultTimeTable:tsmiAutowayItem_CheckedChanged End", False, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Keeps exactly one umpire way checked once any is checked.
    ''' </summary>
    Private Sub tsmiAutoumpireItem_CheckedChanged(sender As Object, e As EventArgs) Handles tsmiUumpireLoserWinner.CheckedChanged, tsmiUumpireLoserMain.CheckedChanged, tsmiUumpireLoserSub.CheckedChanged, tsmiUumpireNothing.CheckedChanged
        If CType(sender, ToolStripMenuItem).Checked Then
            For Each ts As ToolStripMenuItem In tsmiAutoumpire.DropDownItems
                If Not sender.Equals(ts) Then
                    ts.Checked = False
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Download is enabled only when the upload timer exists and is idle. Upload is enabled when
    ''' there is no timer or it is idle, and is shown checked while it cannot be started.
    ''' </summary>
    Private Sub tsmiNetwork_DropDownOpening(sender As Object, e As EventArgs) Handles tsmiNetwork.DropDownOpening
        If tsmiReceiveResult.Available Then tsmiReceiveResult.Enabled = ResultMain.tmInternetAccess IsNot Nothing AndAlso Not ResultMain.tmInternetAccess.isActive
        If tsmiUploadTimetable.Available Then
            tsmiUploadTimetable.Enabled = ResultMain.tmInternetAccess Is Nothing OrElse Not ResultMain.tmInternetAccess.isActive
            If Not tsmiUploadTimetable.Enabled Then
                tsmiUploadTimetable.Checked = True
            End If
        End If
    End Sub

#Region "変数宣言"
    ''' <summary>
    ''' Colours for each game status. The constructor sets only None and Disable, and the rest come
    ''' from SetColor.
    ''' </summary>
    Structure StatusColor
        Public Finish, OnGame, CanInput, None, DropOut, Postpone, Temporary, Disable As Color
        Public Sub New(defaultcolor As Color)
            None = Color.DarkGray
            Disable = defaultcolor
        End Sub
        Public Sub SetColor(can As Color, fin As Color, ong As Color, drop As Color, post As Color, temp As Color)
            Finish = fin
            OnGame = ong
            CanInput = can
            DropOut = drop
            Postpone = post
            Temporary = temp
        End Sub
    End Structure
    ''' <summary>
    ''' One skip decision. info holds the remaining rest time as a TimeSpan for
    ''' SkipReason.試合間隔をあけるため and Nothing otherwise.
    ''' </summary>
    Private Class ReasonPair
        Public reason As SkipReason
        Public gameno As String
        Public info As Object
        Public Sub New(r As SkipReason, gn As String, Optional inf As Object = Nothing)
            reason = r
            gameno = gn
            info = inf
        End Sub
    End Class
    ''' <summary>
    ''' Skipped game numbers grouped by reason. For each reason, a game keeps the first info added
    ''' for it.
    ''' </summary>
    Private Class Reasons

        Friend Skips As Dictionary(Of SkipReason, Dictionary(Of String, Object))
        Public Sub New()
            Skips = New Dictionary(Of SkipReason, Dictionary(Of String, Object))
        End Sub
        Public Sub Add(s As ReasonPair)
            If Skips.ContainsKey(s.reason) = False Then
                Skips.Add(s.reason, New Dictionary(Of String, Object))
            End If
            If Skips(s.reason).ContainsKey(s.gameno) = False Then
                Skips(s.reason).Add(s.gameno, s.info)
            End If

        End Sub
        ''' <summary>
        ''' Merges another set. A reason missing here takes the other set's inner dictionary object
        ''' itself, not a copy.
        ''' </summary>
        Public Sub Add(r As Reasons)
            If r.Exists Then
                For Each sk In r.Skips
                    If Skips.ContainsKey(sk.Key) = False Then
                        Skips.Add(sk.Key, sk.Value)
                    Else
                        For Each v In sk.Value
                            If Skips(sk.Key).ContainsKey(v.Key) = False Then
                                Skips(sk.Key).Add(v.Key, v.Value)
                            End If
                        Next
                    End If
                Next
            End If
        End Sub
        Public Sub Clear()
            Skips.Clear()
        End Sub
        ''' <summary>
        ''' With no argument, it tells whether anything was skipped at all; with a game number,
        ''' whether that game was skipped for any reason.
        ''' </summary>
        Public Function Exists(Optional gameno As String = "") As Boolean
            If Skips.Count = 0 Then Return False
            If gameno = "" Then Return True
            For Each v In Skips.Values
                If v.ContainsKey(gameno) Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Lists each reason's games sorted and joined by ",", followed by the reason in brackets,
        ''' with reasons joined by "、". Games MS-2 and MS-1 for one reason give "MS-1,MS-2(reason)".
        ''' </summary>
        Public Function Message() As String
            Dim mes As String = ""
            If Exists() = False Then
                Return mes
            End If
            For Each r In Skips
                Dim detail As String = ""
                For Each g In (From pred As String In r.Value.Keys Order By pred)
                    detail &= IIf(detail = "", "", ",") & g
                Next
                mes &= IIf(mes = "", "", "、") & detail & "(" & r.Key.ToString & ")"
            Next
            Return mes
        End Function
        ''' <summary>
        ''' Returns the name of the first reason holding the game, or an empty string.
        ''' </summary>
        Public Function Item(gameno As String) As String
            If Skips.Count > 0 Then

                For Each d In Skips
                    If d.Value.ContainsKey(gameno) Then
                        Return d.Key.ToString
                    End If
                Next
            End If
            Return ""

        End Function
        ''' <summary>
        ''' Returns the live inner dictionary, so changes to it reach this set. An unknown reason
        ''' gives a new empty one.
        ''' </summary>
        Public Function GetGames(reason As SkipReason) As Dictionary(Of String, Object)
            If Skips.ContainsKey(reason) Then
                Return Skips(reason)
            End If
            Return New Dictionary(Of String, Object)
        End Function
        ''' <summary>
        ''' Removes the game from every reason. Empty reason entries stay, so Exists() can still be
        ''' True afterwards.
        ''' </summary>
        Public Sub Remove(gameno As String)
            If Skips.Count > 0 Then

                For Each d In Skips
                    If d.Value.ContainsKey(gameno) Then
                        d.Value.Remove(gameno)
                    End If
                Next
            End If

        End Sub

    End Class

#End Region

#Region "メニュー処理"
    ''' <summary>
    ''' The item is disabled while the connection reopens. A new UploadTimer replaces the existing
    ''' one only when that one is idle.
    ''' </summary>
    Private Sub tsmiNetworkReset_Click(sender As System.Object, e As System.EventArgs) Handles tsmiNetworkReset.Click

        If MsgBox("大会管理システムとの通信を再起動します", MsgBoxStyle.OkCancel, "確認") = MsgBoxResult.Cancel Then Exit Sub
        tsmiNetworkReset.Enabled = False
        If ResultMain.Net.isEnable Then ResultMain.Net.ReOpen()

        If ResultMain.tmInternetAccess IsNot Nothing Then
            If ResultMain.tmInternetAccess.isActive = False Then
                ResultMain.tmInternetAccess = New UploadTimer
            End If
        End If
        tsmiNetworkReset.Enabled = True
    End Sub

    ''' <summary>
    ''' Both menu items run the same one-off web access, and neither runs while a result is being
    ''' entered.
    ''' </summary>
    Private Sub tsmiReceiveResult_Click(sender As System.Object, e As System.EventArgs) Handles tsmiReceiveResult.Click, tsmiUploadTimetable.Click

        Dim msgtitle As String = IIf(sender Is tsmiReceiveResult, "結果ダウンロード", "タイムテーブルアップロード")
        If ResultMain.ResltInputOn Then
            MsgBox("結果入力を完了してください", MsgBoxStyle.Information, msgtitle)
            Exit Sub
        End If
        UploadTimer.WebAccessOnce()
    End Sub

    Private Sub tsmiHelpforAuto_Click(sender As System.Object, e As System.EventArgs) Handles tsmiHelpforAuto.Click, tsmiHelpforManipulate.Click
        Dim f As New AutoHelp(sender.Text, sender.Tag)
        f.Show(Me)
    End Sub

    ''' <summary>
    ''' Runs the action named by a help topic's text; several topics act on the first selected cell.
    ''' </summary>
    Public Sub HelpCall(key As String)

        Select Case key
            Case "試合結果の入力"
                Call DataGridView1_CellDoubleClick(Me, New DataGridViewCellEventArgs(DataGridView1.SelectedCells(0).ColumnIndex, DataGridView1.SelectedCells(0).RowIndex))
            Case "スコアシートの印刷"
                Call 印刷ToolStripMenuItem_Click(Me, Nothing)

            Case "空白のスコアシートの印刷"
                Call tsmiBlankScoreSheet_Click(Me, Nothing)
            Case "試合中の選手の確認", "コールされた試合のコートの確認", "試合中のチームの確認"
                Call tmsiOnGameQry_Click(Me, Nothing)

            Case "選手の名前、チームの変更"
                Call tsmiNameChange_Click(Me, Nothing)

            Case "賞状の印刷"
                frmParent.btnResult.PerformClick()
            Case "自動進行で一時的に試合を飛ばす"
                Call 保留ToolStripMenuItem_Click(Me, Nothing)
            Case "リーグの順位の手動変更", "決勝に進出した選手の変更"
                ' Setting TopMost on and then off brings the parent form to the front.
                frmParent.TopMost = True
                frmParent.TopMost = False

            Case "試合番号を指定して試合を確認"

                ' The search box upper-cases its input, and InputTextChange finds and highlights
                ' the game as it is typed.
                Dim f As New NewInputBox("試合番号を入力してください(小文字OK)", "試合番号入力", "")
                f.input.CharacterCasing = CharacterCasing.Upper
                AddHandler f.input.TextChanged, AddressOf InputTextChange
                f.ShowDialog(Me)
        End Select
    End Sub

    Private Sub tmsiOnGameQry_Click(sender As System.Object, e As System.EventArgs) Handles tsmiOnGameQry.Click
        Dim f As New OnGameQry(Me.Name)
        f.Show(Me)
    End Sub

    Private Sub tsmiDropout_Click(sender As System.Object, e As System.EventArgs) Handles tsmiDropout.Click
        Dim f As New DropOutQry
        f.Show(Me)
    End Sub

    Private Sub tsmiNameChange_Click(sender As System.Object, e As System.EventArgs) Handles tsmiNameChange.Click
        Dim f As New NameChange
        f.ShowDialog()

    End Sub

    Private Sub tsmiUnuseCourt_Click(sender As System.Object, e As System.EventArgs) Handles tsmiUnuseCourt.Click
        Dim f As New CourtQry(DataGridView1)
        f.Show(Me)
    End Sub

    Private Sub tsmiPrinterSetting_Click(sender As System.Object, e As System.EventArgs) Handles tsmiPrinterSetting.Click
        Dim f As New PrintSettingDialog(setting.MainPrinter)
        If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            setting.MainPrinter = f.PrinterName
        End If
    End Sub

    Private Sub tsmiBlankScoreSheet_Click(sender As System.Object, e As System.EventArgs) Handles tsmiBlankScoreSheet.Click
        ' OkCancel (1) Or AbortRetryIgnore (2) gives 3, the Yes/No/Cancel buttons, with Cancel as
        ' the default. Yes prints singles and No prints doubles.
        Dim ans As DialogResult = MsgBox("枠線(シングル)のみのスコアシートを印刷しますか？" & vbNewLine & "はい：シングルス" & vbNewLine & "いいえ：ダブルス", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.DefaultButton3, "確認")
        If ans = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        Dim sin As String = IIf(ans = Windows.Forms.DialogResult.No, " ", "")
        ' Quoted arguments: printer, association and event name, then blanks with the event date
        ' in the fifth data field. For doubles sin is a single space, placed in the slots that
        ' line up with each entrant's second name in the layout written by
        ' tsmiPrintPossible_Click.
        Dim arg As String = " """ & setting.MainPrinter & """ " & """" & setting.AssociationName & """ " & """" & EventClassResult.EventClassResult.EventName & """" & " """" """" " & EventClassResult.EventClassResult.EventDate & " """" """" """" """" """ & sin & """" & " """" """" """" """ & sin & """" & " """" """" """" """" """" """" """""

        Try
            Call Shell("PrintScoreSheet.exe" & arg, AppWinStyle.MinimizedFocus, True, 500)
        Catch ex As Exception
            Call Log("ResultTimeTable.vb: " & arg & vbNewLine & ex.Message, "PrintScoreSheet(BLANK)", True, ex)
        End Try


    End Sub

    ''' <summary>
    ''' Drag-edit mode needs confirmation; cancelling unchecks it again.
    ''' </summary>
    Private Sub cbDragEdit_Click(sender As Object, e As EventArgs) Handles cbDragEdit.Click
        If cbDragEdit.Checked Then
            If MsgBox("試合を移動できるようにしますか？", MsgBoxStyle.OkCancel, "確認") = MsgBoxResult.Cancel Then
                cbDragEdit.Checked = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Typing M, W, X or F opens a game search prefilled with that letter. After the box closes,
    ''' the highlight on the found cell is removed.
    ''' </summary>
    Private Sub ResultTimeTable_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        Dim key As String = StrConv(e.KeyChar, VbStrConv.Uppercase)
        Select Case key
            Case "M", "W", "X", "F"
                Dim f As New NewInputBox("試合番号を入力してください(小文字OK)", "検索中...", key)
                f.input.CharacterCasing = CharacterCasing.Upper
                f.input.SelectionStart = key.Length
                AddHandler f.input.KeyDown, AddressOf InputKeyDown
                AddHandler f.input.TextChanged, AddressOf InputTextChange
                f.ShowDialog(Me)
                If f.input.Tag IsNot Nothing Then
                    With CType(f.input.Tag, DataGridViewCell).Style
                        .Font = Nothing
                        .SelectionForeColor = Color.Empty

                    End With

                End If
                f = Nothing

        End Select
    End Sub
    ''' <summary>
    ''' Records that the next text change comes from a deletion. A deletion from text ending in "-"
    ''' is marked 2 so InputTextChange removes one more character.
    ''' </summary>
    Private Sub InputKeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyData = Keys.Back OrElse e.KeyData = Keys.Delete Then
            DelHifn = 1
            If CType(sender, TextBox).Text.EndsWith("-") Then DelHifn = 2
        End If
    End Sub
    ''' <summary>
    ''' Clears the previous highlight, then handles the text. Typing a class name adds "-". A full
    ''' game number selects and highlights its cell, and "class-block" for a league block adds
    ''' another "-". For example, "MS" becomes "MS-".
    ''' </summary>
    Private Sub InputTextChange(sender As Object, e As EventArgs)

        Dim tb As TextBox = CType(sender, TextBox)
        If tb.Tag IsNot Nothing Then
            With CType(tb.Tag, DataGridViewCell).Style
                .Font = Nothing
                .SelectionForeColor = Color.Empty
                tb.Tag = Nothing
            End With

        End If
        ' Setting Text here raises this handler again, where DelHifn 1 only resets to 0. So
        ' Backspace on "MS-" gives "MS", then "M", and no "-" is added back.
        If DelHifn = 2 Then
            DelHifn = 1
            tb.Text = tb.Text.Substring(0, tb.Text.Length - 1)
        ElseIf DelHifn = 1 Then
            DelHifn = 0
        Else
            If EventClasses.Contains(tb.Text) Then
                tb.Text = tb.Text & "-"
            ElseIf MatchResults.ContainsKey(tb.Text) Then

                Dim r As DataGridViewCell = DataGridView1.FindCell(tb.Text)
                If r IsNot Nothing Then DataGridView1.CurrentCell = r  '塗りつぶす
                ' Title shows whether the game is in this table.
                tb.Parent.Text = IIf(r Is Nothing, "アリーナが違います", "見つかりました")

                tb.Tag = r '塗りつぶす
                If r IsNot Nothing Then
                    r.Style.Font = New Font(DataGridView1.Font, FontStyle.Underline Or FontStyle.Bold)
                    r.Style.SelectionForeColor = Color.DarkRed
                End If

                Exit Sub
            ElseIf tb.Text.EndsWith("-") Then
            Else
                Dim tmp As String() = tb.Text.Split("-")
                If tmp.Length = 2 Then
                    ' Only when the block exists in that league does the lookup succeed and add
                    ' "-"; otherwise the title reports it and the text stays.
                    If GamePair.Contains(tmp(0), EventClass.PMType.League) Then
                        Dim gp As GamePairLeague = CType(GamePair.GetList(tmp(0), EventClass.PMType.League), GamePairLeague)
                        Try
                            Dim f As String = gp(tmp(1)).ToString
                            tb.Text = tb.Text & "-"

                        Catch
                            tb.Parent.Text = "ブロックが見つかりません"
                            Exit Sub
                        End Try
                    End If
                End If
            End If
        End If
        ' The caret goes to the end so typing continues after any added "-".
        tb.SelectionStart = tb.Text.Length
        tb.Parent.Text = "検索中..."
    End Sub

    ''' <summary>
    ''' Packs the results of this table's finished and drop-out games into "結果.mtr" on the desktop,
    ''' replacing any old file. The first entry of the list is the table name.
    ''' </summary>
    Private Sub tsmiResultWrite_Click(sender As Object, e As EventArgs) Handles tsmiResultWrite.Click

        Dim ans As String = Path.GetTempPath & "結果.mtr" '保存

        Dim gameno As New List(Of String)
        gameno.Add(Me.Name)
        For i = 0 To DataGridView1.RowCount - 1
            For j As Integer = 0 To CourtNum - 1
                Dim gn As String = DataGridView1(j, i).Value
                If gn <> "" Then
                    If MatchResults.GetGameStat(gn) = MatchResult.GameStatus.GameFinished OrElse MatchResults.GetGameStat(gn) = MatchResult.GameStatus.DropOut Then
                        gameno.Add(gn)
                    End If
                End If

            Next
        Next
        Try
            ' The list always holds the table name, so a count of 1 means there are no results to
            ' write.
            If gameno.Count = 1 Then Exit Sub
            Dim gz As New GZip(ans, True)
            If gz.Compress(EventDir & "\result", gameno.ToArray) = False Then Exit Sub
            'DESKTOPに移動
            Dim desk As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & Path.GetFileName(ans)
            If File.Exists(desk) Then File.Delete(desk)
            File.Move(ans, desk)
            MsgBox("デスクトップに結果データを作成しました")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a results file made by tsmiResultWrite_Click. A temp .gz copy is extracted into the
    ''' result folder, results are reloaded and the table named by the first entry is refreshed.
    ''' Afterwards the chosen file is deleted.
    ''' </summary>
    Private Sub tsmiResultRead_Click(sender As Object, e As EventArgs) Handles tsmiResultRead.Click
        Dim ofd As New OpenFileDialog With {.Title = "結果データを選択してください", _
                .FileName = "結果", .DefaultExt = ".mtr",
                                            .Filter = "結果データ|*.mtr", .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop), .ReadOnlyChecked = True}
        If ofd.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim ans As String = ofd.FileName

        Dim tmp As String = Path.GetTempPath & Path.GetFileName(ans).Replace("mtr", "gz")
        Dim gameno As String() = New String() {}
        Try
            If File.Exists(tmp) Then File.Delete(tmp)
            File.Copy(ans, tmp)
            Dim gz As New GZip(tmp, False)
            gameno = gz.Extract(EventDir & "\result", True)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        If File.Exists(tmp) Then File.Delete(tmp)
        MatchResults.ReadConfig(EventClasses)
        If gameno(0) = "メイン" Then
            frmParent.ttMain.UpdateTable()
        Else
            If frmParent.ttSub IsNot Nothing Then frmParent.ttSub.UpdateTable()
        End If
        File.Delete(tmp)
        File.Delete(ans)
        MsgBox("結果を読み込みました")
    End Sub


    ''' <summary>
    ''' Recolours every game cell, checks whether leagues are now finished for finished or drop-out
    ''' games, saves, then repairs court on-game flags.
    ''' </summary>
    Private Sub UpdateTable()

        DataGridView1.SuspendLayout()
        For r As Integer = 0 To DataGridView1.RowCount - 1
            For c As Integer = 0 To CourtNum - 1
                Dim cell As DataGridViewCell = DataGridView1(c, r)
                If cell.Value <> "" Then UpdateCell(cell)

                If cell.Style.BackColor = sc.Finish OrElse cell.Style.BackColor = sc.DropOut Then
                    MatchResults.CheckLeagueFinished(cell.Value)
                End If

            Next
        Next

        MatchResults.WriteConfig2()
        CheckOnGameCourt()
        DataGridView1.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Draws a red band over the lower half of the suspended row, with the suspend text centred on
    ''' it. The row's offset from the first displayed row and Rows(0).Height give its place. With
    ''' 30-pixel headers, 40-pixel rows and the row three below the top, the band runs from 170 to
    ''' 190.
    ''' </summary>
    Private Sub DataGridView1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles DataGridView1.Paint

        If SuspendRowinAutoMode >= 0 Then
            With DataGridView1
                If .Rows(SuspendRowinAutoMode).HeaderCell.Displayed Then
                    Dim i As Integer = SuspendRowinAutoMode - .FirstDisplayedScrollingRowIndex
                    Dim h As Integer = .Rows(0).Height \ 2
                    Dim x As Integer = .RowHeadersWidth
                    Dim y As Integer = .ColumnHeadersHeight + .Rows(0).Height * i + h

                    Dim p As New Pen(Brushes.Red, h)
                    e.Graphics.DrawLine(p, x, y + h \ 2, .Width, y + h \ 2)
                    p.Dispose()
                    Dim s As SizeF = e.Graphics.MeasureString("これ以降一時中断(解除は←の時間を右クリック)", DataGridView1.Font)
                    Dim sx As Double = ((DataGridView1.Width - x) - s.Width) / 2 + x

                    e.Graphics.DrawString("これ以降一時中断(解除は←の時間を右クリック)", DataGridView1.Font, Brushes.White, CSng(sx), CSng(y))
                End If

            End With
        End If

    End Sub


#End Region


    ''' <summary>
    ''' The values are also tested as bits. And 1 is non-zero only for Court, and And 2 is non-zero
    ''' for Order (2) and LeagueCourt (10, binary 1010).
    ''' </summary>
    Private Enum AutoWay
        Court = 1
        Order = 2
        LeagueCourt = 10
    End Enum

    ''' <summary>
    ''' Lets SubmitSkipGame run ShowMovableMessage on the UI thread through Invoke.
    ''' </summary>
    Public Delegate Sub MovableMessageDelegate()

    ''' <summary>
    ''' The names appear through ToString in skip messages and tooltips.
    ''' </summary>
    Private Enum SkipReason
        試合中
        試合間隔をあけるため
        別種目未終了
        選手と審判が同じ
    End Enum

End Class
''' <summary>
''' Grid cell whose value is a game number and whose Tag is its court number. The shown text adds a
''' court line, so "MS-3" on court 2 shows as "MS-3", a line break, then "2 コート".
''' </summary>
Friend Class DataGridViewCheckBoxLabelCellEx
    Inherits DataGridViewCheckBoxLabelCell
    ''' <summary>
    ''' The game number as given, without the court line, returned as the cell's value.
    ''' </summary>
    Private OriginalValue As String
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' A String value sets the display text and keeps the original. A Boolean value sets the check
    ''' box through the base cell. Any other type is ignored, but True is still returned.
    ''' </summary>
    Protected Overrides Function SetValue(rowIndex As Integer, value As Object) As Boolean
        If value.GetType.Name = "String" Then
            If value = "" Then
                Me._text = ""
            Else
                ' The court line is added only when Tag is numeric and above 0.
                Me._text = value & IIf(IsNumeric(Me.Tag) AndAlso CInt(Me.Tag) > 0, vbCrLf & Me.Tag & " コート", "")
            End If
            OriginalValue = value
        ElseIf value.GetType.Name = "Boolean" Then
            Me.blChecked = value
            Return MyBase.SetValue(rowIndex, value)
        End If
        Return True
    End Function
    ''' <summary>
    ''' For string-typed cells the plain game number is returned, not the two-line text.
    ''' </summary>
    Protected Overrides Function GetValue(rowIndex As Integer) As Object
        If Me.ValueType.Name = "String" Then
            Return OriginalValue
        Else
            Return MyBase.GetValue(rowIndex)
        End If
    End Function
    ''' <summary>
    ''' Moves the cell to another court: Tag changes, the text is rebuilt with the new court line,
    ''' and the grid, which must be a ListDataGridView, is told that the cell changed.
    ''' </summary>
    Public Sub RefreshValue(ByVal iTag As Integer)
        Me.Tag = iTag
        Me._text = Me.Value & IIf(CInt(Me.Tag) > 0, vbCrLf & Me.Tag & " コート", "")
        CType(Me.DataGridView, ListDataGridView).CellChanged(Me.ColumnIndex, Me.RowIndex)
    End Sub
End Class
