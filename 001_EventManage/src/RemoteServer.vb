' Supplies .NET Remoting plumbing for a server that publishes a MarshalByRefObject over TCP and
' answers UDP discovery, and for clients that find that server and register callbacks with it. On
' the server side, RegisterChannel opens the TCP channel and records its URI, then UdpListen
' starts a background thread that replies to "GET" with that URI plus the object's type name and
' to "RESTART" by re-marshaling the object. On the client side, Open reads an optional server.txt,
' sends "GET" by IPv4 broadcast or IPv6 multicast, keeps the reply in ConnectWord, and then
' registers its own TCP channel for callbacks. iRemoteServer stores callbacks of type T keyed by
' an address string, which iRemoteClient sets and later removes. SponsorClass keeps remoted
' objects' leases renewed.
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Runtime.Remoting.Lifetime
Imports System.Runtime.Serialization.Formatters
Imports System.Net.Sockets
Imports System.Threading

Public MustInherit Class iRemoteServer(Of T)
    Inherits MarshalByRefObject

    ''' <summary>
    ''' Raised only by RemoveDelegate, while the table lock is still held, so handlers run under
    ''' that lock.
    ''' </summary>
    Delegate Sub Delegate_RemovedEventHandler(Address As String)
    Event Delegate_Removed As Delegate_RemovedEventHandler

    ''' <summary>
    ''' Each item is a KeyValuePair(Of String, T) stored under its own key string, so Contains and
    ''' Remove work by address and enumeration can still read the key.
    ''' </summary>
    Private NotifyDelegateTable As New Collection

    Default Public Property ServerDelegate(Address As String) As T
        Get
            Dim delg As T

            SyncLock NotifyDelegateTable
                If NotifyDelegateTable.Contains(Address) Then
                    ' A missing address yields Nothing, the default of T, rather than an
                    ' exception.
                    delg = CType(NotifyDelegateTable.Item(Address).Value(), T)
                Else
                    delg = Nothing
                End If
            End SyncLock

            Return delg
        End Get
        Set
            SyncLock NotifyDelegateTable
                ' Collection.Add throws on a duplicate key, so an existing entry is removed first;
                ' replacing this way does not raise Delegate_Removed and moves the entry to the
                ' end of the enumeration order.
                If NotifyDelegateTable.Contains(Address) Then
                    NotifyDelegateTable.Remove(Address)
                End If
                NotifyDelegateTable.Add(New Generic.KeyValuePair(Of String, T)(Address, Value), Address)
            End SyncLock
        End Set
    End Property

    Public Sub RemoveDelegate(Address As String)
        SyncLock NotifyDelegateTable
            If NotifyDelegateTable.Contains(Address) Then
                NotifyDelegateTable.Remove(Address)
                RaiseEvent Delegate_Removed(Address)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Matches by prefix: with keys "PC1/a", "PC1/b" and "PC2", the address "PC1" returns two
    ''' callbacks, and an empty address returns all of them, in insertion order.
    ''' </summary>
    Function GetServerDelegateAbout(Address As String) As T()
        Dim delgt As New List(Of T)

        SyncLock NotifyDelegateTable
            ' Enumerating under the lock stops a concurrent Set or RemoveDelegate from changing
            ' the collection mid-loop.
            For Each Item As Object In NotifyDelegateTable
                Dim kv As Generic.KeyValuePair(Of String, T) = CType(Item, Generic.KeyValuePair(Of String, T))
                If kv.Key.StartsWith(Address) Then
                    delgt.Add(kv.Value)
                End If
            Next
        End SyncLock

        Return delgt.ToArray()
    End Function

End Class

Public MustInherit Class iRemoteClient(Of T)
    Inherits MarshalByRefObject

    ''' <summary>
    ''' Server and address are remembered so that Close removes exactly the entry that SetDelegate
    ''' created.
    ''' </summary>
    Private Remote As iRemoteServer(Of T)
    Private Address As String

    Public Sub SetDelegate(ByVal sv As iRemoteServer(Of T), ByVal addr As String, ByVal del As T)
        Try
            Remote = sv
            Address = addr
            Remote.ServerDelegate(Address) = del
        Catch ex As Exception
            Throw New Exception("サーバが起動していません")
        End Try
    End Sub

    Public Sub Close()
        Try
            ' Errors are swallowed, including a server that has already gone and Remote still
            ' being Nothing because SetDelegate never ran.
            Remote.RemoveDelegate(Address)
        Catch
        End Try
    End Sub

    Public ReadOnly Property IsRemoteAlive() As Boolean
        Get
            Try
                ' The call is only a probe; any exception, including one from Remote being
                ' Nothing, counts as not alive.
                Remote.ToString()
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Get
    End Property

End Class

''' <summary>
''' RegisterChannel must run before UdpListen, because the listener uses UDP_PORT and ServerUri,
''' which RegisterChannel sets.
''' </summary>
Public MustInherit Class clsRemoteServer
    Private UdpListenerThread As Thread
    Private UDP_PORT As Integer
    Protected UDPListenerEnd As Boolean = False
    Private ServerUri As String

    Protected Sub RegisterChannel(ByVal UdpPort As Integer)
        ' A port of 0 means Remote.DEFAULT_PORT; the same number is used for the TCP channel and
        ' the UDP listener.
        UDP_PORT = CInt(IIf(UdpPort = 0, Remote.DEFAULT_PORT, UdpPort))

        Dim prop As New Hashtable
        prop("port") = UDP_PORT
        prop("bindTo") = IIf(Remote.ipv6, "[", "") & Remote.GetLocalIP & IIf(Remote.ipv6, "]", "")
        prop("rejectRemoteRequests") = False 'ローカルループバックとIPV6リンクローカルアドレス
        ' Full type filtering lets callback delegates and MarshalByRef objects sent by clients be
        ' deserialized.
        Dim Level As TypeFilterLevel = TypeFilterLevel.Full
        Dim SvProv As BinaryServerFormatterSinkProvider = New BinaryServerFormatterSinkProvider
        SvProv.TypeFilterLevel = Level
        Dim Ch As TcpChannel = New TcpChannel(prop, Nothing, SvProv)
        ChannelServices.RegisterChannel(Ch, False)
        ServerUri = CType(Ch.ChannelData, ChannelDataStore).ChannelUris(0)
    End Sub

    Public Overridable Sub Close()
        Try
            UDPListenerEnd = True
            If UdpListenerThread IsNot Nothing Then
                ' The receive loop wakes at least every 5 s, and a timeout then sleeps 1 s, so a 6
                ' s join covers one full cycle before the thread is aborted.
                If UdpListenerThread.Join(6000) = False Then
                    UdpListenerThread.Abort()
                End If
            End If
            ' Unregisters every channel registered in the AppDomain, not only the one this object
            ' created.
            For Each ch As IChannel In ChannelServices.RegisteredChannels
                ChannelServices.UnregisterChannel(ch)
            Next
        Catch ex As Exception
            Common.Log("RemoteServer:Close():" + ex.Message, Me.GetType().Assembly.GetName().Name, False, ex)
        End Try
    End Sub

    Protected Sub UdpListen(ByVal rs As Object)
        UDPListenerEnd = False
        UdpListenerThread = New Thread(AddressOf UDPListener)
        UdpListenerThread.IsBackground = True
        UdpListenerThread.Start(rs)
    End Sub

    Private Sub UDPListener(ByVal rs As Object)
        Dim UdpSv As UdpClient = Nothing
        Try
            UdpSv = New UdpClient(UDP_PORT, DirectCast(IIf(Remote.ipv6, AddressFamily.InterNetworkV6, AddressFamily.InterNetwork), AddressFamily))
            If Remote.ipv6 Then UdpSv.JoinMulticastGroup(Net.IPAddress.Parse(Remote.MulticastID))
            ' The timeout makes Receive throw periodically, so the loop gets to recheck
            ' UDPListenerEnd even when no packets arrive.
            UdpSv.Client.ReceiveTimeout = 5000
            While UDPListenerEnd = False
                Try
                    Dim remoteEP As Net.IPEndPoint = Nothing
                    Dim Pc As Byte() = UdpSv.Receive(remoteEP)
                    ' The comparison is exact and case-sensitive; any other payload is ignored
                    ' with no reply.
                    If System.Text.Encoding.ASCII.GetString(Pc, 0, Pc.Length) = "GET" Then
                        Pc = System.Text.Encoding.ASCII.GetBytes(ServerUri + "/" + rs.GetType().Name)
                        UdpSv.Send(Pc, Pc.Length, remoteEP)
                    ElseIf System.Text.Encoding.ASCII.GetString(Pc, 0, Pc.Length) = "RESTART" Then
                        ' The object is disconnected and marshaled again under its type name, so
                        ' the URI handed out by GET points to a fresh registration; if rs is not a
                        ' MarshalByRefObject, the cast throws and the loop just sleeps.
                        RemotingServices.Disconnect(CType(rs, MarshalByRefObject))
                        RemotingServices.Marshal(CType(rs, MarshalByRefObject), rs.GetType().Name)
                        Pc = System.Text.Encoding.ASCII.GetBytes("OK")
                        UdpSv.Send(Pc, Pc.Length, remoteEP)
                    End If
                Catch ex As Exception
                    ' Timeouts and bad packets end up here, so the loop keeps running until Close
                    ' sets the flag.
                    Thread.Sleep(1000)
                End Try
            End While
            If Remote.ipv6 Then UdpSv.DropMulticastGroup(Net.IPAddress.Parse(Remote.MulticastID))
        Catch ex As Exception
            Common.Log("RemoteServer:UDPListener():" + ex.Message, Me.GetType().Assembly.GetName().Name, False, ex)
        Finally
            If UdpSv IsNot Nothing Then UdpSv.Close()
        End Try
    End Sub

End Class

Public MustInherit Class clsRemoteClient
    ''' <summary>
    ''' An empty value means the server has not been discovered yet; Open skips discovery when this
    ''' already holds a reply.
    ''' </summary>
    Protected ConnectWord As String = ""
    Enum ClientType
        ResultClient
        SettingClient
        Gateway
    End Enum
    Private ipHost As System.Net.IPAddress
    Private iPort As Integer = 0
    Private blLog As Boolean = False
    Protected Name As String
    Protected ClientUri As String
    Protected ServerAddress As System.Net.IPEndPoint = Nothing

    Public Sub New(ByVal n As ClientType, ByVal log As Boolean)
        blLog = log
        Name = n.ToString
        ' The default discovery target is the multicast group under IPv6 and the broadcast address
        ' under IPv4.
        ipHost = CType(IIf(Remote.ipv6, System.Net.IPAddress.Parse(Remote.MulticastID), Net.IPAddress.Broadcast), System.Net.IPAddress)
    End Sub

    ''' <summary>
    ''' Discovery tries any target from server.txt first, then falls back to the default target; on
    ''' success it registers a client channel so the server can call back.
    ''' </summary>
    Protected Function Open(ByVal port As Integer) As Boolean
        Try
            iPort = CInt(IIf(port = 0, Remote.DEFAULT_PORT, port))

            Dim blConnect As Boolean = False
            If ConnectWord = "" Then
                If ConfigFileOpen() Then
                    blConnect = Connect()
                End If

                ' ConfigFileOpen may have overwritten iPort, so the requested port is restored;
                ' Connect has already reset ipHost to the default target on failure.
                If blConnect = False Then iPort = CInt(IIf(port = 0, Remote.DEFAULT_PORT, port))
                If blConnect = False AndAlso Connect() = False Then
                    Return False
                End If
            End If

            Dim prop As New Hashtable
            ' Port 0 lets the system choose a free port for the callback channel.
            prop("port") = 0
            prop("bindTo") = IIf(Remote.ipv6, "[", "") & Remote.GetLocalIP & IIf(Remote.ipv6, "]", "") 'ローカルループバックとIPV6リンクローカルアドレス
            prop("rejectRemoteRequests") = False
            Dim SvProv As BinaryServerFormatterSinkProvider = New BinaryServerFormatterSinkProvider
            SvProv.TypeFilterLevel = TypeFilterLevel.Full
            Dim Channel As TcpChannel = New TcpChannel(prop, Nothing, SvProv)
            ChannelServices.RegisterChannel(Channel, False)
            ClientUri = CType(Channel.ChannelData, ChannelDataStore).ChannelUris(0)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overridable Sub Close()
        ' Every channel in the AppDomain is unregistered, including any registered by other code.
        For Each ch As IChannel In ChannelServices.RegisteredChannels
            ChannelServices.UnregisterChannel(ch)
        Next
    End Sub

    ''' <summary>
    ''' Sends one "GET" from an ephemeral port and waits up to 5 s for a single reply, whose sender
    ''' is stored in ServerAddress. Any failure resets the target to the defaults, so a later call
    ''' goes back to broadcast or multicast discovery.
    ''' </summary>
    Protected Function Connect() As Boolean
        Dim blCon As Boolean = True

        Dim UdpCl As New UdpClient(0, DirectCast(IIf(Remote.ipv6, AddressFamily.InterNetworkV6, AddressFamily.InterNetwork), AddressFamily))
        UdpCl.EnableBroadcast = True
        If blLog Then
            Common.ClientLog("Connect: Server:" & ipHost.ToString & "  Port:" & iPort, "Debug: ", False, Nothing)
        End If
        Try
            Dim Pc As Byte() = System.Text.Encoding.ASCII.GetBytes("GET")
            UdpCl.Send(Pc, Pc.Length, New System.Net.IPEndPoint(ipHost, iPort))
            UdpCl.Client.ReceiveTimeout = 5000
            ConnectWord = System.Text.Encoding.ASCII.GetString(UdpCl.Receive(ServerAddress))
        Catch ex As Exception
            If blLog Then
                Common.ClientLog("Connect Failed: " & ex.Message, "Debug: ", False, Nothing)
            End If
            blCon = False
            ipHost = CType(IIf(Remote.ipv6, System.Net.IPAddress.Parse(Remote.MulticastID), Net.IPAddress.Broadcast), System.Net.IPAddress)
            iPort = Remote.DEFAULT_PORT
        Finally
            UdpCl.Close()
        End Try

        Return blCon
    End Function

    ''' <summary>
    ''' Asks the server to re-marshal its object and waits up to 5 s for the reply; the reply's
    ''' content and any failure are ignored, and the caller is not told the outcome.
    ''' </summary>
    Protected Sub ResumeConnect()
        Dim UdpCl As New System.Net.Sockets.UdpClient(0, DirectCast(IIf(Remote.ipv6, AddressFamily.InterNetworkV6, AddressFamily.InterNetwork), AddressFamily))
        If blLog Then
            Common.ClientLog("ReConnect: Server:" & ipHost.ToString & "  Port:" & iPort, "Debug: ", False, Nothing)
        End If
        Try
            Dim Pc As Byte() = System.Text.Encoding.ASCII.GetBytes("RESTART")
            UdpCl.Send(Pc, Pc.Length, New System.Net.IPEndPoint(ipHost, iPort))
            UdpCl.Client.ReceiveTimeout = 5000
            UdpCl.Receive(Nothing)
        Catch ex As Exception
        Finally
            UdpCl.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Reads key=value lines from MyDocuments\server.txt. It returns True only if a server line, or
    ''' a port line with a numeric value, was read; "log=1" turns on logging but does not count. For
    ''' example, "port=6000" sets iPort to 6000.
    ''' </summary>
    Private Function ConfigFileOpen() As Boolean
        Dim blConnect As Boolean = False
        Dim FN As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\server.txt"
        If System.IO.File.Exists(FN) = False Then Return False
        Dim sr As System.IO.StreamReader = Nothing
        Try
            sr = New System.IO.StreamReader(FN, Common.ste)
            While Not sr.EndOfStream
                Dim line As String = sr.ReadLine()
                Dim data As String() = line.Split("="c)
                If Common.CheckCommentLine(data) Then
                    Continue While
                End If

                Select Case data(0).ToLower()
                    Case "server"
                        ' Takes the first address that DNS returns for the given host name.
                        ipHost = System.Net.Dns.GetHostEntry(data(1)).AddressList(0)
                        blConnect = True
                    Case "port"
                        If IsNumeric(data(1)) Then
                            iPort = CInt(data(1))
                            blConnect = True
                        End If
                    Case "log"
                        If data(1) = "1" Then blLog = True
                End Select
            End While
        Catch
            ' Any exception, such as a host name that does not resolve, restores the default
            ' target and port and reports that nothing was configured.
            ipHost = CType(IIf(Remote.ipv6, System.Net.IPAddress.Parse(Remote.MulticastID), Net.IPAddress.Broadcast), System.Net.IPAddress)
            iPort = Remote.DEFAULT_PORT
            blConnect = False
        End Try
        If sr IsNot Nothing Then sr.Close()
        Return blConnect
    End Function

    ''' <summary>
    ''' Builds an ID from Name and the first non-loopback address of the active family: ResultClient
    ''' on an IPv4 address ending in .23 gives "ResultClient23". Under IPv6 it takes the last
    ''' colon-separated group. It returns "" if no address matches.
    ''' </summary>
    Protected Function GetID() As String
        Dim AdrList As System.Net.IPAddress() = System.Net.Dns.GetHostAddresses(String.Empty)
        For Each adr As System.Net.IPAddress In AdrList
            If System.Net.IPAddress.IsLoopback(adr) Then
                Continue For
            End If
            If Not Remote.ipv6 Then
                If adr.AddressFamily.Equals(System.Net.Sockets.AddressFamily.InterNetwork) Then
                    Return Name + adr.ToString.Split("."c)(3)
                End If
            End If
            If Remote.ipv6 Then
                If adr.AddressFamily.Equals(System.Net.Sockets.AddressFamily.InterNetworkV6) Then
                    Dim a As String() = adr.ToString.Split(":"c)
                    Return Name + a(a.Length - 1)
                End If
            End If
        Next
        Return ""
    End Function

End Class

Public Class SponsorClass
    Inherits MarshalByRefObject
    Implements ISponsor

    Public Sub New()
    End Sub

    ' リモーティングオブジェクトのリース設定の更新
    Public Function Renewal(ByVal lease As ILease) As TimeSpan Implements ISponsor.Renewal
        ' Each renewal request extends the lease by its initial lease time, so the sponsored
        ' object stays alive for as long as the lease can reach this sponsor.
        Return lease.InitialLeaseTime
    End Function

End Class
