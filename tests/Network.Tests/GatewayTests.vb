Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Threading
Imports EventManage
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The result server (001 RemoteServer) on this machine's own address and a free port, and
''' ResultGateway's code as its client in a second AppDomain (each side registers its own remoting
''' channel, as the two programs do).
''' </summary>
Public Class GatewayTests
    Private ReadOnly puts As New List(Of String)

    Private Sub Put(client As String, type As DataType, parm As String)
        SyncLock puts
            puts.Add(client & "|" & CInt(type) & "|" & parm)
        End SyncLock
    End Sub

    Private Function ReturnText(type As DataType, parm As String) As String
        If type = DataType.Network Then Return "1/1" & vbCrLf & "pw"
        Return ""
    End Function

    <Fact>
    Public Sub TabletConnectAndResultReachTheServerThroughTheGateway()
        Dim port As Integer = New Random().Next(20000, 40000)
        Dim owner As New Form
        Dim h = owner.Handle
        Dim sv As New RemoteServer(owner)
        sv.SetPutDelegate(AddressOf Put)
        sv.SetGetDelegate(AddressOf ReturnText)
        Assert.True(sv.Open(port))
        Dim domain As AppDomain = AppDomain.CreateDomain("gateway", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            Dim side As GatewaySide = CType(domain.CreateInstanceAndUnwrap(GetType(GatewaySide).Assembly.FullName, GetType(GatewaySide).FullName), GatewaySide)
            Dim court As String = Nothing
            Dim th As New Thread(Sub()
                                   Try
                                       court = side.Run("tcp://" & Remote.GetLocalIP() & ":" & port & "/RemotingServer", port)
                                   Catch ex As Exception
                                       court = ex.ToString
                                   End Try
                               End Sub) With {.IsBackground = True}
            th.Start()
            Dim limit As Date = Now.AddSeconds(20)
            While Now < limit AndAlso (th.IsAlive OrElse puts.Count < 2)
                Application.DoEvents()
                Thread.Sleep(20)
            End While
            Assert.Equal("M/1", court)
            Assert.Contains("Gateway|" & CInt(DataType.Network) & "|M/1,1", puts)
            Assert.Contains("Gateway|" & CInt(DataType.Detailput) & "|A-1-1" & vbCrLf & "21:15,19:21,21:10" & vbCrLf & "10:00,10:40,4,審判" & vbCrLf, puts)
        Finally
            AppDomain.Unload(domain)
            sv.Close()
            owner.Dispose()
        End Try
    End Sub
End Class

''' <summary>ResultGateway's side, in its own AppDomain.</summary>
Public Class GatewaySide
    Inherits MarshalByRefObject

    Private Class LoopbackClient
        Inherits RemoteClient
        Public Sub New(uri As String)
            MyBase.New(clsRemoteClient.ClientType.Gateway)
            ConnectWord = uri
        End Sub
    End Class

    ''' <summary>Opens the gateway's client, takes the courts from the server, then hands the
    ''' gateway a tablet's connect and result lines; returns the court the tablet got.</summary>
    Public Function Run(uri As String, port As Integer) As String
        Common.setting = New Common.SystemSetting
        Dim rc As New LoopbackClient(uri)
        If Not rc.Open(port) Then Return "open failed"
        Dim gw As Gateway = CType(FormatterServices.GetUninitializedObject(GetType(Gateway)), Gateway)
        Dim f As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        GetType(Gateway).GetField("dicCourt", f).SetValue(gw, New Dictionary(Of String, CourtInfo))
        GetType(Gateway).GetField("rcRemote", f).SetValue(gw, rc)
        Dim courts As Dictionary(Of String, CourtInfo) = GetType(Gateway).GetField("dicCourt", f).GetValue(gw)
        rc.SetDelegate(CType([Delegate].CreateDelegate(GetType(RemoteClient.SetTextDelegate), gw, GetType(Gateway).GetMethod("GetCourt", f)), RemoteClient.SetTextDelegate), DataType.Network)
        rc.GetData(DataType.Network, "")
        For i As Integer = 1 To 100
            If courts.Count > 0 Then Exit For
            Thread.Sleep(100)
        Next
        gw("M/1") = True
        Dim args() As Object = {New String() {"connect", "7", "9061", "M", "pw", ""}, "", 0, False}
        GetType(Gateway).GetMethod("tcUdp_Connect", f).Invoke(gw, args)
        GetType(Gateway).GetMethod("tcUdp_Result", f).Invoke(gw, {New String() {"result", "A-1-1", "21:15,19:21,21:10", "10:00,10:40,4,審判", "battery:60"}, args(1)})
        Thread.Sleep(500)
        Return CStr(args(1))
    End Function
End Class
