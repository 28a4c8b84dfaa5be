' Connects a remote server to the tournament result data. Pushed client messages update match
' results, court assignments and printing, and client requests are answered with text built from
' CRLF-separated lines of comma fields. Open creates the RemoteServer and registers two handlers:
' SetGameResult for pushed data and ReturnText for requests. If opening fails, Open drops the
' server. SendMessage pushes data to a client type and builds some payloads through ReturnText.
' Every method works through the single sv field. It is Nothing until Open succeeds and again
' after a failed open, and while it is Nothing, SendMessage sends nothing.
Imports EventClass
Imports EventClassResult

Public Class Network
    ''' <summary>
    ''' The one server instance shared by every method. isEnable reports whether it is set, and
    ''' Close, SendMessage and ReOpen act on it.
    ''' </summary>
    Private sv As RemoteServer

    Public Sub New()
        sv = Nothing
    End Sub
    ''' <summary>
    ''' Both handlers are registered before sv.Open, so they are attached by the time the server
    ''' starts. If opening fails, the server is closed and set to Nothing so that isEnable reads
    ''' False. The function returns True only when sv.Open succeeded.
    ''' </summary>
    Public Function Open() As Boolean
        sv = New RemoteServer(ResultMain.Mainform)
        sv.SetPutDelegate(AddressOf SetGameResult)
        sv.SetGetDelegate(AddressOf ReturnText)
        If sv.Open() = False Then
            sv.Close()
            sv = Nothing
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Declared without an As clause, so it returns an Object holding a Boolean. It stays True
    ''' after Close, because Close shuts the server but does not clear sv.
    ''' </summary>
    Public ReadOnly Property isEnable()
        Get
            Return sv IsNot Nothing
        End Get
    End Property
    ''' <summary>
    ''' Reuses the same RemoteServer object after Close, so the handlers registered in Open remain
    ''' attached. A failed restart discards the server and shows a message box. A successful restart
    ''' with tablet networking enabled also runs ResultMain.ExecGateway.
    ''' </summary>
    Public Sub ReOpen()
        Close()
        If sv.Open() = False Then
            sv.Close()
            sv = Nothing
            MsgBox("再起動に失敗しました", MsgBoxStyle.Information)
        Else
            If setting.NetworkTablet Then
                ResultMain.ExecGateway()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Acts only when the network setting is on and a server exists. Empty Resultput messages go to
    ''' the gateway (in tablet mode) and to result clients (when a sub timetable exists) before
    ''' sv.Close, because SendMessage needs the server that is about to close.
    ''' </summary>
    Public Sub Close()
        If setting.Network AndAlso sv IsNot Nothing Then
            If setting.NetworkTablet Then
                SendMessage(DataType.Resultput, clsRemoteClient.ClientType.Gateway, "")
            End If
            If ResultMain.Mainform.ttSub IsNot Nothing Then
                SendMessage(DataType.Resultput, clsRemoteClient.ClientType.ResultClient, "")
            End If
            If setting.Log Then Common.Log("RemoteServer.Close()", MyClass.GetType.Assembly.GetName.Name & ":Network", False)
            sv.Close()
        End If
    End Sub
    ''' <summary>
    ''' Handler for data pushed by clients. The message is split into lines on CRLF, and what each
    ''' line means depends on type and, for Resultput, on the code in the first line. Every
    ''' exception is caught and logged together with the raw message.
    ''' </summary>
    Private Sub SetGameResult(ByVal ClientType As String, ByVal type As DataType, ByVal message As String)
        Dim values() As String = message.Split(New String() {vbCrLf}, StringSplitOptions.None)

        If setting.Log Then Common.Log(ClientType & ":" & type.ToString & vbCrLf & message, _
                                       MyClass.GetType.Assembly.GetName.Name & ":SetGameResult", False)
        Try
            Select Case type
                Case DataType.Resultput
                    ' The first line is a command code. 1 and 2 set a player of a team sub-game, 3
                    ' sends printable sheet text back, 4 replies "0", and 5 moves a match to
                    ' another court. Any other code does nothing.
                    Select Case values(0)
                        Case "1", "2"
                            Dim dt() As String = values(2).Split(","c)

                            Dim mr As MatchTeamResultDetail = _
                                EventClassResult.EventClassResult.MatchResults.Item(values(1)).TeamResult.Items(CInt(dt(0)))

                            If dt(1) = "0" Then
                                If values(0) = "1" Then
                                    mr.Player0(CInt(dt(2))) = CInt(values(3))
                                Else
                                    mr.MCPlayer0(CInt(dt(2))) = CInt(values(3))
                                End If
                            ElseIf dt(1) = "1" Then
                                If values(0) = "1" Then
                                    mr.Player1(CInt(dt(2))) = CInt(values(3))
                                Else
                                    mr.MCPlayer1(CInt(dt(2))) = CInt(values(3))
                                End If
                            End If
                            ' The whole team result is written after every player change,
                            ' including the no-op case.
                            EventClassResult.EventClassResult.MatchResults.Item(values(1)).TeamResult.WriteConfig()

                        Case "3"
                            Dim str As String
                            ' Event types above zero get one score sheet text, built with the
                            ' match's court number in the sub timetable. Other types get team
                            ' order sheet text from PrintTeamParaStr. Every reply starts with the
                            ' code line.
                            If EventClassResult.EventClassResult.EventClasses.Item(EventClassResult.EventClassResult.MatchResults.Item(values(1)).ClassName).type > 0 Then
                                str = EventClassResult.EventClassResult.PrintScoreSheetStr(values(1), ResultMain.Mainform.ttSub.GetCourtNum(values(1)), True)
                                SendMessage(DataType.Resultput, clsRemoteClient.ClientType.ResultClient, values(0) & vbCrLf & str)
                            Else
                                Dim Umpire As String = EventClassResult.EventClassResult.MatchResults.Item(values(1)).strUmpire(0)
                                Dim index As Integer = -1
                                If values.Length > 2 Then
                                    Dim dt() As String = values(2).Split(","c)
                                    Umpire = dt(0)
                                    If dt.Length > 1 AndAlso IsNumeric(dt(1)) = True Then
                                        index = CInt(dt(1))
                                    End If
                                End If
                                If index = -1 Then
                                    For i As Integer = 0 To EventClassResult.EventClassResult.EventClasses.Item(EventClassResult.EventClassResult.MatchResults.Item(values(1)).ClassName).TeamGame.Count - 1
                                        str = values(0) & vbCrLf & EventClassResult.EventClassResult.PrintTeamParaStr(Umpire, values(1), i)
                                        SendMessage(DataType.Resultput, clsRemoteClient.ClientType.ResultClient, str)
                                    Next
                                Else
                                    str = values(0) & vbCrLf & EventClassResult.EventClassResult.PrintTeamParaStr(Umpire, values(1), index)
                                    SendMessage(DataType.Resultput, clsRemoteClient.ClientType.ResultClient, str)
                                End If
                            End If
                        Case "4"
                            SendMessage(DataType.Resultput, clsRemoteClient.ClientType.ResultClient, "0")
                        Case "5"
                            Dim cols() = values(1).Split(","c)
                            If cols.Length >= 2 AndAlso IsNumeric(cols(1)) = True Then
                                Dim ttArena = IIf(ResultMain.Mainform.ttMain.GetCourtNum(cols(0)) > 0, ResultMain.Mainform.ttMain, ResultMain.Mainform.ttSub)
                                ttArena.CourtNoChange(cols(0), CInt(cols(1)))
                            End If
                    End Select
                Case DataType.Detailput
                    'データの設定
                    If EventClassResult.EventClassResult.EventClasses.Item(EventClassResult.EventClassResult.MatchResults.Item(values(0)).ClassName).type = EventClass.TYPE_TEAM Then
                        'チーム戦
                        If values(1) = "" Then
                            ' An empty index means a whole-match result: the later lines shift up
                            ' one slot and the array shrinks by one. Example:
                            ' {"G","","3:1","a,b,0,c"} becomes {"G","3:1","a,b,0,c"}, and
                            ' execution falls through to the general result code below.
                            values(1) = values(2)
                            If values.Length > 3 Then
                                values(2) = values(3)
                            End If
                            ReDim Preserve values(values.Length - 2)
                        Else
                            Dim mr As MatchTeamResultDetail = _
                                EventClassResult.EventClassResult.MatchResults.Item(values(0)).TeamResult.Items(CInt(values(1)))
                            Dim result()() As Integer = Nothing
                            Dim dt() As String
                            If values(2) <> "" Then
                                dt = values(2).Split(","c)
                                ReDim Preserve result(dt.Length - 1)
                                For i As Integer = 0 To dt.Length - 1
                                    Dim sc() As String = dt(i).Split(":"c)
                                    result(i) = New Integer() {CInt(sc(0)), CInt(sc(1))}
                                Next
                            End If
                            mr.SetResult(result)
                            If values.Length > 3 Then
                                dt = values(3).Split(","c)
                                If dt.Length > 3 Then
                                    If IsNumeric(dt(2)) = False Then
                                        dt(2) = "0"
                                    End If
                                    mr.SetGameInfo(dt(0), dt(1), CInt(dt(2)), New String() {dt(3)}, Nothing)
                                End If
                            End If
                            EventClassResult.EventClassResult.MatchResults.Item(values(0)).TeamResult.WriteConfig()
                            Exit Select
                        End If
                    End If
                    ' An empty results line clears the result by passing Nothing. WriteResult, and
                    ' WriteConfig2 when SetResult returned True, run only when a game info line
                    ' with at least four fields follows.
                    Dim ret As Boolean = False
                    If values(1) = "" Then
                        ret = EventClassResult.EventClassResult.MatchResults.SetResult(values(0), Nothing)
                    Else
                        Dim dt() As String = values(1).Split(","c)
                        Dim result(dt.Length - 1)() As Integer
                        For i As Integer = 0 To dt.Length - 1
                            Dim sc() As String = dt(i).Split(":"c)
                            result(i) = New Integer() {CInt(sc(0)), CInt(sc(1))}
                        Next
                        ret = EventClassResult.EventClassResult.MatchResults.SetResult(values(0), result)
                    End If
                    If values.Length > 2 Then
                        Dim dt() As String = values(2).Split(","c)
                        If dt.Length > 3 Then
                            If IsNumeric(dt(2)) = False Then
                                dt(2) = "0"
                            End If
                            ' Holds the fourth field and an optional fifth field, which stays
                            ' empty when absent.
                            Dim info() As String = {dt(3), ""}
                            If dt.Length > 4 Then
                                info(1) = dt(4)
                            End If
                            EventClassResult.EventClassResult.MatchResults.SetGameInfo(values(0), dt(0), dt(1), CInt(dt(2)), info, Nothing)
                            EventClassResult.EventClassResult.MatchResults.WriteResult(values(0))
                            If ret Then
                                EventClassResult.EventClassResult.MatchResults.WriteConfig2()
                            End If
                        End If
                    End If
                ' SetGameStatus and GetNextGame pushes take no action here, because Visual Basic
                ' cases do not fall through into the following case.
                Case DataType.SetGameStatus
                Case DataType.SetGameNumber
                    Dim cols() As String = values(0).Split(","c)
                    Dim stat As MatchResult.GameStatus = CType(CInt(cols(1)), MatchResult.GameStatus)
                    If stat = MatchResult.GameStatus.None Then
                        MsgBox(cols(0) & "の試合状況を変更できません", MsgBoxStyle.Critical)
                    Else
                        ' True when the match is being finished, or when a finished match is reset
                        ' to NotStart. In both cases court occupancy is not checked through
                        ' SetCourtOnGame.
                        Dim skipCourt As Boolean = stat = MatchResult.GameStatus.GameFinished OrElse _
                            (EventClassResult.EventClassResult.MatchResults.GetGameStat(cols(0)) = MatchResult.GameStatus.GameFinished AndAlso stat = MatchResult.GameStatus.NotStart)
                        ' The match is looked up in the main timetable first, then in the sub
                        ' timetable. For a sub-arena court with EnableTablet, a ResultClient
                        ' request is not applied locally. Instead the gateway is told: a NotStart
                        ' match goes out as GetNextGame with its detail text, and an OnGame match
                        ' as SetGameNumber.
                        Dim court As Integer = ResultMain.Mainform.ttMain.GetCourtNum(cols(0))
                        Dim arena As ResultTimeTable = Nothing
                        If court > 0 Then
                            arena = ResultMain.Mainform.ttMain
                        Else
                            court = ResultMain.Mainform.ttSub.GetCourtNum(cols(0))
                            If court > 0 Then
                                arena = ResultMain.Mainform.ttSub
                                If Not skipCourt AndAlso ClientType = "ResultClient" AndAlso _
                                    CType(arena.DataGridView1.Columns(court - 1), EventClassResult.DataGridViewCourtColumn).EnableTablet Then
                                    ' The "S/n" court name uses the same format the Network and
                                    ' GetNextGame cases parse.
                                    Dim courtName As String = "S/" & court.ToString()
                                    Select Case EventClassResult.EventClassResult.MatchResults.GetGameStat(cols(0))
                                        Case MatchResult.GameStatus.NotStart
                                            SendMessage(DataType.GetNextGame, clsRemoteClient.ClientType.Gateway, courtName, cols(0))
                                        Case MatchResult.GameStatus.OnGame
                                            SendMessage(DataType.SetGameNumber, clsRemoteClient.ClientType.Gateway, courtName, cols(0))
                                    End Select
                                    ' Clearing arena skips the local status update below.
                                    arena = Nothing
                                End If
                            End If
                        End If
                        If arena IsNot Nothing Then
                            ' The status is stored only when skipCourt is set or SetCourtOnGame
                            ' accepts the change. The first switch to OnGame records the start
                            ' time as HH:mm. Then the match is written and its cell is refreshed.
                            If skipCourt OrElse arena.SetCourtOnGame(court, stat = MatchResult.GameStatus.OnGame) Then
                                EventClassResult.EventClassResult.MatchResults.Item(cols(0)).GameStat = stat
                                If stat = MatchResult.GameStatus.OnGame AndAlso EventClassResult.EventClassResult.MatchResults.Item(cols(0)).tmGameStart = "" Then
                                    EventClassResult.EventClassResult.MatchResults.Item(cols(0)).tmGameStart = Now.ToString("HH:mm")
                                End If
                                EventClassResult.EventClassResult.MatchResults.WriteResult(cols(0))
                                arena.UpdateCell(cols(0))
                            End If
                        End If
                    End If
                Case DataType.GetNextGame
                Case DataType.Network
                    Dim cols() As String = values(0).Split(","c)
                    Dim court() As String = cols(0).Split("/"c)
                    If court(0) = "M" Then
                        ResultMain.Mainform.ttMain.SetCourttoTablet(CInt(court(1)), cols(1) = "1")
                    ElseIf court(0) = "S" Then
                        ResultMain.Mainform.ttSub.SetCourttoTablet(CInt(court(1)), cols(1) = "1")
                    End If
            End Select
        Catch ex As Exception
            ' Only Detailput failures are shown to the operator. All failures are logged.
            If type = DataType.Detailput Then
                MsgBox("クライアントとの通信でエラーが発生しました", MsgBoxStyle.Critical, "クライアントからの結果入力")
            End If
            Common.Log(type.ToString() & ":" & ex.Message & vbCrLf & message, MyClass.GetType.Assembly.GetName.Name & ":SetGameResult")
        End Try
    End Sub

    ''' <summary>
    ''' Handler for client requests, also called by SendMessage and recursively by the GetNextGame
    ''' case. On any exception it returns "error", CRLF and the message text instead of throwing, so
    ''' callers check for that first line.
    ''' </summary>
    Public Function ReturnText(ByVal type As DataType, ByVal parm As String) As String
        Dim ret As String = ""
        If setting.Log Then Common.Log(type.ToString() & vbCrLf & parm, MyClass.GetType.Assembly.GetName.Name & ":ReturnText", False)
        Try
            Select Case type
                Case DataType.Detailput
                    ' parm is the game number, and the part before its first hyphen is the event
                    ' class key; for example, "MS-12" looks up class "MS". Both players must be
                    ' nonzero, otherwise an error is returned.
                    If EventClassResult.EventClassResult.MatchResults.Item(parm) Is Nothing Then
                        Throw New Exception(parm & ":試合が見つかりません")
                    End If
                    Dim cols() As String = parm.Split("-"c)
                    Dim ev = EventClassResult.EventClassResult.EventClasses.Item(cols(0))
                    Dim player0 As Integer = EventClassResult.EventClassResult.MatchResults.GetPlayers(parm, 0, True)
                    Dim player1 As Integer = EventClassResult.EventClassResult.MatchResults.GetPlayers(parm, 1, True)
                    ret = ev.type & "," & parm & "," & ev.EventName & ","
                    If player0 = 0 OrElse player1 = 0 Then
                        Throw New Exception(parm & ":対戦者／チームが確定していません")
                    ElseIf ev.type = EventClass.TYPE_TEAM Then
                        ' The team event header continues with 1 or 0 for dropper >= 0, the
                        ' default max point and the sub-game count. One line per sub-game follows,
                        ' then for each team a name/member-count line and one line per member.
                        ret &= IIf(EventClassResult.EventClassResult.MatchResults.Item(parm).dropper >= 0, "1,", "0,") _
                             & setting.defaultmaxpoint & "," & _
                             ev.TeamGame.Count.ToString & vbCrLf
                        For i = 0 To ev.TeamGame.Count - 1
                            ret &= ev.TeamGame.Point(i).ToString & "," & _
                                   ev.TeamGame.Games(i).ToString & "," & _
                                   ev.TeamGame.GameType(i).ToString & "," & _
                                   ev.TeamGame.GameKind(i) & "," & _
                                   ev.TeamGame.MaxPoint(i) & "," & _
                                   ev.TeamGame.GameName(i) & vbCrLf
                        Next
                        For i = 0 To 1
                            Dim tm As Entrant = IIf(i = 0, EventClassResult.EventClassResult.Entrants.Item(player0), _
                                                           EventClassResult.EventClassResult.Entrants.Item(player1))
                            ret &= tm.TeamName & "," & tm.Values.Count.ToString & vbCrLf
                            For Each ply In tm.Values
                                ret &= ply.Key.ToString & "," & ply.Value(0) & "," & _
                                                        ply.Value(1) & "," & _
                                                        ply.Value(2) & vbCrLf
                            Next
                        Next
                        ' A missing team result is created from the event's TeamGame and stored on
                        ' the match, so the item loop below has entries.
                        If EventClassResult.EventClassResult.MatchResults.Item(parm).TeamResult Is Nothing Then
                            EventClassResult.EventClassResult.MatchResults.Item(parm).TeamResult = New MatchTeamResult(parm, ev.TeamGame)
                        End If
                        With EventClassResult.EventClassResult.MatchResults.Item(parm).TeamResult
                            ' An umpire/count line follows, then four lines per sub-game: side 0
                            ' players, side 1 players, points, and start/end/shuttles.
                            ret &= EventClassResult.EventClassResult.MatchResults.Item(parm).strUmpire(0) & "," & ev.TeamGame.Count.ToString & vbCrLf
                            For i = 0 To ev.TeamGame.Count - 1
                                ' A second player (doubles) is appended only when the array has
                                ' more than one element.
                                ret &= .Items(i).Player0(0).ToString
                                If .Items(i).Player0.Length > 1 Then ret &= "," & .Items(i).Player0(1).ToString
                                ret &= "," & .Items(i).MCPlayer0(0).ToString
                                If .Items(i).MCPlayer0.Length > 1 Then ret &= "," & .Items(i).MCPlayer0(1).ToString
                                ret &= vbCrLf
                                ret &= .Items(i).Player1(0).ToString
                                If .Items(i).Player1.Length > 1 Then ret &= "," & .Items(i).Player1(1).ToString
                                ret &= "," & .Items(i).MCPlayer1(0).ToString
                                If .Items(i).MCPlayer1.Length > 1 Then ret &= "," & .Items(i).MCPlayer1(1).ToString
                                ret &= vbCrLf
                                ret &= Common.Join(.Items(i).PointString(False)) & vbCrLf
                                ret &= .Items(i).tmGameStart & "," & .Items(i).tmGameEnd & "," & .Items(i).NumofShuttles.ToString() & vbCrLf
                            Next
                        End With
                    Else
                        ' GetPointStr gives slash-separated fields, which are emitted in the order
                        ' 0, 2, 1 followed by the court. The court is "M/n" when the main
                        ' timetable has it, otherwise "S/" plus the sub timetable's number as
                        ' returned.
                        Dim dt() As String = EventClassResult.EventClassResult.EventClasses.GetPointStr(parm).Split("/"c)
                        Dim c = ResultMain.Mainform.ttMain.GetCourtNum(parm)
                        Dim ct As String = "M/"
                        If c > 0 Then
                            ct &= c
                        Else
                            ct = "S/" & ResultMain.Mainform.ttSub.GetCourtNum(parm)
                        End If
                        ret &= dt(0) & "," & dt(2) & "," & dt(1) & "," & ct & vbCrLf
                        ' A failed entrant lookup is swallowed, so a player line may be partial or
                        ' empty, but the following CRLF still keeps the line count fixed. Type 2
                        ' appends the second player's fields.
                        Try
                            ret &= EventClassResult.EventClassResult.Entrants.Item(player0).name1 & "," & _
                                   EventClassResult.EventClassResult.Entrants.Item(player0).kana1 & "," & _
                                   EventClassResult.EventClassResult.Entrants.Item(player0).team1
                            If ev.type = 2 Then
                                ret &= "," & EventClassResult.EventClassResult.Entrants.Item(player0).name2 & "," & _
                                       EventClassResult.EventClassResult.Entrants.Item(player0).kana2 & "," & _
                                       EventClassResult.EventClassResult.Entrants.Item(player0).team2
                            End If
                        Catch
                        End Try

                        ret &= vbCrLf
                        Try
                            ret &= EventClassResult.EventClassResult.Entrants.Item(player1).name1 & "," & _
                                   EventClassResult.EventClassResult.Entrants.Item(player1).kana1 & "," & _
                                   EventClassResult.EventClassResult.Entrants.Item(player1).team1
                            If ev.type = 2 Then
                                ret &= "," & EventClassResult.EventClassResult.Entrants.Item(player1).name2 & "," & _
                                       EventClassResult.EventClassResult.Entrants.Item(player1).kana2 & "," & _
                                       EventClassResult.EventClassResult.Entrants.Item(player1).team2
                            End If
                        Catch
                        End Try
                        ' Ends with the point line, using the first GetPointStr field, then start,
                        ' end, shuttles and both umpires.
                        ret &= vbCrLf & Common.Join(EventClassResult.EventClassResult.MatchResults.Item(parm).PointString(True, dt(0))) & vbCrLf
                        ret &= EventClassResult.EventClassResult.MatchResults.Item(parm).tmGameStart & "," & EventClassResult.EventClassResult.MatchResults.Item(parm).tmGameEnd & ","
                        ret &= EventClassResult.EventClassResult.MatchResults.Item(parm).NumofShuttles.ToString & ","
                        ret &= EventClassResult.EventClassResult.MatchResults.Item(parm).strUmpire(0) & ","
                        ret &= EventClassResult.EventClassResult.MatchResults.Item(parm).strUmpire(1)
                    End If
                Case DataType.SetGameStatus
                    Dim values() As String = parm.Split(New String() {vbCrLf}, StringSplitOptions.None)
                    parm = values(0)
                    Dim dt2 As String = ""
                    If values.Length > 1 Then
                        dt2 = values(1)
                    End If

                    If parm <> "1" AndAlso parm <> "2" Then
                    Else
                        Dim tt As TimeTableCollection = EventClassResult.EventClassResult.TimeTableList
                        Dim c As Integer = 0
                        If parm = "1" Then c = tt.MainArenaCourt Else c = tt.SubArenaCourt
                        ' The header holds court count, start hour, start minute, GameTerm, arena,
                        ' echoed text, font size and the print position and rate. Each timetable
                        ' entry then adds "key,value,status", and empty keys add ",,None".
                        ret = c.ToString & "," & tt.dtTime.Hour & "," & tt.dtTime.Minute & "," & tt.GameTerm & "," & parm & "," & dt2 & "," & Common.NormalFont.Size & "," & _
                            setting.PrintPosScoreSub.X & "/" & setting.PrintPosScoreSub.Y & "/" & setting.PrintRateScoreSub & vbCrLf

                        For Each dt In EventClassResult.EventClassResult.TimeTableList.List(CInt(parm))
                            If dt.Key = "" Then
                                ret &= ",," & MatchResult.GameStatus.None & vbCrLf
                            Else
                                Dim s = EventClassResult.EventClassResult.MatchResults.GetGameStat(dt.Key)
                                ret &= dt.Key & "," & dt.Value & "," & s & vbCrLf
                            End If
                        Next
                    End If
                Case DataType.SetGameNumber
                    ' parm picks the arena used for court numbers. Every OnGame match adds
                    ' "name,gameno,place,role" lines for its players, umpires and linesmen.
                    If parm <> "1" AndAlso parm <> "2" Then
                    Else
                        Dim values() As MatchResult = EventClassResult.EventClassResult.MatchResults.GetMatchByStat(MatchResult.GameStatus.OnGame)
                        For n As Integer = 0 To values.Length - 1
                            Dim c = IIf(parm = "1", ResultMain.Mainform.ttMain, ResultMain.Mainform.ttSub).GetCourtNum(values(n).GameNo)
                            ' A court number of 0 in the requested arena means the match is placed
                            ' in the other arena, so that arena's label is used instead.
                            Dim name = IIf(c = 0, IIf(parm = "1", "サブ", "メイン"), c.ToString)
                            For p = 0 To 1
                                Dim index = EventClassResult.EventClassResult.MatchResults.GetPlayers(values(n).GameNo, p, False)
                                ' LongName slots 1 and 2 cover both members of a pair, and empty
                                ' names are skipped.
                                For i = 1 To 2
                                    If EventClassResult.EventClassResult.Entrants.Item(index).LongName(i) <> "" Then
                                        ret &= EventClassResult.EventClassResult.Entrants.Item(index).LongName(i) & "," & values(n).GameNo & ","
                                        ret &= name & ",試合中" & vbCrLf
                                    End If
                                Next
                            Next
                            For i = 0 To 1
                                If EventClassResult.EventClassResult.MatchResults.Item(values(n).GameNo).strUmpire(i) <> "" Then
                                    ret &= EventClassResult.EventClassResult.MatchResults.Item(values(n).GameNo).strUmpire(i) & "," & values(n).GameNo & ","
                                    ret &= name & ",主審" & vbCrLf
                                End If
                                If EventClassResult.EventClassResult.MatchResults.Item(values(n).GameNo).strLinesman(i) <> "" Then
                                    ret &= EventClassResult.EventClassResult.MatchResults.Item(values(n).GameNo).strLinesman(i) & "," & values(n).GameNo & ","
                                    ret &= name & ",線審" & vbCrLf
                                End If
                            Next
                        Next
                    End If
                Case DataType.Network
                    ' Replies with "main/sub" court counts, then the tablet password line.
                    ret &= EventClassResult.EventClassResult.TimeTableList.MainArenaCourt.ToString & "/" & _
                        EventClassResult.EventClassResult.TimeTableList.SubArenaCourt.ToString & vbCrLf
                    ret &= setting.TabletPassword
                Case DataType.GetNextGame
                    ' parm has the form "M/3" or "S/2". The timetable returns either a game number
                    ' or error text, and a game number is expanded into the Detailput text.
                    ' Unknown prefixes keep the default error. The reply always starts with parm.
                    Dim cols() = parm.Split("/"c)
                    ret = "error" & vbCrLf & "Court is not found."
                    Try
                        If (cols(0) = "M") Then
                            ret = ResultMain.Mainform.ttMain.GetNextGame(CInt(cols(1)))
                        ElseIf cols(0) = "S" Then
                            ret = ResultMain.Mainform.ttSub.GetNextGame(CInt(cols(1)))
                        End If
                        If ret.StartsWith("error" & vbCrLf) = False Then
                            ret = Me.ReturnText(DataType.Detailput, ret)
                        End If
                    Catch ex As Exception
                        ret = "error" & vbCrLf & ex.Message
                    End Try
                    ret = parm & vbCrLf & ret
                Case DataType.Resultput
                    ' The first line's code is echoed. Code 1 returns the member list, code 3
                    ' prints and reports the outcome, and other codes return only the code line.
                    Dim cols() As String = parm.Split(New String() {vbCrLf}, StringSplitOptions.None)
                    ret = cols(0) & vbCrLf
                    Select Case cols(0)
                        Case "1"
                            ret &= GetMemberList()
                        Case "3"
                            Dim parms() As String = cols(1).Split(","c)
                            Dim gameno As String = parms(0)
                            Dim ret2 As Integer = 0
                            Dim values As Boolean
                            ret &= cols(1) & vbCrLf
                            If EventClassResult.EventClassResult.MatchResults.ContainsKey(gameno) = False Then
                                Throw New Exception(cols(0) & ":" & cols(1) & ":試合が見つかりません")
                            ElseIf EventClassResult.EventClassResult.EventClasses.Item(EventClassResult.EventClassResult.MatchResults.Item(gameno).ClassName).type > 0 Then
                                If ResultMain.Mainform.ttMain.GetCourtNum(gameno) > 0 Then
                                    ret2 = IIf(ResultMain.Mainform.ttMain.PrintScoreSheet(gameno, ResultMain.Mainform.ttMain.GetCourtNum(gameno)), 1, 0)
                                ElseIf ResultMain.Mainform.ttSub.GetCourtNum(gameno) > 0 Then
                                    ret2 = IIf(ResultMain.Mainform.ttSub.PrintScoreSheet(gameno, ResultMain.Mainform.ttSub.GetCourtNum(gameno)), 1, 0)
                                Else
                                    Throw New Exception(cols(0) & ":" & cols(1) & ":試合が見つかりません")
                                End If
                            Else
                                Dim Umpire As String = EventClassResult.EventClassResult.MatchResults.Item(gameno).strUmpire(0)
                                Dim index As Integer = -1
                                If cols.Length > 2 AndAlso IsNumeric(cols(2)) = True Then
                                    index = CInt(cols(2))
                                End If
                                ' ret2 starts from the first sheet's outcome and becomes 2 as soon
                                ' as a later sheet differs. For example, True, False, True gives
                                ' 1, then 2, and stays 2. All False stays 0.
                                If index = -1 Then
                                    For i As Integer = 0 To EventClassResult.EventClassResult.EventClasses.Item(EventClassResult.EventClassResult.MatchResults.Item(gameno).ClassName).TeamGame.Count - 1
                                        values = EventClassResult.EventClassResult.PrintTeamPara(Umpire, gameno, i)
                                        If i = 0 Then
                                            ret2 = IIf(values, 1, 0)
                                        ElseIf ret2 = 0 AndAlso values = True OrElse ret2 = 1 AndAlso values = False Then
                                            ret2 = 2
                                        End If
                                    Next
                                Else
                                    ret2 = IIf(EventClassResult.EventClassResult.PrintTeamPara(Umpire, gameno, index), 1, 0)
                                End If
                            End If
                            If ret2 = 0 Then
                                Throw New Exception(cols(0) & ":" & cols(1) & ":印刷できませんでした")
                            Else
                                ret &= ret2.ToString
                            End If
                    End Select
            End Select
        Catch ex As Exception
            ret = "error" & vbCrLf & ex.Message
            Common.Log(type.ToString & ":" & ex.Message & vbCrLf & parm, MyClass.GetType.Assembly.GetName.Name & ":ReturnText")
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' The payload depends on type. GetNextGame sends message plus the Detailput text for parm,
    ''' SetGameNumber sends "message,parm", SetGameStatus sends ReturnText for parm and ignores
    ''' message, and Resultput sends message unchanged. Any other type sends an empty payload.
    ''' </summary>
    Public Sub SendMessage(ByVal type As DataType, ByVal ClientType As clsRemoteClient.ClientType, ByVal message As String, _
                           Optional ByVal parm As String = "")
        If sv IsNot Nothing Then
            Dim values As String = ""
            Select Case type
                Case DataType.GetNextGame
                    values = message & vbCrLf & ReturnText(DataType.Detailput, parm)
                Case DataType.SetGameNumber
                    values = message & "," & parm
                Case DataType.SetGameStatus
                    values = ReturnText(DataType.SetGameStatus, parm)
                Case DataType.Resultput
                    values = message
            End Select
            sv.SendtoClient(type, values, ClientType)
        End If
    End Sub
    ''' <summary>
    ''' Builds one line per named player slot (1 and 2) of each entrant that has at least one match.
    ''' Each line holds the entrant number, the name and the katakana-converted reading with full-
    ''' and half-width spaces and commas removed, the trimmed third value, and then every game
    ''' number followed by a comma.
    ''' </summary>
    Private Function GetMemberList() As String
        Dim ret As String = ""

        Try
            For Each ems As Entrant In EventClassResult.EventClassResult.Entrants.Values
                Dim lst = EventClassResult.EventClassResult.MatchResults.AllGamenoFromEntrant(ems.no)
                If lst.Count = 0 Then Continue For
                For i = 1 To 2
                    If ems.Value(i)(0) <> "" Then
                        ret &= ems.no.ToString() & ","
                        ret &= ems.Value(i)(0).Trim.Replace("　", "").Replace(" ", "").Replace(",", "") & ","
                        ret &= StrConv(ems.Value(i)(1).Trim.Replace("　", "").Replace(" ", "").Replace(",", ""), VbStrConv.Katakana) & ","
                        ret &= ems.Value(i)(2).Trim & ","
                        For Each s In lst
                            ret &= s & ","
                        Next
                        ret &= vbCrLf
                    End If
                Next
                lst.Clear()
            Next
        Catch ex As Exception
            ' An error stops the loop, and the text built so far is still returned.
            Common.Log("", MyClass.GetType.Assembly.GetName.Name & ":GetMemberList", , ex)
        End Try
        Return ret
    End Function
End Class
