' Runs a background UDP listener that joins a multicast group, decodes each datagram as UTF-8
' lines split on CRLF, and dispatches on the first line to events the host handles. Tablets are
' registered by court name in dicClient, with their reply port in dicPort. Both dictionaries are
' guarded by locking dicClient. Replies go out on short-lived threads through UDPSender, which
' resolves the endpoint from those two maps. Timetable requests are kept per address in
' ipeTimeTable and answered once by UDPTimeTableSender. Close sets the stop flag, which the loop
' rechecks after each receive or timeout.
Imports System.Text
Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Threading

Public Class TabletClient
    ''' <summary>
    ''' Port the listener binds to; replies go instead to the port each tablet reported in its
    ''' connect or game message.
    ''' </summary>
    Const UDP_PORT As Integer = 8060
    Dim UdpListenerThread As Thread
    ''' <summary>
    ''' Polled by the listener loop on every pass; only Close sets it.
    ''' </summary>
    Private UDPListenerEnd As Boolean = False
    ''' <summary>
    ''' Maps court name to tablet address. ReceiveData also searches it in reverse, by address, to
    ''' find a sender's court.
    ''' </summary>
    Dim dicClient As New Dictionary(Of String, System.Net.IPAddress)
    ''' <summary>
    ''' Maps tablet address to its reply port, taken from the third line of connect or the fourth
    ''' line of game.
    ''' </summary>
    Dim dicPort As New Dictionary(Of System.Net.IPAddress, Integer)
    ''' <summary>
    ''' Keyed by address text; UDPSender's timetable counterpart removes an entry once it has
    ''' answered it, so each request gets one reply.
    ''' </summary>
    Dim ipeTimeTable As New Dictionary(Of String, IPEndPoint)
    ''' <summary>
    ''' Endpoint of the latest member-list request (type "3"); a newer request overwrites it, and
    ''' SendTimeTable with an empty address sends here.
    ''' </summary>
    Dim ipeMemberList As IPEndPoint

    ''' <summary>
    ''' ByRef lets the handler assign the court name and alarm level, and ask for a "passng" reply
    ''' instead of "court".
    ''' </summary>
    Public Event Connect(message() As String, ByRef court As String, ByRef Alarm As Integer, ByRef cancel As Boolean)
    Public Event EndClient(message() As String, court As String)
    Public Event NextGame(message() As String, court As String)
    Public Event Status(message() As String, court As String)
    Public Event Cancel(message() As String, court As String)
    Public Event Result(message() As String, court As String)
    Public Event TeamMember(message() As String, court As String)
    Public Event Progress(message() As String, court As String)
    Public Event Battery(message() As String, court As String)
    Public Event TimeTable(arena As String, address As String)
    ''' <summary>
    ''' A handler setting cancel to True causes a "passng" reply and unregisters the court.
    ''' </summary>
    Public Event Game(message() As String, ByRef cancel As Boolean)
    Public Event Print(message() As String, court As String)
    ''' <summary>
    ''' Starts listening at construction; the background flag keeps the thread from holding the
    ''' process open.
    ''' </summary>
    Public Sub New()
        UdpListenerThread = New Thread(AddressOf UDPListener) With {
            .IsBackground = True
        }
        UdpListenerThread.Start()
    End Sub
    Private Sub UDPListener()
        Dim udp As UdpClient = Nothing
        Try
            udp = New UdpClient(UDP_PORT, IIf(Common.setting.IPV6, AddressFamily.InterNetworkV6, AddressFamily.InterNetwork))
            Dim MultiAddr As System.Net.IPAddress = System.Net.IPAddress.Parse(IIf(Common.setting.IPV6, "FF02::1:1", "224.0.1.1"))
            'マルチキャストグループに参加する
            udp.JoinMulticastGroup(MultiAddr)
            ' Without traffic, Receive throws every 5 seconds, so the loop can recheck
            ' UDPListenerEnd; the catch then sleeps 1 second.
            udp.Client.ReceiveTimeout = 5000

            While UDPListenerEnd = False
                Try
                    Dim client As IPEndPoint = Nothing
                    Dim recvBuf As Byte() = udp.Receive(client)
                    ' Datagrams that arrive before GatewayMain.ComObj exists are discarded.
                    If GatewayMain.ComObj Is Nothing Then
                        Continue While
                    End If
                    ReceiveData(client, Encoding.UTF8.GetString(recvBuf, 0, recvBuf.Length))
                Catch ex As Exception
                    Thread.Sleep(1000)
                End Try
            End While
            'マルチキャストグループから抜ける
            udp.DropMulticastGroup(MultiAddr)
        Catch ex As Exception
            Common.Log(ex.Message, "Gateway:UDPListener", False, ex)
        Finally
            If udp IsNot Nothing Then
                udp.Close() '閉じないと次はbindできない
            End If
        End Try
    End Sub

    Private Sub ReceiveData(client As IPEndPoint, message As String)
        Dim MsgLine() As String = message.Split(New String() {vbCrLf}, StringSplitOptions.None)
        Dim court As String = ""
        If Common.setting.Log Then Common.Log("UDP(recv):" & client.Address.ToString & vbCrLf & message, "Gateway:DataReceive", False, Nothing)
        ' A registered sender gets its court from the reverse lookup. An unknown sender may only
        ' send connect, result, detail, timetable or game; anything else is dropped silently.
        SyncLock dicClient
            If dicClient.ContainsValue(client.Address) Then
                court = dicClient.Where(Function(kvp) kvp.Value.Equals(client.Address)).ElementAtOrDefault(0).Key
            Else
                If MsgLine(0) <> "connect" AndAlso MsgLine(0) <> "result" AndAlso MsgLine(0) <> "detail" AndAlso MsgLine(0) <> "timetable" AndAlso MsgLine(0) <> "game" Then
                    Exit Sub
                End If
            End If
        End SyncLock
        Try
            Select Case MsgLine(0)
                Case "connect"
                    ' Needs at least four lines and a numeric port on the third.
                    If MsgLine.Length < 4 OrElse Not IsNumeric(MsgLine(2)) Then
                        Exit Sub
                    End If
                    Dim arm As Integer = 0
                    Dim lane As Boolean = False
                    ' A known tablet reconnecting only gets its port replaced and its current
                    ' alarm level fetched; Connect is not raised again.
                    If court <> "" Then
                        arm = GatewayMain.ComObj.GetAlarmLevel(court)
                        SyncLock dicClient
                            dicPort.Remove(client.Address)
                            dicPort.Add(client.Address, CInt(MsgLine(2)))
                        End SyncLock
                    Else
                        RaiseEvent Connect(MsgLine, court, arm, lane)
                        SyncLock dicClient
                            dicClient.Add(court, client.Address)
                            dicPort.Add(client.Address, CInt(MsgLine(2)))
                        End SyncLock
                    End If
                    ' Sent synchronously on the listener thread as "court" or "passng", then the
                    ' court and the alarm. Court "0" gives CStr(True), so UDPSender unregisters it
                    ' after sending.
                    UDPSender({IIf(lane, "passng", "court") & vbCrLf & court & vbCrLf & arm.ToString, court, CStr(court = "0")})
                Case "end"
                    RaiseEvent EndClient(MsgLine, court)
                    ' Registration is dropped only after handlers have seen the court.
                    RemoveClient(court)
                Case "next"
                    RaiseEvent NextGame(MsgLine, court)
                Case "game"
                    If court <> "" Then
                        RemoveClient(court)
                    End If
                    SyncLock dicClient
                        dicPort.Add(client.Address, CInt(MsgLine(3)))
                        dicClient.Add(MsgLine(1), client.Address)
                    End SyncLock
                    Dim gameCancel As Boolean = False
                    RaiseEvent Game(MsgLine, gameCancel)
                    If gameCancel Then
                        ' The reply carries alarm 0, and the third element True unregisters
                        ' MsgLine(1) after sending.
                        UDPSender({"passng" & vbCrLf & MsgLine(1) & vbCrLf & "0", MsgLine(1), CStr(True)})
                    End If
                Case "status"
                    RaiseEvent Status(MsgLine, court)
                Case "cancel"
                    RaiseEvent Cancel(MsgLine, court)
                Case "result"
                    RaiseEvent Result(MsgLine, court)
                Case "print"
                    RaiseEvent Print(MsgLine, court)
                Case "teammember"
                    RaiseEvent TeamMember(MsgLine, court)
                Case "progress"
                    RaiseEvent Progress(MsgLine, court)
                Case "battery"
                    RaiseEvent Battery(MsgLine, court)
                Case "detail"
                    WriteResultDetail(MsgLine)
                Case "timetable"
                    If IsNumeric(MsgLine(1)) Then
                        Dim ipe As New IPEndPoint(client.Address, CInt(MsgLine(1)))
                        If MsgLine(2) = "3" Then
                            ipeMemberList = ipe
                        ElseIf MsgLine(2) = "1" OrElse MsgLine(2) = "2" Then
                            SyncLock ipeTimeTable
                                If ipeTimeTable.ContainsKey(client.Address.ToString) Then
                                    ipeTimeTable(client.Address.ToString) = ipe
                                Else
                                    ipeTimeTable.Add(client.Address.ToString, ipe)
                                End If
                            End SyncLock
                            RaiseEvent TimeTable(MsgLine(2), client.Address.ToString)
                        End If
                    End If
            End Select
        Catch ex As Exception
            If GatewayMain.ComObj IsNot Nothing Then
                GatewayMain.ComObj.ShowMessage("Tabletからデータ受信時にエラーが発生しました", ex.Message)
            End If
            Common.Log(ex.Message & vbCrLf & message, "Gateway:ReceiveData" & client.Address.ToString, False, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sends on a new background thread so the caller never blocks on the socket.
    ''' </summary>
    Public Sub SendData(court As String, message As String, Optional ByVal Disconnect As Boolean = False)
        Dim th As New Thread(AddressOf UDPSender) With {
            .IsBackground = True
        }
        th.Start(New String() {message, court, CStr(Disconnect)})
    End Sub

    ''' <summary>
    ''' msg holds the text, the court and the disconnect flag as a string. An unregistered court
    ''' makes the lookup throw, which is logged and shown. Each call uses and closes its own socket.
    ''' </summary>
    Private Sub UDPSender(ByVal msg() As String)
        Dim udp As UdpClient = Nothing
        Try
            udp = New UdpClient(CType(IIf(Common.setting.IPV6, AddressFamily.InterNetworkV6, AddressFamily.InterNetwork), AddressFamily))
            udp.Client.SendTimeout = 5000
            Dim buf As Byte() = Encoding.UTF8.GetBytes(msg(0))
            Dim client As IPEndPoint
            SyncLock dicClient
                client = New IPEndPoint(dicClient.Item(msg(1)), dicPort.Item(dicClient.Item(msg(1))))
            End SyncLock
            If Common.setting.Log Then Common.Log("UDP(send):" & client.Address.ToString & vbCrLf & msg(0), "Gateway:UDPSender", False, Nothing)
            udp.Send(buf, buf.Length, client)
            ' Removal happens only after a successful send, so a failed send leaves the tablet
            ' registered.
            If CBool(msg(2)) Then
                RemoveClient(msg(1))
            End If
        Catch ex As Exception
            If GatewayMain.ComObj IsNot Nothing Then
                GatewayMain.ComObj.ShowMessage("Tabletにデータを送信できませんでした", ex.Message)
            End If
            Common.Log(ex.Message & vbCrLf & msg(1) & ":" & vbCrLf & msg(0), "Gateway:UDPSender", False, Nothing)
        End Try
        If udp IsNot Nothing Then
            udp.Close()
        End If
    End Sub
    ''' <summary>
    ''' An empty address targets the member-list endpoint instead of a stored request.
    ''' </summary>
    Public Sub SendTimeTable(message As String, address As String)
        Dim th As New Thread(AddressOf UDPTimeTableSender) With {
            .IsBackground = True
        }
        th.Start(New String() {message, address})
    End Sub
    Private Sub UDPTimeTableSender(ByVal msg() As String)
        Dim udp As UdpClient = Nothing
        Try
            Dim client As IPEndPoint = ipeMemberList
            SyncLock ipeTimeTable
                ' With an address given, the message is sent only if a request from it is pending.
                ' Removing the entry makes a second call for the same address do nothing.
                If msg(1) <> "" AndAlso Not ipeTimeTable.ContainsKey(msg(1)) Then
                    Exit Sub
                End If
                If msg(1) <> "" Then
                    client = ipeTimeTable(msg(1))
                    ipeTimeTable.Remove(msg(1))
                End If
            End SyncLock
            If Common.setting.Log Then Common.Log("UDP(send):" & client.Address.ToString & ":" & client.Port.ToString, "Gateway:UDPTimeTableSender", False, Nothing)
            udp = New UdpClient(CType(IIf(Common.setting.IPV6, AddressFamily.InterNetworkV6, AddressFamily.InterNetwork), AddressFamily))
            udp.Client.SendTimeout = 5000
            Dim buf As Byte() = Encoding.UTF8.GetBytes(msg(0))
            udp.Send(buf, buf.Length, client)
        Catch ex As Exception
            Common.Log(msg(1) & ":" & ex.Message & vbCrLf & msg(0), "Gateway:UDPTimeTableSender", False, Nothing)
        End Try
        If udp IsNot Nothing Then
            udp.Close()
        End If
    End Sub
    ''' <summary>
    ''' Does nothing for an unknown court; it clears the port of the court's address before the
    ''' court itself.
    ''' </summary>
    Private Sub RemoveClient(court As String)
        SyncLock dicClient
            If dicClient.ContainsKey(court) Then
                If dicPort.ContainsKey(dicClient(court)) Then
                    dicPort.Remove(dicClient(court))
                End If
                dicClient.Remove(court)
            End If
        End SyncLock
    End Sub
    Public Sub Close()
        UDPListenerEnd = True
        ' Six seconds covers one 5-second receive timeout plus the 1-second sleep after it.
        If UdpListenerThread IsNot Nothing AndAlso Not UdpListenerThread.Join(6000) Then
            UdpListenerThread.Abort()
        End If
    End Sub

    Private Sub WriteResultDetail(strLine() As String)
        Dim fs As StreamWriter = Nothing
        Try
            If Not Directory.Exists(Common.EventDir & "\detail") Then
                Directory.CreateDirectory(Common.EventDir & "\detail")
            End If
            ' The trailing separator keeps a sibling folder such as "detail2" from passing the
            ' prefix check below.
            Dim detailDir As String = Path.GetFullPath(Common.EventDir & "\detail").TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            Dim detailFile As String = Path.GetFullPath(Common.EventDir & "\detail\" & strLine(1))
            ' A name like "..\x.txt" resolves outside the detail folder, fails this check, and is
            ' logged rather than written.
            If Not detailFile.StartsWith(detailDir, StringComparison.OrdinalIgnoreCase) Then
                Throw New ArgumentException(strLine(1))
            End If
            ' Overwrites any existing file, using the Common.ste encoding.
            fs = New StreamWriter(detailFile, False, Common.ste)
            For pos As Integer = 2 To strLine.Length - 1
                ' Battery lines are dropped from the stored detail.
                If Not strLine(pos).StartsWith("battery:") Then
                    fs.WriteLine(strLine(pos))
                End If
            Next

        Catch ex As Exception
            Common.Log(strLine(1) & vbCrLf & ex.Message, "Gateway:WriteResultDetail", True, ex)
        End Try
        If fs IsNot Nothing Then
            fs.Close()
        End If

    End Sub
End Class
