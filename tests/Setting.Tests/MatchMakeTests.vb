' Checks the match-making form and its remote channel against the event that
' MatchSettingTests.MakeEvent writes into the shared SettingCommon state, so MakeEvent has to run
' first in each test. The first test gives the form a league draw for class WS, which must replace
' what is held locally, with no entrant left unplaced. The second opens a RemoteSettingServer on a
' free loopback port and runs ClientSide in a second application domain on a worker thread. The
' client takes the class's edit lock, fetches the draw, sends it back with blocks A and B swapped,
' and releases the lock, while the test thread pumps messages for the server.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Xunit
Imports EventManage
Imports EventClassSetting

Public Class MatchMakeTests
    ''' <summary>
    ''' The server's WS league draw as CR-separated "class,block,entrant" lines: block A holds
    ''' entrants 9, 11 and 13, and block B holds 10, 12 and 14.
    ''' </summary>
    Private Shared Function ServerDraw() As GamePairInformation()
        Return {New GamePairInformation(EventClass.PMType.League, "WS", "WS,A,9" & vbCr & "WS,A,11" & vbCr & "WS,A,13" & vbCr & "WS,B,10" & vbCr & "WS,B,12" & vbCr & "WS,B,14" & vbCr)}
    End Function

    <Fact>
    Public Sub ServersDrawReplacesTheClassDrawShown()
        MatchSettingTests.MakeEvent()
        SettingCommon.OriginalForm = "MatchMakeSetting"
        ' Puts entrant 14 into block A locally, whereas ServerDraw has 14 in block B, so the
        ' assertions below show which draw the form displays.
        SettingCommon.GamePair.Add("WS", "A", 14L)
        Dim f As New MatchMakeSetting("WS")
        f.SetGamePair(DataMatchType.GamePair, ServerDraw())
        f.Show()
        Application.DoEvents()
        Assert.Empty(f.Controls.OfType(Of MemberListView).First.Items)
        ' Each block's list view carries its block name in Tag and each item carries its entrant
        ' number in Tag; keying by block name lets the test check A and B separately.
        Dim blocks = f.Controls.Find("PanelListView", True).OfType(Of ListView).ToDictionary(Function(l) CStr(l.Tag))
        Assert.Equal({9L, 11L, 13L}, blocks("A").Items.Cast(Of ListViewItem).Select(Function(i) CLng(i.Tag)).ToArray)
        Assert.Equal({10L, 12L, 14L}, blocks("B").Items.Cast(Of ListViewItem).Select(Function(i) CLng(i.Tag)).ToArray)
        f.Dispose()
    End Sub

    ''' <summary>The client side, in its own application domain as in its own program (one TCP channel a domain).</summary>
    Public Class ClientSide
        Inherits MarshalByRefObject
        Private Class LoopbackClient
            Inherits RemoteSettingClient
            Public Sub New(ByVal uri As String)
                ConnectWord = uri
            End Sub
        End Class
        ''' <summary>
        ''' Answer fills these, and Run reads them right after each GetData call returns.
        ''' </summary>
        Private allowed As DialogResult, pairs() As GamePairInformation

        Public Function Run(ByVal uri As String) As String
            Dim rc As New LoopbackClient(uri)
            If Not rc.Open(0) Then Return "open failed"
            Try
                rc.GetData(AddressOf Answer, DataMatchType.Allowance, "WS")
                If allowed <> DialogResult.Yes Then Return "no lock"
                ' The server's HashSet.Add returns False for a class it already holds, so a second
                ' request for WS must be answered No.
                rc.GetData(AddressOf Answer, DataMatchType.Allowance, "WS")
                If allowed <> DialogResult.No Then Return "lock given twice"
                rc.GetData(AddressOf Answer, DataMatchType.GamePair, "WS")
                ' The draw comes back with the blocks swapped.
                Dim value As String = pairs(0).value.Replace(",A,", ",X,").Replace(",B,", ",A,").Replace(",X,", ",B,")
                If Not rc.PutGamePair(EventClass.PMType.League, "WS", value) Then Return "put failed"
                ' Releasing removes WS from the server's locked set, and the test asserts that set
                ' is empty at the end.
                rc.ReleaseClass("WS")
                Return "ok"
            Finally
                ' Closing in Finally runs on every early return as well.
                rc.Close()
            End Try
        End Function

        ''' <summary>
        ''' An Allowance reply is taken as the DialogResult; any other reply is taken as the
        ''' GamePairInformation array.
        ''' </summary>
        Private Sub Answer(ByVal type As DataMatchType, ByVal message As Object)
            If type = DataMatchType.Allowance Then allowed = message Else pairs = message
        End Sub
    End Class

    <Fact>
    Public Sub DrawGoesToTheClientAndBackUnderTheLock()
        MatchSettingTests.MakeEvent()
        SettingCommon.GamePair.AddReplace(EventClass.PMType.League, "WS", ServerDraw()(0).value)
        ' A free port of this machine instead of the fixed 8070, which other programs may hold.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        ' Port 0 lets the system choose a port; the listener is stopped so that the server can
        ' bind the same port.
        l.Start() : Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port : l.Stop()

        Dim owner As New Form, locked As New HashSet(Of String)
        ' Reading Handle creates the window handle, which Control.Invoke needs before other
        ' threads can marshal calls onto this thread.
        Dim handle As IntPtr = owner.Handle
        Dim server As New RemoteSettingServer(owner)
        ' The answers that MatchSetting gives: the edit lock, the class's draw, and a sent draw.
        server.SetGetData(Function(t As DataMatchType, cls As String) If(t = DataMatchType.Allowance, If(locked.Add(cls), "Yes", "No"), Nothing))
        server.SetGetArrData(Function(t As DataMatchType, cls As String) {New GamePairInformation(EventClass.PMType.League, cls, SettingCommon.GamePair.GetLeagueString(cls))})
        server.SetGamePairDelegate(Sub(t As EventClass.PMType, cls As String, v As Object) SettingCommon.GamePair.AddReplace(t, cls, CStr(v)))
        server.SetReleaseDelegate(Sub(cls As String) locked.Remove(cls))
        Assert.True(server.Open(port))
        Try
            ' The new domain copies this domain's setup so that it can load the test assembly;
            ' because ClientSide inherits MarshalByRefObject, client is a proxy into that domain.
            Dim domain As AppDomain = AppDomain.CreateDomain("client", Nothing, AppDomain.CurrentDomain.SetupInformation)
            Dim client As ClientSide = domain.CreateInstanceAndUnwrap(GetType(ClientSide).Assembly.FullName, GetType(ClientSide).FullName)
            Dim result As String = Nothing
            ' Uses the machine address from GetLocalIP and falls back to loopback when that is
            ' empty.
            Dim th As New Thread(Sub() result = client.Run("tcp://" & If(Remote.GetLocalIP = "", "127.0.0.1", Remote.GetLocalIP) & ":" & port & "/SettingServer"))
            th.Start()
            ' The server answers on this thread (owner.Invoke), so it keeps pumping messages.
            Do While th.IsAlive
                Application.DoEvents()
                Thread.Sleep(10)
            Loop
            ' The domain is unloaded only after the worker thread has finished with the client.
            AppDomain.Unload(domain)
            Assert.Equal("ok", result)
        Finally
            server.Close()
        End Try
        Dim gpl As GamePairLeague = SettingCommon.GamePair.GetList("WS", EventClass.PMType.League)
        ' Block A now holds 10, 12 and 14, which shows that the swapped draw sent by the client
        ' replaced the server's copy.
        Assert.Equal({10L, 12L, 14L}, gpl.Items.First(Function(b) b.Key = "A").Items.Cast(Of Long).ToArray)
        Assert.Empty(locked)
    End Sub
End Class
