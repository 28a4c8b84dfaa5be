''' <summary>
''' Keeps every match of an event in one dictionary keyed by game number, loads and saves match and
''' league data from the event folder, and resolves who plays in each match. ReadConfig must run
''' first: it builds the per-class league settings, then reads match definitions, decided league
''' standings and per-game result files in that order. Match sides can name a participant directly,
''' point to another game's winner or loser, or point to a league block's rank. GetPlayers resolves
''' those references by recursing through games, using the decided standings in LeagueDecision or a
''' live LeagueRank. SetResult records a score, may decide or undo a league's standings, then calls
''' every registered UpdateScore delegate in priority order.
''' </summary>
Public Class MatchResultCollection
	''' <summary>
	''' Set by ReadConfig or the EventClasses property, and used for game-number mapping, league
	''' settings and team game definitions.
	''' </summary>
	Private eccMain As EventClassCollection = Nothing

	''' <summary>
	''' Ranking method per class key, and point and set counts per "class-block" key; all three are
	''' filled only by SetTypeAndPoint and read during league ranking.
	''' </summary>
	Private wdwLeagueType As New Dictionary(Of String, PM_League.WinnerDecideWayType)
	Private dLeaguePoint As New Dictionary(Of String, Integer)
	Private dLeagueSet As New Dictionary(Of String, Integer)

	Private Const FileName As String = "MatchResult.cfg"
	Private Const FileName2 As String = "MatchDecide.cfg"

	''' <summary>
	''' Game key, either "class-number" or "class-block-number", mapped to its match; Add builds the
	''' key as class, a dash, and the number text.
	''' </summary>
	Private mr As New Dictionary(Of String, MatchResult)
	''' <summary>
	''' Key "class-block" mapped to an array of {participant number, rank}; a key being present is
	''' what marks that league block as decided.
	''' </summary>
	Private LeagueDecision As New Dictionary(Of String, Integer()())
	Public Sub New()
	End Sub
	''' <summary>
	''' 設定ファイルをメモリに読み出す
	''' </summary>
	Public Function ReadConfig(ByVal ecc As EventClassCollection) As Boolean
		' Works in three phases that each catch and log their own errors, so a bad MatchDecide.cfg
		' or result file does not stop the other phases. Returns False only when MatchResult.cfg
		' is missing, and True otherwise, even if errors were logged.
		Dim sr As System.IO.StreamReader = Nothing
		Try
			eccMain = ecc
			' Runs before the existence check, so league settings are rebuilt even when no match
			' file exists; an exception here goes to the catch below and skips the whole of
			' MatchResult.cfg.
			SetTypeAndPoint()
			If IO.File.Exists(Common.EventDir & "\" & FileName) = False Then
				Return False
			End If
			' Cleared only once the file is known to exist, so a missing file leaves earlier
			' entries in place.
			mr.Clear()
			sr = New IO.StreamReader(Common.EventDir & "\" & FileName, Common.ste)
			While sr.EndOfStream = False
				' Columns follow the header WriteConfig writes: class, game number, entrant 1,
				' type 1, entrant 2, type 2, floor, winner advances, not held.
				Dim line() As String = sr.ReadLine.Split(",")
				If Common.CheckCommentLine(line) = True Then
					Continue While
				End If
				Dim gn As String = ""
				Dim blNohold As Boolean = False
				' The ninth column marks a game that is not held only when it is exactly "1"; a
				' missing column means the game is held.
				If line.Length >= 9 Then
					blNohold = (line(8) = "1")
				End If
				' Lines with fewer than seven columns add no match.
				If line.Length >= 7 Then
					Dim strNo As String
					' Removes the "class-" text from the display number so that Add, which puts
					' the class in front again, stores the match under its display number.
					strNo = ecc.GetDisplayGameNo(line(0) & "-" & line(1)).Replace(line(0) & "-", "")
					gn = Add(line(0), strNo, line(2), CInt(line(3)), line(4), CInt(line(5)), CInt(line(6)), 0, blNohold)
				End If
				If line.Length >= 8 Then
					' "0" clears PreviousIsWin and any other value sets it; GetPlayers uses this
					' flag to take the loser or the winner of a referenced game.
					mr(gn).PreviousIsWin = IIf(line(7) = "0", False, True)
				End If
			End While
		Catch ex As Exception
			' An exception ends this file at the failing line; matches added before it are kept.
			Common.Log("設定ファイルに誤りがあります: " & ex.Message, FileName, True, ex)
		End Try
		If Not sr Is Nothing Then sr.Close()
		sr = Nothing
		' Cleared even when MatchDecide.cfg is absent, so decisions never carry over from an
		' earlier load.
		LeagueDecision.Clear()
		Try
			If IO.File.Exists(Common.EventDir & "\" & FileName2) = True Then
				sr = New IO.StreamReader(Common.EventDir & "\" & FileName2, Common.ste)
				While sr.EndOfStream = False
					' Expected format: "class-block=no:rank,no:rank,...", as written by
					' WriteConfig2.
					Dim line() As String = sr.ReadLine.Split("=")
					If Common.CheckCommentLine(line) = True Then
						Continue While
					End If
					' Only the first line for a key is used; later duplicates are skipped.
					If LeagueDecision.ContainsKey(line(0)) = True Then
						Continue While
					End If
					Dim lst As New List(Of Integer())
					Dim linevalue() As String = line(1).Split(",")
					For t As Integer = 0 To linevalue.Length - 1
						Dim sp() As String = linevalue(t).Split(":")
						lst.Add(New Integer() {CInt(sp(0)), CInt(sp(1))})
					Next
					LeagueDecision.Add(line(0), lst.ToArray)
				End While
			End If
		Catch ex As Exception
			Common.Log("設定ファイルに誤りがあります: " & ex.Message, FileName2, True, ex)
		End Try
		If Not sr Is Nothing Then sr.Close()
		sr = Nothing
		Dim strCommand As String = ""
		Try
			' Each file in the result folder is named after a game key and holds "key=value"
			' lines.
			If IO.Directory.Exists(Common.EventDir & "\result") = True Then
				Dim cfgfiles() As String = IO.Directory.GetFiles(Common.EventDir & "\result")
				' Sorted so files are applied in name order, which decides which file wins when
				' two names map to the same game.
				Array.Sort(cfgfiles)
				For Each resultPath As String In cfgfiles
					Try
						strCommand = Common.PathToName(resultPath, True)
						' Names ending in "-t" hold team match details and go to ReadConfig2,
						' which skips games that already have a TeamResult.
						If strCommand.EndsWith("-t") = True Then
							ReadConfig2(resultPath, strCommand)
							Continue For
						End If
						' The file name is mapped to a display number before lookup; files for
						' games that are not in mr are skipped.
						strCommand = ecc.GetDisplayGameNo(strCommand)
						If mr.ContainsKey(strCommand) = False Then
							Continue For
						End If
						' blHaveSet is set on the first key=value line below, so a later file that
						' maps to the same game is ignored.
						If mr(strCommand).blHaveSet = True Then
							Continue For
						End If
						sr = New IO.StreamReader(resultPath, Common.ste)
						While sr.EndOfStream = False
							Dim line() As String = sr.ReadLine.Split("=")
							If Common.CheckCommentLine(line) = True Then
								Continue While
							End If
							' Lines without "=" are skipped and do not mark the game as set.
							If line.Length = 1 Then
								Continue While
							End If
							mr(strCommand).blHaveSet = True
							Try
								Select Case line(0).ToLower
									Case "point"
										' Points are comma-separated set scores "a:b"; an empty
										' entry leaves that set as Nothing, e.g. "21:15,,18:21"
										' gives {21,15}, Nothing, {18,21}.
										Dim ptlist() As String = (line(1)).Split(",")
										Dim pt(ptlist.Length - 1)() As Integer
										For t As Integer = 0 To ptlist.Length - 1
											pt(t) = Nothing
											If ptlist(t) <> "" Then
												Dim setpoint() As String = ptlist(t).Split(":")
												pt(t) = New Integer() {CInt(setpoint(0)), CInt(setpoint(1))}
											End If
										Next
										mr(strCommand).SetResult(pt)
										' The tick count is reset after points are applied; a
										' later "Ticks" line, which WriteResult writes last,
										' restores it.
										mr(strCommand).InputTickCount = 0
									Case "print"
										mr(strCommand).printed = IIf(line(1) = "1", True, False)
									Case "ongame"
										If IsNumeric(line(1)) Then
											mr(strCommand).onGame = CInt(line(1))
										End If
									Case "start"
										' Start and end times are kept as the raw text from the
										' file.
										mr(strCommand).tmGameStart = line(1)
									Case "end"
										mr(strCommand).tmGameEnd = line(1)
									Case "shuttles"
										' Non-numeric text gives 0 shuttles.
										mr(strCommand).NumofShuttles = IIf(IsNumeric(line(1)), line(1), 0)
									Case "umpire"
										' Umpire and Linesman lines appear twice; the first fills
										' slot 0, the second fills slot 1, and any further lines
										' are ignored.
										If mr(strCommand).strUmpire(0) = "" Then
											mr(strCommand).strUmpire(0) = line(1)
										ElseIf mr(strCommand).strUmpire(1) = "" Then
											mr(strCommand).strUmpire(1) = line(1)
										End If
									Case "linesman"
										If mr(strCommand).strLinesman(0) = "" Then
											mr(strCommand).strLinesman(0) = line(1)
										ElseIf mr(strCommand).strLinesman(1) = "" Then
											mr(strCommand).strLinesman(1) = line(1)
										End If
									Case "overwrite"
										mr(strCommand).blUmpireOverwrite = (line(1) = "1")
									Case "ticks"
										mr(strCommand).InputTickCount = CLng(line(1))
								End Select
							Catch ex As Exception
								' Rethrown with the key name so the log below shows which entry
								' failed; the rest of this file is skipped, but the next file is
								' still read.
								Throw New Exception(line(0) & ": " & ex.Message)
							End Try
						End While
					Catch ex As Exception
						Common.Log("設定ファイルに誤りがあります: " & ex.Message, "ファイル名:" & strCommand, True, ex)
					End Try
					' The reader is shared across files, so it is closed before the next file is
					' opened.
					If Not sr Is Nothing Then sr.Close()
					sr = Nothing
				Next
			End If
		Catch ex As Exception
			Common.Log("設定ファイルに誤りがあります: " & ex.Message, Common.EventDir & "\result", True, ex)
		End Try
		If Not sr Is Nothing Then sr.Close()
		Return True
	End Function
	''' <summary>
	''' fn is the file name with its "-t" ending; removing the last two characters gives the game
	''' number, so "A-3-t" becomes "A-3". blReplace rebuilds an existing TeamResult, while
	''' ReadConfig leaves one in place.
	''' </summary>
	Public Sub ReadConfig2(ByVal path As String, ByVal fn As String, Optional ByVal blReplace As Boolean = False)
		Dim key As String = eccMain.GetDisplayGameNo(fn.Remove(fn.Length - 2))
		If mr.ContainsKey(key) = False Then
			Exit Sub
		End If
		If blReplace = False AndAlso mr(key).TeamResult IsNot Nothing Then
			Exit Sub
		End If
		' The class is the part of the key before the first dash, and it must have a TeamGame
		' definition to build team details.
		If eccMain.Contains(key.Split("-")(0)) = False OrElse eccMain(key.Split("-")(0)).TeamGame Is Nothing Then
			Exit Sub
		End If
		' A new TeamResult replaces any earlier one before reading, so details come only from this
		' file.
		mr(key).TeamResult = New MatchTeamResult(key, eccMain(key.Split("-")(0)).TeamGame)
		' md is the team sub-match selected by the last "No=" line; every other key is ignored
		' until a "No" line has been read.
		Dim md As MatchTeamResultDetail = Nothing
		Dim sr As New IO.StreamReader(path, Common.ste)
		While sr.EndOfStream = False
			Dim line() As String = sr.ReadLine.Split("=")
			If Common.CheckCommentLine(line) = True Then
				Continue While
			End If
			If line.Length = 1 Then
				Continue While
			End If
			Try
				Select Case line(0).ToLower
					Case "point"
						If md Is Nothing Then
							Continue While
						End If
						Dim ptlist() As String = (line(1)).Split(",")
						Dim pt(ptlist.Length - 1)() As Integer
						For t As Integer = 0 To ptlist.Length - 1
							pt(t) = Nothing
							If ptlist(t) <> "" Then
								Dim setpoint() As String = ptlist(t).Split(":")
								pt(t) = New Integer() {CInt(setpoint(0)), CInt(setpoint(1))}
							End If
						Next

						md.SetResult(pt)
					Case "no"
						' Selects the sub-match at that number within the game's TeamResult.
						md = mr(key).TeamResult(CInt(line(1)))
					Case "start"
						If md Is Nothing Then
							Continue While
						End If
						md.tmGameStart = line(1)
					Case "end"
						If md Is Nothing Then
							Continue While
						End If
						md.tmGameEnd = line(1)
					Case "shuttles"
						If md Is Nothing Then
							Continue While
						End If
						md.NumofShuttles = IIf(IsNumeric(line(1)), line(1), 0)
					' One number gives a singles side and two comma-separated numbers give a
					' doubles pair; the text is converted to Integer on assignment.
					Case "player0"
						If md Is Nothing Then
							Continue While
						End If
						Dim player() As String = (line(1)).Split(",")
						If player.Length = 1 Then
							md.Player0 = New Integer() {player(0)}
						Else
							md.Player0 = New Integer() {player(0), player(1)}
						End If
					Case "player1"
						If md Is Nothing Then
							Continue While
						End If
						Dim player() As String = (line(1)).Split(",")
						If player.Length = 1 Then
							md.Player1 = New Integer() {player(0)}
						Else
							md.Player1 = New Integer() {player(0), player(1)}
						End If
					Case "mcplayer0"
						If md Is Nothing Then
							Continue While
						End If
						Dim player() As String = (line(1)).Split(",")
						If player.Length = 1 Then
							md.MCPlayer0 = New Integer() {player(0)}
						Else
							md.MCPlayer0 = New Integer() {player(0), player(1)}
						End If
					Case "mcplayer1"
						If md Is Nothing Then
							Continue While
						End If
						Dim player() As String = (line(1)).Split(",")
						If player.Length = 1 Then
							md.MCPlayer1 = New Integer() {player(0)}
						Else
							md.MCPlayer1 = New Integer() {player(0), player(1)}
						End If
				End Select
			Catch ex As Exception
				' Closes the file before rethrowing with its name, so the caller's catch can log
				' it.
				sr.Close()
				Throw New Exception(fn & ": " & line(0) & ": " & ex.Message)
			End Try
		End While
		If Not sr Is Nothing Then sr.Close()
	End Sub
	''' <summary>
	''' 設定ファイルを書き込む
	''' </summary>
	Public Sub WriteConfig()
		' Moves the current MatchResult.cfg to a ".bk" file, replacing any older backup, and then
		' writes every match again.
		Dim sw As System.IO.StreamWriter = Nothing
		Try
			If System.IO.File.Exists(Common.EventDir & "\" & FileName) = True Then
				If System.IO.File.Exists(Common.EventDir & "\" & FileName & ".bk") = True Then
					System.IO.File.Delete(Common.EventDir & "\" & FileName & ".bk")
				End If
				System.IO.File.Move(Common.EventDir & "\" & FileName, Common.EventDir & "\" & FileName & ".bk")
			End If
			If System.IO.Directory.Exists(Common.EventDir & "\result") = False Then
				System.IO.Directory.CreateDirectory(Common.EventDir & "\result")
			End If
			sw = New System.IO.StreamWriter(Common.EventDir & "\" & FileName, False, Common.ste)
			sw.WriteLine("#試合の番号と対戦者の情報")
			sw.WriteLine("#クラス,試合番号,参加者番号1,タイプ1,参加者番号2,タイプ2,階層,勝者進出,不実施")
			sw.WriteLine("#タイプ:0=参加者番号,1=試合番号,2=予選リーグ順位(ブロック/順位)")
			For Each mrKvp As KeyValuePair(Of String, MatchResult) In mr
				' SaveString produces one line in the column order that ReadConfig parses.
				sw.WriteLine(mrKvp.Value.SaveString)
				' A result file is written only when the first string from the match's (False, 0)
				' indexer is not Nothing; the third string is added when present.
				Dim pt() As String = mrKvp.Value(False, 0)
				If pt(0) Is Nothing = False Then
					Dim sw2 As New IO.StreamWriter(Common.EventDir & "\result\" & mrKvp.Key, False, Common.ste)
					sw2.WriteLine(pt(0) & vbNewLine & pt(1))
					If pt(2) Is Nothing = False Then
						sw2.WriteLine(pt(2))
					End If
					sw2.Close()
				End If
			Next
			sw.Close()
		Catch ex As Exception
			Common.Log("Write: " & ex.Message, FileName, True, ex)
		End Try
		If Not sw Is Nothing Then sw.Close()
	End Sub
	''' <summary>
	''' Backs up MatchDecide.cfg the same way, then writes each decision as
	''' "class-block=no:rank,..." in stored order, the format ReadConfig parses back.
	''' </summary>
	Public Sub WriteConfig2()
		Dim sw As System.IO.StreamWriter = Nothing
		Try
			If System.IO.File.Exists(Common.EventDir & "\" & FileName2) = True Then
				If System.IO.File.Exists(Common.EventDir & "\" & FileName2 & ".bk") = True Then
					System.IO.File.Delete(Common.EventDir & "\" & FileName2 & ".bk")
				End If
				System.IO.File.Move(Common.EventDir & "\" & FileName2, Common.EventDir & "\" & FileName2 & ".bk")
			End If
			sw = New System.IO.StreamWriter(Common.EventDir & "\" & FileName2, False, Common.ste)
			sw.WriteLine("#順位確定したリーグの順位と参加者番号")
			sw.WriteLine("#クラス-ブロック=参加者番号:順位,繰り返し...")
			For Each kvp As KeyValuePair(Of String, Integer()()) In LeagueDecision
				Dim buf As String = kvp.Value(0)(0) & ":" & kvp.Value(0)(1)
				For i As Integer = 1 To kvp.Value.GetLength(0) - 1
					buf &= "," & kvp.Value(i)(0) & ":" & kvp.Value(i)(1)
				Next
				sw.WriteLine(kvp.Key & "=" & buf)
			Next
		Catch ex As Exception
			Common.Log("Write: " & ex.Message, FileName2, True, ex)
		End Try
		If Not sw Is Nothing Then sw.Close()
	End Sub
	''' <summary>
	''' Returns False only for an unknown game; write errors are logged and still return True.
	''' </summary>
	Public Function WriteResult(ByVal gameno As String) As Boolean
		Dim sw As System.IO.StreamWriter = Nothing
		Try
			If mr.ContainsKey(gameno) = False Then
				Return False
			End If
			If System.IO.Directory.Exists(Common.EventDir & "\result") = False Then
				System.IO.Directory.CreateDirectory(Common.EventDir & "\result")
			End If
			' The set scores from the match's (False, 0) indexer are joined with commas into the
			' "Point=" value.
			Dim buf As String = String.Join(",", mr(gameno)(False, 0))
			' The file is kept only if some score, flag, time, shuttle count or official is set;
			' the overwrite flag and tick count alone do not keep it.
			If buf <> "" OrElse mr(gameno).printed = True OrElse mr(gameno).onGame > 0 OrElse mr(gameno).tmGameStart <> "" OrElse mr(gameno).tmGameEnd <> "" OrElse mr(gameno).NumofShuttles > 0 OrElse mr(gameno).strUmpire(0) <> "" OrElse mr(gameno).strUmpire(1) <> "" OrElse mr(gameno).strLinesman(0) <> "" OrElse mr(gameno).strLinesman(1) <> "" Then
				sw = New System.IO.StreamWriter(Common.EventDir & "\result\" & gameno, False, Common.ste)
				sw.WriteLine("Point=" & buf)
				sw.WriteLine("Print=" & IIf(mr(gameno).printed = True, 1, 0))
				sw.WriteLine("OnGame=" & mr(gameno).onGame.ToString)
				sw.WriteLine("Start=" & mr(gameno).tmGameStart)
				sw.WriteLine("End=" & mr(gameno).tmGameEnd)
				sw.WriteLine("Shuttles=" & mr(gameno).NumofShuttles)
				' Each official slot is written on its own line, in order, matching the
				' slot-filling order used when the file is read.
				sw.WriteLine("Umpire=" & mr(gameno).strUmpire(0))
				sw.WriteLine("Umpire=" & mr(gameno).strUmpire(1))
				sw.WriteLine("Linesman=" & mr(gameno).strLinesman(0))
				sw.WriteLine("Linesman=" & mr(gameno).strLinesman(1))
				sw.WriteLine("OverWrite=" & IIf(mr(gameno).blUmpireOverwrite = True, "1", "0"))
				sw.WriteLine("Ticks=" & mr(gameno).InputTickCount.ToString)
			Else
				If System.IO.File.Exists(Common.EventDir & "\result\" & gameno) = True Then
					' Deleting the file stops a later ReadConfig from restoring stale results for
					' a cleared game.
					System.IO.File.Delete(Common.EventDir & "\result\" & gameno)
				End If
			End If
		Catch ex As Exception
			Common.Log("Write: " & ex.Message, gameno, True, ex)
		End Try
		If Not sw Is Nothing Then sw.Close()
		Return True
	End Function
	''' <summary>
	''' Reloads one game's result file into memory. Team files go to ReadConfig2 with replacement
	''' and return before the league check at the end.
	''' </summary>
	Public Sub ReadResult(ByVal key As String)
		If IO.Directory.Exists(Common.EventDir & "\result") = False Then
			Exit Sub
		End If
		Dim filePath As String = Common.EventDir & "\result\" & key
		Dim sr As System.IO.StreamReader = Nothing
		Try
			If key.EndsWith("-t") = True Then
				Call ReadConfig2(filePath, key, True)
				Return
			End If
			' The path is built from the raw key, but the in-memory entry is looked up by its
			' display number.
			key = eccMain.GetDisplayGameNo(key)
			sr = New IO.StreamReader(filePath, Common.ste)
			While sr.EndOfStream = False
				Dim line() As String = sr.ReadLine.Split("=")
				If Common.CheckCommentLine(line) = True Then
					Continue While
				End If
				If line.Length = 1 Then
					Continue While
				End If
				Try
					Select Case line(0).ToLower
						Case "point"
							Dim ptlist() As String = (line(1)).Split(",")
							Dim pt(ptlist.Length - 1)() As Integer
							For t As Integer = 0 To ptlist.Length - 1
								pt(t) = Nothing
								If ptlist(t) <> "" Then
									Dim setpoint() As String = ptlist(t).Split(":")
									pt(t) = New Integer() {CInt(setpoint(0)), CInt(setpoint(1))}
								End If
							Next
							' Points go through the collection's SetResult rather than the match's
							' own, so league standings are re-evaluated and update delegates fire.
							Call SetResult(key, pt, False)
						Case "print"
							mr(key).printed = IIf(line(1) = "1", True, False)
						Case "ongame"
							If IsNumeric(line(1)) Then
								mr(key).onGame = CInt(line(1))
							End If
						Case "start"
							mr(key).tmGameStart = line(1)
						Case "end"
							mr(key).tmGameEnd = line(1)
						Case "shuttles"
							mr(key).NumofShuttles = IIf(IsNumeric(line(1)), line(1), 0)
						Case "umpire"
							If mr(key).strUmpire(0) = "" Then
								mr(key).strUmpire(0) = line(1)
							ElseIf mr(key).strUmpire(1) = "" Then
								mr(key).strUmpire(1) = line(1)
							End If
						Case "linesman"
							If mr(key).strLinesman(0) = "" Then
								mr(key).strLinesman(0) = line(1)
							ElseIf mr(key).strLinesman(1) = "" Then
								mr(key).strLinesman(1) = line(1)
							End If
						Case "overwrite"
							mr(key).blUmpireOverwrite = (line(1) = "1")
						Case "ticks"
							mr(key).InputTickCount = CLng(line(1))
					End Select
				Catch ex As Exception
					Throw New Exception(line(0) & ": " & ex.Message)
				End Try
			End While
		Catch ex As Exception
			Common.Log("設定ファイルに誤りがあります: " & ex.Message, "ファイル名:" & key, True, ex)
		End Try
		If Not sr Is Nothing Then sr.Close()
		' Runs even after a logged error, so a league whose results are now complete can still be
		' decided.
		Call CheckLeagueFinished(key)
	End Sub
	''' <summary>
	''' True when the result folder exists and holds at least one file of any name.
	''' </summary>
	Public Function CheckResult() As Boolean
		If IO.Directory.Exists(Common.EventDir & "\result") = True Then
			If IO.Directory.GetFiles(Common.EventDir & "\result").Count > 0 Then
				Return True
			End If
		End If
		Return False
	End Function
	''' <summary>
	''' For a plain league the league definition is pm itself; for league-tournament and
	''' league-league it is pm(1). Settings are stored per class and per "class-block".
	''' </summary>
	Private Sub SetTypeAndPoint()
		Try
			wdwLeagueType.Clear()
			dLeaguePoint.Clear()
			dLeagueSet.Clear()
			Dim ec() As EventClass = eccMain.Values(False, 0)
			For i As Integer = 0 To ec.Length - 1
				Dim eve As EventClass = ec(i)
				Dim lg As PM_League = Nothing
				If eve.PlayMethod = EventClass.PMType.League Then
					lg = CType(eve.pm, PM_League)
				ElseIf eve.PlayMethod = EventClass.PMType.LeageTornament OrElse eve.PlayMethod = EventClass.PMType.LeagueLeague Then
					lg = CType(eve.pm(1), PM_League)
				End If
				If lg Is Nothing = False Then
					' Dictionary.Add throws on a duplicate key; the exception is rethrown to
					' ReadConfig, which logs it and skips MatchResult.cfg.
					wdwLeagueType.Add(eve.key, lg.WinnerDecideWay)
					For Each lgb As PM_League.PM_LeagueBlock In lg.block
						dLeaguePoint.Add(eve.key & "-" & lgb.name, lgb.point)
						dLeagueSet.Add(eve.key & "-" & lgb.name, lgb.games)
					Next
					' A league-league class also registers the first stage's "@" block from pm(0).
					If eve.PlayMethod = EventClass.PMType.LeagueLeague Then
						lg = CType(eve.pm(0), PM_League)
						dLeaguePoint.Add(eve.key & "-" & lg("@").name, lg("@").point)
						dLeagueSet.Add(eve.key & "-" & lg("@").name, lg("@").games)
					End If
				End If
			Next
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Sub


    ''' <summary>
    ''' Replaces the event classes without rebuilding the league settings; only ReadConfig calls
    ''' SetTypeAndPoint.
    ''' </summary>
    Public WriteOnly Property EventClasses() As Object
        Set(value As Object)
            eccMain = CType(value, EventClassCollection)
        End Set
    End Property

    Private ReadOnly Property LeagueMatchResults(ByVal classname As String, ByVal block As String) As IEnumerable(Of KeyValuePair(Of String, MatchResult))
        Get
            ' Three-part keys match on class and block. Two-part keys match any game of the class,
            ' but only when IsNeedGamenoChanged reports that this block's games use numbers
            ' without a block part.
            Return mr.Where(Function(pred) IIf(pred.Key.Split("-").Count = 3, (pred.Key.Split("-")(0) = classname AndAlso pred.Key.Split("-")(1) = block), (pred.Key.Split("-")(0) = classname AndAlso eccMain.IsNeedGamenoChanged(classname, block))))
        End Get
    End Property
    Public Function IsLeagueFinished(ByVal c As String, ByVal b As String) As Boolean
		Return LeagueDecision.ContainsKey(c & "-" & b)
	End Function
	Public Function GetLeagueDecision(ByVal c As String, ByVal b As String) As Integer()()
		' Throws when the block is not decided; check IsLeagueFinished first.
		Return LeagueDecision(c & "-" & b)
	End Function
	Public Sub AddLeagueDecision(ByVal blAdd As Boolean, ByVal c As String, ByVal b As String, ByVal value As List(Of Integer()))
		' An add never overwrites an existing decision; a remove with an empty block clears the
		' whole class, and a remove with a block clears only that one.
		If blAdd = True AndAlso IsLeagueFinished(c, b) = False Then
			LeagueDecision.Add(c & "-" & b, value.ToArray)
		ElseIf blAdd = False AndAlso b = "" Then
			' An empty block removes every decision whose key starts with the class name and a dash.
			For Each key As String In LeagueDecision.Keys.Where(Function(pred) pred.StartsWith(c & "-")).ToList()
				LeagueDecision.Remove(key)
			Next
		ElseIf blAdd = False AndAlso IsLeagueFinished(c, b) = True Then
			LeagueDecision.Remove(c & "-" & b)
		End If
	End Sub

	''' <summary>
	''' Builds a key in the same shape LeagueMatchResults expects: for c "A", b "B" and n 3 it
	''' returns "A-3" or "A-B-3".
	''' </summary>
	Public Function GetGameNoText(ByVal c As String, ByVal b As String, ByVal n As Integer) As Object
		If eccMain.IsNeedGamenoChanged(c, b) Then
			Return c & "-" & n
		Else
			Return c & "-" & b & "-" & n
		End If
	End Function

	Public Function Add(ByVal cn As String, ByVal no As String, ByVal m1 As Object, ByVal t1 As MatchResult.MatchResultType, ByVal m2 As Object, ByVal t2 As MatchResult.MatchResultType, ByVal floor As Integer, ByVal setnum As Integer, Optional ByVal nohold As Boolean = False) As String
		' Dictionary.Add throws if the key already exists.
		mr.Add(cn & "-" & no, New MatchResult(cn, no, m1, t1, m2, t2, floor, setnum, nohold))
		Return cn & "-" & no
	End Function
	Public Sub Clear()
		' Only matches are cleared; LeagueDecision and the league settings stay.
		mr.Clear()
	End Sub
	Public Function ContainsKey(ByVal key As String) As Boolean
		Return mr.ContainsKey(key)
	End Function
	Public Function MatchResultInClass(ByVal cls As String, Optional ByVal floor As Integer = 0, Optional ByVal includeNoHold As Boolean = False) As IEnumerable(Of KeyValuePair(Of String, MatchResult))
		Try
			' A floor of 0 means any floor; games that are not held are left out unless requested,
			' and results are ordered by lngGameNo.
			Return mr.Where(Function(pred) pred.Value.ClassName = cls AndAlso IIf(floor = 0, True, pred.Value.floor = floor) AndAlso (includeNoHold OrElse pred.Value.NoHold = False)).OrderBy(Function(pred) pred.Value.lngGameNo)
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' 試合情報を取得する
	''' </summary>
	''' <param name="key">キー(組別-試合番号)</param>
	Default Public ReadOnly Property Item(ByVal key As String) As MatchResult
		Get
			' Returns Nothing for a null or unknown key instead of throwing.
			If key Is Nothing Then
				Return Nothing
			End If
			If mr.ContainsKey(key) = True Then
				Return mr(key)
			Else
				Return Nothing
			End If
		End Get
	End Property

	''' <summary>
	''' 指定した所で勝ち残っている参加者番号を返す
	''' </summary>
	''' <param name="key">組別試合番号</param>
	''' <param name="index">0:互角1が優先,1:後者が優先</param>
	''' <returns>参加者番号</returns>
	Public Function GetPlayers(ByVal key As String, ByVal index As Integer, Optional ByVal blLeagueDecide As Boolean = False) As Long
		' An index other than 0 or 1 gives 0, and an unknown key gives Nothing, which is 0 for a
		' Long.
		If index <> 0 And index <> 1 Then
			Return 0
		End If
		If mr.ContainsKey(key) = False Then
			Return Nothing
		End If
		Try
			Select Case mr(key).type(index)
				Case MatchResult.MatchResultType.Entrant
					Return CLng(mr(key).ent(index))
				Case MatchResult.MatchResultType.GameNo
					' The referenced game shares this key's prefix: key "A-B-7" with entry "3"
					' gives "A-B-3". If that game has no winner yet, its winner is -1, and the
					' recursive call returns 0.
					Dim gno As String = key.Substring(0, key.LastIndexOf("-") + 1) & mr(key).ent(index)
					If mr(key).PreviousIsWin Then
						Return GetPlayers(gno, mr(gno).winner)
					Else
						Return GetPlayers(gno, mr(gno).loser)
					End If
				Case MatchResult.MatchResultType.LeagueWinner
					Dim classblock() As String = key.Split("-")
					' League entries are "block/rank", e.g. "B/2" for block B, second place.
					Dim leaguewinner() As String = mr(key).ent(index).Split("/")
					' With blLeagueDecide set, an undecided block resolves to 0 instead of using
					' the provisional standings.
					If blLeagueDecide = True AndAlso IsLeagueFinished(classblock(0), leaguewinner(0)) = False Then
						Return Nothing
					End If
					If IsLeagueFinished(classblock(0), leaguewinner(0)) = True Then
						Dim ld As Integer()() = LeagueDecision(classblock(0) & "-" & leaguewinner(0))
						For i As Integer = 0 To ld.GetLength(0) - 1
							' Returns the first decided row whose rank matches; 0 if none does.
							If ld(i)(1) = CInt(leaguewinner(1)) Then
								Return ld(i)(0)
							End If
						Next
						Return Nothing
					Else
						' Undecided blocks use the current LeagueRank row at position rank-1,
						' which is the row's place in the sort, not its tied rank value.
						Return LeagueRank(classblock(0), leaguewinner(0))(CInt(leaguewinner(1)) - 1)(0)
					End If
				Case Else
					Return Nothing
			End Select
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' 表示文字列を
	''' </summary>
	Public Function GetPlayersStr(ByVal key As String, ByVal index As Integer, Optional ByVal Entrants As EntrantCollection = Nothing) As String
		' The returned text starts with a category digit: 0 for nothing, 1 for names, 2 for a game
		' reference, 3 for a league place; numeric returns become strings.
		If index <> 0 And index <> 1 Then
			Return 0
		End If
		If mr.ContainsKey(key) = False Then
			Return 0
		End If
		Try
			Select Case mr(key).type(index)
				Case MatchResult.MatchResultType.Entrant
					If Entrants Is Nothing Then
						Return 0
					End If
					Dim ent As Entrant = Entrants(mr(key).ent(index))
					' A second name line is added only when the entrant has a second name.
					Dim name As String = ent.LongName(1)
					If ent.name2 <> "" Then
						name &= vbNewLine & ent.LongName(2)
					End If
					Return 1 & name
				Case MatchResult.MatchResultType.GameNo
					Dim gno As String = key.Substring(0, key.LastIndexOf("-") + 1) & mr(key).ent(index)
					If mr(key).PreviousIsWin Then
						Return 2 & gno & "の勝者"
					Else
						Return 2 & gno & "の敗者"
					End If
				Case MatchResult.MatchResultType.LeagueWinner
					Dim classblock() As String = key.Split("-")
					Dim leaguewinner() As String = mr(key).ent(index).Split("/")
					Return 3 & classblock(0) & "の" & leaguewinner(0) & "ブロック" & leaguewinner(1) & "位"
				Case Else
					Return 0
			End Select
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Function
	Public Function GetLeagueWinner(ByVal key As String, ByVal index As Integer) As String
		' Returns "0" for a bad index or unknown game, "" when the side is not a league reference,
		' and otherwise the raw "block/rank" text.
		If index <> 0 And index <> 1 Then
			Return 0
		End If
		If mr.ContainsKey(key) = False Then
			Return 0
		End If
		Try
			If mr(key).type(index) <> MatchResult.MatchResultType.LeagueWinner Then
				Return ""
			Else
				Return mr(key).ent(index).ToString
			End If
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Collects both sides of every game whose status is OnGame, except the named game; a
	''' participant may appear more than once.
	''' </summary>
	Public Function GetOnGamePlayers(Optional ByVal strExceptGame As String = "") As Integer()
		Try
			Dim buf As New List(Of Integer)
			For Each kvp As KeyValuePair(Of String, MatchResult) In mr
				If strExceptGame <> kvp.Key Then
					Dim pNo0 As Integer = GetPlayers(kvp.Key, 0)
					Dim pNo1 As Integer = GetPlayers(kvp.Key, 1)
					If kvp.Value.GameStat(pNo0, pNo1) = MatchResult.GameStatus.OnGame Then
						buf.Add(pNo0)
						buf.Add(pNo1)
					End If
				End If
			Next
			Return buf.ToArray
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Function
	''' <returns>
	''' Key:int=PaticipantNo
	''' Value:試合番号
	''' </returns>
	Public Function GetDropOutPlayers() As KeyValuePair(Of Integer, String)()
		Try
			Dim buf As New List(Of KeyValuePair(Of Integer, String))
			For Each kvp As KeyValuePair(Of String, MatchResult) In mr
				' A dropper of 2 lists both sides, 0 or 1 lists that side, and a negative value
				' lists nobody.
				Dim stat As Integer = kvp.Value.dropper
				If stat = 2 Then
					Dim pNo As Integer
					pNo = GetPlayers(kvp.Key, 0)
					buf.Add(New KeyValuePair(Of Integer, String)(pNo, kvp.Key))
					pNo = GetPlayers(kvp.Key, 1)
					buf.Add(New KeyValuePair(Of Integer, String)(pNo, kvp.Key))
				ElseIf stat >= 0 Then
					Dim pNo As Integer
					pNo = GetPlayers(kvp.Key, stat)
					buf.Add(New KeyValuePair(Of Integer, String)(pNo, kvp.Key))
				End If
			Next
			Return buf.ToArray
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Function
	Public Function GetGameStat(ByVal gameno As String) As MatchResult.GameStatus
		If gameno = "" Then
			Return MatchResult.GameStatus.None
		Else
			' Passes blLeagueDecide so league sides that are still undecided count as 0 when the
			' status is computed. A non-empty unknown key throws.
			Return mr(gameno).GameStat(GetPlayers(gameno, 0, True), GetPlayers(gameno, 1, True))
		End If
	End Function
	''' <summary>
	''' Type 1 looks for the player in an unfinished game, or in an undecided league block that
	''' feeds one; type 2 looks for the player in a finished or temporary game. Any other type, an
	''' empty class or a player number of 0 or less returns False.
	''' </summary>
	Public Function IsGameExist(ByVal ExistType As Integer, ByVal gpl As GamePairList, ByVal ClassName As String, ByVal PlayerNo As Long) As Boolean
		Try
			If ClassName = "" OrElse PlayerNo <= 0 Then
				Return False
			End If
			' Checks the newest game numbers first and returns on the first match.
			For Each kvp As KeyValuePair(Of String, MatchResult) In mr.Where(Function(pred) pred.Value.ClassName = ClassName).OrderByDescending(Function(pred) pred.Value.lngGameNo)
				Dim pNo0 As Long = GetPlayers(kvp.Key, 0)
				Dim pNo1 As Long = GetPlayers(kvp.Key, 1)
				Select Case kvp.Value.GameStat(pNo0, pNo1)
					Case MatchResult.GameStatus.NotStart, MatchResult.GameStatus.OnGame, MatchResult.GameStatus.PostPone, MatchResult.GameStatus.CantInput
						If ExistType = 1 Then
							'選手がゲームにいる?
							If pNo0 = PlayerNo OrElse pNo1 = PlayerNo Then
								Return True
							End If
							'リーグ戦の対戦相手が指定されたゲームにいる
							For i As Integer = 0 To 1
								If kvp.Value.type(i) = MatchResult.MatchResultType.LeagueWinner Then
									Dim target_block() As String = kvp.Value.ent(i).Split("/")
									If IsLeagueFinished(ClassName, target_block(0)) = False Then
										' The player counts as present when listed in the league
										' pair list of the referenced block, because that block's
										' placings are not fixed yet.
										If CType(gpl.GetList(ClassName, EventClass.PMType.League), GamePairLeague)(target_block(0)).Items.Contains(PlayerNo) Then
											Return True
										End If
									End If
								End If
							Next
						End If
					Case MatchResult.GameStatus.GameFinished, MatchResult.GameStatus.Temporary
						If ExistType = 2 Then
							If pNo0 = PlayerNo OrElse pNo1 = PlayerNo Then
								Return True
							End If
						End If
				End Select
			Next

			Return False
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Function
	Public Function GetMatchByStat(ByVal stat As MatchResult.GameStatus) As MatchResult()
		Try
			Dim lst As New List(Of MatchResult)
			' Every match's status is computed with its sides resolved through GetPlayers, so
			' league sides may come from provisional standings.
			Dim mrs = mr.Where(Function(pred) pred.Value.GameStat(GetPlayers(pred.Key, 0), GetPlayers(pred.Key, 1)) = stat)
			For Each kvp As KeyValuePair(Of String, MatchResult) In mrs
				lst.Add(kvp.Value)
			Next
			Return lst.ToArray
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' リーグの順位
	''' </summary>
	''' <returns>
	''' Integer():
	''' 0=番号,1=現在の順位
	''' </returns>
	Public Function LeagueRank(ByVal classname As String, ByVal block As String) As Integer()()
		Try
			Dim r(-1)() As Integer
			Dim hashtable As New Dictionary(Of Integer, LeagueRankOrder)
			' Participants are gathered from both sides of every game in the block, each scored
			' once with GetLeagueResult.
			Dim mrk = Me.LeagueMatchResults(classname, block)
			For Each kvp As KeyValuePair(Of String, MatchResult) In mrk
				For i As Integer = 0 To 1
					Dim pNo As Long = GetPlayers(kvp.Key, i)
					If hashtable.ContainsKey(pNo) = False Then
						hashtable.Add(pNo, GetLeagueResult(classname, block, pNo))
					End If
				Next
			Next
			' Throws if the class has no league settings from SetTypeAndPoint.
			Dim wdw As PM_League.WinnerDecideWayType = wdwLeagueType(classname)
			Dim order = hashtable.OrderByDescending(Function(pred) pred.Value.RankWeight(wdw))
			Array.Resize(r, order.Count)
			Dim sameRank As Integer = 0
			Dim curRank As Integer = 0
			Dim curRatioue As Long = 0
			For Each kvp As KeyValuePair(Of Integer, LeagueRankOrder) In order
				' Equal weights share a rank, and the next rank skips: weights 500, 300, 300, 100
				' give ranks 1, 2, 2, 4, since the third row gets 2+1-1=2 and the fourth resets
				' sameRank, giving 3+1-0=4.
				If curRatioue = kvp.Value.RankWeight(wdw) Then
					sameRank += 1
				Else
					sameRank = 0
					curRatioue = kvp.Value.RankWeight(wdw)
				End If
				r(curRank) = New Integer() {kvp.Key, curRank + 1 - sameRank}
				curRank += 1
			Next
			Return r
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Function

	''' <returns>
	''' blfalse:欠場だがそのリーグにそもそも参加していたがいる
	''' </returns>
	Public Function LeagueRankDecision(ByVal classname As String, ByVal block As String) As Boolean
		Try
			Dim mrk = Me.LeagueMatchResults(classname, block)
			For Each kvp As KeyValuePair(Of String, MatchResult) In mrk
				' Returns False as soon as any held game has no winner; games that are not held
				' are ignored, and a block with no games returns True.
				If kvp.Value.winner = -1 AndAlso kvp.Value.NoHold = False Then
					Return False
				End If
			Next
			Return True
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' 試合結果を設定し、リーグの順位を確定する
	''' </summary>
	''' <param name="strGameNo">組別-試合番号</param>
	''' <param name="p">セット、ポイント、同点判別ポイント1,セット1、ポイント1</param>
	Public Function SetResult(ByVal strGameNo As String, ByVal p As Integer()(), Optional ByVal blTemp As Boolean = False) As Boolean
		Dim blLeagueRankDecision As Boolean = False
		Try
			' Updates the match first, so the league checks below see the new winner.
			mr(strGameNo).SetResult(p)
			If blTemp = True Then
				mr(strGameNo).GameStat = MatchResult.GameStatus.Temporary
			End If
			Dim keys() As String = strGameNo.Split("-")
			If eccMain.IsLeague(strGameNo) = True Then
				' A two-part league key has no block part, so the block comes from block_initial
				' of the league stage.
				If keys.Length = 2 Then
					If eccMain(keys(0)).PlayMethod = EventClass.PMType.League Then
						keys(1) = CType(eccMain(keys(0)).pm, PM_League).block_initial
					ElseIf eccMain(keys(0)).PlayMethod = EventClass.PMType.LeagueLeague Then
						keys(1) = CType(eccMain(keys(0)).pm(0), PM_League).block_initial
					End If
				End If
				If Me.LeagueRankDecision(keys(0), keys(1)) = True Then
					If blTemp = False AndAlso Me.IsLeagueFinished(keys(0), keys(1)) = False Then
						Dim lr As Integer()() = Me.LeagueRank(keys(0), keys(1))
						' Decides only when the top three rank values all differ: ranks 1,2,3,3
						' are decided, but 1,2,2,4 are not.
						If lr(0)(1) <> lr(1)(1) AndAlso lr(1)(1) <> lr(2)(1) Then
							LeagueDecision.Add(keys(0) & "-" & keys(1), lr)
							blLeagueRankDecision = True
						End If
					End If
				Else
					' When a decided block gains a game with no result again, the decision is
					' dropped so standings become provisional.
					If Me.IsLeagueFinished(keys(0), keys(1)) = True AndAlso mr(strGameNo).winner < 0 Then
						'同率だったが何らかの影響で解決した or 雨天中止
						LeagueDecision.Remove(keys(0) & "-" & keys(1))
						blLeagueRankDecision = True
					End If
				End If
			End If
			' Delegates run by priority bucket, 1 to 3, for every result, league or not; an
			' exception from one stops the rest and is rethrown.
			For i As Integer = 0 To UpdateObjects.Length - 1
				For Each Item As UpdateScore In UpdateObjects(i)
					Item.Invoke(strGameNo)
				Next
			Next
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
		' True only when this call added or removed a league decision.
		Return blLeagueRankDecision
	End Function
	''' <summary>
	''' 結果修正用 設定を解除したのはブロックが進出しているか確認する
	''' </summary>
	Public Sub CheckLeagueFinished(ByVal strGameNo As String)
		Try
			If eccMain.IsLeague(strGameNo) = True Then
				Dim gn() As String = strGameNo.Split("-")
				If gn.Length = 2 Then
					If eccMain(gn(0)).PlayMethod = EventClass.PMType.League Then
						gn(1) = CType(eccMain(gn(0)).pm, PM_League).block_initial
					ElseIf eccMain(gn(0)).PlayMethod = EventClass.PMType.LeagueLeague Then
						gn(1) = CType(eccMain(gn(0)).pm(0), PM_League).block_initial
					End If
				End If
				If Me.LeagueRankDecision(gn(0), gn(1)) = True Then
					If Me.IsLeagueFinished(gn(0), gn(1)) = False Then
						Dim lr As Integer()() = Me.LeagueRank(gn(0), gn(1))
						If lr(0)(1) <> lr(1)(1) AndAlso lr(1)(1) <> lr(2)(1) Then
							LeagueDecision.Add(gn(0) & "-" & gn(1), lr)
						End If
					End If
				End If
			End If
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Sub
	Public Sub SetGameInfo(ByVal strGameNo As String, ByVal tmStart As String, ByVal tmEnd As String, ByVal shuttle As Integer, ByVal umpire() As String, ByVal linesman() As String)
		Try
			mr(strGameNo).SetGameInfo(tmStart, tmEnd, shuttle, umpire, linesman)
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Sub
	Public Delegate Sub UpdateScore(strGameNo As String)
	''' <summary>
	''' Three priority buckets, 1 to 3, each keyed by the registration key.
	''' </summary>
	Private UpdateObjects() As Collection = {New Collection, _
											New Collection, _
											New Collection}
	''' <summary>
	''' Any earlier registration under the key is released first, so re-registering moves it.
	''' Priority 0 means the last bucket; a value outside 1 to 3 leaves the key unregistered.
	''' </summary>
	Public Sub RegistObjct(ByVal obj As UpdateScore, ByVal key As String, Optional ByVal priority As Integer = 0)
		Try
			ReleaseObjct(key)
			If priority = 0 Then
				priority = UpdateObjects.Length
			End If
			If 1 <= priority AndAlso priority <= UpdateObjects.Length Then
				UpdateObjects(priority - 1).Add(obj, key)
			End If
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Sub
	''' <summary>
	''' Removes the key from whichever bucket holds it; errors are ignored.
	''' </summary>
	Public Sub ReleaseObjct(ByVal key As String)
		Try
			For i As Integer = 0 To UpdateObjects.Length - 1
				If UpdateObjects(i).Contains(key) Then
					UpdateObjects(i).Remove(key)
				End If
			Next
		Catch ex As Exception
		End Try
	End Sub
	''' <summary>
	''' Totals for one participant in one block, filled by GetLeagueResult and compared through
	''' RankWeight; no counts the decided games included.
	''' </summary>
	Public Class LeagueRankOrder
		Public no As Long = 0
		Public Wins As Integer = 0
		Public GetGames As Integer = 0
		Public LostGames As Integer = 0
		Public GetSets As Integer = 0
		Public LostSets As Integer = 0
		Public GetPoints As Integer = 0
		Public LostPoints As Integer = 0
		Public DropGame As Integer = 0
		Public DropSet As Integer = 0
		''' <summary>
		''' Packs the criteria into one Long by giving each a larger multiplier the higher it ranks,
		''' so it dominates while lower terms stay small. Unknown types give 0.
		''' </summary>
		Default Friend ReadOnly Property RankWeight(ByVal type As PM_League.WinnerDecideWayType) As Long
			Get
				Try
					Dim lngWeight As Long = 0
					Select Case type
						Case PM_League.WinnerDecideWayType.Rate
							' Example: Wins 2, GetGames 0, sets 4 of 5 and points 100 of 180 give
							' 20,000,000,000 + 80,000,000 + 555,556 = 20,080,555,556.
							lngWeight = (Wins * 10000000000.0) + (GetGames * 100000000.0) + CLng(IIf(GetSets + LostSets = 0, 0, GetSets / (GetSets + LostSets)) * 100000000.0) + CLng(IIf(GetPoints + LostPoints = 0, 0, GetPoints / (GetPoints + LostPoints)) * 1000000.0) - (DropGame * 100.0) - DropSet
						Case PM_League.WinnerDecideWayType.Difference
							' Set and point differences can be negative and reduce the weight.
							lngWeight = (Wins * 100000000000.0) + (GetGames * 1000000000.0) + ((GetSets - LostSets) * 10000000.0) + ((GetPoints - LostPoints) * 10000.0) - (DropGame * 100.0) - DropSet
						Case PM_League.WinnerDecideWayType.ManyWin
							' Each withdrawal subtracts 100 and each dropped set subtracts 1, so
							' withdrawals only break ties on the higher criteria.
							lngWeight = Wins * 10000000000000000.0 + GetGames * 100000000000000.0 + GetSets * 1000000000000.0 - LostSets * 10000000000.0 + GetPoints * 10000000.0 - LostPoints * 10000.0 - (DropGame * 100.0) - DropSet
					End Select
					Return lngWeight
				Catch ex As Exception
					Throw New Exception(ex.Message, ex)
				End Try
			End Get
		End Property
	End Class
	Public Function GetLeagueResult(ByVal classname As String, ByVal block As String, ByVal no As Integer) As LeagueRankOrder
		Try
			' A class type above 0 is scored per person, and 0 or below is scored per team.
			If eccMain(classname).type > 0 Then
				Return GetLeagueResultPerson(classname, block, no)
			Else
				Return GetLeagueResultTeam(classname, block, no)
			End If
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Function
	Private Function GetLeagueResultPerson(ByVal classname As String, ByVal block As String, ByVal no As Integer) As LeagueRankOrder
		Try
			Dim r As New LeagueRankOrder
			Dim mrk = Me.LeagueMatchResults(classname, block)
			' When no block games match, the block argument is tried as a game number, using the
			' key "class-block".
			If mrk.Count = 0 Then
				mrk = mr.Where(Function(pred) pred.Key = classname & "-" & block)
			End If
			For Each kvp As KeyValuePair(Of String, MatchResult) In mrk
				If kvp.Value.winner <> -1 Then
					Dim addresult As Integer()
					If CInt(GetPlayers(kvp.Key, kvp.Value.winner)) = no Then
						r.Wins += 1
						' Result takes the side and the block's point and set counts, and returns
						' sets won, sets lost, points won and points lost, in that order.
						addresult = kvp.Value.Result(kvp.Value.winner, dLeaguePoint(classname & "-" & block), dLeagueSet(classname & "-" & block))
					ElseIf CInt(GetPlayers(kvp.Key, kvp.Value.loser)) = no Then
						addresult = kvp.Value.Result(kvp.Value.loser, dLeaguePoint(classname & "-" & block), dLeagueSet(classname & "-" & block))
						' The loser also counts a withdrawal when the dropper index resolves to
						' this participant.
						If CInt(GetPlayers(kvp.Key, kvp.Value.dropper)) = no Then
							r.DropGame += 1
						End If
					Else
						' When both sides withdrew (dropper 2), a participant in that game takes
						' side 0's result and one withdrawal.
						If kvp.Value.dropper = 2 Then
							If (CInt(GetPlayers(kvp.Key, 0)) = no OrElse CInt(GetPlayers(kvp.Key, 1)) = no) = False Then
								Continue For
							End If
						Else
							Continue For
						End If
						addresult = kvp.Value.Result(0, dLeaguePoint(classname & "-" & block), dLeagueSet(classname & "-" & block))
						r.DropGame += 1
					End If
					r.no += 1
					r.GetSets += addresult(0)
					r.LostSets += addresult(1)
					r.GetPoints += addresult(2)
					r.LostPoints += addresult(3)
				End If
			Next
			Return r
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Function
	Private Function GetLeagueResultTeam(ByVal classname As String, ByVal block As String, ByVal no As Integer) As LeagueRankOrder
		Try
			Dim r As New LeagueRankOrder
			Dim mrk = Me.LeagueMatchResults(classname, block)
			If mrk.Count = 0 Then
				mrk = mr.Where(Function(pred) pred.Key = classname & "-" & block)
			End If
			For Each kvp As KeyValuePair(Of String, MatchResult) In mrk
				If kvp.Value.winner <> -1 Then
					Dim addresult As Integer()
					Dim addpoint() As Integer
					If CInt(GetPlayers(kvp.Key, kvp.Value.winner)) = no Then
						r.Wins += 1
						' For teams, Result returns games won, games lost, sets won and sets lost;
						' points come from TeamResult as points won, points lost and dropped sets,
						' or zeros when no team details exist.
						addresult = kvp.Value.Result(kvp.Value.winner, 0, 0)
						If kvp.Value.TeamResult Is Nothing Then
							addpoint = {0, 0, 0}
						Else
							addpoint = kvp.Value.TeamResult.GetPoint(kvp.Value.winner)
						End If
					ElseIf CInt(GetPlayers(kvp.Key, kvp.Value.loser)) = no Then
						addresult = kvp.Value.Result(kvp.Value.loser, 0, 0)
						If kvp.Value.TeamResult Is Nothing Then
							addpoint = {0, 0, 0}
						Else
							addpoint = kvp.Value.TeamResult.GetPoint(kvp.Value.loser)
						End If
						If CInt(GetPlayers(kvp.Key, kvp.Value.dropper)) = no Then
							r.DropGame += 1
						End If
					Else
						' Other games are counted for this participant only when the stored winner
						' value is 2 and the participant is one of the sides.
						If kvp.Value.winner = 2 Then
							If (CInt(GetPlayers(kvp.Key, 0)) = no OrElse CInt(GetPlayers(kvp.Key, 1)) = no) = False Then
								Continue For
							End If
						Else
							Continue For
						End If
						Dim ds() As Integer = eccMain(classname).TeamGame.DropoutSetPoint
						' Counts as losing every team sub-game, using the class's DropoutSetPoint
						' values for sets and points, and adds one withdrawal per sub-game.
						addresult = New Integer() {0, eccMain(classname).TeamGame.Count, 0, ds(0)}
						addpoint = {0, ds(1), ds(0)}
						r.DropGame += eccMain(classname).TeamGame.Count
					End If
					r.no += 1
					r.GetGames += addresult(0)
					r.LostGames += addresult(1)
					r.GetSets += addresult(2)
					r.LostSets += addresult(3)
					r.GetPoints += addpoint(0)
					r.LostPoints += addpoint(1)
					r.DropSet += addpoint(2)
				End If
			Next
			Return r
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' トーナメントの順位
	''' </summary>
	''' <returns>
	''' Integer():
	''' 0=Participant,1のとき優勝,2のとき準優勝 以下準々決勝の最少層,3なら3位同士...
	''' </returns>
	Public Function TornamentRank(ByVal classname As String) As Integer()()
		Try
			If mr.Count = 0 Then
				Return New Integer()() {}
			End If
			Dim lst As New List(Of Integer())
			' Only two-part keys of the class are tournament games; the highest numeric game
			' number is treated as the final.
			Dim mrk = mr.Where(Function(pred) pred.Key.Split("-").Length = 2 AndAlso pred.Key.Split("-")(0) = classname)
			Dim mrkOrdered = mrk.OrderByDescending(Function(pred) CInt(pred.Key.Split("-")(1)))
			Dim v As KeyValuePair(Of String, MatchResult) = mrkOrdered(0)
			If v.Value.winner >= 0 Then
				' A normal final ranks its winner 1 and its loser 2; when both withdrew (dropper
				' 2), both get 2.
				If v.Value.dropper < 2 Then
					lst.Add(New Integer() {GetPlayers(v.Key, v.Value.winner), 1})
					lst.Add(New Integer() {GetPlayers(v.Key, v.Value.loser), 2})
				Else
					lst.Add(New Integer() {GetPlayers(v.Key, 0), 2})
					lst.Add(New Integer() {GetPlayers(v.Key, 1), 2})
				End If
				If mrkOrdered.Count > 1 Then
					v = mrkOrdered(1)
					' When the second-highest game's PreviousIsWin is set, the losers of the
					' second and third highest games both get 3; otherwise that game's winner gets
					' 3, or both sides get 4 when both withdrew.
					If v.Value.PreviousIsWin Then
						lst.Add(New Integer() {GetPlayers(v.Key, v.Value.loser), 3})
						If mrkOrdered.Count > 2 Then
							v = mrkOrdered(2)
							lst.Add(New Integer() {GetPlayers(v.Key, v.Value.loser), 3})
						End If
					Else
						If v.Value.dropper < 2 Then
							lst.Add(New Integer() {GetPlayers(v.Key, v.Value.winner), 3})
						Else
							lst.Add(New Integer() {GetPlayers(v.Key, 0), 4})
							lst.Add(New Integer() {GetPlayers(v.Key, 1), 4})
						End If
					End If
				End If
			End If
			Return lst.ToArray
		Catch ex As Exception
			Throw New Exception(ex.Message, ex)
		End Try
	End Function
	Public ReadOnly Property GamenoFromEntrant(ByVal no As Long) As List(Of String)
		Get
			' Lists games where either side names this entrant directly, sorted by key; references
			' through game numbers or league places are not followed.
			Dim gno = mr.Where(Function(pred) (pred.Value.type(0) = MatchResult.MatchResultType.Entrant AndAlso pred.Value.ent(0) = no) OrElse _
											   (pred.Value.type(1) = MatchResult.MatchResultType.Entrant AndAlso pred.Value.ent(1) = no))
			Dim r As New List(Of String)
			If Not gno Is Nothing AndAlso gno.Count > 0 Then
				For Each pr As KeyValuePair(Of String, MatchResult) In gno.OrderBy(Function(pred) pred.Key)
					r.Add(pr.Key)
				Next
			End If
			Return r
		End Get
	End Property
	Public ReadOnly Property AllGamenoFromEntrant(ByVal no As Long) As List(Of String)
		Get
			' Follows the chain of later games only from the first direct game in key order.
			Dim lst As List(Of String) = GamenoFromEntrant(no)
			If lst.Count > 0 Then
				lst.AddRange(GetAllGameno(lst(0)))
			End If
			Return lst
		End Get
	End Property
	Private Function GetAllGameno(ByVal gameno As String) As List(Of String)
		' Walks every game reachable through GetAboveGameno, depth first, adding each game number
		' once.
		Dim abvlst As List(Of String) = GetAboveGameno(gameno)
		Try
			If abvlst.Count = 0 Then
				Return abvlst
			End If
			Dim lst As New List(Of String)(abvlst)
			' The loop runs over a copy because abvlst grows inside it.
			For Each g As String In lst
				Dim newlst As List(Of String) = GetAllGameno(g)
				If lst.Count Then
					For Each ng As String In newlst
						If abvlst.Contains(ng) = False Then
							abvlst.Add(ng)
						End If
					Next
				End If
			Next
		Catch ex As Exception
			Common.Log("GameNo:" & gameno, "MatchResult:GetAllGameno", False, ex)
			Throw ex
		End Try
		Return abvlst
	End Function
	Public Function GetAboveGameno(ByVal gameno As String) As List(Of String)
		Dim r As New List(Of String)
		Dim g() As String = gameno.Split("-")
		Dim mrs As IEnumerable(Of KeyValuePair(Of String, MatchResult)) = Nothing
		' A tournament key "class-number" finds held games of the class whose side refers to that
		' number, so "A-5" finds sides of type GameNo "5".
		If g.Length = 2 Then
			mrs = Me.mr.Where(Function(pred) pred.Value.ClassName = g(0) AndAlso pred.Value.NoHold = False AndAlso (pred.Value.type(0) = MatchResult.MatchResultType.GameNo AndAlso pred.Value.ent(0) = g(1) OrElse _
											 pred.Value.type(1) = MatchResult.MatchResultType.GameNo AndAlso pred.Value.ent(1) = g(1)))
		ElseIf g.Length = 3 Then
			' A league key "class-block-number" finds held games whose league side names that
			' block, whatever the rank, e.g. "A-B-2" finds sides "B/1" or "B/2". Other key shapes
			' return an empty list.
			mrs = Me.mr.Where(Function(pred) pred.Value.ClassName = g(0) AndAlso pred.Value.NoHold = False AndAlso (pred.Value.type(0) = MatchResult.MatchResultType.LeagueWinner AndAlso pred.Value.ent(0).Split("/")(0) = g(1) OrElse _
										  pred.Value.type(1) = MatchResult.MatchResultType.LeagueWinner AndAlso pred.Value.ent(1).Split("/")(0) = g(1)))
		End If
		If mrs Is Nothing = False AndAlso mrs.Count > 0 Then
			For Each kvp As KeyValuePair(Of String, MatchResult) In mrs
				r.Add(kvp.Key)
			Next
		End If
		Return r
	End Function

End Class
