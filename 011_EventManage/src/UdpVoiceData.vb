Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' 通話の音声(VoiceChatの録音データ: 8kHz 16bit モノラルのPCM)をUDPで送受信する。
''' A call runs from StartConect to Close: the port is listened on, each chunk of sound goes out as one
''' datagram to the partner, and what the partner sends raises DataReceived. When nothing has come from
''' the partner for TimeoutSeconds, Timeout tells whether that partner was the default address (the
''' arena PC, True) or another one (a tablet, False).
''' </summary>
Public Class UdpVoiceData
    Public Event DataReceived(ByVal bytes As Byte())
    Public Event Timeout(ByVal DefaultRemote As Boolean)

    Const TimeoutSeconds As Integer = 5
    Private ReadOnly LocalPort As Integer
    Private DefaultEP As IPEndPoint = Nothing
    Private SendEP As IPEndPoint = Nothing
    Private client As UdpClient = Nothing
    Private LastReceived As Date

    ''' <param name="port">受信するポート番号(相手も同じ番号で待つ)</param>
    ''' <param name="mode">呼び出し元の種類: アリーナのPC(1)だけが使う</param>
    Public Sub New(ByVal port As Integer, ByVal mode As Integer)
        LocalPort = port
    End Sub

    Public Shared Function IsValidAddr(ByVal address As String) As Boolean
        Dim ip As IPAddress = Nothing
        Return IPAddress.TryParse(address, ip)
    End Function

    Public Shared Function IsLoopback(ByVal address As String) As Boolean
        Dim ip As IPAddress = Nothing
        Return IPAddress.TryParse(address, ip) AndAlso IPAddress.IsLoopback(ip)
    End Function

    ''' <summary>相手のアリーナPC: Timeoutはこの相手かどうかを伝える</summary>
    Public Sub SetDefaultAddr(ByVal address As String, ByVal port As Integer)
        DefaultEP = New IPEndPoint(IPAddress.Parse(address), port)
    End Sub

    ''' <summary>通話を始める: 受信を開始し、送り先をaddress:portにする</summary>
    Public Sub StartConect(ByVal address As String, ByVal port As Integer)
        ChangeSend(address, port)
        If client IsNot Nothing Then Return
        client = New UdpClient(LocalPort)
        client.Client.ReceiveTimeout = 1000
        Dim th As New Threading.Thread(AddressOf Receive) With {.IsBackground = True}
        th.Start(client)
    End Sub

    ''' <summary>通話中に送り先を替える(タブレットが割り込んだ時)</summary>
    Public Sub ChangeSend(ByVal address As String, ByVal port As Integer)
        SendEP = New IPEndPoint(IPAddress.Parse(address), port)
        LastReceived = Now
    End Sub

    ''' <summary>通話中だけ送る。それ以外の時の録音データは捨てる。</summary>
    Public Sub SendData(ByVal bytes As Byte())
        Dim c As UdpClient = client, ep As IPEndPoint = SendEP
        If c Is Nothing OrElse ep Is Nothing Then Return
        Try
            c.Send(bytes, bytes.Length, ep)
        Catch ex As Exception
            ' A lost datagram is a gap in the sound; the call goes on.
        End Try
    End Sub

    Public Sub Close()
        Dim c As UdpClient = client
        client = Nothing
        SendEP = Nothing
        If c IsNot Nothing Then c.Close()
    End Sub

    Private Sub Receive(ByVal c As UdpClient)
        Dim remote As New IPEndPoint(IPAddress.Any, 0)
        While client Is c
            Try
                Dim bytes As Byte() = c.Receive(remote)
                Dim ep As IPEndPoint = SendEP
                ' Only the partner's sound is played.
                If ep IsNot Nothing AndAlso remote.Address.Equals(ep.Address) Then
                    LastReceived = Now
                    RaiseEvent DataReceived(bytes)
                End If
            Catch ex As Exception
                ' A receive timeout or an ICMP error from the partner's closed port: checked below.
            End Try
            If client Is c AndAlso SendEP IsNot Nothing AndAlso Now.Subtract(LastReceived).TotalSeconds > TimeoutSeconds Then
                LastReceived = Now
                RaiseEvent Timeout(SendEP.Equals(DefaultEP))
            End If
        End While
    End Sub
End Class
