' Relays traffic between a server connection (rcRemote) and tablet clients (tcUdp), keeping one
' CourtInfo per court in dicCourt under keys such as "M/1" or "S/2". The constructor registers a
' handler for each server DataType and asks for the court list, which GetCourt turns into dicCourt
' using the saved config and the server's password. Tablet events update a court's status and
' battery and then send requests to the server, whose replies arrive through the registered
' delegates and are passed on to the matching tablet. Operator messages go to the Manage window
' when it is open and to a tray balloon otherwise.
Imports System.IO

Public Class Gateway

    ''' <summary>
    ''' Threshold given to every CourtInfo; BatteryChange alerts once the reported level is at or
    ''' below it, so 15 triggers and 16 does not.
    ''' </summary>
    Private Const BatteryAlarm As Integer = 15
    ''' <summary>
    ''' Lives in Common.ConfigDir and holds one enabled court key per line; WriteConfig writes it
    ''' and GetCourt reads it.
    ''' </summary>
    Private Const ConfigFile As String = "gateway.cfg"
    Private ManageWindow As Manage = Nothing
    Private rcRemote As RemoteClient = Nothing
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive the tablet events.
    ''' </summary>
    Private WithEvents tcUdp As TabletClient = Nothing
    ''' <summary>
    ''' Filled only by GetCourt, with an arena prefix "M/" or "S/" followed by a 1-based court
    ''' number.
    ''' </summary>
    Private dicCourt As New Dictionary(Of String, CourtInfo)
    ''' <summary>
    ''' Zero or less means no server process is watched.
    ''' </summary>
    Private ServerProcessID As Integer
    ''' <summary>
    ''' Set by GetCourt when no config file exists, which makes the constructor open the Manage
    ''' window for first-time setup.
    ''' </summary>
    Private First As Boolean = False
    ''' <summary>
    ''' Set when the watched process is missing at construction or when an empty message reaches
    ''' ProcessNone.
    ''' </summary>
    Public Finish As Boolean = False
    ''' <summary>
    ''' Must match message(4) in Connect and message(2) in Game, or the tablet is refused.
    ''' </summary>
    Private password As String = ""

    Private Sub cmsMain_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsMain.Opening
        ' GetProcessById throws when no process has that ID, so the end item appears only once the
        ' server process is gone or none was given; nothing here hides it again.
        If ServerProcessID > 0 Then
            Try
                Dim p As Process = Process.GetProcessById(ServerProcessID)
                p.Close()
                p.Dispose()
            Catch ex As Exception
                tsmiEnd.Visible = True
            End Try
        Else
            tsmiEnd.Visible = True
        End If
    End Sub

    Private Sub tsmiEnd_Click(sender As Object, e As EventArgs) Handles tsmiEnd.Click
        ' An empty message splits to lines(0) = "", which takes ProcessNone's exit branch.
        ProcessNone("")
    End Sub

    Private Sub tsmiManage_Click(sender As Object, e As EventArgs) Handles tsmiManage.Click
        ' The window receives an array copy of the court values made when it is created; it is
        ' rebuilt only after it has been closed.
        If ManageWindow Is Nothing OrElse ManageWindow.IsDisposed Then
            ManageWindow = New Manage(dicCourt.Values.ToArray)
            ManageWindow.Text = "端末管理画面　パスワード：" & password
        End If
        ' The tray icon stays hidden while the window is open; IconOn shows it again.
        niMenu.Visible = False
        ManageWindow.Show()
    End Sub

    Public Sub IconOn()
        niMenu.Visible = True
    End Sub
    Public Sub WriteConfig()

        Dim sr As StreamWriter = Nothing

        ' Overwrites the file (append False) in Common.ste encoding.
        sr = New StreamWriter(Common.ConfigDir & "\" & ConfigFile, False, Common.ste)
        For Each cInfo As CourtInfo In dicCourt.Values
            ' Only enabled courts are written, so the next GetCourt enables exactly these.
            If cInfo.Enabled = True Then
                sr.WriteLine(cInfo.CourtNo)
            End If
        Next
        sr.Close()
    End Sub
    Public Function GetAlarmLevel(court As String) As Integer
        ' Throws KeyNotFoundException for a court key that GetCourt did not create.
        Return dicCourt(court).BatteryAlarm
    End Function
    Public Sub New(rc As RemoteClient, id As Integer)
        InitializeComponent()
        rcRemote = rc
        ServerProcessID = id

        ' If the given process no longer exists, Finish is left True and the method returns before
        ' any delegate is registered.
        If ServerProcessID > 0 Then
            Try
                Using p As Process = Process.GetProcessById(ServerProcessID)
                    p.Close()
                End Using
            Catch ex As Exception
                Finish = True
                Exit Sub
            End Try
        End If
        ' Handlers are registered before the Network request below so that its reply reaches
        ' GetCourt.
        rcRemote.SetDelegate(AddressOf GetCourt, DataType.Network)
        rcRemote.SetDelegate(AddressOf GetGame, DataType.Detailput)
        rcRemote.SetDelegate(AddressOf GetNextGame, DataType.GetNextGame)
        rcRemote.SetDelegate(AddressOf CancelGame, DataType.SetGameNumber)
        rcRemote.SetDelegate(AddressOf ProcessNone, DataType.Resultput)
        rcRemote.SetDelegate(AddressOf GetTimeTable, DataType.SetGameStatus)
        rcRemote.GetData(DataType.Network, "")
        tcUdp = New TabletClient
        ' First is checked only after this pause; GetCourt sets it when the Network reply is
        ' handled.
        System.Threading.Thread.Sleep(2000)
        If First = True Then
            ' With no config yet, the Manage window is opened so the operator can choose which
            ' courts use tablets.
            tsmiManage_Click(Nothing, Nothing)
            ManageWindow.Select()
            MessageDialog.ShowDialog("Tabletを使用するコートをチェックしてください" & vbNewLine & "使用しない場合はこのまま終了してください")
        End If
    End Sub

    Public Sub DisconnectCourt(court As String)
        Dim cInfo As CourtInfo = dicCourt(court)
        ' Disabling also keeps Connect's automatic assignment away from this court.
        cInfo.Enabled = False
        cInfo.Status() = ClientStatus.NotConnect
        ' ",0" reports the court as disconnected to the server, the same report EndClient sends.
        rcRemote.PutData(DataType.Network, court & ",0")
        tcUdp.SendData(court, "court" & vbNewLine & "0" & vbNewLine & "0", True)
    End Sub
    ''' <summary>
    ''' Default property, so gateway(court) = value enables or disables a court; an unknown key
    ''' throws.
    ''' </summary>
    Default Public WriteOnly Property EnabledCourt(court As String) As Boolean
        Set(value As Boolean)
            dicCourt(court).Enabled = value
        End Set
    End Property
    Public Sub GetStatus(court As String)
        ' The tablet's answer arrives in tcUdp_Progress.
        tcUdp.SendData(court, "progress", False)
    End Sub
    Private Sub BatteryChange(court As String, value As Integer)
        ' The alert fires only on the first drop to or below the threshold; nothing in this class
        ' clears BatteryAlarmRaised.
        If dicCourt(court).BatteryAlarmRaised = False AndAlso value <= dicCourt(court).BatteryAlarm Then
            dicCourt(court).BatteryAlarmRaised = True
            ' A key such as "S/3" splits into "S" and "3", which name the arena and court in the
            ' alert.
            Dim t() As String = court.Split("/")
            ShowMessage("タブレットPC バッテリー警告", IIf(t(0) = "M", "メイン ", "サブ ") & t(1) & "のバッテリー容量が残り " & value.ToString & "% です")
        End If
    End Sub
    Private Sub GetCourt(message As String)

        Dim sr As StreamReader = Nothing
        Dim cfglist As New List(Of String)

        If Common.setting.Log = True Then Common.Log("From Server:" & vbNewLine & message, "Gateway:GetCourt", False, Nothing)
        ' A missing file means first use; every court then starts disabled because cfglist stays
        ' empty.
        If File.Exists(Common.ConfigDir & "\" & ConfigFile) = True Then
            Try
                sr = New StreamReader(Common.ConfigDir & "\" & ConfigFile, Common.ste)
                Do Until sr.EndOfStream
                    cfglist.Add(sr.ReadLine)
                Loop
            Catch ex As Exception
                ShowMessage(ConfigFile, ex.Message)
                Common.Log(ex.Message, ConfigFile, False, ex)
            End Try
            ' Closed after the Try so a failed read still releases the file.
            If sr IsNot Nothing Then sr.Close()
        Else
            First = True
        End If

        ' First line holds the main and sub court counts, second line the password; "4/2" creates
        ' M/1 to M/4 and S/1 to S/2.
        Dim lines() As String = message.Split(New String() {vbNewLine}, StringSplitOptions.None)
        Dim buffer() As String = lines(0).Split("/")
        Dim arena() As String = {"M/", "S/"}
        Try
            For i As Integer = 0 To arena.Length - 1
                ' buffer(0) counts main courts and buffer(1) counts sub courts, matching the order
                ' of arena.
                For j As Integer = 1 To CInt(buffer(i))
                    Dim c As String = arena(i) & j.ToString
                    ' A court is enabled only if its exact key, such as "M/1", appears in the
                    ' config.
                    Dim ci As New CourtInfo(c, cfglist.Contains(c), BatteryAlarm)
                    ' Add throws on a key that already exists, so a repeated Network reply goes to
                    ' the Catch and leaves the first entries in place.
                    dicCourt.Add(c, ci)
                    AddHandler ci.BatteryChange, AddressOf BatteryChange
                Next
            Next
            password = lines(1)
            ' Repeats until a value is entered; InputBox returns an empty string on cancel, so
            ' cancelling asks again.
            Do Until password <> ""
                password = InputBox("タブレットで使用するパスワードを決めてください", "パスワード入力")
            Loop
        Catch ex As Exception
            ShowMessage("GetCourt", ex.Message)
            Common.Log(ex.Message & vbNewLine & message, "Gateway:GetCourt", False, ex)
        End Try

        ' The Manage item is shown even if parsing failed.
        tsmiManage.Visible = True

    End Sub

    Private Sub GetGame(message As String)

        If Common.setting.Log = True Then Common.Log("From Server:" & vbNewLine & message, "Gateway:GetGame", False, Nothing)
        ' A reply needs at least two lines; one-line data is rejected before splitting.
        If message.IndexOf(vbNewLine) < 0 Then
            ShowMessage("GetGame", "受信したデータが不正です")
            Common.Log("受信したデータが不正です" & vbNewLine & message, "Gateway:GetGame", False, Nothing)
            Exit Sub
        End If
        Try
            Dim lines() As String = message.Split(New String() {vbNewLine}, StringSplitOptions.None)
            ' Error replies carry "court:..." on line two, so the court is the part before the
            ' first colon.
            If message.StartsWith("error") Then
                Dim error_court() As String = lines(1).Split(":")
                tcUdp.SendData(error_court(0), "gameng" & vbNewLine & lines(1), False)
            Else
                ' Otherwise the court is the second comma field of line one, and the whole message
                ' is forwarded after "game".
                Dim court() As String = lines(0).Split(",")
                tcUdp.SendData(court(1), "game" & vbNewLine & message, False)
            End If
        Catch ex As Exception
            Common.Log(ex.Message & vbNewLine & message, "Gateway:GetGame", False, Nothing)
        End Try
    End Sub

    Private Sub GetNextGame(message As String)
        If Common.setting.Log = True Then Common.Log("From Server:" & vbNewLine & message, "Gateway:GetNextGame", False, Nothing)
        Dim lines() As String = message.Split(New String() {vbNewLine}, StringSplitOptions.None)
        ' Needs the court on line one, game data or an error on line two, and at least one more
        ' line.
        If lines.Length < 3 Then
            ShowMessage("GetNextGame", "受信したデータが不正です")
            Common.Log("受信したデータが不正です" & vbNewLine & message, "Gateway:GetNextGame", False, Nothing)
            Exit Sub
        End If

        ' Unknown courts and error replies both get "gameng" with the lines from the third one
        ' onward.
        If dicCourt.ContainsKey(lines(0)) = False OrElse lines(1).StartsWith("error") Then
            tcUdp.SendData(lines(0), "gameng" & vbNewLine & String.Join(vbNewLine, lines, 2, lines.Length - 2), False)
        Else
            ' The tablet may have disconnected while the request was pending, so nothing is sent
            ' to it.
            If dicCourt(lines(0)).Status = ClientStatus.NotConnect Then
                If Common.setting.Log = True Then Common.Log("Tablet切断済: " & lines(0), "Gateway:GetNextGame", False, Nothing)
            Else
                dicCourt(lines(0)).Status = ClientStatus.StartWait
                tcUdp.SendData(lines(0), "game" & vbNewLine & String.Join(vbNewLine, lines, 1, lines.Length - 1), False)
                ' The flag comes from the tablet's NextGame message; when it is set, the game
                ' number (second comma field of line two) is reported to the server as StartWait.
                If dicCourt(lines(0)).doOnGameInGetNextGame = True Then
                    lines = lines(1).Split(",")
                    rcRemote.PutData(DataType.SetGameNumber, lines(1) & "," & ClientStatus.StartWait)
                End If
            End If
        End If
    End Sub

    Private Sub CancelGame(message As String)
        If Common.setting.Log = True Then Common.Log("From Server:" & vbNewLine & message, "Gateway:CancelGame", False, Nothing)
        ' Expects "court,gameNumber"; a court not in dicCourt gets no reply at all.
        Dim lines() As String = message.Split(",")
        If lines.Length < 2 Then
            ShowMessage("CancelGame", "受信したデータが不正です")
            Common.Log("受信したデータが不正です" & vbNewLine & message, "GatewayCancelGame:", False, Nothing)
            Exit Sub
        End If
        If dicCourt.ContainsKey(lines(0)) = True Then
            ' Only a game still waiting to start is withdrawn from the tablet; a running game is
            ' reported as PrintWait and the tablet is left alone.
            If dicCourt(lines(0)).Status = ClientStatus.StartWait Then
                dicCourt(lines(0)).Status = ClientStatus.Wait
                tcUdp.SendData(lines(0), "cancel", False)
                rcRemote.PutData(DataType.SetGameNumber, lines(1) & "," & ClientStatus.Wait)
            ElseIf dicCourt(lines(0)).Status = ClientStatus.OnGame Then
                rcRemote.PutData(DataType.SetGameNumber, lines(1) & "," & ClientStatus.PrintWait)
            Else
                rcRemote.PutData(DataType.SetGameNumber, lines(1) & "," & ClientStatus.Wait)
            End If
        End If
    End Sub

    Private Sub GetTimeTable(message As String)
        Dim lines() As String = message.Split(New String() {vbNewLine}, StringSplitOptions.None)
        ' The sixth comma field of line one is the address; with five or fewer fields it stays
        ' empty.
        lines = lines(0).Split(",")
        Dim address As String = ""
        If lines.Length > 5 Then address = lines(5)
        ' Substring(0, 5) assumes the message has at least five characters when logging is on.
        If Common.setting.Log = True Then Common.Log("From Server:" & vbNewLine & message.Substring(0, 5) & "..." & address, "Gateway:GetTimeTable", False, Nothing)
        tcUdp.SendTimeTable("timetable" & vbNewLine & message, address)
    End Sub

    Private Sub ProcessNone(message As String)

        Dim error_court As String = ""
        Dim lines() As String = message.Split(New String() {vbNewLine}, StringSplitOptions.None)
        If message.StartsWith("error") Then
            error_court = ""
            ' Error line two is split on colons; for code "3" the court is the last comma field of
            ' the second part, so "3:12,M/2:text" sends "text" to M/2, and other codes leave the
            ' court empty.
            Dim court() As String = lines(1).Split(":")
            Select Case court(0)
                Case "3"
                    Dim a() As String = court(1).Split(",")
                    error_court = a(a.Length - 1)
            End Select
            tcUdp.SendData(error_court, "gameng" & vbNewLine & court(2), False)
        Else
            Select Case lines(0)
                Case ""
                    ' An empty first line is the shutdown signal, also used by tsmiEnd_Click.
                    Finish = True
                    niMenu.Visible = False
                    Application.Exit()
                Case "1"
                    ' Substring(1) drops the leading "1"; the UTF-8 byte length is sent first,
                    ' then the payload.
                    Dim message_buffer As String = "memberlist" & message.Substring(1)
                    tcUdp.SendTimeTable(System.Text.Encoding.UTF8.GetBytes(message_buffer).Length.ToString, "")
                    tcUdp.SendTimeTable(message_buffer, "")
                Case "3"
                    Try
                        ' Line two is the game line built by tcUdp_Print, whose last comma field
                        ' is the court.
                        Dim court() As String = lines(1).Split(",")
                        tcUdp.SendData(court(court.Length - 1), "print" & vbNewLine & lines(2), False)
                    Catch ex As Exception
                        Common.Log(ex.Message & vbNewLine & message, "Gateway:GetGame", False, Nothing)
                    End Try
            End Select
        End If

    End Sub

    Private Sub tcUdp_Connect(ByVal message() As String, ByRef court As String, ByRef Alarm As Integer, ByRef cancel As Boolean) Handles tcUdp.Connect
        ' "0" means no court was assigned; court, Alarm and cancel are outputs to TabletClient.
        court = "0"
        If message.Length < 5 Then
            Exit Sub
        End If
        ' Trailing empty fields are trimmed so the length tests below count only real fields.
        For i As Integer = message.Length - 1 To 0 Step -1
            If message(i) = "" Then
                Array.Resize(message, i)
            Else
                Exit For
            End If
        Next
        If message.Length < 5 Then
            Exit Sub
        End If
        ' A wrong password sets cancel and leaves court as "0".
        If message(4) <> password Then
            cancel = True
            Exit Sub
        End If
        For Each cInfo As CourtInfo In dicCourt.Values
            If cInfo.Status = ClientStatus.NotConnect Then
                ' AndAlso binds tighter than OrElse: five fields take the first free enabled
                ' court, and a sixth field names a particular free court.
                If message.Length = 5 AndAlso cInfo.Enabled = True OrElse
                    message.Length > 5 AndAlso message(5) = cInfo.CourtNo.ToString Then
                    ' message(3) must match the arena letter, the first character of the key.
                    If cInfo.CourtNo(0) = message(3) Then
                        court = cInfo.CourtNo
                        Alarm = cInfo.BatteryAlarm
                        cInfo.TabNo = message(1)
                        cInfo.Status = ClientStatus.Wait
                        cInfo.SetBattery(message(message.Length - 1))
                        ' Only automatic assignment reports the court as connected to the server.
                        If message.Length = 5 Then
                            rcRemote.PutData(DataType.Network, court & ",1")
                        End If
                        Exit Sub
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub tcUdp_EndClient(message() As String, court As String) Handles tcUdp.EndClient
        ' Events for keys not in dicCourt are ignored.
        If dicCourt.ContainsKey(court) = True Then
            Dim cInfo As CourtInfo = dicCourt(court)
            cInfo.TabNo = ""
            cInfo.Status() = ClientStatus.NotConnect
            rcRemote.PutData(DataType.Network, court & ",0")
        End If
    End Sub

    Private Sub tcUdp_NextGame(message() As String, court As String) Handles tcUdp.NextGame
        If message.Length < 2 OrElse dicCourt.ContainsKey(court) = False Then Exit Sub
        ' "1" in message(1) asks GetNextGame to report the next game as StartWait.
        dicCourt(court).doOnGameInGetNextGame = (message(1) = "1")
        dicCourt(court).SetBattery(message(message.Length - 1))
        ' The server's reply is handled by GetNextGame.
        rcRemote.GetData(DataType.GetNextGame, court)
    End Sub

    Private Sub tcUdp_Game(message() As String, ByRef cancel As String) Handles tcUdp.Game
        ' message(1) is forwarded only if message(2) is the password and message(3) is numeric.
        If message.Length > 3 AndAlso message(2) = password AndAlso IsNumeric(message(3)) Then
            rcRemote.GetData(DataType.Detailput, message(1))
            cancel = False
        Else
            cancel = True
        End If
    End Sub

    Private Sub tcUdp_Cancel(message() As String, court As String) Handles tcUdp.Cancel
        If message.Length < 2 OrElse dicCourt.ContainsKey(court) = False Then Exit Sub
        Dim cInfo As CourtInfo = dicCourt(court)
        cInfo.SetBattery(message(message.Length - 1))
        cInfo.Status = ClientStatus.Wait
        ' message(1) is the game number, reported back to the server as Wait.
        rcRemote.PutData(DataType.SetGameNumber, message(1) & "," & ClientStatus.Wait)
    End Sub

    Private Sub tcUdp_Result(message() As String, court As String) Handles tcUdp.Result
        If message.Length < 2 Then Exit Sub
        If dicCourt.ContainsKey(court) Then
            Dim cInfo As CourtInfo = dicCourt(court)
            cInfo.Status = ClientStatus.Wait
            cInfo.SetBattery(message(message.Length - 1))
        Else
            ' An unknown court is accepted only when message(1) equals the court string itself.
            If message(1) <> court Then
                tcUdp.SendData(court, "gameng" & vbNewLine & "Can't update game :" & message(1), False)
                Exit Sub
            End If
        End If

        Dim msg As String = ""
        ' The last field is the battery level, so it is left out; {"r","a","b","80"} sends "a" &
        ' vbNewLine & "b" & vbNewLine.
        For i As Integer = 1 To message.Length - 2
            msg &= message(i) & vbNewLine
        Next
        rcRemote.PutData(DataType.Detailput, msg)
    End Sub

    Private Sub tcUdp_Print(message() As String, court As String) Handles tcUdp.Print
        If message.Length < 2 Then Exit Sub
        If dicCourt.ContainsKey(court) Then
            Dim cInfo As CourtInfo = dicCourt(court)
            cInfo.SetBattery(message(message.Length - 1))
        Else
            If message(1) <> court Then
                tcUdp.SendData(court, "gameng" & vbNewLine & "Can't print :" & message(1), False)
                Exit Sub
            End If
        End If

        ' The court is appended to the first data line: {"p","12","x","75"} from M/1 gives "3",
        ' "12,M/1", "x" on three lines, and the reply's case "3" in ProcessNone uses that last
        ' comma field to route the printout.
        Dim msg As String = "3"
        For i As Integer = 1 To message.Length - 2
            msg &= vbNewLine & message(i)
            If i = 1 Then msg &= "," & court
        Next
        rcRemote.GetData(DataType.Resultput, msg)
    End Sub

    Private Sub tcUdp_TeamMember(message() As String, court As String) Handles tcUdp.TeamMember
        If message.Length < 2 Then Exit Sub
        If dicCourt.ContainsKey(court) Then
            Dim cInfo As CourtInfo = dicCourt(court)
            cInfo.Status = ClientStatus.Wait
            cInfo.SetBattery(message(message.Length - 1))
        Else
            If message.Length < 3 Then Exit Sub
            ' Unlike tcUdp_Result, this checks message(2) against the court.
            If message(2) <> court Then
                tcUdp.SendData(court, "gameng" & vbNewLine & "Can't update game :" & message(2), False)
                Exit Sub
            End If
        End If

        Dim msg As String = ""
        For i As Integer = 1 To message.Length - 2
            msg &= message(i) & vbNewLine
        Next
        rcRemote.PutData(DataType.Resultput, msg)
    End Sub

    Private Sub tcUdp_Progress(message() As String, court As String) Handles tcUdp.Progress
        If message.Length < 2 OrElse dicCourt.ContainsKey(court) = False Then Exit Sub
        dicCourt(court).SetBattery(message(message.Length - 1))
        Try
            ' For a running game, message(4) holds the start time (field 0) and referee (field 3),
            ' message(5) and message(6) the players, and message(3) the points; missing fields
            ' throw into the Catch.
            If CInt(message(1)) = ClientStatus.OnGame Then
                Dim msg As String = ""
                Dim a2() As String = message(4).Split(",")
                msg &= "開始時刻:" & a2(0) & vbNewLine
                msg &= "主審:" & a2(3) & vbNewLine & vbNewLine
                msg &= "対戦者:" & vbNewLine
                msg &= message(5) & vbNewLine & message(6) & vbNewLine & vbNewLine
                msg &= "ポイント:" & vbNewLine
                a2 = message(3).Split(",")
                For i As Integer = 0 To a2.Length - 1
                    msg &= a2(i) & vbNewLine
                Next
                ShowMessage(message(2), msg)
            Else
                ShowMessage(StatusWord(CInt(message(1))), "試合を開始していません")
            End If
        Catch ex As Exception
            ShowMessage("tcUdp_Progress", ex.Message)
            Common.Log(ex.Message & vbNewLine & "Length:" & message.Length, "Gateway:tcUdp_Progress", False, ex)
        End Try
    End Sub

    Private Sub tcUdp_Status(message() As String, court As String) Handles tcUdp.Status
        If message.Length < 2 OrElse dicCourt.ContainsKey(court) = False Then Exit Sub
        Dim st As Integer
        ' A non-numeric status is ignored; any integer is stored unchecked.
        If Integer.TryParse(message(1), st) = False Then Exit Sub
        Dim cInfo As CourtInfo = dicCourt(court)
        cInfo.Status = st
        cInfo.SetBattery(message(message.Length - 1))
    End Sub

    Private Sub tcUdp_Battery(message() As String, court As String) Handles tcUdp.Battery
        If message.Length < 1 OrElse dicCourt.ContainsKey(court) = False Then Exit Sub
        dicCourt(court).SetBattery(message(message.Length - 1))
    End Sub

    Private Sub tcUdp_TimeTable(arena As String, address As String) Handles tcUdp.TimeTable
        ' "3" requests the member list, whose reply is sent as "memberlist" by ProcessNone case
        ' "1"; other arenas request the time table, and GetTimeTable uses the address passed here.
        If arena = "3" Then
            rcRemote.GetData(DataType.Resultput, "1")
        Else
            rcRemote.GetData(DataType.SetGameStatus, arena & vbNewLine & address)
        End If
    End Sub
    Public Sub ShowMessage(title As String, text As String)
        If ManageWindow Is Nothing OrElse ManageWindow.IsDisposed Then
            ' 10000 ms balloon when no Manage window is open; otherwise a modeless dialog over
            ' that window.
            niMenu.ShowBalloonTip(10000, title, text, ToolTipIcon.Info)
        Else
            Dim d As New ModelessMessage
            d.ShowMessage(ManageWindow, title, text)
        End If
    End Sub

End Class
