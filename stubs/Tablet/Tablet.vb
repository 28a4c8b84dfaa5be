' Stand-in for the scoring tablet (a device that is not here): speaks the tablet's UDP lines to
' ResultGateway.exe from its own local address, so the gateway's jobs can run on one machine.
'   mono Tablet.exe LOCALADDR [GATEWAY[:PORT]] [REPLYPORT]     (e.g. 127.0.0.2 127.0.0.1:8060 9061)
' Commands are read from stdin, one a line; every datagram received is printed as "<< ...":
'   connect TABNO M|S PASSWORD [COURT]   next [1|0]        game GAMENO PASSWORD
'   status N      battery N              cancel GAMENO      print GAMENO
'   result GAMENO SCORES START,END,SHUTTLES,UMPIRE          (SCORES like 21:15,21:18)
'   teammember 1|2 GAMENO NO,SIDE,POS PLAYER                detail FILE LINE|LINE|...
'   timetable 1|2|3      end      wait SECONDS
' A "progress" request from the gateway is answered with this tablet's status, the game it got
' and the points of its last result.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module TabletMain
    Private udp As UdpClient
    Private gateway As IPEndPoint
    Private battery As Integer = 80
    Private status As Integer = 0
    Private game() As String = {}
    Private points As String = ""
    Private times As String = ",,,"

    Public Function Main(args() As String) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: Tablet.exe LOCALADDR [GATEWAY[:PORT]] [REPLYPORT]")
            Return 2
        End If
        Dim gw() As String = If(args.Length > 1, args(1), "127.0.0.1").Split(":"c)
        gateway = New IPEndPoint(IPAddress.Parse(gw(0)), If(gw.Length > 1, CInt(gw(1)), 8060))
        udp = New UdpClient(New IPEndPoint(IPAddress.Parse(args(0)), If(args.Length > 2, CInt(args(2)), 9061)))
        Dim th As New Thread(AddressOf Receive) With {.IsBackground = True}
        th.Start()
        Console.SetOut(New IO.StreamWriter(Console.OpenStandardOutput(), New UTF8Encoding(False)) With {.AutoFlush = True})
        Dim stdin As New IO.StreamReader(Console.OpenStandardInput(), Encoding.UTF8)
        Dim line As String = stdin.ReadLine()
        While line IsNot Nothing
            Dim w() As String = line.Trim.Split(New Char() {" "c}, 5, StringSplitOptions.RemoveEmptyEntries)
            If w.Length > 0 Then Command(w)
            line = stdin.ReadLine()
        End While
        Thread.Sleep(500)
        Return 0
    End Function

    Private Function Arg(w() As String, i As Integer) As String
        Return If(w.Length > i, w(i), "")
    End Function

    ''' <summary>Builds one message of the tablet's protocol from a command line and sends it.</summary>
    Private Sub Command(w() As String)
        Dim bat As String = "battery:" & battery.ToString
        Dim port As String = CType(udp.Client.LocalEndPoint, IPEndPoint).Port.ToString
        Select Case w(0)
            Case "connect"
                Dim lines As New List(Of String) From {"connect", Arg(w, 1), port, Arg(w, 2), Arg(w, 3)}
                If w.Length > 4 Then lines.Add(w(4)) : lines.Add(bat)
                Send(lines.ToArray)
            Case "next" : Send("next", If(w.Length > 1, w(1), "1"), bat)
            Case "game" : Send("game", Arg(w, 1), Arg(w, 2), port)
            Case "status"
                status = CInt(Arg(w, 1))
                Send("status", status.ToString, bat)
            Case "battery"
                battery = CInt(Arg(w, 1))
                Send("battery", "battery:" & battery.ToString)
            Case "cancel" : Send("cancel", Arg(w, 1), bat)
            Case "print" : Send("print", Arg(w, 1), bat)
            Case "result"
                points = Arg(w, 2)
                times = Arg(w, 3)
                status = 1
                Send("result", Arg(w, 1), points, times, bat)
            Case "teammember" : Send("teammember", Arg(w, 1), Arg(w, 2), Arg(w, 3), Arg(w, 4), bat)
            Case "detail"
                Dim lines As New List(Of String) From {"detail", Arg(w, 1)}
                lines.AddRange(Arg(w, 2).Split("|"c))
                lines.Add(bat)
                Send(lines.ToArray)
            Case "timetable" : Send("timetable", port, Arg(w, 1))
            Case "end" : Send("end")
            Case "wait" : Thread.Sleep(CInt(CDbl(Arg(w, 1)) * 1000))
            Case Else : Console.Error.WriteLine("unknown command: " & w(0))
        End Select
    End Sub

    Private Sub Send(ParamArray lines() As String)
        Dim buf() As Byte = Encoding.UTF8.GetBytes(String.Join(vbCrLf, lines))
        udp.Send(buf, buf.Length, gateway)
        Console.WriteLine(">> " & String.Join(" / ", lines))
    End Sub

    Private Sub Receive()
        While True
            Dim from As IPEndPoint = Nothing
            Dim text As String
            Try
                text = Encoding.UTF8.GetString(udp.Receive(from))
            Catch ex As SocketException
                Return
            End Try
            Dim lines() As String = text.Split(New String() {vbCrLf}, StringSplitOptions.None)
            Console.WriteLine("<< " & String.Join(" / ", lines))
            Select Case lines(0)
                Case "game"
                    ' game / type,gameno,event,... / player 0 / player 1 / points / start,end,shuttles,umpire
                    game = lines
                    status = 2
                Case "cancel"
                    game = New String() {}
                    status = 1
                Case "court"
                    status = If(lines.Length > 1 AndAlso lines(1) <> "0", 1, 0)
                Case "progress"
                    Dim head() As String = If(game.Length > 1, game(1).Split(","c), New String() {})
                    Dim title As String = If(head.Length > 2, head(2) & " " & head(1), "")
                    Dim t() As String = (times & ",,,").Split(","c)
                    Dim umpire As String = If(t(3) <> "", t(3), If(game.Length > 5, (game(5) & ",,,").Split(","c)(3), ""))
                    Send("progress", status.ToString, title, points, t(0) & "," & t(1) & "," & t(2) & "," & umpire,
                         If(game.Length > 2, game(2), ""), If(game.Length > 3, game(3), ""), "battery:" & battery.ToString)
            End Select
        End While
    End Sub
End Module
