Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Xunit
Imports EventManage

''' <summary>
''' VoiceChat.exe (011): the control words of VoiceControl and the sound of UdpVoiceData, on this
''' machine's loopback with ports of the tests' own (the program's are fixed at 9071/9070).
''' </summary>
Public Class VoiceChatTests
    Private Shared Function Udp(address As String, port As Integer) As UdpClient
        Dim c As New UdpClient(New IPEndPoint(IPAddress.Parse(address), port))
        c.Client.ReceiveTimeout = 5000
        Return c
    End Function

    Private Shared Function Said(c As UdpClient) As String
        Dim remote As New IPEndPoint(IPAddress.Any, 0)
        Return Encoding.UTF8.GetString(c.Receive(remote))
    End Function

    Private Shared Sub Say(c As UdpClient, text As String, port As Integer)
        Dim b As Byte() = Encoding.UTF8.GetBytes(text)
        c.Send(b, b.Length, New IPEndPoint(IPAddress.Loopback, port))
    End Sub

    <Fact>
    Public Sub ControlWordsAreAnsweredAsWritten()
        Dim control As New VoiceControl(19071, 19070)
        ' Its thread opens the port: wait for it, or the first word is lost.
        For i As Integer = 1 To 50
            If NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().GetActiveUdpListeners().Any(Function(ep) ep.Port = 19071) Then Exit For
            Thread.Sleep(100)
        Next
        Dim events As New Concurrent.BlockingCollection(Of String)
        AddHandler control.Connect, Sub(address As String, port As Integer, id As String, ByRef ok As Boolean) events.Add("connect " & address & " " & port & " " & id)
        AddHandler control.RemoteStatusChanged, Sub(intercept As Boolean, opt As String, opt2 As String) events.Add(If(intercept, "intercept ", "release ") & opt & " " & opt2)
        AddHandler control.Disconnect, Sub() events.Add("disconnect")
        Dim next1 = Function() As String
                        Dim s As String = Nothing
                        Assert.True(events.TryTake(s, 5000))
                        Return s
                    End Function
        Try
            Using tablet As UdpClient = Udp("127.0.0.1", 19081), partner As UdpClient = Udp("127.0.0.2", 19082)
                ' A tablet's call: answered with the port the sound goes to.
                Say(tablet, "connect 19081 19083 7", 19071)
                Assert.Equal("ok 19070", Said(tablet))
                Assert.Equal("connect 127.0.0.1 19083 7", next1())
                ' The partner PC's words come from another address than the tablet's.
                Say(partner, "release 0 -1,0", 19071)
                Assert.Equal("release 0 -1,0", next1())
                Say(partner, "intercept 1", 19071)
                Assert.Equal("intercept 1 ", next1())
                ' A second tablet is refused while the first one talks.
                Using other As UdpClient = Udp("127.0.0.3", 19084)
                    Say(other, "connect 19084 19085 8", 19071)
                    Assert.Equal("ng", Said(other))
                End Using
                Say(tablet, "disconnect 19081", 19071)
                Assert.Equal("ok", Said(tablet))
                Assert.Equal("disconnect", next1())
            End Using
        Finally
            control.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SoundSentByOneReachesTheOtherAndSilenceTimesOut()
        Dim a As New UdpVoiceData(19090, 1), b As New UdpVoiceData(19092, 1)
        Dim got As New Concurrent.BlockingCollection(Of Byte())
        Dim timeouts As New Concurrent.BlockingCollection(Of Boolean)
        AddHandler b.DataReceived, Sub(bytes As Byte()) got.Add(bytes)
        AddHandler b.Timeout, Sub(defaultRemote As Boolean) timeouts.Add(defaultRemote)
        Try
            ' Nothing is sent before a call starts.
            a.SendData(New Byte() {9})
            b.SetDefaultAddr("127.0.0.1", 19090)
            b.StartConect("127.0.0.1", 19090)
            a.StartConect("127.0.0.1", 19092)
            Dim sound(3199) As Byte
            sound(0) = 1 : sound(3199) = 2
            a.SendData(sound)
            Dim received As Byte() = Nothing
            Assert.True(got.TryTake(received, 5000))
            Assert.Equal(sound, received)
            ' The partner PC (the default address) goes silent.
            a.Close()
            Dim defaultRemote As Boolean
            Assert.True(timeouts.TryTake(defaultRemote, 10000))
            Assert.True(defaultRemote)
            Assert.Equal(0, got.Count)
        Finally
            a.Close()
            b.Close()
        End Try
    End Sub
End Class
