' Holds the event's shared data (event classes, entrants, game pairs, match results, timetable
' lists) and works on it in several ways. It loads and saves each arena's timetable and court
' files, assigns league-block officials, builds score-sheet print arguments, checks whether a name
' is busy in a game in play, and builds and uploads the web timetable through child programs. The
' collections start as Nothing and are only read here, so they must be assigned before any method
' runs. ReadConfig fills the private Court dictionary and SuspendRow; UpdateColumnsInfo,
' GetCourtSetting, SetCourtSetting and WriteConfig later read or replace that state.
Imports System.IO
Imports EventManage
Imports System.Windows.Forms

Public Module EventClassResult
    Public EventClasses As EventManage.EventClassCollection = Nothing
    Public Entrants As EventManage.EntrantCollection = Nothing
    Public GamePair As EventManage.GamePairList = Nothing
    Public MatchResults As EventManage.MatchResultCollection = Nothing
    Public TimeTableList As EventManage.TimeTableCollection = Nothing
    ''' <summary>
    ''' EventName and EventDate are copied verbatim into every score-sheet line. UploadTimetable and
    ''' CallUpload reset Message and then fill it with an error text or with the upload program's
    ''' reply.
    ''' </summary>
    Public EventName, EventDate, Message As String
    ''' <summary>
    ''' The side of a match: the index of the left and the right team or player.
    ''' </summary>
    Public Enum Left_Type
        LEFT_SIDE = 0
        RIGHT_SIDE = 1
    End Enum
    ''' <summary>
    ''' Passed to every clsRecogVoice this module creates. It also picks the upload type in
    ''' UploadTimetable; because it is constant True, that call passes only 1 or 2.
    ''' </summary>
    Private Const SndPng = True

    Public Const TimetableURL As String = "https://www.timetable-host.example/system/timetable.cgi?"

    ''' <summary>
    ''' Built when the module first loads. InzRecog replaces it with a fresh instance built from the
    ''' same arguments.
    ''' </summary>
    Friend RecogResultDetail As New clsRecogVoice(SndPng, 30, clsRecogVoice.RecogType.Recognized)

    Friend Sub InzRecog()
        RecogResultDetail = New clsRecogVoice(SndPng, 30, clsRecogVoice.RecogType.Recognized)
    End Sub

    ''' <summary>
    ''' Court is keyed by court index, starting at 0 in the default layout. It stays Nothing until
    ''' ReadConfig, UpdateColumnsInfo or SetCourtSetting creates it. SuspendRow keeps -1 until the
    ''' court file or UpdateColumnsInfo supplies a row.
    ''' </summary>
    Private Court As Dictionary(Of Integer, CourtInfo) = Nothing
    Private SuspendRow As Integer = -1
    ''' <summary>
    ''' FileType "メイン" selects List(1), MainList and MainArenaCourt; any other value selects the sub
    ''' arena. The file names are built from FileType, for example TimeTable{FileType}.cfg in
    ''' EventDir. Court is always rebuilt here, and SetLeagueBlockUmpire runs whether or not the
    ''' files were read.
    ''' </summary>
    Public Sub ReadConfig(ByVal FileType As String)
        Dim fname As String = "TimeTable" & FileType & ".cfg"
        Dim TimeTableArr As New List(Of KeyValuePair(Of String, Integer))
        Court = New Dictionary(Of Integer, CourtInfo)
        '大会設定.基本のメインアリーナのコート数,大会設定.基本のサブアリーナのコート数
        Dim iTmp As Integer = IIf(FileType = "メイン", TimeTableList.MainArenaCourt, TimeTableList.SubArenaCourt)
        '--- TimeTableファイルが存在しない場合 ---
        If Not System.IO.File.Exists(EventManage.Common.EventDir & "\" & fname) Then
            Dim courtNo As Integer = 1
            Dim rowno As Integer = 0
            ' With no file, court numbers cycle 1..iTmp over the list. With iTmp = 3, the keys get
            ' courts 1,2,3,1,2,3,…
            For Each ky In TimeTableList.List(IIf(FileType = "メイン", 1, 2))
                TimeTableArr.Add(New KeyValuePair(Of String, Integer)(ky.Key, courtNo))
                courtNo = courtNo + 1
                If courtNo > iTmp Then courtNo = 1

                ' Only the first iTmp entries, the first row, are marked in play (OnGame) and saved.
                ' CheckOnGameUmpire searches the games in play for busy officials.
                If rowno < iTmp Then
                    If MatchResults.ContainsKey(ky.Key) Then
                        MatchResults.Item(ky.Key).GameStat = MatchResult.GameStatus.OnGame
                        MatchResults.WriteResult(ky.Key)
                    End If
                    rowno += 1
                End If
            Next
        Else
            '--- TimeTableファイルが存在する場合 ---
            Dim sr As System.IO.StreamReader = Nothing
            Try
                sr = New System.IO.StreamReader(EventManage.Common.EventDir & "\" & fname, EventManage.Common.ste)
                While sr.EndOfStream = False
                    '-----------------------------------
                    'ファイルを1行ずつ読み込む
                    '-----------------------------------
                    '1.図の[Key],[データ区分, コート番号(, 同時試合数)]
                    '2.)データの[種目別整理番号]毎に「タイムテーブル」グループに追加。順番に「データ区分」「コート番号」を読み込む。
                    Dim Line As String = sr.ReadLine()
                    Dim ItemData As String() = Line.Split(",")
                    If EventManage.Common.CheckCommentLine(ItemData) Then Continue While
                    ' Skips the header that WriteConfig writes as the file's first line.
                    If ItemData(0).ToLower = "timetable:" Then Continue While
                    If Not IsNumeric(ItemData(1)) Then Continue While
                    TimeTableArr.Add(New KeyValuePair(Of String, Integer)(EventClasses.GetDisplayGameNo(ItemData(0)), ItemData(1)))
                End While
            Catch ex As Exception
                EventManage.Common.Log("Read: " & ex.Message, fname, True, ex)
                TimeTableArr = Nothing
            End Try
            If sr IsNot Nothing Then
                sr.Close()
                sr = Nothing
            End If
        End If

        fname = "Court" & FileType & ".cfg"
        If Not System.IO.File.Exists(EventManage.Common.EventDir & "\" & fname) Then
            '--- Courtファイルが存在しない場合 ---
            For i As Integer = 0 To iTmp - 1
                Court.Add(i, New CourtInfo(CStr(i)))
            Next
        Else
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' Mode 0 (before any section header) ignores data lines. "CourtGroup:" switches to
                ' court lines and "SuspendRow:" switches to the suspended-row value. Header
                ' matching ignores case.
                Dim mode As Integer = 0
                sr = New System.IO.StreamReader(EventManage.Common.EventDir & "\" & fname, EventManage.Common.ste)
                While Not sr.EndOfStream
                    Dim Line As String = sr.ReadLine()
                    Dim ItemData As String() = Line.Split(",")
                    If EventManage.Common.CheckCommentLine(ItemData) Then Continue While
                    If ItemData(0).ToLower = "courtgroup:" Then
                        mode = 1
                        Continue While
                    End If
                    If ItemData(0).ToLower = "suspendrow:" Then
                        mode = 2
                        Continue While
                    End If
                    Select Case mode
                        Case 1
                            If Not IsNumeric(ItemData(0)) Then Continue While
                            ' A court ID that appears twice makes Dictionary.Add throw. The Catch
                            ' then logs it, leaves Court partly filled, and skips the count check
                            ' below.
                            Court.Add(CInt(ItemData(0)), New CourtInfo(ItemData))
                        Case 2
                            If Not IsNumeric(ItemData(0)) Then Continue While
                            ' Each numeric line in this section overwrites SuspendRow, so the last
                            ' one wins.
                            SuspendRow = ItemData(0)
                    End Select
                End While
                ' A court file whose court count differs from the arena setting is discarded
                ' whole. For example, 4 saved courts against an arena count of 6 gives six default
                ' courts, 0..5.
                If Court.Count <> iTmp Then
                    Court.Clear()
                    For i As Integer = 0 To iTmp - 1
                        Court.Add(i, New CourtInfo(CStr(i)))
                    Next
                End If
            Catch ex As Exception
                EventManage.Common.Log("Read: " & ex.Message, fname, True, ex)
                ' A failure in the court file also clears TimeTableArr, so the timetable read
                ' above is not stored either.
                TimeTableArr = Nothing
            End Try
            If sr IsNot Nothing Then
                sr.Close()
                sr = Nothing
            End If
        End If
        'ゲームNo.毎のペア構成チェック
        SetLeagueBlockUmpire()
        If TimeTableArr Is Nothing Then Exit Sub
        If FileType = "メイン" Then
            TimeTableList.MainList = TimeTableArr.ToArray
        Else
            TimeTableList.SubList = TimeTableArr.ToArray
        End If
    End Sub

    ''' <summary>
    ''' Read=True copies each court's CourtInfo into its grid column and returns SuspendRow through
    ''' row. Read=False rebuilds Court from the columns and stores row as SuspendRow. A column with
    ''' no entry in Court gets a default CourtInfo named by its index.
    ''' </summary>
    Public Sub UpdateColumnsInfo(ByVal Read As Boolean, Cols As DataGridViewColumnCollection, ByRef row As Integer)
        '引数.読込・書込区分, TimetableGridView.Columns
        If Read AndAlso Court Is Nothing OrElse Read = False Then Court = New Dictionary(Of Integer, CourtInfo)
        ' Every column must be a DataGridViewCourtColumn; any other column type fails the cast in
        ' the loop.
        For Each col As DataGridViewCourtColumn In Cols
            If Read = True Then
                If Court.ContainsKey(col.Index) Then
                    col.CrtInfo = Court.Item(col.Index)
                Else
                    col.CrtInfo = New CourtInfo(CStr(col.Index))
                End If
            Else
                ' Keys come from col.Index, which is unique within the collection, so Add cannot
                ' meet a duplicate.
                Court.Add(col.Index, col.CrtInfo)
            End If
        Next
        If Read = True Then
            row = SuspendRow
        End If
        If Read = False Then
            SuspendRow = row
        End If
    End Sub

    ''' <summary>
    ''' TimeTableArr = Nothing writes the arena's current List unchanged. Otherwise the array is
    ''' written and also stored as MainList or SubList. The court file and SuspendRow are written
    ''' afterwards from module state.
    ''' </summary>
    Public Sub WriteConfig(ByVal FileType As String, ByVal TimeTableArr As KeyValuePair(Of String, Integer)())
        Dim fname As String = "TimeTable" & FileType & ".cfg"
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' Keeps a single backup generation: any older .bk is deleted, then the current
            ' timetable file is renamed to .bk. The court file is overwritten with no backup.
            If System.IO.File.Exists(EventManage.Common.EventDir & "\" & fname) Then
                If System.IO.File.Exists(EventManage.Common.EventDir & "\" & fname & ".bk") Then
                    System.IO.File.Delete(EventManage.Common.EventDir & "\" & fname & ".bk")
                End If
                System.IO.File.Move(EventManage.Common.EventDir & "\" & fname, EventManage.Common.EventDir & "\" & fname & ".bk")
            End If


            sw = New System.IO.StreamWriter(EventManage.Common.EventDir & "\" & fname, False, EventManage.Common.ste)

            ' This header is what ReadConfig skips, and ReadConfig expects data lines of the form
            ' key,court after it.
            sw.WriteLine("TimeTable:")
            '書き込み
            If TimeTableArr Is Nothing Then
                For Each ky In TimeTableList.List(IIf(FileType = "メイン", 1, 2))
                    sw.WriteLine(Common.Join(ky.Key, ky.Value))
                Next
            Else
                For i As Integer = 0 To TimeTableArr.Length - 1
                    sw.WriteLine(Common.Join(TimeTableArr(i).Key, TimeTableArr(i).Value))
                Next
                If FileType = "メイン" Then
                    TimeTableList.MainList = TimeTableArr
                Else
                    TimeTableList.SubList = TimeTableArr
                End If
            End If
            ' The first writer must be closed here because sw is reused for the court file.
            sw.Close()
            fname = "Court" & FileType & ".cfg"
            sw = New System.IO.StreamWriter(EventManage.Common.EventDir & "\" & fname, False, EventManage.Common.ste)
            sw.WriteLine("CourtGroup:")
            ' If Court was never created, this loop throws. The Catch logs it after the timetable
            ' file has already been written and the list stored.
            For Each c As CourtInfo In Court.Values
                If c Is Nothing Then Continue For
                sw.WriteLine(c.ToString())
            Next
            ' Writes the section header and the value on separate lines, matching how ReadConfig
            ' switches to mode 2 and then reads a numeric line.
            sw.WriteLine("SuspendRow:" & vbCrLf & SuspendRow.ToString())
        Catch ex As Exception
            ' At this point fname names whichever of the two files was being written when the
            ' error occurred.
            EventManage.Common.Log("Write: " & ex.Message, fname, True, ex)

        End Try
        If sw IsNot Nothing Then
            sw.Close()
            sw = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing before any load. Otherwise it returns a new list sorted by ascending
    ''' CourtID, so sorting it does not reorder the dictionary.
    ''' </summary>
    Public Function GetCourtSetting() As List(Of CourtInfo)
        If Court Is Nothing Then Return Nothing
        Dim l As New List(Of CourtInfo)(Court.Values)
        l.Sort(New CourtInfoComparer)
        Return l
    End Function
    ''' <summary>
    ''' Replaces Court outright. A repeated CourtID makes Add throw and leaves only the courts added
    ''' before it.
    ''' </summary>
    Public Sub SetCourtSetting(ByVal ci As List(Of CourtInfo))
        Court = New Dictionary(Of Integer, CourtInfo)
        For Each c As CourtInfo In ci
            Court.Add(c.CourtID, c)
        Next
    End Sub

    ''' <summary>
    ''' Fills umpire and linesman for league blocks whose BlockUmpire flag is set. Each game number
    ''' 1..c in the block is visited, and a game is skipped if its blUmpireOverwrite flag is off or
    ''' it is NoHold. Keys ending in "-@" hold string items, and officials are stored as
    ''' "LeagueBaseNo/item" in slot 0. Other keys hold entrant numbers, and officials take the
    ''' entrant's whole LongName array. Each changed game has its flag cleared and is written with
    ''' WriteResult.
    ''' </summary>
    Private Sub SetLeagueBlockUmpire()
        For Each LeagueBase In GamePair.GetKeyList(EventManage.EventClass.PMType.League)
            Dim LeagueBaseNo As String = LeagueBase.Replace("-@", "")
            Dim Lst As GamePairLeague = GamePair.GetList(LeagueBase, EventManage.EventClass.PMType.League)
            For Each Blk In Lst.Items
                If Lst.BlockUmpire(Blk.Key) = False Then Continue For
                ' c is the number of round-robin games, n(n-1)/2. For 4 entrants, (16 - 4) / 2 =
                ' 6.
                Dim c As Integer = ((Blk.Count ^ 2) - Blk.Count) / 2
                For prev As Integer = 1 To c
                    Dim strSrc As String = MatchResults.GetGameNoText(LeagueBaseNo, Blk.Key, prev)
                    If MatchResults(strSrc).blUmpireOverwrite = False Then Continue For
                    If MatchResults(strSrc).NoHold Then Continue For

                    ' In blocks of 3 or 4, the entrants not playing in this game officiate. With 3
                    ' entrants, the one idle entrant becomes umpire. With 4, the first idle
                    ' entrant is umpire and the second is linesman in games 1..c-1; in the last
                    ' game (prev = c) the roles swap.
                    If Blk.Count < 5 Then
                        Dim i As Integer = 0
                        If LeagueBase.EndsWith("-@") Then
                            For Each e As String In Blk.Items
                                If e = MatchResults.GetLeagueWinner(strSrc, 0) OrElse e = MatchResults.GetLeagueWinner(strSrc, 1) Then Continue For
                                If (i = 0 AndAlso prev < c) OrElse i = 1 AndAlso prev = c OrElse Blk.Count = 3 Then
                                    MatchResults.Item(strSrc).strUmpire(0) = LeagueBaseNo & "/" & e
                                Else
                                    MatchResults.Item(strSrc).strLinesman(0) = LeagueBaseNo & "/" & e
                                End If
                                MatchResults.Item(strSrc).blUmpireOverwrite = False
                                i += 1
                            Next
                        Else
                            For Each e As Long In Blk.Items
                                If e = MatchResults.GetPlayers(strSrc, 0, False) OrElse e = MatchResults.GetPlayers(strSrc, 1, False) Then Continue For
                                If (i = 0 AndAlso prev < c) OrElse i = 1 AndAlso prev = c OrElse Blk.Count = 3 Then
                                    MatchResults.Item(strSrc).strUmpire = IIf(Entrants(e).LongName.Length = 1, {Entrants(e).LongName(1), ""}, Entrants(e).LongName)
                                Else
                                    MatchResults.Item(strSrc).strLinesman = IIf(Entrants(e).LongName.Length = 1, {Entrants(e).LongName(1), ""}, Entrants(e).LongName)
                                End If
                                MatchResults.Item(strSrc).blUmpireOverwrite = False
                                i += 1
                            Next
                        End If
                        ' Small blocks skip the next-game rule below but still reach the write at
                        ' EndResult.
                        GoTo EndResult
                    End If

                    Dim condGame As String
                    Dim idx As Integer = prev
                    ' Finds the next held game after prev, wrapping from c back to 1. For example,
                    ' with c = 10 and prev = 10 it tries game 1 first. If every other game is
                    ' NoHold, the loop stops back at prev, and condGame is this game itself.
                    Do
                        idx += 1
                        If idx = c + 1 Then idx = 1
                        condGame = MatchResults.GetGameNoText(LeagueBaseNo, Blk.Key, idx)
                    Loop While idx <> prev AndAlso MatchResults(condGame).NoHold = True

                    If LeagueBase.EndsWith("-@") Then
                        Dim BaseW, BaseL As String
                        ' In the first half of the block (prev <= c/2), condGame's side 0 becomes
                        ' umpire and side 1 linesman; the sides swap for later games. With c = 10,
                        ' games 1–5 take side 0 as umpire and games 6–10 take side 1. A role is
                        ' left unchanged when that entrant plays in this game.
                        BaseW = MatchResults.GetLeagueWinner(condGame, IIf(prev <= c / 2, 0, 1))
                        BaseL = MatchResults.GetLeagueWinner(condGame, IIf(prev <= c / 2, 1, 0))
                        If MatchResults.GetLeagueWinner(strSrc, 0) <> BaseW AndAlso MatchResults.GetLeagueWinner(strSrc, 1) <> BaseW Then
                            MatchResults.Item(strSrc).strUmpire(0) = LeagueBaseNo & "/" & BaseW
                        End If
                        If MatchResults.GetLeagueWinner(strSrc, 0) <> BaseL AndAlso MatchResults.GetLeagueWinner(strSrc, 1) <> BaseL Then
                            MatchResults.Item(strSrc).strLinesman(0) = LeagueBaseNo & "/" & BaseL
                        End If
                    Else
                        Dim BaseW, BaseL As Long
                        BaseW = MatchResults.GetPlayers(condGame, IIf(prev <= c / 2, 0, 1), False)
                        BaseL = MatchResults.GetPlayers(condGame, IIf(prev <= c / 2, 1, 0), False)
                        If MatchResults.GetPlayers(strSrc, 0, False) <> BaseW AndAlso MatchResults.GetPlayers(strSrc, 1, False) <> BaseW Then
                            MatchResults.Item(strSrc).strUmpire = IIf(Entrants(BaseW).LongName.Length = 1, {Entrants(BaseW).LongName(1), ""}, Entrants(BaseW).LongName)
                        End If
                        If MatchResults.GetPlayers(strSrc, 0, False) <> BaseL AndAlso MatchResults.GetPlayers(strSrc, 1, False) <> BaseL Then
                            MatchResults.Item(strSrc).strLinesman = IIf(Entrants(BaseL).LongName.Length = 1, {Entrants(BaseL).LongName(1), ""}, Entrants(BaseL).LongName)
                        End If
                    End If
                    ' The flag is cleared even when neither role was filled, so later runs leave
                    ' this game alone.
                    MatchResults.Item(strSrc).blUmpireOverwrite = False

EndResult:
                    MatchResults.WriteResult(strSrc)

                Next
            Next
        Next
    End Sub

    Public Class CourtInfoComparer
        Implements System.Collections.Generic.IComparer(Of CourtInfo)
        ''' <summary>
        ''' Orders CourtInfo by ascending CourtID, using the sign of the difference.
        ''' </summary>
        Public Function Compare(x As CourtInfo, y As CourtInfo) As Integer Implements IComparer(Of CourtInfo).Compare
            Return x.CourtID - y.CourtID
        End Function
    End Class

    ''' <summary>
    ''' Prints every sub-game of a team match through a temp file. The file's first line is the
    ''' printer name, followed by one tab-separated line per TeamGame entry, and PrintScoreSheet.exe
    ''' is run on it. Nothing is done unless both sides have entrant numbers above 0.
    ''' </summary>
    Public Sub PrintTeamTemp(ByVal umpire As String, ByVal gameno As String)
        Dim no0 As Integer = CInt(MatchResults.GetPlayers(gameno, 0, True))
        Dim no1 As Integer = CInt(MatchResults.GetPlayers(gameno, 1, True))

        If no0 > 0 AndAlso no1 > 0 Then
            Dim stw As StreamWriter = Nothing
            Try
                Dim outfile As String = ConfigDir & "\ScoreSheet.tmp"
                ' An existing ScoreSheet.tmp is taken as a print in progress. This method never
                ' deletes the file.
                If File.Exists(outfile) Then
                    MsgBox("印刷中です")
                    Return
                End If
                stw = New StreamWriter(outfile, False, ste)
                stw.WriteLine(setting.MainPrinter)

                Dim tg As TeamGameFormat = EventClasses(MatchResults(gameno).ClassName).TeamGame
                For cnt As Integer = 0 To tg.Count - 1
                    Dim team As MatchTeamResultDetail = MatchResults(gameno).TeamResult.Items(cnt)
                    Dim point As String = CStr(IIf(setting.PrintPointSetting, tg.GetPointStr(cnt), ""))

                    Dim name0 As String = Entrants(no0).Value(team.LPlayer1)(0)
                    Dim name1 As String = Entrants(no1).Value(team.RPlayer1)(0)
                    ' For GameType 2, an empty name for a side's second player is replaced by a
                    ' space, so that field is never empty.
                    If tg.GameType(cnt) = 2 Then
                        If name0 = "" Then
                            name0 = " "
                        End If
                        If name1 = "" Then
                            name1 = " "
                        End If
                    End If

                    ' The fields, in order, are: association, event, sub-game name, an empty
                    ' field, date, class event name, then the left side's two players
                    ' (Value(...)(1) then (0) for each) and the right side's two players. Team
                    ' names, the umpire and "gameno n" follow, where n is the sub-game number
                    ' counted from 1. Three empty fields and the point text come last.
                    Dim w As String = setting.AssociationName & vbTab & EventName & vbTab & tg.GameName(cnt) & vbTab & vbTab & _
                                        EventDate & vbTab & EventClasses(MatchResults(gameno).ClassName).EventName & vbTab & _
                                        Entrants(no0).Value(team.LPlayer0)(1) & vbTab & Entrants(no0).Value(team.LPlayer0)(0) & vbTab & _
                                        Entrants(no0).Value(team.LPlayer1)(1) & vbTab & name0 & vbTab & _
                                        Entrants(no1).Value(team.RPlayer0)(1) & vbTab & Entrants(no1).Value(team.RPlayer0)(0) & vbTab & _
                                        Entrants(no1).Value(team.RPlayer1)(1) & vbTab & name1 & vbTab & _
                                        Entrants(no0).TeamName & vbTab & Entrants(no1).TeamName & vbTab & _
                                        umpire & vbTab & gameno & " " & (cnt + 1).ToString & vbTab & vbTab & vbTab & _
                                        point
                    stw.WriteLine(w)
                Next

                If stw IsNot Nothing Then stw.Close()
                stw = Nothing

                ' Waits at most 5000 ms for the print program. The writer was closed above, so the
                ' file is complete before the program reads it.
                Shell("PrintScoreSheet.exe """ & outfile & """", AppWinStyle.MinimizedFocus, True, 5000)
            Catch fex As Exception
                If stw IsNot Nothing Then stw.Close()
                MsgBox(fex.Message & vbCrLf & "再度印刷して下さい", MsgBoxStyle.Exclamation, "印刷エラー")
                Log("ResultMain.vb: " & vbCrLf & fex.Message, "PrintScoreSheet(" & gameno & ")", True, fex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns False when no argument string can be built or Shell throws; otherwise it returns
    ''' True once Shell returns.
    ''' </summary>
    Public Function PrintTeamPara(ByVal umpire As String, ByVal gameno As String, ByVal no As Integer) As Boolean
        Dim str As String = PrintTeamParaStr(umpire, gameno, no)
        If str = "" Then Return False

        Try
            ' The opening quote before str supplies the leading quote of its first field. For
            ' example, printer P and association A give PrintScoreSheet.exe "P" "A" "…. The wait
            ' here is 500 ms.
            Shell("PrintScoreSheet.exe """ & setting.MainPrinter & """ """ & str, AppWinStyle.MinimizedFocus, True, 500)
        Catch fex As Exception
            Log("ResultMain.vb:PrintTeamPara: " & str & vbCrLf & fex.Message, "PrintScoreSheet(" & gameno & ")", True, fex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Builds the print arguments for an individual match and returns "" for team classes or when
    ''' either side has no entrant. The class is the game number's text before the first "-", so
    ''' "MS-12" looks up class "MS". The string starts without a quote and ends with one; the caller
    ''' supplies the first quote.
    ''' </summary>
    Public Function PrintScoreSheetStr(strGameno As String, ByVal iCourt As Integer, blSubarene As Boolean) As String
        If EventClasses.Item(strGameno.Split("-")(0)).type = EventManage.EventClass.TYPE_TEAM Then Return ""

        Dim leftPlayer As Integer = MatchResults.GetPlayers(strGameno, 0, True)
        Dim rightPlayer As Integer = MatchResults.GetPlayers(strGameno, 1, True)
        If rightPlayer = 0 OrElse leftPlayer = 0 Then Return ""

        ' The court and the date are left unquoted. Court 0, or the print-without-court setting,
        ' becomes "" so the argument count stays fixed.
        Dim courtstr As String = IIf(iCourt = 0 OrElse Common.setting.PrintwithoutCourt = True, """""", iCourt.ToString)

        ' A side's team text is team1 alone when team2 is empty or equal to it; otherwise it joins
        ' both, so "A" and "B" give "A・B".
        Dim strly As String = Entrants.Item(leftPlayer).team1 & IIf(Entrants.Item(leftPlayer).team1 = Entrants.Item(leftPlayer).team2 OrElse Entrants.Item(leftPlayer).team2 = "", "", "・" & Entrants.Item(leftPlayer).team2)
        Dim strry As String = Entrants.Item(rightPlayer).team1 & IIf(Entrants.Item(rightPlayer).team1 = Entrants.Item(rightPlayer).team2 OrElse
                                                           Entrants.Item(rightPlayer).team2 = "", "", "・" & Entrants.Item(rightPlayer).team2)

        ' Umpire and linesman each merge their two slots into one text through DivideUmpire.
        Dim umpire As String = DivideUmpire(MatchResults.Item(strGameno).strUmpire)
        Dim linesman As String = DivideUmpire(MatchResults.Item(strGameno).strLinesman)
        Dim Point As String = IIf(Common.setting.PrintPointSetting = True, EventClasses.GetPointStr(strGameno), "")

        Return Common.setting.AssociationName & """ """ &
                EventName & """ """ &
                MatchResults.Item(strGameno).strLongGameNo & """ " &
               courtstr & " " &
               EventDate & " """ &
                EventClasses.Item(MatchResults.Item(strGameno).ClassName).EventName & """ """ &
                Entrants.Item(leftPlayer).kana1 & """ """ & Entrants.Item(leftPlayer).name1 & """ """ &
                Entrants.Item(leftPlayer).kana2 & """ """ & Entrants.Item(leftPlayer).name2 & """ """ &
                Entrants.Item(rightPlayer).kana1 & """ """ & Entrants.Item(rightPlayer).name1 & """ """ &
                Entrants.Item(rightPlayer).kana2 & """ """ & Entrants.Item(rightPlayer).name2 & """ """ &
                strly & """ """ &
                strry & """ """ &
                umpire & """ """ &
                strGameno & """ """ &
                linesman & """ """ &
                CStr(IIf(blSubarene, 1, 0)) & """ """ &
                Point &
                """"
    End Function

    ''' <summary>
    ''' Builds one team sub-game's print arguments in the same field order as PrintTeamTemp, but
    ''' quoted for a command line. no is the 0-based sub-game index, and it returns "" when either
    ''' side has no entrant or no is past the last sub-game. The sub-game name is followed by an
    ''' empty quoted field and an unquoted date, and the game number carries no + 1.
    ''' </summary>
    Public Function PrintTeamParaStr(ByVal umpire As String, ByVal gameno As String, ByVal no As Integer) As String
        Dim strlplayer As Integer = MatchResults.GetPlayers(gameno, 0, True)
        Dim strrplayer As Integer = MatchResults.GetPlayers(gameno, 1, True)
        If strlplayer <= 0 OrElse strrplayer <= 0 Then Return ""
        Dim tf = EventClasses.Item(MatchResults.Item(gameno).ClassName).TeamGame
        If no >= tf.Count Then Return ""

        Dim rtnDetail As MatchTeamResultDetail = MatchResults.Item(gameno).TeamResult.Items(no)
        Dim Point As String = IIf(Common.setting.PrintPointSetting = True, tf.GetPointStr(no), "")
        Dim strltemp As String = Entrants.Item(strlplayer).Value(rtnDetail.LPlayer1)(0)
        Dim strrtemp As String = Entrants.Item(strrplayer).Value(rtnDetail.RPlayer1)(0)

        If tf.GameType(no) = 2 Then
            If strltemp = "" Then strltemp = " "
            If strrtemp = "" Then strrtemp = " "
        End If

        Return Common.setting.AssociationName & """ """ &
                EventName & """ """ &
                tf.GameName(no) & """ """" " &
                EventDate & " """ &
                EventClasses.Item(MatchResults.Item(gameno).ClassName).EventName & """ """ &
                Entrants.Item(strlplayer).Value(rtnDetail.LPlayer0)(1) & """ """ & Entrants.Item(strlplayer).Value(rtnDetail.LPlayer0)(0) & """ """ &
                Entrants.Item(strlplayer).Value(rtnDetail.LPlayer1)(1) & """ """ & strltemp & """ """ &
                Entrants.Item(strrplayer).Value(rtnDetail.RPlayer0)(1) & """ """ & Entrants.Item(strrplayer).Value(rtnDetail.RPlayer0)(0) & """ """ &
                Entrants.Item(strrplayer).Value(rtnDetail.RPlayer1)(1) & """ """ & strrtemp & """ """ &
                Entrants.Item(strlplayer).TeamName & """ """ &
                Entrants.Item(strrplayer).TeamName & """ """ &
                umpire & """ """ &
                gameno & " " & (no + 1).ToString & """ """" """" """ &
                Point & """"
    End Function

    ''' <summary>
    ''' Merges two official texts of the form "name …(club)" into one. For example, {"aa x(c1)", "bb
    ''' y(c2)"} gives "aa/bb(c1/c2)", and equal clubs print once, as "aa/bb(c1)". When only the
    ''' first slot has a name, it is returned unchanged; when the first is empty, the result is "".
    ''' The array needs at least two elements.
    ''' </summary>
    Public Function DivideUmpire(umpire() As String) As String
        Dim tempP(1), tempC(1) As String
        tempC(0) = ""
        tempC(1) = ""
        For c As Integer = 0 To 1
            Dim tmp() As String = umpire(c).Split("(")
            If tmp.Length > 1 Then tempC(c) = tmp(1).Replace(")", "").Trim
            ' The name is the first space-separated token of the text before "(", so "aa x(c1)"
            ' yields "aa".
            tempP(c) = tmp(0).Trim.Split(" ")(0)
        Next
        If Not tempP(0) = "" AndAlso Not tempP(1) = "" Then
            Return tempP(0) & "/" & tempP(1) & "(" & tempC(0) & IIf(tempC(0) = tempC(1), "", "/" & tempC(1)) & ")"
        ElseIf Not tempP(0) = "" Then
            Return umpire(0)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' The result has one digit per name, grouped in pairs: left players, right players, umpires,
    ''' linesmen, e.g. "10/00/02/00". 1 (playing elsewhere) takes precedence over 2 or 3 (umpire or
    ''' linesman in another game in play). 0 means free.
    ''' </summary>
    Private Function CheckOnGame(ExceptGame As String, EntL As Entrant, EntR As Entrant, strUmpire() As String, strLinesman() As String) As String
        'EntLの選手名1,2、EntRの選手名1,2、ｱﾝﾊﾟｲﾔｰ1,2、ﾗｲﾝｽﾞﾏﾝ1,2でチェックかける

        Dim LineMans As String() = {EntL.LongName(1), EntL.LongName(2), EntR.LongName(1), EntR.LongName(2),
                                strUmpire(0),
                                strUmpire(1),
                                strLinesman(0),
                                strLinesman(1)}

        ' The eight slots are the left pair, the right pair, two umpires and two linesmen.
        ' ExceptGame is excluded by GetOnGamePlayers in the player check and by GameNo in the
        ' umpire check. If the left side's second player is umpiring elsewhere and the right
        ' side's first player is playing, the result is "02/10/00/00".
        Dim plNo2 As List(Of String) = LineMans.ToList
        Dim playerChk() As Integer = CheckOnGamePlayer(plNo2.ToArray, ExceptGame, False)
        Dim umpireChk() As Integer = CheckOnGameUmpire(plNo2.ToArray, ExceptGame, False)
        Dim rtnString As String = ""
        For ix As Integer = 0 To plNo2.Count - 1
            ' A "/" goes before every even index after 0, which splits the eight digits into four
            ' pairs.
            If ix > 0 AndAlso ix Mod 2 = 0 Then rtnString = rtnString & "/"
            If playerChk(ix) > 0 Then
                rtnString = rtnString & CStr(playerChk(ix))
            ElseIf umpireChk(ix) > 0 Then
                rtnString = rtnString & CStr(umpireChk(ix))
            Else
                rtnString = rtnString & "0"
            End If

        Next
        Return rtnString

    End Function

    ''' <summary>
    ''' Returns one flag per input name: 1 if it matches LongName(1) or LongName(2) of any entrant
    ''' that GetOnGamePlayers returns, else 0. Empty names stay 0. Empty or Nothing input returns a
    ''' one-element array {0}. With blInterrupt, the first hit returns just {1}; with no hit, the
    ''' full array of zeros comes back.
    ''' </summary>
    Public Function CheckOnGamePlayer(ByVal strEntrant As String(), ByVal strExceptGame As String, ByVal blInterrupt As Boolean) As Integer()
        'ByVal strEntrant() - チェックする選手名
        'ByVal strExceptGame - チェック対象にしない試合
        If strEntrant Is Nothing OrElse strEntrant.Length = 0 Then Return New Integer(0) {}

        Dim plInGames() As Integer = MatchResults.GetOnGamePlayers(strExceptGame)
        Dim rtn(strEntrant.Length - 1) As Integer
        Array.Clear(rtn, 0, rtn.Length)

        For i As Integer = 0 To strEntrant.Length - 1
            If strEntrant(i) = "" Then Continue For
            For j As Integer = 0 To plInGames.Length - 1
                For k As Integer = 1 To 2
                    If Entrant.Compare(strEntrant(i), Entrants.Item(plInGames(j)).LongName(k)) Then
                        If blInterrupt Then Return New Integer() {1}
                        rtn(i) = 1
                        Exit For
                    End If
                Next
                If rtn(i) > 0 Then Exit For
            Next
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Works like CheckOnGamePlayer but looks at the officials of games with status OnGame. A match
    ''' gives 2 for an umpire slot and 3 for a linesman slot, and the first matching game decides.
    ''' With blInterrupt, the first hit returns {2} or {3} alone.
    ''' </summary>
    Public Function CheckOnGameUmpire(ByVal strEntrant As String(), ByVal strExceptGame As String, ByVal blInterrupt As Boolean) As Integer()
        'ByVal strEntrant() - チェックする選手名
        'ByVal strExceptGame - チェック対象にしない試合
        If strEntrant Is Nothing OrElse strEntrant.Length = 0 Then Return New Integer(0) {}

        ' Only games in play count, and the excepted match is skipped by GameNo. Within each
        ' slot pair, the umpire slot is checked before the linesman slot.
        Dim suspensionGame() As MatchResult = MatchResults.GetMatchByStat(MatchResult.GameStatus.OnGame)
        Dim rtn(strEntrant.Length - 1) As Integer
        Array.Clear(rtn, 0, rtn.Length)

        For i As Integer = 0 To strEntrant.Length - 1
            If strEntrant(i) = "" Then Continue For
            For j As Integer = 0 To suspensionGame.Length - 1
                ' The excepted game is skipped by comparing GameNo, not by leaving it out of the
                ' query.
                If suspensionGame(j).GameNo = strExceptGame Then Continue For
                For k As Integer = 0 To 1
                    If Entrant.Compare(strEntrant(i), suspensionGame(j).strUmpire(k)) Then
                        If blInterrupt Then Return New Integer() {2}
                        rtn(i) = 2
                        Exit For
                    End If
                    If Entrant.Compare(strEntrant(i), suspensionGame(j).strLinesman(k)) Then
                        If blInterrupt Then Return New Integer() {3}
                        rtn(i) = 3
                        Exit For
                    End If
                Next
                If rtn(i) > 0 Then Exit For
            Next
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Returns three values. A team class gives {0, number of sub-games, 0}. Otherwise a point text
    ''' "a/b/c" gives {a, c, b}, so "21/3/2" gives {21, 2, 3}. Fewer than three parts, or a
    ''' non-numeric part, throws.
    ''' </summary>
    Public Function GetWinPoint(ByVal strGameno As String) As Integer()
        Dim rtnValue(2) As Integer
        Dim tmp As String() = strGameno.Split("-"c)
        Dim cls As EventManage.EventClass = EventClasses.Item(tmp(0))
        If cls.type = EventManage.EventClass.TYPE_TEAM Then
            '['種目' + ゲームあたりの取得ポイント数] //団体戦の場合はゲーム数
            rtnValue(0) = 0
            rtnValue(1) = cls.TeamGame.Count
        Else
            '試合結果表より取得
            Dim pointInfo() As String = EventClasses.GetPointStr(strGameno).Split("/")

            rtnValue(0) = CInt(pointInfo(0))
            rtnValue(1) = CInt(pointInfo(2))
            rtnValue(2) = CInt(pointInfo(1)) ' ['ゲームカウント']
        End If
        Return rtnValue
    End Function


#Region "UploadTimeTable"
    ''' <summary>
    ''' For arena 1 (main) and arena 2 (sub), skipping an arena with no entries, builds an HTML
    ''' table and writes it to EventDir as "1.html" or "2.html". It then runs ResultInput.exe twice
    ''' (modes 3 and 5 at start, 4 and 6 otherwise) and uploads. It returns True only when the
    ''' upload exits with 0. A build or save error sets Message and returns False at once, so later
    ''' arenas, the page runs and the upload are skipped.
    ''' </summary>
    Public Function UploadTimetable(ByVal blStart As Boolean) As Boolean
        Message = ""
        For icnt As Integer = 1 To 2
            If TimeTableList.List(icnt).Count = 0 Then Continue For
            ' This local named file hides System.IO.File inside the method, since names are
            ' case-insensitive.
            Dim file As String = icnt.ToString & ".html"

            'HTMLの作成
            Dim Court As Integer = IIf(icnt = 1, TimeTableList.MainArenaCourt, TimeTableList.SubArenaCourt)
            Dim html As String = "<table border=""1"" id=""timetable"">"

            Try
                html &= "<tr align='center'>"
                For idx As Integer = 1 To Court
                    html &= "<td nowrap bgcolor='white' style='padding-left: 10px; padding-right: 10px;'>"
                    html &= "<font color='black'><b>" & idx.ToString & "</b></font></td>"
                Next
                html &= "</tr>"
                Dim RowNo As Integer = 1
                For Each ky In TimeTableList.List(icnt)
                    If RowNo = 1 Then html &= "<tr align='center'>"
                    html &= "<td nowrap bgcolor='white'>"
                    Dim gs As MatchResult.GameStatus
                    ' An empty key is a blank slot. It is treated as status None and prints no
                    ' text.
                    If ky.Key = "" Then
                        gs = MatchResult.GameStatus.None
                    Else
                        gs = MatchResults.GetGameStat(ky.Key)
                    End If
                    Dim Fontcolor As String = "black"
                    ' At start every key is black. Otherwise finished matches are grey, games
                    ' in play are blue, empty slots are blank, and any other states are white.
                    If blStart = False Then
                        Select Case gs
                            Case MatchResult.GameStatus.GameFinished, MatchResult.GameStatus.DropOut
                                Fontcolor = "lightgrey"
                            Case MatchResult.GameStatus.None, MatchResult.GameStatus.NotStart, MatchResult.GameStatus.CantInput
                                Fontcolor = "black"
                            Case MatchResult.GameStatus.OnGame
                                Fontcolor = "blue"
                            Case Else
                                Fontcolor = "white"
                        End Select
                    End If
                    html &= "<font color='" & Fontcolor & "'>" & ky.Key & "</font></td>"
                    If RowNo = Court Then
                        html &= "</tr>"
                        RowNo = 0
                    End If
                    RowNo += 1
                Next
                If RowNo <> 1 Then html &= "</tr>"
                html &= "</table>"
            Catch ex As Exception
                EventManage.Common.Log("HTML:" & ex.Message, "UploadTimetable", False, Nothing)
                Message = "WEB用のタイムテーブル作成中にエラーが発生しました"
                Return False
            End Try

            Try
                Dim sw As New System.IO.StreamWriter(EventManage.Common.EventDir & "\" & file, False, EventManage.Common.ste)
                sw.Write(html)
                sw.Close()
            Catch ex As Exception
                EventManage.Common.Log(file & ":" & ex.Message, "UploadTimetable", False, Nothing)
                Message = "WEB用のタイムテーブル保存中にエラーが発生しました"
                Return False
            End Try
        Next

        'Page作成
        Dim ps As Process
        ' Each run finishes before the next starts and before the upload. Exit codes are not
        ' checked. The program is named by its real path (Mono looks for its libraries beside it).
        ps = Process.Start(System.IO.Path.Combine(EventManage.Common.AppDir, "ResultInput.exe"),
                           """" & EventManage.Common.EventDir & """ " & CStr(IIf(blStart, 3, 4)))
        ps.WaitForExit()

        ps = Process.Start(System.IO.Path.Combine(EventManage.Common.AppDir, "ResultInput.exe"),
                           """" & EventManage.Common.EventDir & """ " & CStr(IIf(blStart, 5, 6)))
        ps.WaitForExit()

        'URLのアップロード
        Return CallUpload(IIf(SndPng, IIf(blStart, 1, 2), IIf(blStart, 3, 4))) = 0

    End Function

    ''' <summary>
    ''' Starts the upload program with the event folder, the type and an inherited pipe handle.
    ''' Message is set to the first line from the pipe, or, if the pipe gives none, the first line
    ''' of standard output, which can leave it Nothing. It returns the child's exit code.
    ''' </summary>
    Public Function CallUpload(ByVal type As Integer) As Integer
        '終了コードを返す
        Dim ps As New Process
        Message = ""

        ' Redirecting standard output requires UseShellExecute = False.
        ps.StartInfo.UseShellExecute = False
        ' Under Mono the path needs its real separator (the child looks for its libraries beside
        ' it), and the child can't open the pipe and writes its message to the standard output.
        ps.StartInfo.FileName = System.IO.Path.Combine(EventManage.Common.AppDir, "UploadFile.exe")
        ps.StartInfo.RedirectStandardOutput = True
        ps.StartInfo.StandardOutputEncoding = EventManage.Common.ste

        Using server As New System.IO.Pipes.AnonymousPipeServerStream(IO.Pipes.PipeDirection.In, IO.HandleInheritability.Inheritable)
            ps.StartInfo.Arguments = """" & EventManage.Common.EventDir & """ " & CStr(type) & " " & server.GetClientHandleAsString()
            ps.Start()

            ' Releasing this process's copy of the client handle lets the read below see end of
            ' stream once the child closes its end. Without it, ReadLine could wait forever.
            server.DisposeLocalCopyOfClientHandle()

            Try
                ' Disposing the reader also disposes the pipe stream; the outer Using disposing it
                ' again is harmless.
                Using sr As New System.IO.StreamReader(server)
                    Message = sr.ReadLine()
                End Using
                If Message Is Nothing Then Message = ps.StandardOutput.ReadLine()
            Catch e As System.IO.IOException
                EventManage.Common.Log("Pipe:" & e.Message, "CallUpload", False, Nothing)
            End Try
        End Using

        ' ExitCode can only be read after the process has exited, so WaitForExit must come first.
        ps.WaitForExit()
        Dim rtn As Integer = ps.ExitCode
        ps.Close()

        Return rtn
    End Function
#End Region

End Module
