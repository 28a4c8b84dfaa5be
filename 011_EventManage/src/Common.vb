' Records microphone audio and plays received audio through a WaveSound object at 8 kHz mono
' 16-bit. It turns decibel levels into voice-activation signals, and runs a space-separated text
' protocol over UDP to connect to and disconnect from one remote peer. Main lets only one copy
' run. A second launch passes its target IP and port to the first copy as a loopback datagram on
' ControlPort, and VoiceControl's receive thread raises that as an EndPoint event. VoiceChat and
' VoiceControl report only through events. VoiceChat's timing uses one CheckTime, shared by
' BufferFull, AddPlayData, StartRecord, StartPlay and Close.
Imports System.Net
Imports System.Text

''' <summary>
''' Voice activation. While idle, a recorded level at or above RecDecibelLevel for more than
''' DecibelOnTime seconds signals start. While communicating, a level below it for more than
''' DecibelOffTime seconds signals end. Each delay is measured from CheckTime, which restarts
''' whenever the level goes back to the state being waited out.
''' </summary>
Public Class VoiceChat
    ''' <summary>
    ''' While this is zero and detection is off, GetDecibel is skipped and VolumeGet is not raised.
    ''' </summary>
    Dim VolumeGetHandlerCount As Integer = 0
    Public Event VolumeGet(ByVal Record As Boolean, ByVal decibel As Double)
    Public Event RecordDataGot(ByVal bytes As Byte(), ByVal VolumeChanged As Boolean, ByVal blON As Boolean)
    Const RecordTimeDiv = 5
    Dim format As New Multimedia.WaveFormat()
    Dim BufferBytes As Integer
    ''' <summary>
    ''' A PlayDecibelLevel of -1 turns off the play-side silence check; StartPlay sets both values.
    ''' </summary>
    Dim PlayDecibelLevel As Double = -1, DecibelOffTime As Integer = 0
    ''' <summary>
    ''' A RecDecibelLevel of -1 turns off record-side detection; UpdateNoticeLevel fills all three
    ''' values from settings.
    ''' </summary>
    Dim RecDecibelLevel As Double = -1, DecibelOnTime As Integer = 0, RecDecibelOffTime As Integer = 0
    Dim CheckTime As Date
    Dim Communicating As Boolean = False
    Dim WithEvents record As WaveSound = Nothing

    Sub New()
        format.Channels = 1
        format.FormatTag = 1
        format.BitsPerSample = 16
        format.SamplesPerSecond = 8000
        format.BlockAlignment = CShort(format.Channels * (format.BitsPerSample / 8))
        format.AverageBytesPerSecond = format.BlockAlignment * format.SamplesPerSecond
        ' BlockAlignment = 1*16/8 = 2 bytes and AverageBytesPerSecond = 2*8000 = 16000, so
        ' BufferBytes = 16000/5 = 3200 bytes, which is 0.2 s for each RecordBufferFull.
        BufferBytes = format.AverageBytesPerSecond / RecordTimeDiv

        ' A failure here is only logged, and record stays Nothing; PrintWaveInHeader checks for
        ' that.
        Try
            record = New WaveSound(format, BufferBytes)
            VoiceChatMain.print("VoiceChat", "New", "")
        Catch ex As Exception
            ClientLog("New WaveSound:" & ex.Message, "VoiceChat", False, Nothing)
        End Try
    End Sub
    Sub StartRecord()
        ' CheckTime restarts only when recording really starts, so the on-delay counts from then.
        If record.RecordStart(-1) Then
            CheckTime = Now
        End If
    End Sub
    Sub StartPlay(ByVal level As Integer, Optional ByVal offtime As Integer = 0)
        ' A second StartPlay during a call is ignored, which keeps the first level and off time.
        If Communicating Then Exit Sub

        Communicating = True
        PlayDecibelLevel = level
        ' The off delay is never shorter than the configured record off time: offtime 0 with
        ' RecDecibelOffTime 3 gives 3, and offtime 5 gives 5.
        DecibelOffTime = If(offtime < RecDecibelOffTime, RecDecibelOffTime, offtime)
        CheckTime = Now

        record.PlayPrepare(-1)
    End Sub
    ''' <summary>
    ''' Every recorded buffer is passed on through RecordDataGot. VolumeChanged with blON2 marks a
    ''' reached activation edge: True means start and False means end.
    ''' </summary>
    Private Sub BufferFull(ByVal bytes As Byte()) Handles record.RecordBufferFull
        Static blON As Boolean = False
        Dim decibel As Double = 0
        Dim VolumeChanged As Boolean = False, blON2 As Boolean = False

        ' The decibel value stays 0 when nobody listens and detection is off.
        If VolumeGetHandlerCount > 0 OrElse RecDecibelLevel >= 0 Then
            decibel = record.GetDecibel(bytes)
        End If

        If RecDecibelLevel >= 0 Then
            ' A loud buffer restarts the off timer. With an off time of 3 s and 0.2 s buffers,
            ' about the 16th quiet buffer in a row (3.2 s) reports end. Every later quiet buffer
            ' repeats this until CheckTime is reset.
            If Communicating Then
                If decibel >= RecDecibelLevel Then
                    CheckTime = Now
                    If Not blON Then
                        blON = True
                    End If
                Else
                    Dim p As [TimeSpan] = Now.Subtract(CheckTime)
                    If p.TotalSeconds > DecibelOffTime Then
                        VolumeChanged = True
                        blON2 = False
                    Else
                        If blON Then
                            blON = False
                        End If
                    End If
                End If
            Else
                ' While idle, a quiet buffer restarts the on timer. A loud stretch longer than
                ' DecibelOnTime reports start, and the report repeats on each loud buffer until
                ' CheckTime is reset.
                If decibel < RecDecibelLevel Then
                    CheckTime = Now
                    If blON Then
                        blON = False
                    End If
                Else
                    Dim p As [TimeSpan] = Now.Subtract(CheckTime)
                    If p.TotalSeconds > DecibelOnTime Then
                        VolumeChanged = True
                        blON2 = True
                    Else
                        If Not blON Then
                            blON = True
                        End If
                    End If
                End If
            End If
        End If

        ' The first argument True marks a recorded level; AddPlayData passes False for a played
        ' one.
        If VolumeGetHandlerCount > 0 Then RaiseEvent VolumeGet(True, decibel)
        RaiseEvent RecordDataGot(bytes, VolumeChanged, blON2)
    End Sub
    Sub UpdateNoticeLevel()
        RecDecibelLevel = setting.VoiceChat_Volume
        DecibelOnTime = setting.VoiceChat_Ontime
        RecDecibelOffTime = setting.VoiceChat_Offtime
        ' A zero or negative on or off time turns detection off altogether rather than meaning
        ' instant switching.
        If DecibelOnTime <= 0 OrElse RecDecibelOffTime <= 0 Then
            RecDecibelLevel = -1
        End If
    End Sub
    Sub AddVolumeGetHandler(ByVal blAdd As Boolean)
        ' Calls must pair: each True needs a later False, or decibels keep being computed.
        VolumeGetHandlerCount += IIf(blAdd, 1, -1)
    End Sub

    ''' <summary>
    ''' Queues received audio and returns True once the played level has stayed below
    ''' PlayDecibelLevel for more than DecibelOffTime seconds. CheckTime is shared with BufferFull,
    ''' so a loud recorded buffer during a call also postpones this result.
    ''' </summary>
    Function AddPlayData(ByVal bytes As Byte()) As Boolean
        If Not Communicating Then Return False

        Static blON As Boolean = False
        Dim decibel As Double = 0, VolumeChanged As Boolean = False
        Try
            ' A rejected buffer returns False at once, without raising VolumeGet.
            If Not record.PlayAddBuffer(bytes) Then Return False

            If VolumeGetHandlerCount > 0 OrElse PlayDecibelLevel >= 0 Then
                decibel = record.GetDecibel(bytes)
            End If

            If PlayDecibelLevel >= 0 Then
                If decibel >= PlayDecibelLevel Then
                    CheckTime = Now
                    If Not blON Then
                        blON = True
                    End If
                Else
                    Dim p As [TimeSpan] = Now.Subtract(CheckTime)
                    If p.TotalSeconds > DecibelOffTime Then
                        VolumeChanged = True
                    Else
                        If blON Then
                            blON = False
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        ' Exceptions from queuing or measuring are swallowed above; the result then stays False,
        ' and VolumeGet still fires with the decibel value reached so far.
        If VolumeGetHandlerCount > 0 Then RaiseEvent VolumeGet(False, decibel)

        Return VolumeChanged
    End Function
    ReadOnly Property isPlay() As Boolean
        Get
            Return record.isPlaying
        End Get
    End Property

    Sub Close(Optional ByVal blRecordFinish As Boolean = False)
        Communicating = False
        ' Restarting CheckTime makes the next idle on-delay count from the moment of closing.
        CheckTime = Now

        record.PlayStop(True)
        If blRecordFinish Then
            record.RecordStop()
            Dim i As Integer = 0

            ' This waits at most about 101 DoEvents rounds. If recording is still running after
            ' that, it returns early and skips the final print.
            While record.isRecording
                Application.DoEvents()
                i += 1
                If i > 100 Then
                    VoiceChatMain.print("VoiceChat", "Close", "abort")
                    Exit Sub
                End If
            End While
        End If

        VoiceChatMain.print("VoiceChat", "Close", "")
    End Sub
    Sub PrintWaveInHeader()
        If record IsNot Nothing Then

            record.PrintWaveInHeader()
        End If
    End Sub
End Class
Module VoiceChatMain
    Public ComObj As VoiceIcon
    ''' <summary>
    ''' Used for the control channel, to detect a running copy, and as the target of UdpSend and
    ''' UdpSendLoopback.
    ''' </summary>
    Public Const ControlPort = 9071

    Sub Main()
        Debug.AutoFlush = True

        If CheckV4FromRegistry() = False Then
            MsgBox(".Net Framework 4.0以上がインストールされていないためボイスチャットは使用できません ", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
        Dim id As Integer = 0, ip As String = "", port As Integer = 9070
        Dim mutex As New Threading.Mutex(False, "VoiceChat")
        ' Mono's named mutex is seen by its own process only: a taken control port also tells of a first copy.
        Dim running As Boolean = Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().GetActiveUdpListeners().Any(Function(ep) ep.Port = ControlPort)
        ' WaitOne(0) tries the mutex without waiting. A second copy forwards argument 2 (the IP)
        ' and an optional numeric argument 3 (the port, default 9070) to the first copy, then
        ' exits.
        If Not mutex.WaitOne(0, False) OrElse running Then
            If Environment.GetCommandLineArgs.Length > 2 Then
                ip = Environment.GetCommandLineArgs(2)
                If Environment.GetCommandLineArgs.Length > 3 AndAlso IsNumeric(Environment.GetCommandLineArgs(3)) Then port = Environment.GetCommandLineArgs(3)
                VoiceControl.UdpSendLoopback(ip, port)
            End If
            Exit Sub
        End If
        Try
            Try
                GetConfig()

                ' Argument 0 is the program path, so args(1) is the id, args(2) the peer IP and
                ' args(3) the port. A non-numeric id or port keeps its default.
                If Environment.GetCommandLineArgs.Length > 1 Then
                    Dim args As String() = Environment.GetCommandLineArgs
                    If IsNumeric(args(1)) Then id = args(1)
                    If args.Length > 2 Then ip = args(2)
                    If args.Length > 3 AndAlso IsNumeric(args(3)) Then port = args(3)
                Else
                    ReadFile(id, ip, port)
                End If

                ' The program goes on only with an id or an IP, and a nonzero port.
                If id = 0 AndAlso ip = "" Then Exit Sub

                If port = 0 Then Exit Sub

                ComObj = New VoiceIcon(id, ip, port)
                ' Application.Run without a form keeps the process in a message loop until that
                ' loop is told to exit.
                If ComObj.Run Then Application.Run()

            Catch E As Exception
                MsgBox(E.Message, MsgBoxStyle.Critical, "VoiceChat エラー")
            End Try
        Finally
            mutex.ReleaseMutex()
        End Try
    End Sub
    ''' <summary>
    ''' Reads key=value lines from "config" in the startup folder. Keys are case-insensitive, and
    ''' lines without exactly one "=" are skipped. On an error it returns False, but values read
    ''' before the error stay set.
    ''' </summary>
    Private Function ReadFile(ByRef id As String, ByRef ip As String, ByRef port As Integer)
        Dim sr As IO.StreamReader = Nothing
        Try
            sr = New IO.StreamReader(Application.StartupPath & "\config")
            Do Until sr.EndOfStream
                Dim ln As String = sr.ReadLine
                Dim ary As String() = ln.Split("=")
                If ary.Length <> 2 Then Continue Do
                Select Case ary(0).ToLower
                    Case "id"
                        If IsNumeric(ary(1)) Then
                            id = CInt(ary(1))
                        End If
                    Case "ip"
                        ip = ary(1)
                    Case "port"
                        If IsNumeric(ary(1)) Then
                            port = ary(1)
                        End If
                End Select
            Loop
        Catch ex As Exception
            If sr IsNot Nothing Then sr.Close()
            Return False
        End Try

        sr.Close()
        sr = Nothing

        Return True
    End Function
    ''' <summary>
    ''' Looks under the NDP setup key for a subkey whose name begins with v4, such as v4 or v4.0.
    ''' </summary>
    Private Function CheckV4FromRegistry() As Boolean
        Using reg1 As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.LocalMachine.OpenSubKey( _
            "SOFTWARE\Microsoft\NET Framework Setup\NDP\", _
            False)
            ' No such key where the runtime is not Windows' own (Mono): its version tells instead.
            If reg1 Is Nothing Then Return Environment.Version.Major >= 4

            For Each sName As String In reg1.GetSubKeyNames
                If sName.StartsWith("v4") Then
                    Return True
                End If
            Next
        End Using
        Return False
    End Function
    Sub print(ByVal cls As String, ByVal func As String, ByVal str As String)
    End Sub
End Module
Public Class VoiceControl
    Dim m_receiving As Boolean
    Dim RemoteIP As String = ""
    Dim RemotePort As Integer = 0
    Dim threadReceive As Threading.Thread = Nothing
    Dim ChatPort As Integer = 0
    Sub Close()
        m_receiving = False
        ' The 5 s wait matches the receive timeout, so a blocked Receive normally times out and
        ' sees m_receiving False before Abort is needed.
        threadReceive.Join(5 * 1000)
        If threadReceive.IsAlive Then
            threadReceive.Abort()
        End If
        RemoteIP = ""
        RemotePort = 0
    End Sub
    ''' <summary>
    ''' port is the UDP port to listen on; cport is the chat port sent back in an accepting "ok"
    ''' reply.
    ''' </summary>
    Sub New(ByVal port As Integer, ByVal cport As Integer)
        ChatPort = cport
        m_receiving = True
        threadReceive = New Threading.Thread(AddressOf UdpReceive)
        threadReceive.Start(port)
    End Sub
    Sub ForceDisconnect()
        If RemoteIP = "" Then Exit Sub
        ' The trailing 1 fills the numeric second word that UdpReceive requires of every message.
        Dim bin As Byte() = Encoding.UTF8.GetBytes("disconnect 1")
        Dim client As New Sockets.UdpClient()
        client.Send(bin, bin.Length, New Net.IPEndPoint(Net.IPAddress.Parse(RemoteIP), RemotePort))
        client.Close()
        RemoteIP = ""
        RemotePort = 0
    End Sub
    ''' <summary>
    ''' Drops any datagram with fewer than two words or a non-numeric second word, which is the
    ''' reply port. Events are raised on this thread. RemoteIP marks the single peer: only it may
    ''' send ok, ng or disconnect, while intercept, release and pgmend are accepted only from other
    ''' addresses.
    ''' </summary>
    Private Sub UdpReceive(ByVal port As Integer)

        Dim Remote As New Net.IPEndPoint(0, 0)
        Dim listener As New Sockets.UdpClient(port)
        ' The timeout lets the loop recheck m_receiving; 10060 is the Winsock timeout error and is
        ' ignored.
        listener.Client.ReceiveTimeout = 5000
        Try
            While m_receiving
                Try
                    Dim received As String = Encoding.UTF8.GetString(listener.Receive(Remote))
                    Dim ary As String() = received.Split(" ")
                    If ary.Length < 2 Then Continue While
                    If Not IsNumeric(ary(1)) Then Continue While

                    Dim bin As Byte() = Nothing
                    If RemoteIP = Remote.Address.ToString AndAlso (ary(0).ToLower = "ok" OrElse ary(0).ToLower = "ng") Then
                        RaiseEvent Ack(ary(0).ToLower = "ok")
                    ElseIf (RemoteIP = "" OrElse RemoteIP = Remote.Address.ToString) AndAlso ary(0).ToLower = "connect" AndAlso ary.Length > 3 AndAlso IsNumeric(ary(2)) Then
                        RemoteIP = Remote.Address.ToString
                        RemotePort = ary(1)
                        Dim ok As Boolean = True
                        RaiseEvent Connect(Remote.Address.ToString, ary(2), ary(3), ok)
                        If ok Then
                            bin = Encoding.UTF8.GetBytes("ok " & ChatPort.ToString)
                        Else
                            bin = Encoding.UTF8.GetBytes("ng")
                            RemoteIP = ""
                            RemotePort = 0
                        End If
                    ElseIf ary(0).ToLower = "connect" Then
                        bin = Encoding.UTF8.GetBytes("ng")
                    ElseIf ary(0).ToLower = "disconnect" AndAlso RemoteIP = Remote.Address.ToString Then
                        RaiseEvent Disconnect()
                        bin = Encoding.UTF8.GetBytes("ok")
                        RemoteIP = ""
                        RemotePort = 0
                    ElseIf ary(0).ToLower = "intercept" AndAlso RemoteIP <> Remote.Address.ToString Then
                        RaiseEvent RemoteStatusChanged(True, ary(1), "")
                    ElseIf ary(0).ToLower = "release" AndAlso RemoteIP <> Remote.Address.ToString Then
                        Dim tmp As String = ""
                        ' A missing third word gives an empty opt2.
                        If ary.Length > 2 Then tmp = ary(2)
                        RaiseEvent RemoteStatusChanged(False, ary(1), tmp)
                    ElseIf ary(0).ToLower = "pgmend" AndAlso RemoteIP <> Remote.Address.ToString Then
                        RaiseEvent RemoteEnd()
                    Else
                        '{ゲームの起動　ローカルから

                        If Net.IPAddress.IsLoopback(Remote.Address) Then
                            Try
                                ' Only loopback senders may announce an endpoint, as in
                                ' UdpSendLoopback's "ip port" message. A first word that is not an
                                ' IP makes Parse throw, and the datagram is dropped.
                                RaiseEvent EndPoint(Net.IPAddress.Parse(ary(0)).ToString, ary(1))
                            Catch E As Exception

                            End Try
                        End If
                        '}
                    End If
                    If bin IsNot Nothing Then
                        Dim sender As New Sockets.UdpClient()
                        ' The reply goes to the sender's address at the port given in its second
                        ' word, not to the datagram's source port.
                        sender.Send(bin, bin.Length, New Net.IPEndPoint(Remote.Address, ary(1)))
                        sender.Close()
                    End If
                Catch ex As Sockets.SocketException When ex.ErrorCode = 10060
                Catch ex As Exception
                End Try
            End While
        Catch ex As Threading.ThreadAbortException
            ' ResetAbort lets an Abort from Close end the thread through Finally, which closes the
            ' listener.
            Threading.Thread.ResetAbort()
        Catch ex As Exception
        Finally
            listener.Close()
        End Try
    End Sub

    Shared Sub UdpSendLoopback(ByVal ip As String, ByVal port As Integer)
        Dim bin As Byte() = Encoding.UTF8.GetBytes(ip & " " & port.ToString)
        ' Binding to loopback gives the datagram a loopback source address, which UdpReceive
        ' requires before raising EndPoint.
        Dim sender As New Sockets.UdpClient(New Net.IPEndPoint(Net.IPAddress.Loopback, 0))
        sender.Send(bin, bin.Length, New Net.IPEndPoint(Net.IPAddress.Loopback, ControlPort))
        sender.Close()
    End Sub
    '{追加
    Shared Sub UdpSend(ByVal ip As String, ByVal str As String)
        Dim bin As Byte() = Encoding.UTF8.GetBytes(str)
        Dim sender As New Sockets.UdpClient()
        ' The caller's string must carry a numeric second word, or the receiver drops it.
        sender.Send(bin, bin.Length, New Net.IPEndPoint(Net.IPAddress.Parse(ip), ControlPort))
        sender.Close()
    End Sub
    '}
    Public Event Connect(ByVal address As String, ByVal port As Integer, ByVal id As String, ByRef ret As Boolean)
    Public Event Disconnect()
    Public Event EndPoint(ByVal address As String, ByVal port As Integer)
    Public Event RemoteEnd()
    Public Event Ack(ByVal ok As Boolean)
    Public Event RemoteStatusChanged(ByVal intercept As Boolean, ByVal opt As String, ByVal opt2 As String) 'opt opt2は保留中の時の復帰先

End Class
