' Runs a tray-icon voice call between this machine and either a peer arena at RemoteIP or a
' tablet, and switches between them. Events from control, voice and chat are passed to the form's
' thread with Invoke or BeginInvoke, and only then does the code touch state. gsStatus holds the
' call state, and only ChangeIcon writes it. Calls are negotiated with the arena peer by sending
' text commands through VoiceControl.UdpSend. tsmiControl.Tag set to True marks a call the user
' started by hand, which turns off the start and stop driven by voice activity. Run must be called
' after New before anything works.
Imports EventClass
Public Class VoiceIcon
    Private WithEvents chat As VoiceChat = Nothing
    Private WithEvents control As VoiceControl = Nothing
    Private WithEvents voice As UdpVoiceData = Nothing

    ''' <summary>
    ''' Peer arena address and control port; ControlEndPoint can replace them later and
    ''' ControlRemoteEnd clears the address.
    ''' </summary>
    Private RemoteIP As String
    Private RemotePort As Integer
    Private ServerID As Integer
    ''' <summary>
    ''' Set on the first send timeout from the arena peer and never cleared here, so later such
    ''' timeouts do nothing.
    ''' </summary>
    Private blDefaultSendTimeout As Boolean = False

    Private gsStatus As net = net.Stop
    ''' <summary>
    ''' Declared WithEvents so ChatStartTimeout is attached to each new timer assigned in
    ''' tsmiControl_Click.
    ''' </summary>
    Private WithEvents ConnectTimeout As System.Windows.Forms.Timer = Nothing

    ''' <summary>通話の状態を表す列挙体</summary>
    Private Enum net As Integer
        ''' <summary>通話停止中</summary>
        [Stop]
        ''' <summary>停止処理中</summary>
        Stopping
        ''' <summary>通話を開始処理中</summary>
        Connecting
        ''' <summary>通話中(アリーナ)</summary>
        PC
        ''' <summary>通話中(タブレット)</summary>
        Tab
    End Enum

    ''' <summary>
    ''' オブジェクトののインスタンスを設定し実行可能な状態にする
    ''' </summary>
    ''' <param name="id">通話を終了する時に監視するプロセスID</param>
    ''' <param name="ip">通話先のIP,アリーナの場合は127.0.0.1になる</param>
    ''' <param name="port">通話先のポート番号(制御用)</param>
    Public Sub New(ByVal id As Integer, ByVal ip As String, ByVal port As Integer)
        MyBase.New()
        InitializeComponent()

        Me.ServerID = id
        Me.RemoteIP = ip
        Me.RemotePort = port
    End Sub

    ''' <summary>
    ''' プロセスを実行可能な状態にする
    ''' </summary>
    ''' <returns>正常なら真、エラーなら偽</returns>
    Public Function Run() As Boolean
        Try
            chat = New VoiceChat
            chat.UpdateNoticeLevel()
            voice = New UdpVoiceData(RemotePort, 1)
            ' If the address is invalid but names a file beside the executable, the program exits
            ' and Run returns False.
            If Not UdpVoiceData.IsValidAddr(RemoteIP) AndAlso _
               System.IO.File.Exists(Application.StartupPath & "\" & RemoteIP) Then
                Quit() : Return False
            End If

            ' With a valid address, the default peer is set and recording starts at once;
            ' otherwise the call item stays unavailable until control_EndPoint supplies a peer.
            If UdpVoiceData.IsValidAddr(RemoteIP) Then
                voice.SetDefaultAddr(RemoteIP, RemotePort)
                chat.StartRecord()
            Else
                tsmiControl.Available = False
            End If

            ' ServerID is used as a Boolean, so any nonzero id starts watching and 0 skips it; the
            ' end item is hidden because WaitExit will quit for the user.
            If ServerID Then
                tsmiEnd.Visible = False
                Dim th As New System.Threading.Thread(AddressOf WaitExit)
                th.Start(ServerID)
            End If

            ' Local control port 9071; EndPoint has no Handles clause, so its handler is attached
            ' here.
            control = New VoiceControl(9071, RemotePort)
            AddHandler control.EndPoint, AddressOf control_EndPoint
            ' Reading Handle forces the window handle to exist, which Invoke and BeginInvoke from
            ' the worker threads need even if the form is never shown.
            Dim hwnd As IntPtr = Me.Handle
        Catch ex As Exception
            Quit() : Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' 通話するプロセスが終了するまで待ち総ての処理をせず待つ
    ''' </summary>
    ''' <param name="id">プロセスID</param>
    Private Sub WaitExit(ByVal id As Integer)
        Try
            ' GetProcessById throws when no such process exists; the catch then restores the end
            ' item so the user can still quit by hand.
            Dim proc As Process = Process.GetProcessById(id)
            ' Mono's WaitForExit returns at once for a process that this one did not start.
            Do Until proc.HasExited
                System.Threading.Thread.Sleep(1000)
            Loop
            ' Quit ends the message loop, which runs on the form's thread.
            Me.BeginInvoke(New NoparaDelegate(AddressOf Quit))
        Catch ex As Exception
            tsmiEnd.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' アイコンが右クリックされ終了が選択された場合の処理
    ''' </summary>
    Private Sub tsmiEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiEnd.Click
        Quit()
    End Sub

    ''' <summary>
    ''' プロセスを終了する処理
    ''' </summary>
    Private Sub Quit()
        Try
            niMenu.Visible = False
            ' Only a real remote arena is told "pgmend 1"; loopback and invalid addresses are
            ' skipped.
            If UdpVoiceData.IsValidAddr(RemoteIP) AndAlso Not UdpVoiceData.IsLoopback(RemoteIP) Then VoiceControl.UdpSend(RemoteIP, "pgmend 1")
            If control IsNot Nothing Then control.Close()
            If voice IsNot Nothing Then voice.Close()
            ' Failures here are swallowed so that Application.Exit is always reached.
            If chat IsNot Nothing Then chat.Close(True)
        Catch ex As Exception
        End Try

        Application.Exit()
    End Sub

    Private Delegate Sub ChatCloseDelegate(ByVal str As String)
    Private Delegate Function ControlConnectDelegate(ByVal address As String, ByVal port As Integer, ByVal id As String) As Boolean
    Private Delegate Sub ControlSessionChangeDelegate(ByVal intercept As Boolean, ByVal opt As String, ByVal opt2 As String)
    Private Delegate Sub VoiceDataReceiveDelegate(ByVal bytes() As Byte)
    Private Delegate Sub VoiceTimeoutDelegate(ByVal remote As Boolean)
    Public Delegate Sub NoparaDelegate()

#Region "通話を開始する処理"
    Private Sub control_Connect(ByVal address As String, ByVal port As Integer, ByVal id As String, ByRef ret As Boolean) Handles control.Connect
        ' Invoke, not BeginInvoke, because the result must go back to the raiser through ByRef ret
        ' before this handler returns.
        ret = Me.Invoke(New ControlConnectDelegate(AddressOf ControlConnect), _
                        New Object() {address, port, id})
    End Sub

    Private Function ControlConnect(ByVal address As String, ByVal port As Integer, ByVal id As String) As Boolean
        Try
            ' From Stop a fresh tablet call starts; from PC or Connecting the sending is
            ' redirected to the tablet and the arena is sent "intercept 1"; in Tab or Stopping the
            ' request is accepted without change.
            If gsStatus = net.Stop Then
                chat.StartRecord()
                voice.StartConect(address, port)
                chat.StartPlay(-1)
            ElseIf (gsStatus = net.PC OrElse gsStatus = net.Connecting) Then
                voice.ChangeSend(address, port)
                If UdpVoiceData.IsValidAddr(RemoteIP) Then VoiceControl.UdpSend(RemoteIP, "intercept 1")
                tsmiControl.Tag = Nothing
            Else
                Return True
            End If

            ChangeIcon(net.Tab, id)
        Catch ex As Exception
            ' The error is shown in a balloon and False is returned to the raiser, so gsStatus
            ' stays as it was.
            niMenu.ShowBalloonTip(5000, "Connectエラー", ex.Message, ToolTipIcon.Warning)
            Return False
        End Try

        Return True
    End Function

    Private Sub control_Disconnect() Handles control.Disconnect
        ' A disconnect only matters during a tablet call or a transitional state.
        If gsStatus = net.Stop OrElse gsStatus = net.PC Then Return
        Me.BeginInvoke(New ChatCloseDelegate(AddressOf ChatClose), _
                       New Object() {"タブレットの要求により"})
    End Sub

    ''' <summary>
    ''' A second start of VoiceChat hands its partner's address over the loopback: later calls go there.
    ''' </summary>
    Private Sub control_EndPoint(ByVal address As String, ByVal port As Integer)
        Me.BeginInvoke(New NoparaDelegate(Sub() ControlEndPoint(address, port)))
    End Sub

    ''' <summary>
    ''' Takes over the new peer and enables the call item that Run hid for lack of an address.
    ''' </summary>
    Private Sub ControlEndPoint(ByVal address As String, ByVal port As Integer)
        RemoteIP = address
        RemotePort = port
        voice.SetDefaultAddr(RemoteIP, RemotePort)
        chat.StartRecord()
        tsmiControl.Available = True
    End Sub

    Private Sub control_RemoteEnd() Handles control.RemoteEnd
        Me.BeginInvoke(New NoparaDelegate(AddressOf ControlRemoteEnd))
    End Sub

    Private Sub ControlRemoteEnd()
        ' Stopping comes first so cmsMain_Opening refuses the menu while ChatClose runs.
        ChangeIcon(net.Stopping)
        ChatClose("アリーナが終了したため")
        RemoteIP = ""
        tsmiControl.Available = False
    End Sub

    Private Sub control_RemoteStatusChanged(ByVal intercept As Boolean, ByVal opt As String, ByVal opt2 As String) Handles control.RemoteStatusChanged
        Me.BeginInvoke(New ControlSessionChangeDelegate(AddressOf ControlSessionChange), _
                       New Object() {intercept, opt, opt2})
    End Sub

    Private Sub ControlSessionChange(ByVal intercept As Boolean, ByVal opt As String, ByVal opt2 As String)
        Try
            ' Not intercepted with opt "1": the peer is busy, so any call in progress here is
            ' stopped.
            If Not intercept AndAlso opt = "1" Then
                tsmiControl.Tag = Nothing
                If gsStatus <> net.Stop Then
                    ChangeIcon(net.Stop, "相手アリーナが通話中のため")
                End If
            ElseIf (Not intercept AndAlso gsStatus = net.Stop AndAlso opt = "0") _
                OrElse (gsStatus = net.Connecting AndAlso opt = "2") Then
                If ConnectTimeout IsNot Nothing Then ConnectTimeout.Stop()

                If opt = "0" Then ChangeIcon(net.Connecting)
                voice.StartConect(RemoteIP, RemotePort)
                ' opt2 is "volume,offtime"; for example "-1,0" gives StartPlay(-1, 0). A malformed
                ' value falls back to StartPlay(-1).
                Dim args() As String = opt2.Split(",")
                If args.Length = 2 AndAlso IsNumeric(args(0)) AndAlso IsNumeric(args(1)) Then
                    chat.StartPlay(CInt(args(0)), CInt(args(1)))
                    If UdpVoiceData.IsValidAddr(RemoteIP) AndAlso opt = "0" Then
                        ' When answering a start request, this side's own settings are returned,
                        ' and a "-1" from the peer marks the call as manual.
                        VoiceControl.UdpSend(RemoteIP, "release 2 " & Common.setting.VoiceChat_Volume.ToString() & "," & Common.setting.VoiceChat_Offtime.ToString())
                        If args(0) = "-1" Then tsmiControl.Tag = True
                    End If
                Else
                    chat.StartPlay(-1)
                End If

                ChangeIcon(net.PC)
            ElseIf Not intercept Then
                If UdpVoiceData.IsValidAddr(RemoteIP) Then
                    VoiceControl.UdpSend(RemoteIP, "release 1")
                End If
            ElseIf intercept AndAlso gsStatus = net.PC Then
                ChangeIcon(net.Stopping)
                tsmiControl.Tag = Nothing
                ' Intercepted during an arena call: opt "0" means the arena asked to stop, and
                ' anything else means it took a tablet.
                ChatClose(IIf(opt = "0", "アリーナからの要求により", "相手アリーナがタブレットと接続したため"))
                tsmiControl.Available = False
            End If
        Catch ex As Exception
            Common.ClientLog("control_RemoteStatusChanged Error:" & ex.Message & vbCrLf & _
              "intercept:" & CStr(intercept) & " opt:" & opt, "VoiceChat")
        End Try
    End Sub

    Public Sub voice_DataReceived(ByVal bytes() As Byte) Handles voice.DataReceived
        Me.BeginInvoke(New VoiceDataReceiveDelegate(AddressOf VoiceDataReceived), _
                       New Object() {bytes})
    End Sub

    Public Sub VoiceDataReceived(ByVal bytes() As Byte)
        ' When AddPlayData returns True during an automatic arena call, the call is stopped
        ' through the same path as the menu, with sender Nothing.
        If chat.AddPlayData(bytes) AndAlso _
           tsmiControl.Tag Is Nothing AndAlso gsStatus = net.PC Then
            tsmiControl_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub voice_Timeout(ByVal DefaultRemote As Boolean) Handles voice.Timeout
        Me.BeginInvoke(New VoiceTimeoutDelegate(AddressOf ReceiveVoiceDataTimeout), _
                      New Object() {DefaultRemote})
    End Sub

    Private Sub ReceiveVoiceDataTimeout(ByVal DefaultRemote As Boolean)
        ' False means the tablet stopped answering, so the tablet call is forced down and closed.
        If DefaultRemote = False Then
            control.ForceDisconnect()
            ChatClose("タブレットの要求により")
        ElseIf blDefaultSendTimeout = False Then
            niMenu.ShowBalloonTip(5000, Me.Text, "アリーナ間の通話が応答しません", ToolTipIcon.Info)
            blDefaultSendTimeout = True
            tsmiControl.Tag = Nothing
            ChatClose("")
        End If
    End Sub

    Private Sub chat_RecordDataGot(ByVal bytes() As Byte, ByVal VolumeChanged As Boolean, ByVal blOn As Boolean) Handles chat.RecordDataGot
        ' Each recorded buffer is passed to voice whatever the call state is.
        voice.SendData(bytes)
        If VolumeChanged AndAlso tsmiControl.Tag Is Nothing Then
            ' In an automatic call, voice going off during a call stops it, and voice coming on
            ' while idle requests one.
            If (Not blOn AndAlso gsStatus = net.PC) OrElse _
               (blOn AndAlso gsStatus = net.Stop) Then
                tsmiControl_Click(Nothing, Nothing)
            End If
        End If
    End Sub
#End Region

#Region "通話の停止"
    Private Sub tsmiControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiControl.Click
        Dim statusText As String = gsStatus.ToString()
        Try
            ' Sender Nothing marks an automatic toggle; a pending Connecting is cancelled only by
            ' a real click.
            If gsStatus = net.PC OrElse _
               (gsStatus = net.Connecting AndAlso sender IsNot Nothing) Then
                ChangeIcon(net.Stopping)
                If UdpVoiceData.IsValidAddr(RemoteIP) AndAlso Not UdpVoiceData.IsLoopback(RemoteIP) Then VoiceControl.UdpSend(RemoteIP, "intercept 0")
                tsmiControl.Tag = Nothing
                ChatClose()
            ElseIf gsStatus = net.Tab Then
                ChangeIcon(net.Stopping)
                control.ForceDisconnect()
                ChatClose("タブレットの要求により")
            ElseIf gsStatus = net.Stop AndAlso UdpVoiceData.IsValidAddr(RemoteIP) Then
                ChangeIcon(net.Connecting)
                If sender Is Nothing Then
                    ' An automatic request sends this side's volume and offtime, while a manual
                    ' one sends "-1,0" and marks Tag so the peer and this side skip voice
                    ' toggling.
                    VoiceControl.UdpSend(RemoteIP, "release 0 " & Common.setting.VoiceChat_Volume.ToString() & "," & Common.setting.VoiceChat_Offtime.ToString())
                Else
                    VoiceControl.UdpSend(RemoteIP, "release 0 -1,0")
                    tsmiControl.Tag = True
                End If
                ' Setting Enabled already starts the 5000 ms timer; if no answer moves the state
                ' out of Connecting, its Tick ends the attempt.
                ConnectTimeout = New System.Windows.Forms.Timer()
                With ConnectTimeout
                    .Enabled = True
                    .Interval = 5000
                End With
                ConnectTimeout.Start()
            End If
        Catch ex As Exception
            Common.ClientLog("tsmiControl_Click Error:" & ex.Message & vbCrLf & _
              "status:" & statusText, "VoiceChat")
        End Try
    End Sub

    Private Sub ChatStartTimeout(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConnectTimeout.Tick
        ' One-shot: the timer is stopped and dropped, and the next request makes a new one.
        ConnectTimeout.Stop()
        ConnectTimeout = Nothing

        If gsStatus = net.Connecting Then
            If UdpVoiceData.IsValidAddr(RemoteIP) AndAlso Not UdpVoiceData.IsLoopback(RemoteIP) Then VoiceControl.UdpSend(RemoteIP, "intercept 0")
            ' A Tick always passes the timer as sender, so this branch closes the attempt and
            ' tells a remote arena "intercept 0".
            If sender IsNot Nothing Then ChatClose("接続先が見つからなかったため")
            tsmiControl.Tag = Nothing
        End If
    End Sub
#End Region


    Private Sub cmsMain_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsMain.Opening
        ' The label follows the state, and the menu is refused while stopping or while a form
        ' owned by this one is open.
        If tsmiControl.Available Then tsmiControl.Text = IIf(gsStatus = net.Stop, "通話を開始", "通話停止")
        tsmiSetting.Visible = (OwnedForms.Length = 0)
        If gsStatus = net.Stopping OrElse OwnedForms.Length > 0 Then e.Cancel = True
    End Sub

    Private Sub niMenu_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles niMenu.DoubleClick
        ' A double-click passes a real sender, so it counts as a manual toggle just like the menu
        ' item.
        If tsmiControl.Available AndAlso OwnedForms.Length = 0 Then tsmiControl_Click(sender, e)
    End Sub


    Private Sub tsmiSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSetting.Click
        ''音量調整の時マイクから録音していなかったら(タブレットと通信中)一時的に録音する
        chat.StartRecord()
        Dim sf As New SettingForm(chat)
        ' Showing the form with Me as owner makes OwnedForms count it, which hides settings and
        ' blocks the menu until it closes.
        sf.Show(Me)
    End Sub

    ''' <summary>
    ''' 通話相手によってアイコンを変える
    ''' </summary>
    ''' <param name="stat">現在の通話相手</param>
    ''' <param name="id">通話相手がタブレットの場合、タブレットのIP</param>
    Private Sub ChangeIcon(ByVal stat As net, Optional ByVal id As String = "")
        ' For Stop, id is used as the reason text shown before the balloon message.
        gsStatus = stat
        Select Case stat
            Case net.PC
                niMenu.ShowBalloonTip(5000, Text, "アリーナと通話を開始しました", ToolTipIcon.Info)
                niMenu.Icon = My.Resources.PC
                niMenu.Text = "アリーナ"
            Case net.Tab
                niMenu.ShowBalloonTip(5000, Text, "タブレット " & id & " に通話がつながりました", ToolTipIcon.Info)
                niMenu.Icon = My.Resources.Tab
                niMenu.Text = "タブレット " & id
            Case net.Stop
                niMenu.ShowBalloonTip(5000, Text, id & "通話を終了しました", ToolTipIcon.Info)
                niMenu.Icon = My.Resources.disconnect
                niMenu.Text = "停止中"
            Case net.Stopping, net.Connecting
                niMenu.Icon = My.Resources.stopping
                niMenu.Text = IIf(stat = net.Stopping, "停止処理中", "接続処理中")
        End Select
        ' Pumps messages so the tray icon updates before the blocking close or connect calls that
        ' often follow.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' 通話を停止し開始前の状態に戻す
    ''' </summary>
    ''' <param name="str">停止した理由をバルーンヘルプで表示する</param>
    Private Sub ChatClose(Optional ByVal str As String = "")
        ' Unlike Quit, chat is closed with False and control stays open, so a new call can start
        ' later.
        voice.Close()
        chat.Close(False)
        ChangeIcon(net.Stop, str)
    End Sub
End Class
