Imports EventClass
Imports EventClassResult
Imports System.Threading

Partial Public Class ResultTimeTable
	Inherits System.Windows.Forms.Form

	'タイマーを使用してマウスのダブルクリックに対処する
	Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		' A single click fires this only after the double-click time has passed, so it runs once
		' per click.
		Timer1.Stop()
		Dim cell As DataGridViewCheckBoxLabelCellEx = Timer1.Tag
		With cell
			If MatchResults.GetGameStat(.Value) <> MatchResult.GameStatus.PostPone Then
				' On tablet courts a click only sends the court to the tablet. The status is not
				' changed here.
				If CType(DataGridView1.Columns(.Tag - 1), DataGridViewCourtColumn).EnableTablet Then
					' The court key is "M/" or "S/" plus the court number, for example "M/3".
					Dim strCourtToTablet As String = IIf(Me.Name = "メイン", "M/", "S/") & .Tag
					Select Case MatchResults.GetGameStat(.Value)
						Case MatchResult.GameStatus.NotStart
							Net.SendMessage(DataType.GetNextGame, clsRemoteClient.ClientType.Gateway, strCourtToTablet, .Value)
						Case MatchResult.GameStatus.OnGame
							Net.SendMessage(DataType.SetGameNumber, clsRemoteClient.ClientType.Gateway, strCourtToTablet, .Value)
					End Select
					Exit Sub
				End If
				Select Case MatchResults.GetGameStat(.Value)
					Case MatchResult.GameStatus.NotStart
						If SetCourtOnGame(.Tag, True) Then
							MatchResults(.Value).GameStat = MatchResult.GameStatus.OnGame
							' The start time is kept from the first start, so toggling back and
							' forth does not reset it.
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
		Dim hkey As Microsoft.Win32.RegistryKey
		hkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\\Mouse", True)
		' Where the key does not exist (Mono), the system's double-click time is used.
		Dim strClickTime As String = If(hkey Is Nothing, SystemInformation.DoubleClickTime.ToString, hkey.GetValue("DoubleClickSpeed"))
		If hkey IsNot Nothing Then hkey.Close()
		' The timer interval is the double-click time plus 50 ms: 500 gives 550, and a non-numeric
		' value gives 950.
		Timer1.Interval = IIf(IsNumeric(strClickTime), strClickTime, 900) + 50
	End Sub

	Public Sub UpdateScore(strGameNo As String)
		Try
			Dim cell As DataGridViewCheckBoxLabelCellEx = DataGridView1.FindCell(strGameNo)
			If cell Is Nothing Then Exit Sub
			DataGridView1.SuspendLayout()
			'ビープ音がうるさいので対戦中を解除しておく
			If cell.Style.BackColor = sc.OnGame Then
				SetCourtOnGame(cell.Tag, False)
			End If
			' Tag is a 1-based court number, so the column index is Tag - 1.
			Dim col As DataGridViewCourtColumn = DataGridView1.Columns(cell.Tag - 1)
			Select Case MatchResults.GetGameStat(strGameNo)
				Case MatchResult.GameStatus.GameFinished, MatchResult.GameStatus.Temporary
					col.LastInputGame(True) = strGameNo
				Case MatchResult.GameStatus.NotStart
					col.LastInputGame(False) = strGameNo
			End Select
			UpdateCell(cell)	'セルの色の更新：欠場等
			' The class number is the text before the first "-", so "12-3" gives "12".
			Dim classNo As String = strGameNo.Split("-")(0)
			For Each r As KeyValuePair(Of String, MatchResult) In MatchResults.MatchResultInClass(classNo, 0, False)
				If r.Key.Split("-").Length = 2 Then
					UpdateCell(r.Key)
				End If
			Next
			If cell.Style.BackColor = sc.Finish OrElse cell.Style.BackColor = sc.Temporary Then Mainform.ReleasePostPone(strGameNo)
			'記録席のオート選択が有効なら、すぐ隣にある試合を表示対象にする
			'#280		仮試合終了してもオートモードが働かない
			If isAutoModeEnabled AndAlso (cell.Style.BackColor = sc.Finish OrElse cell.Style.BackColor = sc.Temporary) Then	'#280
				Dim strPostPone As String = ""
				SkipReasons.Clear()
				' Each pass assigns one game and marks its court in play, which ends the loop once
				' no automatic court is free.
				Do While IsExistVacantCourt()		'#299	引き続きの入力コートがない場合はページNo.のリセットを行わない
					Dim strUmpire As String() = Nothing
					Dim strLinesman As String() = Nothing
					Dim nextCell As DataGridViewCheckBoxLabelCellEx = GetNextGameSearchAuto(cell.Tag, SkipReasons, strUmpire, strLinesman, False)
					If nextCell Is Nothing Then		'該当試合がない、あるいは振られるべき試合ではなかった
						If SkipReasons.Exists("") Then	'対象コードがない場合はループを抜けるが、スキップして飛ばされた試合がある場合は時間をおいて再度チェックする
							For Each item As KeyValuePair(Of String, Object) In SkipReasons.GetGames(SkipReason.試合間隔をあけるため)
								If Not RecheckGamenos.ContainsKey(item.Key) Then
									' This one-shot timer fires once after the skip interval plus
									' 10 ms, because the period is Infinite. An interval of 2
									' minutes fires after 120010 ms. Keying by game number stops a
									' second timer for the same game.
									RecheckGamenos.Add(item.Key, New Threading.Timer(New TimerCallback(AddressOf SubmitSkipGame), item.Key, CType(CType(item.Value, TimeSpan).TotalMilliseconds, Integer) + 10, System.Threading.Timeout.Infinite))
								End If
							Next
						End If
						Exit Do
					Else
						' The chosen game is removed from the skip list so it is not reported as
						' skipped.
						If SkipReasons.Exists(nextCell.Value) Then SkipReasons.Remove(nextCell.Value)
						col = DataGridView1.Columns(nextCell.tag - 1)
						col.NextGame = nextCell.Value	'	次試合の色を青色にする
						Dim strOnGameNo As String = GetOngameCourt(nextCell.tag)
						' A game still in play on this court goes back to ready first, so the
						' court holds one game in play.
						If strOnGameNo <> "" Then 		'対戦中のコードを入力したり、time-outやbreakの試合を開始する場合はコートをクリアする
							MatchResults(strOnGameNo).GameStat = MatchResult.GameStatus.NotStart
							SetCourtOnGame(nextCell.Tag, False)
							MatchResults.WriteResult(strOnGameNo)
							UpdateCell(strOnGameNo)
						End If
						If SetCourtOnGame(nextCell.Tag, True) Then
							MatchResults(nextCell.Value).GameStat = MatchResult.GameStatus.OnGame
						End If
						MatchResults(nextCell.Value).strUmpire = strUmpire
						MatchResults(nextCell.Value).strLinesman = strLinesman
						' A sheet is printed once per game and only for courts without a tablet.
						' Because of AndAlso, nothing is printed for a game already printed. The
						' umpire warning is added only after a successful print.
						If col.EnableTablet = False AndAlso (MatchResults(nextCell.Value).printed = False AndAlso PrintScoreSheet(nextCell.Value, nextCell.tag)) Then
							MatchResults(nextCell.Value).printed = True
							strPostPone &= WarnPlayerIsUmpire(nextCell.Value)
						End If
						MatchResults.WriteResult(nextCell.Value)
						UpdateCell(nextCell)
					End If
				Loop
				' The toast shows only when skips remain and a court is still free.
				If SkipReasons.Exists("") AndAlso IsExistVacantCourt() Then
					ToastMessage("試合を飛ばしました", SkipReasons.Message(), True)
				End If
				If strPostPone <> "" Then
					strPostPone &= vbCrLf & "ダブルクリックで閉じます"
					If frmMsg Is Nothing OrElse frmMsg.IsDisposed Then
						frmMsg = New MovableMessage(strPostPone, New Point(0, 0)) With {.EnableDoubleClickClose = True, .StartPosition = FormStartPosition.CenterScreen, .BackColor = Color.LightBlue}
						frmMsg.Show()
					Else
						' The old close hint is removed so the hint appears once, at the end.
						frmMsg.LabelText = frmMsg.LabelText.Replace(vbCrLf & "ダブルクリックで閉じます", "") & strPostPone
					End If
				End If
			ElseIf cbPrintPossible.Checked Then
				PrintAll()
			End If
			CheckOnGameCourt()
			DataGridView1.ResumeLayout()
		Catch ex As Exception
			' This balances the SuspendLayout, which runs only after a cell was found.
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
		' Tablet requests bypass the automatic-mode check.
		If blTablet = False AndAlso Not isAutoModeEnabled Then Return Nothing
		' Searches are serialised through this AutoResetEvent, and every path must reach the Set
		' below. An exception between the two leaves it unset and blocks later searches.
		AutomodeSearchEvent.WaitOne()
		Dim ret As DataGridViewCheckBoxLabelCellEx
		If AutoMode = AutoWay.LeagueCourt Then
			ret = GetNextGameSearch(True, iCourt, reason, strUmpire, strLinesman, blTablet)
			If ret Is Nothing OrElse Not EventClasses.IsLeague(ret.Value.ToString) Then
				' A copy is passed because the cross-court search rewrites its court argument even
				' when it finds nothing. The result is kept only if it lies in an earlier row.
				Dim iCourt2 As Integer = iCourt
				Dim retCourt As DataGridViewCheckBoxLabelCellEx = GetNextGameSearch(False, iCourt2, reason, strUmpire, strLinesman, blTablet)
				If retCourt IsNot Nothing AndAlso (ret Is Nothing OrElse ret.RowIndex > retCourt.RowIndex) Then
					iCourt = iCourt2
					ret = retCourt
				End If
			End If
		Else
			ret = GetNextGameSearch(AutoMode And AutoWay.Court, iCourt, reason, strUmpire, strLinesman, blTablet)
		End If
		' When the found game sits on another court, it is moved to the target court and the
		' layout is saved.
		If ret IsNot Nothing AndAlso ret.Tag <> iCourt Then
			ret.RefreshValue(iCourt)
			UpdateColumnsInfo(False, DataGridView1.Columns, SuspendRowinAutoMode)
			WriteConfig(Name, DataGridView1.GetCellList(-1))
		End If
		AutomodeSearchEvent.Set()
		Return ret
	End Function

	Private Function GetNextGameSearch(ByVal blCourt As Boolean, ByRef iCourt As Integer, ByVal reason As Reasons, ByRef strUmpire As String(), ByRef strLinesman As String(),
																		 blTablet As Boolean) As DataGridViewCheckBoxLabelCellEx
		Dim cell As DataGridViewCheckBoxLabelCellEx = Nothing
		Dim dic As New Dictionary(Of Int32, DataGridViewCourtColumn)
		If blTablet Then
			dic.Add(iCourt, DataGridView1.Columns(iCourt - 1))
		Else
			For Each col As DataGridViewCourtColumn In DataGridView1.Columns
				' Tag is reused here as the sort key. It holds the first ready row when searching
				' by court, and RowCount when no row is ready or the search is not by court.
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
				If col.AutoMode AndAlso Not col.OnGame AndAlso Not col.EnableTablet Then
					dic.Add(col.Index + 1, col)
				End If
			Next
			If dic.Count = 0 Then Return Nothing
		End If
		' Courts are ordered by a text key: the first ready row as two digits, then the last
		' update time as HHmm. Row 3 updated at 14:05 gives "031405", so the earliest ready row
		' goes first and ties go to the court updated earliest.
		Dim lst As IOrderedEnumerable(Of KeyValuePair(Of Integer, DataGridViewCourtColumn)) = dic.OrderBy(Function(pred) String.Format("{0:00}", pred.Value.Tag) & pred.Value.LastUpdateDate.ToString("HHmm"))
		For Each item As KeyValuePair(Of Integer, DataGridViewCourtColumn) In lst
			Dim iRowIndex As Integer = DataGridView1.RowCount - 1
			Dim strLastInputGame As String = item.Value.LastInputGame(True)
			Dim strCourtGroup As String = item.Value.ActiveCourtGroup(-1)
			Dim iFound As Integer = 0
			' iCourt is ByRef and ends as the court of the returned game.
			iCourt = item.Key
			Dim StartIgnore As Boolean = False
			For iRow As Integer = 0 To DataGridView1.RowCount - 1
				' A negative value means all rows are searched.
				If SuspendRowinAutoMode >= 0 AndAlso iRow >= SuspendRowinAutoMode Then Exit For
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
					If gs = MatchResult.GameStatus.NotStart AndAlso
					strCourtGroup = CType(DataGridView1.Columns(cellTemp.Tag - 1), DataGridViewCourtColumn).ActiveCourtGroup(iRow) Then
						iFound += 1
						' When searching across courts, finding more ready games than courts in
						' this group sets a row limit. Later rows are then not scanned.
						If Not blCourt AndAlso iFound > iCourseCount Then
							iRowIndex = iRow
							Exit For
						End If
						If reason.Exists(cellTemp.Value) Then Continue For
						'コート毎オートの場合は自コート正順または他コート逆順とする	'#215
						If (blCourt OrElse Not (AutoMode <> AutoWay.LeagueCourt OrElse Not EventClasses.IsLeague(cellTemp.Value.ToString))) AndAlso
							cellTemp.Tag <> iCourt Then Continue For
						If Not blCourt AndAlso AutoMode = AutoWay.LeagueCourt AndAlso EventClasses.IsLeague(cellTemp.Value.ToString) Then Continue For
						'対戦中の試合を待つ設定、かつ未入力の試合であれば、冒頭で試合を記録する	#215
						If blTablet AndAlso gs = MatchResult.GameStatus.OnGame Then
							If cellTemp.Tag <> iCourt Then Continue For
						End If
						'コートオートでリーグ戦な場合はコート未入力分を引き受ける	#215
						If blCourt AndAlso AutoMode = AutoWay.LeagueCourt AndAlso gs <> MatchResult.GameStatus.GameFinished AndAlso gs <> MatchResult.GameStatus.DropOut AndAlso
							gs <> MatchResult.GameStatus.Temporary AndAlso Not EventClasses.IsLeague(cellTemp.Value.ToString) Then
							iRowIndex = iRow
							Exit For
						End If
						' The first unfinished game on its own court sets the row limit for a
						' search by court.
						If blCourt AndAlso Not StartIgnore AndAlso cellTemp.Tag = iCourt AndAlso gs <> MatchResult.GameStatus.GameFinished AndAlso gs <> MatchResult.GameStatus.DropOut AndAlso
							gs <> MatchResult.GameStatus.Temporary Then
							StartIgnore = True
							iRowIndex = iRow
						End If

						If MatchResults(cellTemp.Value).blUmpireOverwrite Then
							strUmpire = {"", ""}
							strLinesman = {"", ""}
							GetUmpire(strLastInputGame, iCourt, strUmpire, strLinesman)
						Else
							strUmpire = MatchResults(cellTemp.Value).strUmpire
							strLinesman = MatchResults(cellTemp.Value).strLinesman
							GetArangedUmpire(strUmpire, strLinesman)
						End If
						' In-play games on a tablet court are returned without the input check.
						If blTablet AndAlso gs = MatchResult.GameStatus.OnGame Then Return cellTemp

						' Nothing accepts the game. A reason with an empty game number rejects it
						' without recording a skip.
						Dim tgtReason As ReasonPair = GameInputCheck(cellTemp.Value, strUmpire, strLinesman)

						'対戦中のまま先送りされている試合がある場合は無視する
						If tgtReason Is Nothing Then
							Return cellTemp
						ElseIf tgtReason.gameno <> "" Then
							reason.Add(tgtReason)
						End If

					End If
				Next
				If iRow >= iRowIndex Then Exit For
			Next
		Next

		Return Nothing

	End Function

	''' <summary>
	''' 指定コードのセル更新
	''' </summary>
	Public Sub UpdateCell(gameno As String)
		Dim cell As DataGridViewCheckBoxLabelCellEx = DataGridView1.FindCell(gameno)
		If cell IsNot Nothing Then UpdateCell(cell)
	End Sub

	''' <summary>
	''' セルの色の更新
	''' </summary>
	Private Sub UpdateCell(cell As DataGridViewCheckBoxLabelCellEx)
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
				' The sub screen broadcasts a change on every non-empty cell update.
				If Net.isEnable AndAlso Me.Name = "サブ" Then Net.SendMessage(DataType.ResultChange, clsRemoteClient.ClientType.ResultClient, "", "2")
			End If
			' The selection colour matches the back colour so selecting a cell does not hide its
			' status.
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
		For Each col As DataGridViewCourtColumn In DataGridView1.Columns
			' This must match the candidate-court test in GetNextGameSearch, or the assignment
			' loop and the search disagree.
			If col.AutoMode AndAlso Not col.OnGame AndAlso Not col.EnableTablet Then Return True
		Next
		Return False
	End Function
End Class
