''' <summary>
''' Connects client programs to a server program over .NET Remoting. RemoteServer publishes a
''' RemotingServer object and passes incoming put and get requests to its owner form's UI thread
''' through the delegates given to SetPutDelegate and SetGetDelegate. RemoteClient gets a proxy to
''' that object and must be opened before PutData or GetData. Its RemotingClient hands ReturnData to
''' the base SetDelegate, and replies coming back through that callback go to per-DataType handlers.
''' SettingServer and GamePairInformation carry settings-side requests and pair data as events and
''' serializable values.
''' </summary>
Friend Class RemotingServer
    Inherits iRemoteServer(Of NotifyDelegate)
    ''' <summary>
    ''' OneWay lets the remote caller return without waiting, and exceptions from the event handlers
    ''' are not sent back to it.
    ''' </summary>
    <System.Runtime.Remoting.Messaging.OneWayAttribute()> _
    Public Sub PutData(ByVal Data As ClientInformation)
        RaiseEvent RaisePutEvent(Data)
    End Sub

    ''' <summary>
    ''' On the server side this is handled by RemoteServer.sc_RaisePutEvent.
    ''' </summary>
    Public Event RaisePutEvent(ByVal Data As ClientInformation)

    <System.Runtime.Remoting.Messaging.OneWayAttribute()> _
    Public Sub GetData(ByVal Data As ClientInformation)
        RaiseEvent RaiseGetEvent(Data)
    End Sub

    ''' <summary>
    ''' On the server side this is handled by RemoteServer.sc_RaiseGetEvent, which builds a reply
    ''' and sends it to the sender's callback.
    ''' </summary>
    Public Event RaiseGetEvent(ByVal Data As ClientInformation)

End Class

Friend Class RemotingClient
    Inherits iRemoteClient(Of NotifyDelegate)
    Public Sub New(ByVal sv As RemotingServer, ByVal addr As String)
        ' Gives the base class the server proxy, this client's ID and ReturnData as the callback
        ' that the server later invokes with a type and message.
        MyBase.SetDelegate(sv, addr, AddressOf Me.ReturnData)
    End Sub
    <System.Runtime.Remoting.Messaging.OneWayAttribute()> _
    Public Sub ReturnData(ByVal type As DataType, ByVal message As String)
        RaiseEvent RaiseReturnEvent(type, message)
    End Sub

    Public Event RaiseReturnEvent(ByVal type As DataType, ByVal message As String)
End Class

''' <summary>
''' Serializable, so it crosses the remoting boundary as a copy. PutData fills ConnectWord with Name
''' and GetData fills it with GetID(), and only the get path uses it to find the reply callback.
''' </summary>
<Serializable()> _
Friend Class ClientInformation
    Public ConnectWord As String
    Public Type As DataType
    Public Parm As String
End Class

Public Class RemoteClient
    Inherits clsRemoteClient
    Private rs As RemotingServer
    Private WithEvents rc As RemotingClient
    ''' <summary>
    ''' Holds one handler per DataType. SetDelegate replaces an existing entry, and
    ''' rc_RaiseReturnEvent reads it.
    ''' </summary>
    Private SetTextDic As New Dictionary(Of DataType, SetTextDelegate)
    Public Sub New(ByVal n As clsRemoteClient.ClientType)
        MyBase.New(n, False)
    End Sub

    ''' <summary>
    ''' The base Open must succeed first, because it supplies ConnectWord, used here as the object
    ''' URL, and GetID.
    ''' </summary>
    Public Overloads Function Open(Optional ByVal port As Integer = 0) As Boolean
        If MyBase.Open(port) Then
            rs = CType(Activator.GetObject(GetType(RemotingServer), ConnectWord), RemotingServer)
            rc = New RemotingClient(rs, GetID)
            ' Makes a SponsorClass instance the sponsor of rc's lease, so the runtime asks it
            ' about renewal instead of simply dropping the callback object when the lease runs
            ' out.
            Dim lease As System.Runtime.Remoting.Lifetime.ILease = DirectCast(rc.GetLifetimeService(), System.Runtime.Remoting.Lifetime.ILease)
            lease.Register(New SponsorClass)
            Return True
        Else
            Return False
        End If
    End Function

    Public Overrides Sub Close()
        ' Errors here are swallowed, including rc being Nothing after a failed Open, so
        ' MyBase.Close always runs.
        Try
            rc.Close()
        Catch
        End Try
        MyBase.Close()
    End Sub
    '전송
    Public Sub PutData(ByVal type As DataType, ByVal message As String)
        Try
            Dim i As Integer = 0
            Dim ret As New ClientInformation
            ret.ConnectWord = Name
            ret.Type = type
            ret.Parm = message
            ' A pass where IsRemoteAlive is False calls ResumeConnect and counts one try. After
            ' the fifth (i = 5), the exception falls into the Catch, so callers get a message box
            ' and never an exception. The Catch also absorbs failures of rs.PutData itself.
            Do
                If rc.IsRemoteAlive Then
                    If setting IsNot Nothing AndAlso setting.Log = True Then
                        Log(type.ToString & ":" & message, "RemoteClient:PutData", False, Nothing)
                    End If
                    rs.PutData(ret)
                    Return
                Else
                    ResumeConnect()
                End If
                i += 1
            Loop While i < 5
            Throw New Exception("サーバにつながりません")
        Catch
            MsgBox("大会運営システムに接続できません。結果入力が起動しているか確認して再起動してください", MsgBoxStyle.Critical, "エラー")
        End Try
    End Sub
    Public Sub GetData(ByVal type As DataType, ByVal parm As String)
        Try
            Dim ret As New ClientInformation
            Dim i As Integer = 0
            ' Uses GetID here rather than Name, because the server looks up this client's reply
            ' callback by ConnectWord.
            ret.ConnectWord = GetID()
            ret.Type = type
            ret.Parm = parm
            ' Same five-try loop as PutData: a dead remote triggers ResumeConnect, and after five
            ' tries the error ends in the message box.
            Do
                If rc.IsRemoteAlive Then
                    If setting IsNot Nothing AndAlso setting.Log = True Then
                        Log(type.ToString & ":" & parm, "RemoteClient:GetData", False, Nothing)
                    End If
                    rs.GetData(ret)
                    Return
                Else
                    ResumeConnect()
                End If
                i += 1
            Loop While i < 5
            Throw New Exception("サーバにつながりません")
        Catch ex As Exception
            MsgBox("大会運営システムに接続できません。結果入力が起動しているか確認して再起動してください", MsgBoxStyle.Critical, "エラー")
        End Try
    End Sub

    ''' <summary>
    ''' DataTypes without a handler are ignored. The handler's Target is cast to Form. If that
    ''' form's window exists, the call is marshalled to its UI thread with Invoke; otherwise the
    ''' handler runs on the calling thread.
    ''' </summary>
    Private Sub rc_RaiseReturnEvent(ByVal type As DataType, ByVal message As String) Handles rc.RaiseReturnEvent
        If SetTextDic.ContainsKey(type) Then
            Dim f As Form = SetTextDic(type).Target
            If f.Created Then
                f.Invoke(SetTextDic(type), message)
            Else
                SetTextDic(type).Invoke(message)
            End If
        End If
    End Sub
    Public Sub SetDelegate(ByVal value As SetTextDelegate, ByVal type As DataType)
        If SetTextDic.ContainsKey(type) Then
            SetTextDic.Remove(type)
        End If
        SetTextDic.Add(type, value)
    End Sub
    Public ReadOnly Property ServerIP() As String
        Get
            ' Returns an empty string rather than Nothing while the base has no ServerAddress.
            If ServerAddress Is Nothing Then
                Return ""
            Else
                Return ServerAddress.Address.ToString
            End If
        End Get
    End Property
    Public Delegate Sub SetTextDelegate(ByVal message As String)
End Class
Public Class RemoteServer
    Inherits clsRemoteServer

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive the requests from remote clients.
    ''' </summary>
    Private WithEvents sc As RemotingServer
    Private owner As Form = Nothing
    Private SetTextDelegate As SetDelegate = Nothing
    Private SetDataTypeDelegate As GetDelegate = Nothing
    Public Sub New(ByVal form As Form)
        owner = form
    End Sub
    '開始
    Public Overloads Function Open(Optional ByVal UdpPort As Integer = 0) As Boolean
        Try

            '通信を行う場合
            RegisterChannel(UdpPort)
            sc = New RemotingServer
            ' Publishes sc under the URI "RemotingServer", taken from its type name, and gives it
            ' a lease sponsor. Any failure in these steps is logged and Open returns False.
            System.Runtime.Remoting.RemotingServices.Marshal(sc, sc.GetType.Name)
            Dim lease As System.Runtime.Remoting.Lifetime.ILease = DirectCast(sc.GetLifetimeService(), System.Runtime.Remoting.Lifetime.ILease)
            lease.Register(New SponsorClass)
            UdpListen(sc)
        Catch ex As Exception
            Log("RemoteServer:Open():" & ex.Message, [GetType].Assembly.GetName.Name, False, ex)
            Return False
        End Try
        Return True
    End Function
    '종료
    Public Overrides Sub Close()
        ' Disconnect is skipped when Open never created sc.
        If sc IsNot Nothing Then
            System.Runtime.Remoting.RemotingServices.Disconnect(sc)
        End If
        MyBase.Close()
    End Sub

    '수신
    Private Sub sc_RaisePutEvent(ByVal info As ClientInformation) Handles sc.RaisePutEvent
        ' The request is dropped when no put handler is set or when UDPListenerEnd is True.
        ' Otherwise the handler runs on the owner form's thread and gets ConnectWord as its first
        ' argument.
        If SetTextDelegate IsNot Nothing AndAlso Not UDPListenerEnd Then
            owner.Invoke(SetTextDelegate, info.ConnectWord, info.Type, info.Parm)
        End If
    End Sub

    '요청
    Private Sub sc_RaiseGetEvent(ByVal info As ClientInformation) Handles sc.RaiseGetEvent
        If SetDataTypeDelegate IsNot Nothing AndAlso Not UDPListenerEnd Then
            ' Invoke is synchronous, so the string returned by the GetDelegate becomes the reply.
            ' That reply goes to the callback found by ConnectWord; a missing callback or a
            ' failing call is only logged.
            Dim message As String = owner.Invoke(SetDataTypeDelegate, info.Type, info.Parm)
            Try
                If sc(info.ConnectWord) Is Nothing Then
                    Log("sc_RaiseGetEvent:リモートが見つかりません" & vbCrLf & info.ConnectWord, "RemoteServer", False, Nothing)
                Else
                    sc(info.ConnectWord).Invoke(info.Type, message)
                End If
            Catch ex As Exception
                Log("sc_RaiseGetEvent:" & ex.Message, "RemoteServer", False, ex)
            End Try
        End If
    End Sub

    Public Sub SendtoClient(ByVal type As DataType, ByVal message As String, ByVal ClientName As clsRemoteClient.ClientType)
        Try
            ' Calls every callback stored under the client type's name. Because the Try surrounds
            ' the loop, an exception from one callback ends the loop, and callbacks after it are
            ' not called.
            For Each ac As NotifyDelegate In sc.GetServerDelegateAbout(ClientName.ToString)
                If setting.Log Then
                    Log(ClientName.ToString & ":" & type.ToString, "RemoteServer:SendtoClient", False, Nothing)
                End If
                ac.Invoke(type, message)
            Next
        Catch ex As Exception
            Log("SendtoClient:" & ex.Message, "RemoteServer", False, ex)
        End Try
    End Sub

#Region "Set Method"
    Public Sub SetPutDelegate(ByVal value As SetDelegate)
        SetTextDelegate = value
    End Sub
    Public Sub SetGetDelegate(ByVal value As GetDelegate)
        SetDataTypeDelegate = value
    End Sub
    ''' <summary>
    ''' Its return value is the reply message that sc_RaiseGetEvent sends back to the requesting
    ''' client.
    ''' </summary>
    Public Delegate Function GetDelegate(ByVal Type As DataType, ByVal parm As String) As String
    Public Delegate Sub SetDelegate(ByVal ClientType As String, ByVal Type As DataType, ByVal parm As String)
#End Region

End Class
''' <summary>
''' A remotable object whose methods only raise events. Without OneWay, callers wait until the
''' handlers finish.
''' </summary>
Friend Class SettingServer
    Inherits MarshalByRefObject

    Public Sub PutGamePair(ByVal Data As GamePairInformation)
        RaiseEvent RaisePutGamePairEvent(Data)
    End Sub
    Public Event RaisePutGamePairEvent(ByVal Data As GamePairInformation)

    Public Sub GetData(ByVal flag As ClientInformation)
        RaiseEvent RaiseGetEvent(flag)
    End Sub
    Public Event RaiseGetEvent(ByVal flag As ClientInformation)

    Public Sub ReleaseClass(ByVal strClass As String)
        RaiseEvent RaiseReleaseClassEvent(strClass)
    End Sub
    Public Event RaiseReleaseClassEvent(ByVal strClass As String)
End Class

''' <summary>
''' Serializable, so a remote caller of PutGamePair sends it as a copy.
''' </summary>
<Serializable()> _
Public Class GamePairInformation
    Public Type As EventClass.PMType
    Public key As String
    Public value As String
    Public Sub New(ByVal t As EventClass.PMType, ByVal k As String, ByVal v As String)
        Type = t
        key = k
        value = v
    End Sub
End Class
