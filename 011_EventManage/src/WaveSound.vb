' Captures and plays PCM audio through the Win32 waveIn/waveOut functions, using a hidden form as
' the window that receives the recorder's callback messages and timer ticks. For recording,
' RecordStart opens the device, MM_WIM_OPEN queues buffers and starts capture, and MM_WIM_DATA
' copies filled bytes out, raises RecordBufferFull and re-queues the header. A five-second timer
' acts as a watchdog, and a stall or queueing failure sets RecErr, which drives stop, close and an
' automatic RecordStart from MM_WIM_CLOSE. Playback has no callback: PlayAddBuffer appends chunks
' to a locked list, and a background thread polls the output headers' WHDR_INQUEUE flags to write
' chunks one at a time, reopening the device itself after a failure.
Imports System.Threading
Imports System.Runtime.InteropServices
Public Class WaveSound
    Inherits System.Windows.Forms.Form
    ' クラス名定数
    Private Const ClassName As String = "WaveSound"
    'WAVE_FORMAT
    Private WaveFormat As Multimedia.WaveFormat
    ' バッファサイズ定数
    Private BufSize As Integer
    ' バッファリマックス
    Private Const BufMaxInd As Integer = 2

    ' タイマＩＤ定数
    Private Const TIMERID_REC As Integer = 1
    Private Const TIMERID_PLAY As Integer = 2


    Private hWaveIn As IntPtr
    ''' <summary>
    ''' Recording headers, indexed 0 to BufMaxInd; WndProc reads WHDR_INQUEUE from these slots to
    ''' tell which buffers the driver still holds.
    ''' </summary>
    Private iWaveHeader(BufMaxInd) As WAVEHDR
    ''' <summary>
    ''' Unmanaged buffers allocated once in New and reused by every open; MM_WIM_DATA matches a
    ''' returned header's lpData against them.
    ''' </summary>
    Private iWavePtr(BufMaxInd) As IntPtr
    ''' <summary>
    ''' Raised on the form's thread from MM_WIM_DATA with a fresh managed copy of the recorded
    ''' bytes, so handlers may keep the array.
    ''' </summary>
    Public Event RecordBufferFull(ByVal buffer As Byte())


    Private hWaveOut As IntPtr
    Private oWaveHeader(BufMaxInd) As WAVEHDR
    Private oWavePtr(BufMaxInd) As IntPtr
    ''' <summary>
    ''' Pending playback chunks, oldest first; every change to the list is made under SyncLock on
    ''' the list itself.
    ''' </summary>
    Private lstBuffer As New List(Of Byte())
    Public Event PlayBufferEmpty()

    Private MeHandle As IntPtr

    '関数戻り値格納用
    Dim ret As UInteger

    ''' <summary>
    ''' Besides the listed values, 3 means a stop was requested, 4 means MM_WIM_DATA has unprepared
    ''' the headers and asked for close, and -1 (no device found in New) keeps RecordStart refusing;
    ''' MM_WIM_CLOSE sets it back to 0.
    ''' </summary>
    Dim onRecord As Integer = 0 '0:停止 1:開始処理中 2:録音中
    ''' <summary>
    ''' True from PlayPrepare until PlayStop; the Play thread loops while it holds and re-checks it
    ''' under the list lock before each write.
    ''' </summary>
    Dim onPlay As Boolean = False

    ''' <summary>
    ''' Set on a stall or a failed re-queue; it makes MM_WIM_DATA ignore further data and
    ''' MM_WIM_CLOSE reopen the device. RecordStart clears it.
    ''' </summary>
    Dim RecErr As Boolean = False

    Private PlayThread As Thread = Nothing

    Private SIZEOF_WAVEHDR As UInteger = CUInt(Marshal.SizeOf(GetType(WAVEHDR)))

    ''' <summary>
    ''' Reading Me.Handle creates the window here, so callbacks and timers can target MeHandle
    ''' before the form is ever shown.
    ''' </summary>
    Public Sub New(ByVal format As Multimedia.WaveFormat, ByVal sz As Integer)
        MeHandle = Me.Handle
        WaveFormat = format
        BufSize = sz
        Dim ex As Exception = Nothing
        Dim soundDevice As DirectSound.DirectSound
        Try
            soundDevice = New DirectSound.DirectSound
        Catch ex
            ' Only recording is blocked: -1 is non-zero, so RecordStart returns at its first
            ' check, while playback is unaffected.
            onRecord = -1
            ClientLog(ex.Source & " 用デバイスが見つかりません", ClassName)
        End Try

        For i As Integer = 0 To BufMaxInd
            iWavePtr(i) = System.Runtime.InteropServices.Marshal.AllocHGlobal(BufSize)
            oWavePtr(i) = System.Runtime.InteropServices.Marshal.AllocHGlobal(BufSize)
        Next i
        ' The driver keeps the addresses of queued headers, so both header arrays stay pinned.
        GCHandle.Alloc(iWaveHeader, GCHandleType.Pinned)
        GCHandle.Alloc(oWaveHeader, GCHandleType.Pinned)
        print(ClassName, "New", " handle:" & MeHandle.ToString)
    End Sub

    ''' <summary>
    ''' Only opens and prepares; capture starts when MM_WIM_OPEN reaches WndProc. Returns False when
    ''' not idle or when waveInOpen fails, otherwise True even if a header prepare failed, which is
    ''' only logged.
    ''' </summary>
    Public Function RecordStart(Optional ByVal DeviceID As Integer = WAVE_MAPPER) As Boolean

        print(ClassName, "RecordStart", " onRecord:" & onRecord.ToString)
        If onRecord Then
            Return (Nothing)
        End If
        onRecord = 1

        RecErr = False
        ' CALLBACK_WINDOW sends MM_WIM_OPEN, MM_WIM_DATA and MM_WIM_CLOSE to this form's WndProc.
        ret = waveInOpen(hWaveIn, DeviceID, WaveFormat, MeHandle, 0, CALLBACK_WINDOW)
        If ret Then
            ClientLog("waveInOpen:" & ret, "VoiceChat")
            print(ClassName, "RecordStart", "waveInOpen ret:" & ret)
            onRecord = 0
            Return (Nothing)
        End If


        For i As Integer = 0 To BufMaxInd
            iWaveHeader(i) = New WAVEHDR
            With iWaveHeader(i)
                .dwBufferLength = BufSize
                .lpData = iWavePtr(i)

                .dwLoops = 1
                ' dwUser carries the slot index, so MM_WIM_DATA can tell which header came back.
                .dwUser = i
            End With
            ret = waveInPrepareHeader(hWaveIn, iWaveHeader(i), SIZEOF_WAVEHDR)
            If ret Then
                print(ClassName, "RecordStart", "waveInPrepareHeader(" & i & "):" & ret)
            End If
        Next i
        Return (1)
    End Function

    ''' <summary>
    ''' Stopping is asynchronous. In state 1 the device is closed before capture began, MM_WIM_OPEN
    ''' then bails out and MM_WIM_CLOSE finishes. In state 2 waveInReset hands queued buffers back
    ''' as MM_WIM_DATA, whose handler closes the device, and the timer closes it instead if none
    ''' arrives. Other states are ignored.
    ''' </summary>
    Public Sub RecordStop()
        print(ClassName, "RecordStop", "onRecord:" & onRecord.ToString)
        If onRecord = 1 Then
            onRecord = 3
            waveInClose(hWaveIn)
        ElseIf onRecord = 2 Then
            onRecord = 3
            waveInStop(hWaveIn)
            waveInReset(hWaveIn)
            SetTimer(MeHandle, TIMERID_REC, 5000, Nothing)
        End If
    End Sub

    ' WAVE_MAPPERで常に変換されるので、DeviceIDは不要
    Public Function PlayPrepare(Optional ByVal DeviceID As Integer = WAVE_MAPPER) As Boolean
        print(ClassName, "PlayPrepare", "onPlay:" & onPlay.ToString)

        ' A second call while open does nothing and still reports success.
        If onPlay Then
            Return (1)
        End If
        onPlay = True

        ' With CALLBACK_NULL, completion is seen only by the Play thread polling WHDR_INQUEUE.
        ret = waveOutOpen(hWaveOut, DeviceID, WaveFormat, 0, 0, CALLBACK_NULL)
        If ret Then
            ClientLog("waveOutOpen:" & ret, "VoiceChat")
            print(ClassName, "PlayPrepare", "waveOutOpen ret:" & ret)
            onPlay = False
            Return (0)
        End If

        '-- バッファーの作成をおこなう

        For i As Integer = 0 To BufMaxInd
            oWaveHeader(i) = New WAVEHDR
            With oWaveHeader(i)
                .dwBufferLength = BufSize
                .lpData = oWavePtr(i)
                .dwLoops = 1
                .dwUser = i
            End With
            ret = waveOutPrepareHeader(hWaveOut, oWaveHeader(i), SIZEOF_WAVEHDR)
            If ret Then
                print(ClassName, "PlayPrepare", "waveOutPrepareHeader(" & i & "):" & ret)
            End If
        Next i

        ' A new thread per open; PlayStop does not wait for the old one, which ends when it sees
        ' onPlay False.
        PlayThread = New Thread(AddressOf Play)
        PlayThread.Start()
        Return (1)
    End Function

    ''' <summary>
    ''' Returns False when playback is not open or the chunk exceeds BufSize, since Play copies each
    ''' chunk into one fixed buffer. A Nothing chunk is dropped and still returns True.
    ''' </summary>
    Public Function PlayAddBuffer(ByVal bytes As Byte()) As Object

        If onPlay = False OrElse (bytes IsNot Nothing AndAlso bytes.Length > BufSize) Then
            Return (False)
        End If
        print(ClassName, "PlayAddBuffer", " left:" & lstBuffer.Count)

        If bytes IsNot Nothing Then
            SyncLock lstBuffer
                lstBuffer.Add(bytes)
            End SyncLock
        End If
        Return (True)
    End Function

    ''' <summary>
    ''' Writes at most one chunk per pass, into the first header whose WHDR_INQUEUE flag is clear,
    ''' so up to three chunks can sit in the driver. For example, with chunks A and B pending, A
    ''' goes to header 0, and on the next pass, with header 0 still queued, B goes to header 1.
    ''' </summary>
    Private Sub Play()
        ' Static, so the value is shared by every Play thread this instance starts.
        Static Error_Close As Boolean = False
        Try
            While onPlay
                ' More than 50 pending chunks counts as a failure. The backlog is discarded, the
                ' thread ends and playback restarts.
                If lstBuffer.Count > 50 Then
                    For i = 0 To BufMaxInd
                        print(ClassName, "PrintWaveOutHeader", "WaveHeader(" & i & "):" & oWaveHeader(i).dwFlags)
                    Next
                    SyncLock lstBuffer
                        lstBuffer.Clear()
                    End SyncLock
                    Throw New Exception("Wave play buffer count > 50")
                End If
                If lstBuffer.Count > 0 Then

                    For i = 0 To BufMaxInd
                        If (oWaveHeader(i).dwFlags And WHDR_INQUEUE) = 0 Then
                            If lstBuffer.Count > 0 Then
                                SyncLock lstBuffer
                                    ' PlayStop clears onPlay before taking this same lock, so a
                                    ' write happens either before its reset and close or not at
                                    ' all.
                                    If onPlay = False Then
                                        Exit While
                                    End If
                                    ' The header keeps this shorter length until PlayStop restores
                                    ' BufSize before unpreparing.
                                    oWaveHeader(i).dwBufferLength = lstBuffer(0).Length()
                                    ' ユーザーが作成したバッファーを指定
                                    Marshal.Copy(lstBuffer(0), 0, oWaveHeader(i).lpData, oWaveHeader(i).dwBufferLength)

                                    ret = waveOutWrite(hWaveOut, oWaveHeader(i), SIZEOF_WAVEHDR)
                                    print(ClassName, "Play", "waveOutWrite(" & i.ToString & ") ret:" & ret & " left:" & lstBuffer.Count)
                                    '再生に成功した際,lstBufferより先頭のバッファを削除
                                    If ret = 0 Then
                                        If lstBuffer.Count > 0 Then
                                            lstBuffer.RemoveAt(0)
                                        End If
                                        Exit For
                                    Else
                                        Throw New Exception("waveOutWrite ret:" & ret)
                                    End If
                                End SyncLock
                            End If
                        End If
                    Next i
                Else
                    ' Sleeps only when nothing is pending; while chunks wait for a free header the
                    ' loop polls again at once.
                    Thread.Sleep(100)
                End If
            End While
        Catch ex As Exception
            Error_Close = True
            print(ClassName, "Play", ex.Message)
        End Try
        print(ClassName, "Play", "thread end")

        ' A normal PlayStop ends here; only an exception while playback is still open reaches the
        ' restart.
        If onPlay = False Then
            Exit Sub
        End If

        If Error_Close Then
            ' False keeps pending chunks, so the device and thread reopened by PlayPrepare resume
            ' with them.
            PlayStop(False)
            PlayPrepare()
        End If
    End Sub

    ''' <summary>
    ''' blClear chooses whether pending chunks are discarded or kept for a later PlayPrepare;
    ''' waveOutReset hands back every queued header so each can be unprepared.
    ''' </summary>
    Sub PlayStop(ByVal blClear As Boolean)
        print(ClassName, "PlayStop", "onPlay:" & onPlay.ToString & " handle:" & MeHandle.ToString)

        If onPlay = False Then
            Exit Sub
        End If
        onPlay = False

        SyncLock lstBuffer
            If blClear Then
                lstBuffer.Clear()
            End If

            ret = waveOutReset(hWaveOut)
            For i = 0 To BufMaxInd
                If oWaveHeader(i).lpData <> IntPtr.Zero Then
                    ' Play shrinks dwBufferLength to each chunk's size, so the prepared length is
                    ' restored first.
                    oWaveHeader(i).dwBufferLength = BufSize
                    waveOutUnprepareHeader(hWaveOut, oWaveHeader(i), SIZEOF_WAVEHDR)
                    ' Zero marks the slot unprepared; oWavePtr keeps the allocation for the next
                    ' PlayPrepare.
                    oWaveHeader(i).lpData = 0
                End If
            Next i
            waveOutClose(hWaveOut)
            hWaveOut = Nothing
        End SyncLock
    End Sub

    ' 録音中ですか？
    ReadOnly Property isRecording()
        Get
            ' Also True in the stopping states and for -1 when no device was found.
            Return (onRecord <> 0)
        End Get
    End Property

    ' 再生中ですか？
    ReadOnly Property isPlaying()
        Get
            If onPlay Then
                Return True
            End If
            ' Chunks kept by PlayStop(False) still count as playing.
            If lstBuffer.Count > 0 Then
                Return True
            End If
            Return False
        End Get
    End Property

    ' Byteデータ配列から音量を返します。

    Function GetDecibel(ByVal lpData As Byte()) As Double
        ' Level is in decibels relative to an RMS of one sample step, not to full scale. Non-mono
        ' formats return 0, and a Nothing array throws here, outside the Try.
        Dim mSize As UInteger = lpData.Length
        Dim sum As Double = 0.0
        Try
            If WaveFormat.Channels <> 1 Then
                Return (Nothing)
            End If
            'チャンネル１の実行
            If WaveFormat.BitsPerSample = 8 Then
                ' 8bit mono
                For i As Integer = 0 To mSize - 1
                    ' 8-bit samples are unsigned, so 128 is the zero level.
                    sum += (CDbl(lpData(i)) - 128) * (CDbl(lpData(i)) - 128)
                Next i
            ElseIf WaveFormat.BitsPerSample = 16 Then
                ' 16bit mono
                Dim ss As Short
                For j As Integer = 0 To mSize / 2 - 1
                    ' Sample j is the little-endian signed pair starting at byte 2j.
                    ss = BitConverter.ToInt16(lpData, j * 2)
                    sum += CDbl(ss) * ss
                Next j
            End If

            ' Example, 16-bit: samples 1000 and -1000 in 4 bytes give a sum of 2,000,000; over 2
            ' samples the RMS is 1000, and 20*log10(1000) = 60 dB. A silent chunk (zero at 16 bits,
            ' 128 at 8 bits), or a bit
            ' depth other than 8 or 16, gives -Infinity, and an empty chunk gives NaN, not an
            ' exception.
            Dim RMS As Double
            'RMS値を算出
            RMS = Math.Sqrt(sum / (mSize / (WaveFormat.BitsPerSample / 8.0)))
            'デシベルに変換
            Return (20 * Math.Log10(RMS))
        Catch ex As Exception
            print(ClassName, "GetDecibel", "Error: " & ex.Message)
        End Try
        Return (0.0)
    End Function


    ''' <summary>
    ''' Wave and timer messages handled here end with Exit Sub and never reach the base form, and
    ''' exceptions are logged and swallowed; all other messages go to MyBase.WndProc.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Try

            '対象のUINTがWaveのものであれば処理する
            Select Case m.Msg
                Case MM_WIM_OPEN
                    print(ClassName, "MM_WIM_OPEN", "")
                    If onRecord = 3 Then
                        Exit Sub
                    End If

                    ' Only slots 0 and 1 are queued; slot 2 stays prepared but idle, which the rtn
                    ' = 2 test in MM_WIM_DATA relies on.
                    For i = 0 To BufMaxInd - 1
                        ret = waveInAddBuffer(hWaveIn, iWaveHeader(i), SIZEOF_WAVEHDR)
                        If ret Then
                            print(ClassName, "MM_WIM_OPEN", "waveInAddBuffer(" & i & ") flag:" & iWaveHeader(i).dwFlags.ToString & ":" & ret)
                        End If
                    Next i
                    ret = waveInStart(hWaveIn)
                    onRecord = 2
                    Exit Sub

                Case MM_WIM_DATA
                    print(ClassName, "MM_WIM_DATA", "Error:" & RecErr)
                    Dim rtn As Integer

                    ' Each data message cancels the watchdog, and the paths that keep recording
                    ' set it again.
                    KillTimer(MeHandle, TIMERID_REC)
                    ' The first buffer returned after RecordStop's reset unprepares the free
                    ' headers and closes; later returns see state 4 and are dropped by the state
                    ' check below.
                    If onRecord = 3 Then
                        onRecord = 4
                        For i = 0 To BufMaxInd

                            If iWaveHeader(i).lpData <> IntPtr.Zero AndAlso (iWaveHeader(i).dwFlags And WHDR_INQUEUE) = 0 Then
                                ret = waveInUnprepareHeader(hWaveIn, iWaveHeader(i), SIZEOF_WAVEHDR)
                                If ret = 0 Then
                                    iWaveHeader(i).lpData = 0
                                Else
                                    print(ClassName, "MM_WIM_DATA", "waveInUnprepareHeader(" & i & "):" & ret)
                                End If
                            End If
                        Next i

                        ret = waveInClose(hWaveIn)
                        Exit Sub
                    End If

                    If RecErr Then
                        Exit Sub
                    End If
                    If onRecord <> 2 Then
                        Exit Sub
                    End If

                    Dim write_ok As Boolean = False
                    rtn = -1
                    Dim lst As String = ""

                    ' A copy of the returned header, used for its pointer, index and byte count;
                    ' live flags are read from iWaveHeader.
                    Dim wh As WAVEHDR = m.GetLParam(GetType(WAVEHDR))
                    ' rtn becomes the first slot not queued, and write_ok confirms the returned
                    ' pointer belongs to this instance; normally slot 0 or 1 is the one just
                    ' returned.
                    For i = 0 To BufMaxInd

                        If iWavePtr(i) = wh.lpData Then
                            '書き込みが実行されていることを記録
                            write_ok = True
                        End If
                        If rtn = -1 AndAlso (iWaveHeader(i).dwFlags And WHDR_INQUEUE) = 0 Then
                            rtn = i
                        End If
                        lst &= iWaveHeader(i).dwFlags & ","
                    Next

                    ' rtn = 2 means slots 0 and 1 are both still queued although data came back,
                    ' treated as a fault that starts the stop, close and restart cycle. An unknown
                    ' pointer only re-arms the watchdog.
                    If rtn = 2 OrElse write_ok = False Then
                        '全てのバッファが書き込まれた後に以下の処理をされる場合

                        '録音エラー
                        print(ClassName, "MM_WIM_DATA", "録音エラー")
                        If rtn = 2 Then
                            RecErr = True
                            RecordStop()
                        Else
                            ' rtn = -1 バッファが全てここまで到達していない
                            SetTimer(MeHandle, TIMERID_REC, 5000, Nothing)
                        End If
                        Exit Sub
                    End If

                    '再利用可能なバッファのインデックスを特定
                    If (iWaveHeader(wh.dwUser).dwFlags And WHDR_INQUEUE) = 0 Then
                        rtn = wh.dwUser
                    End If
                    ' dwBytesRecorded can be below BufSize; a count of zero yields an empty array.
                    Dim bf As Byte() = New Byte(wh.dwBytesRecorded - 1) {}
                    Marshal.Copy(wh.lpData, bf, 0, wh.dwBytesRecorded)


                    RaiseEvent RecordBufferFull(bf)

                    Application.DoEvents()
                    System.Threading.Thread.Sleep(100)
                    ret = waveInAddBuffer(hWaveIn, iWaveHeader(rtn), SIZEOF_WAVEHDR)
                    If ret = 0 Then
                        ' No data for five seconds while recording then counts as a stall.
                        SetTimer(MeHandle, TIMERID_REC, 5000, Nothing)
                    Else
                        print(ClassName, "MM_WIM_DATA", "waveInAddBuffer(" & rtn.ToString & "):" & ret)

                        RecErr = True

                        Dim msg As String = New String(" "c, 128)
                        waveInGetErrorText(ret, msg, msg.Length - 1)

                        ClientLog("録音エラー:" & wh.dwFlags.ToString & ":" & msg, "VoiceChat")

                        RecordStop()
                    End If

                    print(ClassName, "MM_WIM_DATA", "end new index:" & rtn & " old index:" & wh.dwUser.ToString & " " & lst)
                    Exit Sub

                Case MM_WIM_CLOSE
                    print(ClassName, "MM_WIM_CLOSE", "")

                    For i = 0 To BufMaxInd
                        If iWaveHeader(i).lpData <> IntPtr.Zero AndAlso (iWaveHeader(i).dwFlags And WHDR_INQUEUE) = 0 Then
                            ret = waveInUnprepareHeader(hWaveIn, iWaveHeader(i), SIZEOF_WAVEHDR)
                            If ret = 0 Then
                                iWaveHeader(i).lpData = 0
                            Else
                                print(ClassName, "MM_WIM_CLOSE", "waveInUnprepareHeader(" & i & "):" & ret)
                            End If
                        End If
                    Next i
                    ' Returning to 0 first lets the restart pass RecordStart's idle check.
                    onRecord = 0
                    hWaveIn = Nothing

                    If RecErr Then
                        RecordStart()
                    End If
                    Exit Sub

                Case WM_TIMER
                    Select Case m.WParam
                        ' In state 2 a stall starts the error restart; in state 3 the reset
                        ' returned no buffer, so the headers are unprepared and the device is
                        ' closed here.
                        Case TIMERID_REC
                            print(ClassName, "WM_TIMER", "TIMERID_REC")
                            KillTimer(MeHandle, TIMERID_REC)
                            If onRecord = 2 Then
                                RecErr = True
                                '録音エラー コールバックされず

                                RecordStop()
                            ElseIf onRecord = 3 Then
                                For i = 0 To BufMaxInd
                                    If iWaveHeader(i).lpData <> IntPtr.Zero AndAlso (iWaveHeader(i).dwFlags And WHDR_INQUEUE) = 0 Then
                                        ret = waveInUnprepareHeader(hWaveIn, iWaveHeader(i), SIZEOF_WAVEHDR)
                                        If ret = 0 Then
                                            iWaveHeader(i).lpData = 0
                                        Else
                                            print(ClassName, "WM_TIMER", "waveInUnprepareHeader(" & i & "):" & ret)
                                        End If
                                    End If
                                Next i
                                ret = waveInClose(hWaveIn)
                            End If
                        Case TIMERID_PLAY

                    End Select
                    Exit Sub
            End Select
        Catch ex As Exception
            ClientLog("WndProc(" & m.Msg & "):" & ex.Message, "VoiceChat")
            Exit Sub
        End Try

        MyBase.WndProc(m)
    End Sub
    Sub PrintWaveInHeader()
        ' Comparing with False tests for state 0.
        If onRecord = False Then
            Return
        End If
        For i = 0 To BufMaxInd
            print(ClassName, "PrintWaveInHeader", "iWaveHeader(" & i & "):" & iWaveHeader(i).dwFlags)
        Next
    End Sub

End Class
