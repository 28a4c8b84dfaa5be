' Links a settings client and a settings server through .NET Remoting, so one process can push
' game pairings, release a class and ask another for data. RemoteSettingClient calls SettingServer
' through a proxy built from ConnectWord. For data requests it also publishes its own
' SettingClient callback object and sends that object's URI inside a ClientInformation.
' RemoteSettingServer publishes a SettingServer and turns its events into calls on delegates the
' owning form supplies, run on the form's thread. It answers each data request by calling back the
' client's SettingClient. The client's Open must succeed before GetData, because Open is where the
' callback object is created.
Imports System.IO
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Lifetime
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Windows.Forms
''' <summary>
''' Callback object the server reaches through a remoting proxy. Each Return method only raises the
''' matching event, and RemoteSettingClient's handlers store the answer.
''' </summary>
Friend Class SettingClient
    Inherits MarshalByRefObject

    Public Event RaiseReturnEntrant As RaiseReturnEntrantEventHandler
    Public Delegate Sub RaiseReturnEntrantEventHandler(ByVal message As String)
    Public Sub ReturnEntrant(ByVal message As String)
        RaiseEvent RaiseReturnEntrant(message)
    End Sub
    Public Event RaiseReturnEventClass As RaiseReturnEventClassEventHandler
    Public Delegate Sub RaiseReturnEventClassEventHandler(ByVal message As String)
    Public Sub ReturnEventClass(ByVal message As String)
        RaiseEvent RaiseReturnEventClass(message)
    End Sub
    Public Event RaiseReturnGamePair As RaiseReturnGamePairEventHandler
    Public Delegate Sub RaiseReturnGamePairEventHandler(ByVal message() As GamePairInformation)
    Public Sub ReturnGamePair(ByVal message() As GamePairInformation)
        RaiseEvent RaiseReturnGamePair(message)
    End Sub
    Public Event RaiseReturnAllowance As RaiseReturnAllowanceEventHandler
    Public Delegate Sub RaiseReturnAllowanceEventHandler(ByVal message As System.Windows.Forms.DialogResult)
    Public Sub ReturnAllowance(ByVal message As System.Windows.Forms.DialogResult)
        RaiseEvent RaiseReturnAllowance(message)
    End Sub
End Class
Public Class RemoteSettingClient
    Inherits clsRemoteClient
    ''' <summary>
    ''' Set only by a successful Open. GetData publishes it for one request and disconnects it
    ''' afterwards.
    ''' </summary>
    Private WithEvents scRemote As SettingClient
    Public Delegate Sub SetGetDelegate(ByVal type As DataMatchType, ByVal message As Object)
    Private tempfile As String
    Private gpl() As GamePairInformation
    ''' <summary>
    ''' Cancel means no answer was received, because the server class below only ever sends Yes or
    ''' No.
    ''' </summary>
    Private drReturn As System.Windows.Forms.DialogResult
    Public Sub New()
        MyBase.New(clsRemoteClient.ClientType.SettingClient, False)
        scRemote = Nothing
        tempfile = Nothing
        gpl = Nothing
        drReturn = System.Windows.Forms.DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' scRemote is created only when the base Open succeeds, so a failed Open leaves GetData with
    ''' nothing to publish.
    ''' </summary>
    Public Overloads Function Open(Optional ByVal port As Integer = 0) As Boolean
        If MyBase.Open(port) Then
            scRemote = New SettingClient
            Return True
        Else
            Return False
        End If
    End Function
    Public Function PutGamePair(ByVal type As EventClass.PMType, ByVal cls As String, ByVal message As String)
        If ConnectWord = "" Then Return False
        Try
            Dim ss As SettingServer
            ss = CType(Activator.GetObject(GetType(SettingServer), ConnectWord), SettingServer)
            ' Each RemotingException calls ResumeConnect and tries again. When retry reaches 5 the
            ' exception is rethrown, so at most five attempts are made. The proxy is built once
            ' before the loop, unlike in GetData.
            Dim retry As Integer = 0
            Do
                Try
                    'UDP送信
                    ss.PutGamePair(New GamePairInformation(type, cls, message))
                    Exit Do
                Catch ex As RemotingException
                    ResumeConnect()
                    retry += 1
                    If retry < 5 Then Continue Do
                    Throw New Exception(ex.Message, ex)
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                End Try
            Loop
        Catch ex As Exception
            ' Every failure, including the rethrown ones, ends here with an error box and False.
            MsgBox("大会運営システムに接続できません。組み合わせ編集画面が起動しているか確認して再起動してください", MsgBoxStyle.Critical, "エラー")
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Same retry pattern as PutGamePair: up to five attempts, and a failure shows a message and
    ''' returns False.
    ''' </summary>
    Public Function ReleaseClass(ByVal strClass As String) As Boolean
        If ConnectWord = "" Then Return False
        Try
            Dim ss As SettingServer
            ss = CType(Activator.GetObject(GetType(SettingServer), ConnectWord), SettingServer)
            Dim retry As Integer = 0
            Do
                Try
                    'UDP送信
                    ss.ReleaseClass(strClass)
                    Exit Do
                Catch ex As RemotingException
                    ResumeConnect()
                    retry += 1
                    If retry < 5 Then Continue Do
                    Throw New Exception(ex.Message, ex)
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                End Try
            Loop
        Catch ex As Exception
            MsgBox("大会運営システムに接続できませんでした", MsgBoxStyle.Critical, "注意")
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Publishes the callback object, sends the request, then hands whatever the server called back
    ''' with to SetObjectDelegate. Returns True only when the request went through and a delegate
    ''' was given.
    ''' </summary>
    Public Function GetData(ByVal SetObjectDelegate As SetGetDelegate, ByVal parm As DataMatchType, Optional ByVal ApplyClass As String = "") As Boolean
        Try
            If ConnectWord = "" Then Return False
            Dim retry As Integer = 0
            ' Published under its type name, so the URI sent below is ClientUri followed by
            ' "/SettingClient".
            RemotingServices.Marshal(scRemote, scRemote.GetType().Name)
            Dim objLease As ILease = DirectCast(scRemote.GetLifetimeService(), ILease)
            ' The sponsor keeps the callback object's lease alive while it waits for the server.
            objLease.Register(New SponsorClass)
            Dim ci As New ClientInformation
            ci.ConnectWord = ClientUri & "/" & scRemote.GetType().Name
            ci.Type = CType(parm, DataType)
            ci.Parm = ApplyClass
            ' Clears any earlier answers, so only this request's callback can fill the fields.
            tempfile = Nothing
            gpl = Nothing
            Do
                Dim ss As SettingServer
                ' The proxy is rebuilt on each attempt, so a ConnectWord changed by ResumeConnect
                ' takes effect on the retry.
                ss = CType(Activator.GetObject(GetType(SettingServer), ConnectWord), SettingServer)
                Try
                    'UDP送信
                    ss.GetData(ci)
                    Exit Do
                Catch ex As RemotingException
                    ResumeConnect()
                    retry += 1
                    If retry < 5 Then Continue Do
                    RemotingServices.Disconnect(scRemote)
                    MsgBox("大会運営システムに接続できません。組み合わせ編集画面が起動しているか確認して再起動してください", MsgBoxStyle.Critical, "エラー")
                    Return False
                Catch ex As Exception
                    RemotingServices.Disconnect(scRemote)
                    MsgBox("大会運営システムに接続できません。組み合わせ編集画面が起動しているか確認して再起動してください", MsgBoxStyle.Critical, "エラー")
                    Return False
                End Try
            Loop
            ' The fields are read only after ss.GetData returns. An answer the server sends later
            ' is never delivered, because the object is disconnected here.
            RemotingServices.Disconnect(scRemote)
            If SetObjectDelegate IsNot Nothing Then
                If tempfile IsNot Nothing Then
                    SetObjectDelegate(parm, tempfile)
                    ' The temp file is deleted as soon as the delegate returns, so the delegate
                    ' must read it during the call.
                    File.Delete(tempfile)
                End If
                If gpl IsNot Nothing Then
                    SetObjectDelegate(parm, gpl)
                End If
                ' For example, an Allowance reply of Yes sets drReturn to Yes, so the delegate
                ' receives Yes. If no reply came, drReturn is still Cancel and nothing is passed.
                If drReturn <> System.Windows.Forms.DialogResult.Cancel Then
                    SetObjectDelegate(parm, drReturn)
                End If
                tempfile = Nothing
                gpl = Nothing
                drReturn = System.Windows.Forms.DialogResult.Cancel
            Else
                ' Without a delegate the request has still been sent, but the result is discarded
                ' and False is returned.
                MsgBox("大会運営システムに接続できません。組み合わせ編集画面が起動しているか確認して再起動してください", MsgBoxStyle.Critical, "エラー")
                Return False
            End If

        Catch ex As Exception
            Log("RemoteSettingClient:GetData()" & ex.Message, Me.GetType().Assembly.GetName.Name, True, Nothing)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Runs when the server calls back. Entrant and EventClass text is saved to a temp file, so the
    ''' delegate receives a file name rather than the text.
    ''' </summary>
    Private Sub rc_RaiseReturnEntrant(ByVal message As String) Handles scRemote.RaiseReturnEntrant
        tempfile = WriteTempFile(message)
    End Sub
    Private Sub rc_RaiseReturnEventClass(ByVal message As String) Handles scRemote.RaiseReturnEventClass
        tempfile = WriteTempFile(message)
    End Sub
    Private Sub rc_RaiseReturnGamePair(ByVal message() As GamePairInformation) Handles scRemote.RaiseReturnGamePair
        gpl = message
    End Sub
    Private Sub rc_RaiseReturnAllowance(ByVal message As System.Windows.Forms.DialogResult) Handles scRemote.RaiseReturnAllowance
        drReturn = message
    End Sub
    Private Function WriteTempFile(ByVal buf As String) As String
        ' GetTempFileName creates an empty file. The writer then overwrites it (append is False)
        ' using the ste encoding.
        Dim fname As String = Path.GetTempFileName
        Dim sw As New StreamWriter(fname, False, ste)
        sw.Write(buf)
        sw.Close()
        Return fname
    End Function
End Class
Public Class RemoteSettingServer
    Inherits clsRemoteServer
    Public Delegate Sub SetGetObjDelegate(ByVal type As EventClass.PMType, ByVal cls As String, ByVal parm As Object)
    Public Delegate Sub SetReleaseClassDelegate(ByVal cls As String)
    Private GamePairDelegate As SetGetObjDelegate = Nothing
    Private ReleaseClassDelegate As SetReleaseClassDelegate = Nothing
    Delegate Function GetStrDelegate(ByVal type As DataMatchType, ByVal parm As String) As String
    Private GetData As GetStrDelegate = Nothing
    Delegate Function GetArrDelegate(ByVal type As DataMatchType, ByVal parm As String) As GamePairInformation()
    Private GetArrData As GetArrDelegate = Nothing
    ''' <summary>
    ''' Server object published by Open. Its events drive the handlers below.
    ''' </summary>
    Private WithEvents ssRemote As New SettingServer
    Private owner As System.Windows.Forms.Form = Nothing

    Public Sub New(ByVal f As System.Windows.Forms.Form)
        Me.owner = f
    End Sub
    ''' <summary>
    ''' The order matters: the channel is registered, then the object is published and its lease
    ''' sponsored, and only then is UDP listening started. Any failure is logged and returns False.
    ''' </summary>
    Public Overloads Function Open(Optional ByVal UdpPort As Integer = 0) As Boolean
        Try
            RegisterChannel(UdpPort)
            RemotingServices.Marshal(ssRemote, ssRemote.GetType().Name)
            Dim objLease As ILease = DirectCast(ssRemote.GetLifetimeService(), ILease)
            objLease.Register(New SponsorClass)
            UdpListen(ssRemote)
        Catch ex As Exception
            Log("RemoteServer:Open():" & ex.Message, Me.GetType().Assembly.GetName.Name, False, ex)
            Return False
        End Try
        Return True
    End Function
    Public Overloads Sub Close()
        MyBase.Close()
        ' The published object is disconnected after the base close, so clients can no longer
        ' reach it.
        RemotingServices.Disconnect(ssRemote)
    End Sub
    Private Sub sc_RaisePutGamePairEvent(ByVal info As GamePairInformation) Handles ssRemote.RaisePutGamePairEvent
        ' Events are ignored until the form sets a delegate, and again once the UDP listener has
        ' ended. Invoke runs the delegate on the form's thread and waits for it to return.
        If GamePairDelegate IsNot Nothing AndAlso Not MyBase.UDPListenerEnd Then owner.Invoke(GamePairDelegate, New Object() {info.Type, info.key, info.value})
    End Sub
    Private Sub sc_RaiseReleaseClassEvent(ByVal strClass As String) Handles ssRemote.RaiseReleaseClassEvent
        If ReleaseClassDelegate IsNot Nothing AndAlso Not MyBase.UDPListenerEnd Then owner.Invoke(ReleaseClassDelegate, New Object() {strClass})
    End Sub
    Private Sub sc_RaiseGetEvent(ByVal info As ClientInformation) Handles ssRemote.RaiseGetEvent
        If GetData IsNot Nothing AndAlso Not MyBase.UDPListenerEnd Then
            Dim txt As String = ""
            ' The form's text answer is fetched for every type except GamePair. For Entrant and
            ' EventClass it is a file path whose contents are sent. For Allowance it is compared
            ' with "Yes".
            If CType(info.Type, DataMatchType) <> DataMatchType.GamePair Then txt = CStr(owner.Invoke(GetData, New Object() {CType(info.Type, DataMatchType), info.Parm}))
            ' The proxy points at the callback URI the client put in ClientInformation.
            Dim rc As SettingClient = CType(Activator.GetObject(GetType(SettingClient), info.ConnectWord), SettingClient)
            Try
                Select Case CType(info.Type, DataMatchType)
                    Case DataMatchType.Entrant
                        rc.ReturnEntrant(ReadConfFile(txt))
                    Case DataMatchType.EventClass
                        rc.ReturnEventClass(ReadConfFile(txt))
                    Case DataMatchType.GamePair
                        rc.ReturnGamePair(CType(owner.Invoke(GetArrData, New Object() {CType(info.Type, DataMatchType), info.Parm}), GamePairInformation()))
                    Case DataMatchType.Allowance
                        ' "Yes" maps to DialogResult.Yes. Any other text, including an empty one,
                        ' maps to No.
                        rc.ReturnAllowance(CType(IIf(txt = "Yes", System.Windows.Forms.DialogResult.Yes, System.Windows.Forms.DialogResult.No), System.Windows.Forms.DialogResult))
                End Select
            Catch ex As Exception
                ' A failed callback is only logged, so the client's GetData sees no answer for
                ' this request.
                Log("sc_RaiseGetEvent:" & ex.Message, "RemoteSettingServer", False, Nothing)
            End Try
        End If
    End Sub
    Private Function ReadConfFile(ByVal fname As String) As String
        ' Reads the whole file with the same ste encoding the client uses to write its temp files.
        Dim sr As New StreamReader(fname, ste)
        ReadConfFile = sr.ReadToEnd()
        sr.Close()
    End Function
    ''' <summary>
    ''' These setters attach the form's handlers. Until each one is set, the matching event handler
    ''' above does nothing.
    ''' </summary>
    Public Sub SetGamePairDelegate(ByVal value As SetGetObjDelegate)
        GamePairDelegate = value
    End Sub
    Public Sub SetReleaseDelegate(ByVal value As SetReleaseClassDelegate)
        ReleaseClassDelegate = value
    End Sub
    Public Sub SetGetData(ByVal value As GetStrDelegate)
        GetData = value
    End Sub
    Public Sub SetGetArrData(ByVal value As GetArrDelegate)
        GetArrData = value
    End Sub
End Class
