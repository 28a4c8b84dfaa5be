' Shows the sub-arena matches as a grid of time slots (rows) by courts (columns), colours each
' cell by match status, and lets operators start, stop, postpone, move and enter results for
' matches. Rows are filled in row-major order from TimeTableList.List(2). Each cell holds its game
' number as Value and its assigned court in Court, which can differ from its column after a move.
' Status changes go through MatchResults and are saved with WriteResult, then UpdateCell recolours
' the cell; SetCourtOnGame keeps each column's OnGame flag and header colour and refuses a second
' running match on a court. MatchResults calls UpdateScore back when results change, and that path
' reconciles court flags with CheckOnGameCourt. The form also gives tooltips showing player
' availability, score sheet printing through an external program, result upload on a background
' thread, and a game-number search box.
Imports System.ComponentModel
Imports Microsoft.Win32
Imports EventClassResult
Public Class ResultTimeTableWeb
    ''' <summary>
    ''' Number of court columns, taken from TimeTableList.SubArenaCourt; loops use 0 To CourtNum - 1
    ''' for column indexes and 1 To CourtNum for court numbers.
    ''' </summary>
    Private CourtNum As Integer 'コート数
    ''' <summary>
    ''' Declared WithEvents so its PostPoneGame event reaches BlanketPostpone_PostPoneGame;
    ''' UpdateScore asks it to release a postponement once a game finishes, and the hold menu clears
    ''' its flag when a game is taken off hold.
    ''' </summary>
    Private WithEvents BlanketPostpone As New PostPoneList
    ''' <summary>
    ''' Cell background colours per status; the constructor copies them from the legend labels so
    ''' cells match the on-screen key.
    ''' </summary>
    Private sc As StatusColor
    ''' <summary>
    ''' Column header colours; only Disable and OnGame are filled in, and SetCourtOnGame switches
    ''' headers between them. CourtNoChange tests a header against OnGame to see whether a court is
    ''' busy.
    ''' </summary>
    Private cc As StatusColor
    '選択されたコントロール
    Dim SelCell As DataGridViewCell
    ''' <summary>
    ''' State shared by InputKeyDown and InputTextChange: 0 means normal typing, 1 means the next
    ''' text change came from a deletion and must not be auto-completed, 2 means a trailing hyphen
    ''' was deleted and one more character must go.
    ''' </summary>
    Private DelHifn As Integer = 0
    
    ''' <summary>
    ''' Holds one colour per match status; sc is the copy used for cells and cc the copy used for
    ''' column headers.
    ''' </summary>
    Private Structure StatusColor
        Public Finish As Color
        Public OnGame As Color
        Public CanInput As Color
        Public None As Color
        Public DropOut As Color
        Public Postpone As Color
        Public Disable As Color

        ''' <summary>
        ''' Me.New() zero-fills every field first, so colours set neither here nor in SetColor stay
        ''' Color.Empty. None is fixed to dark grey; Disable is the colour passed in, used for empty
        ''' cells or idle headers.
        ''' </summary>
        Public Sub New(defaultcolor As Color)
            Me.New()
            None = Color.DarkGray
            Disable = defaultcolor
        End Sub

        Public Sub SetColor(can As Color, fin As Color, ong As Color, drop As Color, post As Color)
            Finish = fin
            OnGame = ong
            CanInput = can
            DropOut = drop
            Postpone = post
        End Sub
    End Structure

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' The court count must be known before Load builds the columns.
        CourtNum = TimeTableList.SubArenaCourt
        ' Read after InitializeComponent so the label and grid colours already exist; each status
        ' colour is taken from the matching legend label.
        Me.sc = New StatusColor(Me.DataGridView1.DefaultCellStyle.BackColor)
        Me.sc.SetColor(Me.Label1.ForeColor, Me.Label2.ForeColor, Me.Label3.ForeColor, Me.Label7.ForeColor, Me.Label8.ForeColor)
        ' Headers keep the grid's header back colour as their idle colour and borrow the cell
        ' OnGame colour, so a busy court's header matches its running cell.
        Me.cc = New StatusColor(Me.DataGridView1.ColumnHeadersDefaultCellStyle.BackColor)
        Me.cc.OnGame = Me.sc.OnGame


        ' The title becomes event date, event name, then the designer title, with an offline
        ' marker appended when Offline is set.
        Me.Text = EventDate & " " & EventName & " - " & Me.Text
        If Offline = True Then Me.Text &= "（オフライン）"
    End Sub
    ''' <summary>
    ''' Cancel at the prompt keeps the window open and skips saving. On OK the grid's cell list is
    ''' saved under "サブ" (the key Load reads), MatchResults saves its own config, and the
    ''' UpdateScore registration made in Load is released under the same "TimeTable" + Name key so
    ''' no callback reaches a closed form.
    ''' </summary>
    Private Sub TimeTable_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If MsgBox("結果入力WEBを終了してもいいですか？", MsgBoxStyle.OkCancel, "確認") = MsgBoxResult.Cancel Then
            e.Cancel = True
            Exit Sub
        End If
        WriteConfig("サブ", DataGridView1.GetCellList(-1))
        MatchResults.WriteConfig2()
        MatchResults.ReleaseObjct("TimeTable" + Me.Name)
    End Sub

    Private Sub TimeTable_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call SetControlFont(Me, Nothing)
        'コート番号をセットする
        Dim iWidth = 0
        For i = 0 To CourtNum
            Dim Column As New DataGridViewCourtColumnEx
            Column.CellTemplate = New DataGridViewTextBoxCellEx
            Column.HeaderText = IIf(i = 0, "   MDA-A-10", CStr(i))
            Column.AutoSizeMode = IIf(i = 0, DataGridViewAutoSizeColumnMode.ColumnHeader, DataGridViewAutoSizeColumnMode.None)
            Column.SortMode = DataGridViewColumnSortMode.NotSortable
            Me.DataGridView1.Columns.Add(Column)
            If i = 0 Then
                iWidth = Column.Width
                Me.DataGridView1.Columns.Remove(Column)
            Else
                Column.Width = iWidth
            End If
        Next
        Me.DataGridView1.SelectAll()

        '行をセットする
        Dim iRow As Integer
        ' The layout saved under "サブ" by FormClosing is read before rows are built from
        ' TimeTableList.List(2).
        ReadConfig("サブ")
        iRow = 0
        ' Fills cells row by row from the list, whose key is the game number and value the court.
        ' Example: with 3 courts and 7 entries, rows get 3, 3 and 1 entries; the inner check
        ' leaves the While as soon as the list runs out, part-way through the last row.
        While iRow < TimeTableList.List(2).Count
            Dim rowIndex As Integer = Me.DataGridView1.Rows.Add
            For i As Integer = 0 To CourtNum - 1
                Dim Cell As DataGridViewTextBoxCellEx = Me.DataGridView1(i, rowIndex)
                Cell.Value = TimeTableList.List(2)(iRow).Key
                Cell.Court = TimeTableList.List(2)(iRow).Value
                If Cell.Value <> "" Then
                    ' A game saved as OnGame claims its court; if an earlier cell already claimed
                    ' that court, this game is put back to NotStart and saved, so no court loads
                    ' with two running games.
                    If MatchResults.GetGameStat(Cell.Value) = MatchResult.GameStatus.OnGame Then
                        If SetCourtOnGame(Cell.Court, True) = False Then
                            MatchResults(Cell.Value).GameStat = MatchResult.GameStatus.NotStart
                            MatchResults.WriteResult(Cell.Value)
                        End If
                    End If
                End If
                UpdateCell(Cell)
                iRow += 1
                If iRow >= TimeTableList.List(2).Count Then
                    Exit While
                End If

            Next
        End While
        SetRowHeader()

        ' Registers UpdateScore so MatchResults can notify this form of result changes;
        ' FormClosing releases it under the same key.
        MatchResults.RegistObjct(AddressOf Me.UpdateScore, "TimeTable" + Me.Name, 0)
        If DataGridView1.RowCount > 0 Then
            ' Because the top-left cell starts as SelCell, a single click on it already counts as
            ' a repeat click in CellClick and arms the toggle timer.
            SelCell = Me.DataGridView1(0, 0)
        End If
        GetMouseClickSpeed()
    End Sub

    ''' <summary>
    ''' Sizes the window to fit the grid, capped at the primary screen's working area. A grid with
    ''' no rows closes the window at once, which still passes through the FormClosing confirmation.
    ''' </summary>
    Private Sub TimeTable_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Button1.Left = Me.GroupBox1.Right + 10
        Dim r As Rectangle = Screen.PrimaryScreen.WorkingArea
        With DataGridView1
            If .RowCount = 0 Then
                Me.Close()
                Exit Sub
            End If
            Dim w As Integer = 0
            For Each c As DataGridViewCourtColumnEx In Me.DataGridView1.Columns
                w += c.Width
            Next
            ' Width is all column widths + row header width + 25 + grid left. Example: 6 courts of
            ' 70 px, row header 60, left 12 gives 420 + 60 + 25 + 12 = 517 px.
            w += Me.DataGridView1.RowHeadersWidth + 25 + .Left
            Me.Width = IIf(r.Width < w, r.Width, w)

            .Top = Me.Label4.Bottom + 5
            ' w is reused for height: each row counts its height + 1 for the grid line, then the
            ' header height, 5, the grid top and the window's non-client height are added.
            w = (.Rows(0).Height + 1) * .RowCount
            w += .ColumnHeadersHeight + 5 + .Top + (Me.Height - Me.ClientSize.Height)
            Me.Height = IIf(r.Height < w, r.Height, w)
            ' Scroll bar room is only added when the enlarged window still fits the screen;
            ' otherwise the capped size stays and the bar remains.
            If .IsScrollBarDisplayed(ScrollBars.Vertical) AndAlso
                r.Width >= Me.Width + SystemInformation.VerticalScrollBarWidth Then
                Me.Width += SystemInformation.VerticalScrollBarWidth
            End If
            ' Keeps Button1, placed right of GroupBox1, from being clipped, with 10 px spare.
            If Me.ClientSize.Width < Me.Button1.Right Then
                Me.Width += Me.Button1.Right - Me.ClientSize.Width + 10
            End If
            If .IsScrollBarDisplayed(ScrollBars.Horizontal) AndAlso
                r.Height >= Me.Height + SystemInformation.HorizontalScrollBarHeight Then
                Me.Height += SystemInformation.HorizontalScrollBarHeight
            End If
        End With
    End Sub
    ''' <summary>
    ''' Labels each row with a start time: the first row at TimeTableList.dtTime and each next row
    ''' GameTerm minutes later. Example: 9:00 with GameTerm 25 gives 9:00, 9:25, 9:50, 10:15; hours
    ''' have no leading zero, minutes always two digits.
    ''' </summary>
    Private Sub SetRowHeader()
        Dim myTime As Date = TimeTableList.dtTime
        For Each row As DataGridViewRow In Me.DataGridView1.Rows
            row.HeaderCell.Value = myTime.Hour & ":" & Format(myTime.Minute, "00")
            myTime = myTime.AddMinutes(TimeTableList.GameTerm)
        Next
    End Sub

    ''' <summary>
    ''' Clicking a court header opens the game running on that court (header column index + 1 is the
    ''' court number); a body cell opens its own game. The part before the first hyphen of the game
    ''' number is the class key that picks the team or individual dialog.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.ColumnIndex < 0 Then Exit Sub
        Dim GameNo As String
        If e.RowIndex < 0 Then
            GameNo = GetOngameCourt(e.ColumnIndex + 1)
        Else
            GameNo = Me.DataGridView1(e.ColumnIndex, e.RowIndex).Value
        End If
        If GameNo = "" Then
            Exit Sub
        End If
        Dim dlgRes As DialogResult
        ' Stopping the timer cancels the start/stop toggle that the first click of a double click
        ' may have armed, so a double click only opens the dialog.
        Me.Timer1.Stop()
        If EventClasses.Item(GameNo.Split("-")(0)).type = EventClass.TYPE_TEAM Then
            '団体個人
            Dim dlg As New ResultTeamInputWeb(GameNo)
            ' A dialog that sets error_ while being constructed is not shown.
            If Not dlg.error_ Then dlgRes = dlg.ShowDialog
        Else
            Dim dlg As New ResultInputWeb(GameNo)
            If Not dlg.error_ Then dlgRes = dlg.ShowDialog
        End If
        If dlgRes = DialogResult.Cancel Then Exit Sub
        ' When online, the result is uploaded on a separate thread with this game number as its
        ' argument so the grid stays responsive.
        If Offline = False Then
            Dim newThread As New Threading.Thread(
            AddressOf ResultMain.UploadResult)
            newThread.Start(GameNo)
        End If
    End Sub

    ''' <summary>
    ''' Two-step click: the first click on a non-empty cell only records it in SelCell; a click on
    ''' the already recorded cell puts it in Timer1.Tag and starts the timer. The toggle runs in
    ''' Timer1_Tick only if no double click stops the timer first.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            Dim Cell As DataGridViewTextBoxCellEx = Me.DataGridView1(e.ColumnIndex, e.RowIndex)
            If Cell.Value = "" Then Exit Sub
            If Not Cell.Equals(Me.SelCell) Then
                '選択されていなかった場合
                SelCell = Cell
            Else
                '選択されていた場合
                Me.Timer1.Tag = Cell
                Me.Timer1.Start()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Toggles the game between NotStart and OnGame. Starting needs a free court; SetCourtOnGame
    ''' returns False when it is busy, and then nothing changes. The start time is stamped as HH:mm
    ''' only the first time, so restarts keep it. Postponed games and other statuses are left
    ''' untouched.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Timer1.Stop()
        Dim Cell As DataGridViewTextBoxCellEx = Me.Timer1.Tag
        With Cell
            If MatchResults.GetGameStat(.Value) = MatchResult.GameStatus.Postpone Then Exit Sub
            Select Case MatchResults.GetGameStat(.Value)
                Case MatchResult.GameStatus.NotStart
                    If SetCourtOnGame(.Court, True) = True Then
                        MatchResults(.Value).GameStat = MatchResult.GameStatus.OnGame
                        If MatchResults(.Value).tmGameStart = "" Then
                            MatchResults(.Value).tmGameStart = Now.ToString("HH:mm")
                        End If
                        MatchResults.WriteResult(.Value)
                        UpdateCell(Cell)
                    End If
                Case MatchResult.GameStatus.OnGame
                    If SetCourtOnGame(.Court, False) = True Then
                        MatchResults(.Value).GameStat = MatchResult.GameStatus.NotStart
                        MatchResults.WriteResult(.Value)
                        UpdateCell(Cell)
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Sets Timer1 to the user's double-click time plus 50 ms, so the single-click toggle fires
    ''' only once a double click can no longer arrive. Example: a stored speed of 500 gives 550 ms;
    ''' a non-numeric value falls back to 900 + 50 = 950 ms.
    ''' </summary>
    Private Sub GetMouseClickSpeed()
        'マウスのダブルクリックの速度を読み込む
        '(オプション)マウスのプロパティのボタンの設定タブのダブルクリックの速度
        Dim regkey As RegistryKey = Registry.CurrentUser.OpenSubKey("Control Panel\\Mouse", True)
        ' Where the key does not exist (Mono), the system's double-click time is used.
        Dim data As String = If(regkey Is Nothing, SystemInformation.DoubleClickTime.ToString, regkey.GetValue("DoubleClickSpeed"))
        If regkey IsNot Nothing Then regkey.Close()

        Me.Timer1.Interval = IIf(IsNumeric(data), data, 900) + 50
    End Sub

    ''' <summary>
    ''' Callback from MatchResults after a game's result changes. A cell still shown as running
    ''' frees its court first. The game number is then stored on the column of its assigned court
    ''' (True slot on finish, False slot when reset to not started), and CourtNoChange reads the
    ''' True slot as that court's previous game. Errors are logged, and the layout is resumed in
    ''' that case as well.
    ''' </summary>
    Public Sub UpdateScore(ByVal strGameNo As String)
        Try
            Dim Cell As DataGridViewTextBoxCellEx = DataGridView1.FindCell(strGameNo)
            If Cell Is Nothing Then Exit Sub
            Me.DataGridView1.SuspendLayout()
            ' Tested before UpdateCell repaints the cell, so the colour still reflects the state
            ' before this update.
            If Cell.Style.BackColor = Me.sc.OnGame Then SetCourtOnGame(Cell.Court, False)
            ' Uses Cell.Court rather than the cell's column, so a moved game is recorded under the
            ' court it was moved to.
            Dim col As DataGridViewCourtColumnEx = Me.DataGridView1.Columns(Cell.Court - 1)
            Select Case MatchResults.GetGameStat(strGameNo)
                Case MatchResult.GameStatus.GameFinished : col(True) = strGameNo
                Case MatchResult.GameStatus.NotStart : col(False) = strGameNo
            End Select
            UpdateCell(Cell)
            Dim ClassName As String = strGameNo.Split("-")(0)
            ' Other games of the class may change status along with this one, so every game of the
            ' class with a two-part number is repainted, not only this cell.
            For Each item In MatchResults.MatchResultInClass(ClassName, 0, False)
                If item.Key.Split("-").Length = 2 Then UpdateCell(item.Key)
            Next

            ' Only a game now shown as finished releases its blanket postponement, and
            ' CheckOnGameCourt then clears court flags left without a running game.
            If Cell.Style.BackColor = Me.sc.Finish AndAlso BlanketPostpone IsNot Nothing Then BlanketPostpone.ReleasePostPone(strGameNo)
            CheckOnGameCourt()
            Me.DataGridView1.ResumeLayout()
        Catch ex As Exception
            Me.DataGridView1.ResumeLayout()
            Log("ResultTimeTable.vb:" + ex.Message, "UpdateScore", True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Overload by game number; games not on this grid are ignored.
    ''' </summary>
    Private Sub UpdateCell(ByVal gameno As String)
        Dim Cell As DataGridViewTextBoxCellEx = DataGridView1.FindCell(gameno)
        If Cell IsNot Nothing Then UpdateCell(Cell)
    End Sub
    ''' <summary>
    ''' Colours a cell by status, and empty cells take the grid's default colour. SelectionBackColor
    ''' is set to the same colour so selecting a cell never hides its status. A status outside the
    ''' six listed keeps its previous colour.
    ''' </summary>
    Private Sub UpdateCell(ByVal cell As DataGridViewTextBoxCellEx)
        With cell
            If .Value = "" Then
                '表示しない
                .Style.BackColor = Me.sc.Disable
            Else
                Select Case MatchResults.GetGameStat(.Value)
                    Case MatchResult.GameStatus.DropOut : .Style.BackColor = Me.sc.DropOut
                    Case MatchResult.GameStatus.GameFinished : .Style.BackColor = Me.sc.Finish
                    Case MatchResult.GameStatus.None : .Style.BackColor = Me.sc.None
                    Case MatchResult.GameStatus.NotStart : .Style.BackColor = Me.sc.CanInput
                    Case MatchResult.GameStatus.OnGame : .Style.BackColor = Me.sc.OnGame
                    Case MatchResult.GameStatus.Postpone : .Style.BackColor = Me.sc.Postpone
                End Select
            End If
            .Style.SelectionBackColor = .Style.BackColor

        End With
    End Sub
    ''' <summary>
    ''' Returns 1 when either name of either player equals any umpire name, else 2 when one equals any
    ''' linesman name. Player number 0 means no entrant and is skipped.
    ''' </summary>
    Private Function CheckUmipre(ByVal iPlayer() As Integer, ByVal strUmpire() As String, ByVal strLinsman() As String) As Integer
        '同じ人が主審、副審をするのを防ぐ
        '自分の試合の主審、線審をしている人を呼んではいけない
        '1=主審のエラー
        Dim officials()() As String = {strUmpire, strLinsman}
        ' The umpire list (n = 0) is scanned for both players before the linesman list, so a
        ' player clashing with both reports 1; n + 1 turns the list index into the return code.
        ' Example: only a player's second name matches a linesman, giving 2.
        For n As Integer = 0 To 1
            For i As Integer = 0 To 1
                If iPlayer(i) = 0 Then Continue For
                For j As Integer = 0 To officials(n).Length - 1
                    For k As Integer = 1 To 2
                        ' Empty second names, as for singles entrants, are skipped so they never
                        ' match an empty official slot.
                        If Entrants(iPlayer(i)).LongName(k) = "" Then Continue For
                        If Entrant.Compare(Entrants(iPlayer(i)).LongName(k), officials(n)(j)) = True Then
                            Return n + 1
                        End If
                    Next
                Next
            Next
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Replaces each non-empty name in the jagged array, in place, with a busy marker: "(試合中)" when
    ''' it matches either name of a player in a running game, else "(主審中)" or "(線審中)" for an umpire
    ''' or linesman slot of a running game. Loop l = 0 checks players and l = 1 officials; m runs
    ''' 1–2 for LongName, while m - 1 indexes the two official slots.
    ''' </summary>
    Private Sub ChangeOnGameUmpire(ByRef strPlayer()() As String)
        'OnGameと主線審の名前を変える
        'PlayerName/shimpan/linesman
        Dim OnGamePlayer() As Integer = MatchResults.GetOnGamePlayers("")   '試合をしている人
        Dim OnGameMatch() As MatchResult = MatchResults.GetMatchByStat(MatchResult.GameStatus.OnGame)   '主線審をしてる試合

        Dim max As Integer() = {OnGamePlayer.Length, OnGameMatch.Length}
        Dim blLeaved As Boolean = False
        For i As Integer = 0 To strPlayer.Length - 1
            For j As Integer = 0 To strPlayer(i).Length - 1
                If strPlayer(i)(j) = "" Then Continue For
                For l As Integer = 0 To max.Length - 1
                    For k As Integer = 0 To max(l) - 1
                        For m As Integer = 1 To 2
                            If l = 0 Then
                                If Entrant.Compare(strPlayer(i)(j), Entrants(OnGamePlayer(k)).LongName(m)) = True Then
                                    strPlayer(i)(j) = "(試合中)"
                                    blLeaved = True
                                End If
                            Else
                                If Entrant.Compare(strPlayer(i)(j), OnGameMatch(k).strUmpire(m - 1)) = True Then
                                    strPlayer(i)(j) = "(主審中)"
                                    blLeaved = True
                                ElseIf Entrant.Compare(strPlayer(i)(j), OnGameMatch(k).strLinesman(m - 1)) = True Then
                                    strPlayer(i)(j) = "(線審中)"
                                    blLeaved = True
                                End If
                            End If
                            ' The flag breaks out of the three inner loops after the first match,
                            ' and it is reset at the end of each name so the next name is searched
                            ' in full.
                            If blLeaved Then Exit For
                        Next
                        If blLeaved Then Exit For
                    Next
                    If blLeaved Then Exit For
                Next
                blLeaved = False
            Next
        Next
    End Sub

    ''' <summary>
    ''' A right click selects the cell under the pointer so the context menu, which reads
    ''' SelectedCells(0), acts on it; right-clicking outside the cells clears the selection, which
    ''' makes the menu's Opening handler cancel.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
                Me.DataGridView1(e.ColumnIndex, e.RowIndex).Selected = True
                SelCell = Me.DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)
            Else
                Me.DataGridView1.ClearSelection()
                SelCell = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Context menu handler attached in ContextMenuStrip1_Opening; applies the same NotStart/OnGame
    ''' toggle as Timer1_Tick to the first selected cell.
    ''' </summary>
    Private Sub 試合中ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Cell As DataGridViewTextBoxCellEx = Me.DataGridView1.SelectedCells(0)
        If Cell Is Nothing OrElse Cell.Value = "" Then Exit Sub

        With Cell
            Select Case MatchResults.GetGameStat(.Value)
                Case MatchResult.GameStatus.NotStart
                    If SetCourtOnGame(.Court, True) = True Then
                        MatchResults(.Value).GameStat = MatchResult.GameStatus.OnGame
                        If MatchResults(.Value).tmGameStart = "" Then
                            MatchResults(.Value).tmGameStart = Now.ToString("HH:mm")
                        End If
                        MatchResults.WriteResult(.Value)
                        UpdateCell(Cell)
                    End If
                Case MatchResult.GameStatus.OnGame
                    If SetCourtOnGame(.Court, False) = True Then
                        MatchResults(.Value).GameStat = MatchResult.GameStatus.NotStart
                        MatchResults.WriteResult(.Value)
                        UpdateCell(Cell)
                    End If
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Toggles hold: NotStart or None becomes Postpone, and Postpone returns to NotStart and also
    ''' clears the blanket postpone flag. Any other status exits before WriteResult, so nothing is
    ''' saved.
    ''' </summary>
    Private Sub 保留ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Cell As DataGridViewTextBoxCellEx = Me.DataGridView1.SelectedCells(0)
        If Cell Is Nothing OrElse Cell.Value = "" Then Exit Sub
        With Cell
            Select Case MatchResults.GetGameStat(.Value)
                Case MatchResult.GameStatus.NotStart
                    MatchResults(.Value).GameStat = MatchResult.GameStatus.Postpone
                Case MatchResult.GameStatus.Postpone
                    MatchResults(.Value).GameStat = MatchResult.GameStatus.NotStart
                    BlanketPostpone.RemovePostPoneFlag(.Value)
                Case MatchResult.GameStatus.None
                    MatchResults(.Value).GameStat = MatchResult.GameStatus.Postpone
                Case Else
                    Exit Sub
            End Select
            MatchResults.WriteResult(.Value)
            UpdateCell(Cell)
        End With
    End Sub

    ''' <summary>
    ''' Court submenu item built in ContextMenuStrip1_Opening: Tag holds the game number and Text
    ''' the target court number. A return of 1 or 2 only warns, because the move and the new
    ''' officials are already saved; -1 and 0 show nothing.
    ''' </summary>
    Private Sub コートToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Select Case CourtNoChange(sender.Tag, CInt(sender.Text))
            Case 1
                MsgBox("対戦者と主審が同じ人です", MsgBoxStyle.Information, "注意")
            Case 2
                MsgBox("対戦者と線審が同じ人です", MsgBoxStyle.Information, "注意")
        End Select

    End Sub
    ''' <summary>
    ''' Raised by BlanketPostpone to put a game on or off hold. The condition reads as (Value = "")
    ''' = False, that is, a non-empty cell; games not in this grid are ignored.
    ''' </summary>
    Private Sub BlanketPostpone_PostPoneGame(ByVal gameno As String, ByVal blPostPone As Boolean) Handles BlanketPostpone.PostPoneGame
        Dim Cell As DataGridViewTextBoxCellEx = DataGridView1.FindCell(gameno)
        If Cell IsNot Nothing AndAlso Cell.Value = "" = False Then
            MatchResults(gameno).GameStat = IIf(blPostPone = True, MatchResult.GameStatus.Postpone, MatchResult.GameStatus.NotStart)
            MatchResults.WriteResult(gameno)
            UpdateCell(Cell)
        End If
    End Sub

    ''' <summary>
    ''' The menu is rebuilt on every opening for the first selected cell. Items inserted at index 0
    ''' land above earlier ones, so a not-started game shows hold, in-play and print (classes with
    ''' type above 0), then the court submenu appended last. With no items, for example a finished
    ''' game of a type-0 class, opening is cancelled.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Dim mi As System.Windows.Forms.ToolStripMenuItem
        Dim miPostpone As System.Windows.Forms.ToolStripMenuItem
        e.Cancel = False
        Me.ContextMenuStrip1.Items.Clear()
        With Me.DataGridView1

            If .SelectedCells.Count = 0 OrElse .SelectedCells(0).Value = "" Then
                e.Cancel = True
                Exit Sub
            End If
            With CType(.SelectedCells(0), DataGridViewTextBoxCellEx)
                Dim st As MatchResult.GameStatus
                If EventClasses.Item(.Value.ToString.Split("-")(0)).type > 0 Then
                    mi = New System.Windows.Forms.ToolStripMenuItem("スコアシート印刷")
                    mi.DisplayStyle = ToolStripItemDisplayStyle.Text
                    mi.Name = "Print1"
                    AddHandler mi.Click, AddressOf 印刷ToolStripMenuItem_Click
                    Me.ContextMenuStrip1.Items.Insert(0, mi)
                End If
                st = MatchResults.GetGameStat(.Value)
                If st = MatchResult.GameStatus.NotStart OrElse st = MatchResult.GameStatus.OnGame Then
                    '試合中
                    mi = New System.Windows.Forms.ToolStripMenuItem("試合中")
                    mi.CheckOnClick = True
                    mi.DisplayStyle = ToolStripItemDisplayStyle.Text
                    mi.Checked = (st = MatchResult.GameStatus.OnGame)
                    mi.Name = "OnGame"
                    AddHandler mi.Click, AddressOf 試合中ToolStripMenuItem_Click
                    Me.ContextMenuStrip1.Items.Insert(0, mi)
                    'コート変更
                    mi = New System.Windows.Forms.ToolStripMenuItem("コート変更")
                    mi.DisplayStyle = ToolStripItemDisplayStyle.Text
                    mi.Name = "ChengeCourt"
                    Dim lstmi As New List(Of System.Windows.Forms.ToolStripMenuItem)
                    ' For a running game, courts whose column is already OnGame are left out, so a
                    ' running game can only be moved to a free court from this menu.
                    For i As Integer = 0 To CourtNum - 1
                        If i + 1 = .Tag Then Continue For

                        If st = MatchResult.GameStatus.OnGame Then
                            Dim Column As DataGridViewCourtColumnEx = Me.DataGridView1.Columns(i)
                            If Column.OnGame = True Then Continue For
                        End If
                        ' Each item carries the game number in Tag and the court number in Text
                        ' for コートToolStripMenuItem_Click.
                        lstmi.Add(New System.Windows.Forms.ToolStripMenuItem With {.Text = i + 1, .Tag = Me.DataGridView1.SelectedCells(0).Value})
                        AddHandler lstmi(lstmi.Count - 1).Click, AddressOf コートToolStripMenuItem_Click
                    Next
                    mi.DropDownItems.AddRange(lstmi.ToArray)
                    Me.ContextMenuStrip1.Items.Add(mi)
                End If
                If st = MatchResult.GameStatus.NotStart OrElse st = MatchResult.GameStatus.Postpone OrElse st = MatchResult.GameStatus.None Then
                    miPostpone = New System.Windows.Forms.ToolStripMenuItem("保留")
                    miPostpone.CheckOnClick = True
                    miPostpone.DisplayStyle = ToolStripItemDisplayStyle.Text
                    miPostpone.Checked = (st = MatchResult.GameStatus.Postpone)
                    miPostpone.Name = "Postpone"
                    AddHandler miPostpone.Click, AddressOf 保留ToolStripMenuItem_Click
                    Me.ContextMenuStrip1.Items.Insert(0, miPostpone)
                End If
            End With
            If Me.ContextMenuStrip1.Items.Count = 0 Then e.Cancel = True
        End With
    End Sub

    ''' <summary>
    ''' Prints after confirmation; the printed flag is written only on the first print, so reprints
    ''' do not save the result again.
    ''' </summary>
    Private Sub 印刷ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Cell As DataGridViewTextBoxCellEx = Me.DataGridView1.SelectedCells(0)
        If Cell Is Nothing OrElse Cell.Value = "" Then Exit Sub

        With Cell
            If MsgBox("スコアシートを印刷しますか？", MsgBoxStyle.OkCancel, .Value) = MsgBoxResult.Ok Then
                PrintScoreSheet(.Value, .Court)
                If MatchResults(.Value).printed = False Then
                    MatchResults(.Value).printed = True
                    MatchResults.WriteResult(.Value)
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Team classes are not printed and return False, as does an empty string from
    ''' PrintScoreSheetStr. Otherwise the sub printer name, the sheet text and the position/rate go
    ''' on the command line of an external program, and Shell waits up to 500 ms. If Shell throws,
    ''' the error is logged and False returned.
    ''' </summary>
    Private Function PrintScoreSheet(ByVal strGameno As String, ByVal iCourt As Integer) As Boolean
        Dim strPrint As String
        If EventClasses.Item(strGameno.Split("-")(0)).type = EventClass.TYPE_TEAM Then
            Return False
        End If

        strPrint = PrintScoreSheetStr(strGameno, iCourt, True)
        If strPrint = "" Then Return False
        ' Position and scale are joined with slashes; for example X 10, Y 20 and rate 95 give
        ' "10/20/95".
        Dim strPosRate As String = CStr(setting.PrintPosScoreSub.X) + "/" +
            CStr(setting.PrintPosScoreSub.Y) + "/" + CStr(setting.PrintRateScoreSub)
        strPrint = " """ + setting.SubPrinter + """ """ + strPrint + " """ + strPosRate + """"
        Try
            Shell("PrintScoreSheet.exe" + strPrint, vbMinimizedFocus, True, 500)
        Catch ex As Exception
            Log("ResultTimeTable.vb: " + strPrint + vbCrLf + ex.Message,
            "PrintScoreSheet(" + strGameno + ")", True, ex)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Allows a move only for a dragged DataGridViewTextBoxCellEx. A game that is not running may
    ''' be dropped anywhere, but a running game only over a column whose court is not OnGame; a
    ''' pointer outside every column refuses it.
    ''' </summary>
    Private Sub DataGridView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DataGridView1.DragEnter
        Dim pos As Point

        e.Effect = DragDropEffects.None
        'ドラッグされているデータがDataGridViewTextBoxCellExか調べる
        If e.Data.GetDataPresent(GetType(DataGridViewTextBoxCellEx)) Then
            Dim SourceCell As DataGridViewTextBoxCellEx = e.Data.GetData(GetType(DataGridViewTextBoxCellEx))
            pos = DataGridView1.PointToClient(New Point(e.X, e.Y))

            Dim hti As DataGridView.HitTestInfo = DataGridView1.HitTest(pos.X, pos.Y)
            If MatchResults.GetGameStat(SourceCell.Value) <> MatchResult.GameStatus.OnGame OrElse
                (hti.ColumnIndex >= 0 AndAlso CType(DataGridView1.Columns(hti.ColumnIndex), DataGridViewCourtColumnEx).OnGame = False) Then
                e.Effect = DragDropEffects.Move
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only the column under the pointer matters: its index + 1 becomes the new court and the row
    ''' is ignored. The dragged cell stays where it is in the grid and only its Court changes.
    ''' Returns 1 or 2 warn of a clash with the umpire or linesman.
    ''' </summary>
    Private Sub DataGridView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DataGridView1.DragDrop
        Dim pos As Point
        '"DataGridViewTextBoxCellEx"形式か調べる
        If e.Effect = DragDropEffects.Move AndAlso e.Data.GetDataPresent(GetType(DataGridViewTextBoxCellEx)) Then
            Dim SourceCell As DataGridViewTextBoxCellEx

            SourceCell = e.Data.GetData(GetType(DataGridViewTextBoxCellEx))

            '挿入する位置を決定する
            pos = DataGridView1.PointToClient(New Point(e.X, e.Y))
            Dim hti As DataGridView.HitTestInfo = DataGridView1.HitTest(pos.X, pos.Y)

            If hti.ColumnIndex < 0 Then Exit Sub
            Select Case CourtNoChange(SourceCell.Value, hti.ColumnIndex + 1)
                Case 1
                    MsgBox("対戦者と主審が同じ人です", MsgBoxStyle.Information, "注意")
                    Exit Sub
                Case 2
                    MsgBox("対戦者と線審が同じ人です", MsgBoxStyle.Information, "注意")
                    Exit Sub
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Starts a drag carrying the cell itself, which DragEnter and DragDrop read back by its type;
    ''' empty cells are not dragged.
    ''' </summary>
    Private Sub DataGridView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles DataGridView1.ItemDrag
        If e.Item.Value <> "" Then DataGridView1.DoDragDrop(e.Item, DragDropEffects.Move)

    End Sub
    ''' <summary>
    ''' Reassigns a game to court no and returns CheckUmipre's 0, 1 or 2, or -1 when the game is not
    ''' in the grid. A running game moving onto a busy court swaps, with the other running game
    ''' taking the old court and both flags staying set; onto a free court the OnGame flag moves
    ''' with it. The cell keeps its grid column.
    ''' </summary>
    Private Function CourtNoChange(ByVal gameno As String, ByVal no As Integer) As Integer
        Dim OldNum As Integer = GetCourtNum(gameno)
        If OldNum = 0 Then Return -1
        Dim iChange As Integer = 0

        Dim Cell As DataGridViewTextBoxCellEx = DataGridView1.FindCell(gameno)
        If OldNum <> no Then
            If MatchResults.GetGameStat(gameno) = MatchResult.GameStatus.OnGame Then
                If Me.DataGridView1.Columns(no - 1).HeaderCell.Style.BackColor = Me.cc.OnGame Then
                    '試合中の試合とコート変更
                    Dim Cell2 As DataGridViewTextBoxCellEx = DataGridView1.FindCell(GetOngameCourt(no))
                    Cell2.Court = OldNum
                    DataGridView1.InvalidateCell(Cell2)
                Else
                    SetCourtOnGame(OldNum, False)
                    SetCourtOnGame(no, True)
                End If
            End If

            Cell.Court = no
            DataGridView1.InvalidateCell(Cell)
        End If
        ' For a not-started game whose officials may be overwritten, they are taken from the
        ' previous game on the target court: the column's True slot stored by UpdateScore, or else
        ' the lowest finished or dropped-out cell in that column. This also runs when the court
        ' did not change.
        If MatchResults(gameno).blUmpireOverwrite AndAlso
           MatchResults.GetGameStat(gameno) = MatchResult.GameStatus.NotStart Then
            '主線審の上書きを許可する
            Dim strUmpire() As String = {"", ""}
            Dim strLinesman() As String = {"", ""}
            Dim ongameGameno As String = CType(Me.DataGridView1.Columns(no - 1), DataGridViewCourtColumnEx)(True)
            If ongameGameno = "" Then
                Dim i As Integer
                ' Scans bottom-up so the latest row with a result wins; it reads the physical
                ' column no - 1, not the Court of the cells.
                For i = Me.DataGridView1.RowCount - 1 To 0 Step -1
                    Select Case MatchResults.GetGameStat(Me.DataGridView1(no - 1, i).Value)
                        Case MatchResult.GameStatus.GameFinished, MatchResult.GameStatus.DropOut
                            ongameGameno = Me.DataGridView1(no - 1, i).Value
                            Exit For
                    End Select
                Next i
            End If
            GetUmpire(ongameGameno, no, strUmpire, strLinesman)
            ' Both players' entrant numbers are checked against the new officials; the result is
            ' only returned, and the officials are saved either way.
            iChange = CheckUmipre({CInt(MatchResults.GetPlayers(gameno, 0, False)), CInt(MatchResults.GetPlayers(gameno, 1, False))},
                                  strUmpire,
                                  strLinesman)
            MatchResults(gameno).strUmpire = strUmpire
            MatchResults(gameno).strLinesman = strLinesman
            MatchResults.WriteResult(gameno)
        End If
        Return iChange
    End Function

    ''' <summary>
    ''' Fills umpire and linesman names from the previous game on the court, and leaves the arrays
    ''' untouched when there is no game or no winner yet (winner &lt; 0). setting.UmpireSet(1)
    ''' chooses: 1 makes the loser umpire and the winner linesman, 2 the loser umpire only, 3 the
    ''' loser linesman only, anything else blanks both.
    ''' </summary>
    Private Sub GetUmpire(ByVal strGameNo As String, ByVal iCourt As Integer, ByRef strUmpire() As String, ByRef strLinesman() As String)
        '文字列のコートの前の試合の配置を返す
        If strGameNo = "" OrElse MatchResults(strGameNo).winner < 0 Then Exit Sub
        Dim strFormerLoser() As String = {
Entrants(MatchResults.GetPlayers(strGameNo, MatchResults(strGameNo).loser, False)).LongName(1),
Entrants(MatchResults.GetPlayers(strGameNo, MatchResults(strGameNo).loser, False)).LongName(2)
}
        Dim strFormerWinner() As String = {
Entrants(MatchResults.GetPlayers(strGameNo, MatchResults(strGameNo).winner, False)).LongName(1),
Entrants(MatchResults.GetPlayers(strGameNo, MatchResults(strGameNo).winner, False)).LongName(2)
}
        strUmpire = IIf(setting.UmpireSet(1) = 1 OrElse setting.UmpireSet(1) = 2, strFormerLoser, {"", ""})
        strLinesman = IIf(setting.UmpireSet(1) = 1, strFormerWinner, IIf(setting.UmpireSet(1) = 3, strFormerLoser, {"", ""}))
        ' A blank second linesman slot, such as a singles winner's empty second name under setting
        ' 1, may be filled from the court's second-latest finished game. This happens only if that
        ' game has a two-part number and belongs to a tournament class with UmpireTwice set; its
        ' loser's first name is then used.
        If strLinesman(1) = "" Then
            Dim fg As List(Of MatchResult) = GetFinshedGameinCourt(iCourt)
            ' fg is newest first, so fg(1) is the game before the latest one.
            If fg.Count > 1 AndAlso fg(1).GameNo.Split("-").Length = 2 Then
                If EventClasses.Item(fg(1).ClassName).PlayMethod = EventClass.PMType.Tornament OrElse EventClasses.Item(fg(1).ClassName).PlayMethod = EventClass.PMType.LeageTornament Then
                    Dim Twice As Boolean
                    ' Tournament classes hold the setting in pm directly, league-then-tournament
                    ' classes in pm(0).
                    If EventClasses.Item(fg(1).ClassName).PlayMethod = EventClass.PMType.Tornament Then
                        Twice = EventClasses.Item(fg(1).ClassName).pm.UmpireTwice
                    Else
                        Twice = EventClasses.Item(fg(1).ClassName).pm(0).UmpireTwice
                    End If
                    If Twice Then strLinesman(1) = Entrants(MatchResults.GetPlayers(fg(1).GameNo, fg(1).loser, False)).LongName(1)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' 0 means the game is not on this grid, which CourtNoChange treats as not found.
    ''' </summary>
    Private Function GetCourtNum(ByVal GameNo As String) As Integer
        Dim Cell As DataGridViewTextBoxCellEx = DataGridView1.FindCell(GameNo)
        If Cell Is Nothing Then
            Return 0
        End If
        Return Cell.Court
    End Function

    ''' <summary>
    ''' Returns the first running game, row by row, whose Court equals the given court, or an empty
    ''' string when none is running there. It matches Court rather than the column, so moved games
    ''' are found.
    ''' </summary>
    Private Function GetOngameCourt(ByVal Court As Integer) As String
        '試合中の試合を返す
        With Me.DataGridView1
            For r As Integer = 0 To .RowCount - 1
                For c As Integer = 0 To .ColumnCount - 1
                    Dim Cell As DataGridViewTextBoxCellEx = .Rows(r).Cells(c)
                    If Cell.Court = Court AndAlso Cell.Value <> "" Then
                        If MatchResults.GetGameStat(Cell.Value) = MatchResult.GameStatus.OnGame Then
                            Return Cell.Value.ToString
                        End If
                    End If
                Next
            Next
        End With

        Return ""
    End Function

    ''' <summary>
    ''' Finished games on a court, newest first by Ticks. The grid's cell list for the court goes
    ''' into a HashSet, so each finished game is tested in constant time.
    ''' </summary>
    Private Function GetFinshedGameinCourt(ByVal court As Integer) As List(Of MatchResult)
        'ブロックリーグ表示のため
        Dim lstCell() As KeyValuePair(Of String, Integer) = Me.DataGridView1.GetCellList(court)
        Dim cg As List(Of MatchResult) = New List(Of MatchResult)(MatchResults.GetMatchByStat(MatchResult.GameStatus.GameFinished))
        Dim listGame As HashSet(Of String)
        listGame = New HashSet(Of String)
        For Each val As KeyValuePair(Of String, Integer) In lstCell
            listGame.Add(val.Key)
        Next
        Dim ret As IOrderedEnumerable(Of MatchResult) = (From pred As MatchResult In cg
                                 Where listGame.Contains(pred.GameNo)
                                 Order By pred.Ticks Descending)
        Return New List(Of MatchResult)(ret)
    End Function

    ''' <summary>
    ''' Sets a court's busy flag and header colour. Returns False only when asked to mark an already
    ''' busy court; clearing always succeeds, even on an idle court. Callers use the False return to
    ''' refuse a second game on a court.
    ''' </summary>
    Private Function SetCourtOnGame(ByVal CourtNo As Integer, ByVal OnGame As Boolean) As Boolean
        'True=正常設定　False=他のコートに試合中の試合がない場合のコート設定
        Dim col As DataGridViewCourtColumnEx = Me.DataGridView1.Columns(CourtNo - 1)
        If OnGame AndAlso col.OnGame = True Then Return False
        If OnGame = False AndAlso col.OnGame = False Then Return True

        col.OnGame = OnGame
        col.HeaderCell.Style.BackColor = IIf(OnGame = True, Me.cc.OnGame, Me.cc.Disable)
        Return True
    End Function

    ''' <summary>
    ''' Enforces one running game per court after outside updates. Scanning row by row, the first
    ''' OnGame cell on each court keeps its state, and any later one on the same court is put back
    ''' to NotStart and saved. Courts with no running game then have their flag cleared; flags of
    ''' busy courts are left as they are.
    ''' </summary>
    Private Sub CheckOnGameCourt()
        Dim OnGameCourt As New HashSet(Of Integer)
        For iRow As Integer = 0 To Me.DataGridView1.RowCount - 1
            For iCol As Integer = 0 To CourtNum - 1
                Dim Cell As DataGridViewTextBoxCellEx = Me.DataGridView1(iCol, iRow)
                If Cell.Value <> "" Then
                    If MatchResults.GetGameStat(Cell.Value) = MatchResult.GameStatus.OnGame Then
                        If OnGameCourt.Contains(Cell.Court) Then
                            MatchResults(Cell.Value).GameStat = MatchResult.GameStatus.NotStart
                            MatchResults.WriteResult(Cell.Value)
                            UpdateCell(Cell)
                        End If
                        OnGameCourt.Add(Cell.Court)
                    End If
                End If
            Next
        Next
        For iCol As Integer = 1 To CourtNum
            If OnGameCourt.Contains(iCol) = False Then SetCourtOnGame(iCol, False)
        Next

    End Sub

    Private Sub DataGridView1_CellToolTipTextNeeded(ByVal sender As Object, ByVal e As DataGridViewCellToolTipTextNeededEventArgs) Handles DataGridView1.CellToolTipTextNeeded
        'すべてのツールチップ情報を共通のメソッドへ
        'セルの詳細情報を提供します
        If e.ColumnIndex < 0 Then Exit Sub '見出し部分の場合は処理を中止

        '表示するセルまでの座標を取得
        Dim rect As Rectangle = DataGridView1.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)

        If e.RowIndex >= 0 Then
            'セルの詳細情報を提供します
            Dim gid As String = CType(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, String)
            If gid = "" Then Exit Sub
            ' The grid's own tooltip is switched off while ToolTip1 shows this one; CellMouseLeave
            ' and Activated switch it back on.
            DataGridView1.ShowCellToolTips = False
            Dim st As MatchResult.GameStatus = MatchResults.GetGameStat(gid)
            Dim str As String = gid
            If EventClasses.Item(MatchResults(gid).ClassName).PlayMethod = EventClass.PMType.LeageTornament OrElse
                EventClasses.Item(MatchResults(gid).ClassName).PlayMethod = EventClass.PMType.Tornament Then
                ' A tournament game with no game above it gets the final marker.
                If (MatchResults.GetAboveGameno(gid).Count = 0) Then str &= "(決勝)"
            End If
            Select Case st
                Case MatchResult.GameStatus.GameFinished : str &= "　終了"
                Case MatchResult.GameStatus.NotStart : str &= "　開始前"
                Case MatchResult.GameStatus.OnGame : str &= "　試合中"
                Case MatchResult.GameStatus.Postpone : str &= "　保留中"
            End Select
            str &= vbCrLf & vbTab
            Try
                Dim p1 As Integer = MatchResults.GetPlayers(gid, 0, True)
                Dim p2 As Integer = MatchResults.GetPlayers(gid, 1, True)
                ' Before the game each name is listed with GetPlayerStatus so operators can see
                ' who is busy elsewhere, shown for 5 seconds. Otherwise names are laid out in two
                ' columns padded to 11 full-width spaces, followed by the scores once a winner is
                ' set, shown for 3.5 seconds.
                If st = MatchResult.GameStatus.NotStart Then
                    str &= Entrants(p1).LongName(1) + " " + GetPlayerStatus(p1, 1) + vbCrLf
                    If Entrants(p1).name2 <> "" Then str &= Entrants(p1).LongName(2) + " " + GetPlayerStatus(p1, 2) + vbCrLf
                    str &= vbTab + Entrants(p2).LongName(1) + " " + GetPlayerStatus(p2, 1)
                    If Entrants(p2).name2 <> "" Then str &= vbCrLf + Entrants(p2).LongName(2) + " " + GetPlayerStatus(p2, 2)
                    Me.ToolTip1.Show(str, DataGridView1, rect.Right, rect.Top + rect.Height \ 2, 5000)
                    Exit Sub
                Else
                    '終了、棄権の場合
                    If p1 > 0 Then
                        str &= Entrants(p1).name1.PadRight(11, "　")
                    Else
                        str &= "".PadRight(11, "　")
                    End If
                    If p2 > 0 Then str &= Entrants(p2).name1
                    If p1 > 0 AndAlso Entrants(p1).name2 <> "" Then str &= vbCrLf + Entrants(p1).name2.PadRight(11, "　")
                    ' When player 1 is absent, a new line and blank padding keep player 2's second
                    ' name in the right-hand column.
                    If p2 > 0 AndAlso Entrants(p2).name2 <> "" Then str &= IIf(p1 > 0, "", vbCrLf + "".PadRight(11, "　")) & Entrants(p2).name2
                    If MatchResults(gid).winner >= 0 Then
                        Dim iPoint() As Integer = GetWinPoint(gid)
                        Dim strPoint() As String = MatchResults(gid).PointString(True, iPoint(0))
                        For i As Integer = 0 To strPoint.Length - 1
                            ' Score strings use hyphens in place of colons and are right-aligned
                            ' to 13 characters.
                            If strPoint(i) IsNot Nothing Then str &= vbCrLf + strPoint(i).Replace(":", "-").PadLeft(13, "　")
                        Next
                    End If
                End If
            Catch ex As Exception
                Throw New Exception(ex.Message)
            End Try
            Me.ToolTip1.Show(str, DataGridView1, rect.Right, rect.Top + rect.Height \ 2, 3500)
        End If

    End Sub

    Private Sub DataGridView1_CellMouseLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellMouseLeave
        'ツールチップを閉じる
        If DataGridView1.ShowCellToolTips = False Then
            ToolTip1.Hide(DataGridView1)
            DataGridView1.ShowCellToolTips = True
        End If
    End Sub

    ''' <summary>
    ''' Reports where the named player is busy by checking every running game. For each side j = 0
    ''' and 1 it tests, in order, either name of that side's entrant, then umpire slot j, then
    ''' linesman slot j. Example: a player in the game on court 3 gives "試合中(3コート)"; no match gives
    ''' "あき". Plain string equality is used here rather than Entrant.Compare.
    ''' </summary>
    Private Function GetPlayerStatus(ByVal EntrantsNo As Long, ByVal position As Integer) As String
        'EntenrantNoのプレイヤーが選択されているセルの上が何試合中の主審でもない場合　あき
        'ほかの場所の場合　主審中（１０）　線審中（○○）　補助審　試合中（○○）（主審中（○○）？
        'デリゲートでコート変えた時の試合中の試合の選手が線審の場合
        ' 2009-1-11方法を変えました
        Dim str As String = Entrants(EntrantsNo).LongName(position)
        Dim mst() As MatchResult = MatchResults.GetMatchByStat(MatchResult.GameStatus.OnGame) '試合中の試合リスト
        For i As Integer = 0 To mst.Length - 1
            Dim iCourt As Integer = GetCourtNum(mst(i).GameNo) ''試合中の試合のコート番号を取得
            Dim courtinfo As String = iCourt.ToString + "コート"
            Dim j As Integer = 0
            Do
                Dim iPlayer As Long = MatchResults.GetPlayers(mst(i).GameNo, j, False) '試合中の選手を取得
                For k As Integer = 1 To 2
                    If Entrants(iPlayer).LongName(k) = str Then
                        Return "試合中(" + courtinfo + ")" '試合中のプレイヤーのどっちか一人である
                    End If
                Next k
                If MatchResults(mst(i).GameNo).strUmpire(j) <> "" AndAlso
                    str = MatchResults(mst(i).GameNo).strUmpire(j) Then
                    Return "主審中(" + courtinfo + ")"
                ElseIf MatchResults(mst(i).GameNo).strLinesman(j) <> "" AndAlso
                    str = MatchResults(mst(i).GameNo).strLinesman(j) Then
                    Return "線審中(" + courtinfo + ")"
                End If
                j += 1
            Loop Until j > 1
        Next i
        Return "あき"
    End Function
    Private Sub TimeTable_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        'ToolTip表示場所がおかしくなるため
        If DataGridView1.ShowCellToolTips = False Then DataGridView1.ShowCellToolTips = True
    End Sub

    Private Sub TimeTable_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        'ToolTip表示明後がおかしくなるため
        If DataGridView1.ShowCellToolTips = True Then DataGridView1.ShowCellToolTips = False
    End Sub
    ''' <summary>
    ''' Sends all entered results again; the thread gets an empty game number where the double-click
    ''' path passes a single game.
    ''' </summary>
    Private Sub tsmiUpload_Click(sender As Object, e As EventArgs) Handles tsmiUpload.Click
        If MsgBox("入力済の結果をめざせ全自動に再送信します。", MsgBoxStyle.OkCancel, "確認") = MsgBoxResult.Cancel Then Exit Sub
        Dim newThread As New Threading.Thread(AddressOf ResultMain.UploadResult)
        newThread.Start("")
    End Sub
    ''' <summary>
    ''' Packs the finished and dropped-out results of this grid into a compressed file moved to the
    ''' desktop. The list starts with "サブ", so a count of 1 means no results, and a team result adds
    ''' an extra "-t" entry. An existing desktop file of the same name is replaced, and a failed
    ''' compression exits without a message.
    ''' </summary>
    Private Sub tsmiLocalfile_Click(sender As Object, e As EventArgs) Handles tsmiLocalfile.Click
        Dim CompressFileName As String = System.IO.Path.GetTempPath + "サブ結果.mtr"
        Dim flist As New List(Of String)
        flist.Add("サブ")
        With Me.DataGridView1
            For r As Integer = 0 To .RowCount - 1
                For c As Integer = 0 To CourtNum - 1
                    Dim Val As String = .Item(c, r).Value
                    If Val <> "" Then
                        If MatchResults.GetGameStat(Val) = MatchResult.GameStatus.DropOut OrElse
                           MatchResults.GetGameStat(Val) = MatchResult.GameStatus.GameFinished Then
                            flist.Add(Val)
                            If MatchResults(Val).TeamResult IsNot Nothing Then flist.Add(Val + "-t")
                        End If
                    End If
                Next
            Next
        End With

        Try
            If flist.Count = 1 Then
                MsgBox("入力された結果がありません。")
                Exit Sub
            End If

            If (New GZip(CompressFileName, True).Compress(EventDir + "\result", flist.ToArray) = False) Then
                Exit Sub
            End If
            Dim copyfile As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\" +
                System.IO.Path.GetFileName(CompressFileName)
            If System.IO.File.Exists(copyfile) = True Then
                System.IO.File.Delete(copyfile)
            End If
            System.IO.File.Move(CompressFileName, copyfile)
            MsgBox("デスクトップに結果データを作成しました。めざせ全自動で読み込んでください。")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub tsmiHelp_Click(sender As Object, e As EventArgs) Handles tsmiHelp.Click
        Dim hlp As New AutoHelpSub
        hlp.Show(Me)
    End Sub
    ''' <summary>
    ''' Lets the help window trigger actions. Result input acts as a double click on the first
    ''' selected cell, and printing reuses the print handler. A blank sheet asks Yes for singles
    ''' (sheet 1) or No for doubles (sheet 2); passing Nothing as e skips that handler's own
    ''' confirmation.
    ''' </summary>
    Public Sub HelpCall(ByVal key As String)
        '子画面からのコール用
        Select Case key
            Case "試合結果の入力"
                DataGridView1_CellDoubleClick(Me, New DataGridViewCellEventArgs(Me.DataGridView1.SelectedCells(0).ColumnIndex, Me.DataGridView1.SelectedCells(0).RowIndex))
            Case "スコアシートの印刷"
                印刷ToolStripMenuItem_Click(Me, Nothing)
            Case "空白のスコアシートの印刷"
                Dim dlgRes As DialogResult = MsgBox("枠線のみのスコアシートを印刷しますか？" + vbCrLf +
                        "はい：シングルス" + vbCrLf + "いいえ：ダブルス", MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton3 Or
                                                                     MsgBoxStyle.ApplicationModal Or MsgBoxStyle.YesNoCancel, "確認")
                If dlgRes = DialogResult.Cancel Then Exit Sub
                Dim obj As ToolStripMenuItem = IIf(dlgRes = DialogResult.Yes, Me.tsmiBlankScoreSheet1, Me.tsmiBlankScoreSheet2)
                tsmiBlankScoreSheet_Click(obj, Nothing)
        End Select
    End Sub
    ''' <summary>
    ''' The menu item's Tag is added to the font point size. The form is hidden while fonts are
    ''' reapplied and the sample header width is measured again as in Load, then every column gets
    ''' that width.
    ''' </summary>
    Private Sub tsmiString_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiStringBig.Click, tsmiStringSmall.Click
        NormalFont = New Font(NormalFont.FontFamily, NormalFont.SizeInPoints + sender.Tag)

        Me.Visible = False
        Call SetControlFont(Me, Nothing)
        Dim Column As New DataGridViewCourtColumnEx
        Column.HeaderText = "   MDA-A-10"
        Column.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridView1.Columns.Add(Column)
        Dim iWidth = Column.Width
        Me.DataGridView1.Columns.Remove(Column)
        Column.Dispose()

        For Each Column In Me.DataGridView1.Columns
            Column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            Column.Width = iWidth
        Next
        Me.Visible = True

    End Sub
    ''' <summary>
    ''' Only an OK result stores the chosen printer as the sub printer.
    ''' </summary>
    Private Sub tsmiPrinterSetting_Click(sender As Object, e As EventArgs) Handles tsmiPrinterSetting.Click
        With Common.setting
            Dim PrinterDialog As New PrintSettingDialog(.SubPrinter)
            If PrinterDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                .SubPrinter = PrinterDialog.PrinterName
            End If
        End With

    End Sub

    ''' <summary>
    ''' Prints an empty score sheet; e is Nothing when called from HelpCall, which skips the
    ''' confirmation. Sheet 2 puts a single space into two argument slots that sheet 1 leaves empty.
    ''' The other filled slots carry the printer, association name, event name, event date and
    ''' position/rate.
    ''' </summary>
    Private Sub tsmiBlankScoreSheet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiBlankScoreSheet1.Click, tsmiBlankScoreSheet2.Click
        If Not e Is Nothing AndAlso MsgBox("枠線のみのスコアシートを印刷しますか？", MsgBoxStyle.OkCancel, "確認") = MsgBoxResult.Cancel Then Exit Sub
        Dim myPriner As String = IIf(sender.name = "tsmiBlankScoreSheet2", " ", "")
        Dim strPosRate As String = CStr(setting.PrintPosScoreSub.X) + "/" +
            CStr(setting.PrintPosScoreSub.Y) + "/" + CStr(setting.PrintRateScoreSub)
        Dim printstr As String = " """ + setting.SubPrinter + """ """ + setting.AssociationName + """ """ + EventName + """ """" """" " +
            EventDate + " """" """" """" """" """ + myPriner + """ """" """" """" """ + myPriner +
                 """ """" """" """" """" """" """" """" """ + strPosRate + """"
        Try
            Shell("PrintScoreSheet.exe" + printstr, vbMinimizedFocus, True, 500)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "印刷できませんでした")
        End Try
    End Sub

    Private Sub tsmiNameChange_Click(sender As Object, e As EventArgs) Handles tsmiNameChange.Click
        Dim dlg As New NameChange
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Typing M, W, X or F in the form opens a search box prefilled with that letter in upper case,
    ''' and InputTextChange auto-completes and highlights the match. After the box closes, the
    ''' highlight left on the found cell, kept in the input's Tag, is removed.
    ''' </summary>
    Private Sub ResultTimeTable_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim key As String = StrConv(e.KeyChar, VbStrConv.Uppercase)
        If key = "M" OrElse key = "W" OrElse key = "X" OrElse key = "F" Then
            Dim idlg As New NewInputBox("試合番号を入力してください(小文字OK)", "検索中...", key)

            idlg.input.CharacterCasing = CharacterCasing.Upper
            idlg.input.SelectionStart = key.Length
            AddHandler idlg.input.KeyDown, AddressOf InputKeyDown
            AddHandler idlg.input.TextChanged, AddressOf InputTextChange
            idlg.ShowDialog(Me)

            If idlg.input.Tag IsNot Nothing Then
                With CType(idlg.input.Tag, DataGridViewCell)
                    .Style.Font = Nothing
                    .Style.SelectionForeColor = Color.Empty
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' KeyDown fires before the text changes: a deletion sets DelHifn to 1, or to 2 when the text
    ''' ends with a hyphen, and InputTextChange then reads it.
    ''' </summary>
    Private Sub InputKeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyData = Keys.Back OrElse
            e.KeyData = Keys.Delete Then
            Me.DelHifn = 1
            If DirectCast(sender, TextBox).Text.EndsWith("-") Then Me.DelHifn = 2
        End If
    End Sub

    ''' <summary>
    ''' The previous highlight is cleared first. With DelHifn = 2 the deleted hyphen takes one more
    ''' character with it: "AB-" plus Backspace gives "AB" and then "A", whose own text change
    ''' arrives with 1 and resets to 0 without completion. Otherwise a class key gets a hyphen, an
    ''' exact game number selects its cell, and class plus existing league block gets a hyphen: "X"
    ''' becomes "X-", "X-B" becomes "X-B-".
    ''' </summary>
    Private Sub InputTextChange(sender As Object, e As EventArgs)
        With CType(sender, TextBox)
            If .Tag IsNot Nothing Then
                With CType(.Tag, DataGridViewCell)
                    .Style.Font = Nothing
                    .Style.SelectionForeColor = Color.Empty
                End With
                .Tag = Nothing
            End If
            If Me.DelHifn = 2 Then
                Me.DelHifn = 1
                .Text = .Text.Substring(0, .Text.Length - 1)
            ElseIf Me.DelHifn = 1 Then
                Me.DelHifn = 0
            Else
                'ブロック・リーグ一覧を表示しているか
                If EventClasses.Contains(.Text) Then
                    .Text += "-"
                ElseIf MatchResults.ContainsKey(.Text) Then
                    Dim Cell As DataGridViewCell = DataGridView1.FindCell(.Text)
                    If Cell IsNot Nothing Then Me.DataGridView1.CurrentCell = Cell
                    ' The title tells the user whether the game exists but is not on this grid.
                    .Parent.Text = IIf(Cell Is Nothing, "アリーナが違います", "見つかりました")
                    .Tag = Cell

                    If Cell IsNot Nothing Then
                        Cell.Style.Font = New Font(Me.DataGridView1.Font, FontStyle.Bold Or FontStyle.Underline)
                        Cell.Style.SelectionForeColor = Color.DarkRed
                    End If
                    Exit Sub

                ElseIf .Text.EndsWith("-") = False Then
                    Dim gameCode() As String = .Text.Split("-")
                    If gameCode.Length = 2 AndAlso GamePair.Contains(gameCode(0), EventClass.PMType.League) Then
                        Dim PairLeague As GamePairLeague = GamePair.GetList(gameCode(0), EventClass.PMType.League)
                        Try
                            ' Indexing the league pairing throws when the block does not exist,
                            ' and the Catch turns that into the not-found message.
                            Dim init As String = PairLeague(gameCode(1)).ToString
                            .Text += "-"
                        Catch
                            .Parent.Text = "ブロックが見つかりません"
                            Exit Sub
                        End Try
                    End If
                End If
            End If
            ' Puts the caret at the end after edits made in code and restores the searching title;
            ' the found-game branch exits earlier so its message stays.
            .SelectionStart = .Text.Length
            .Parent.Text = "検索中..."
        End With

    End Sub

    ''' <summary>
    ''' Closing goes through FormClosing, so the confirmation and saving still apply.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
