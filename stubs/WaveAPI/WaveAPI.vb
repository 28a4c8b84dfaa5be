' Stand-in for the Windows sound API (winmm.dll waveIn*/waveOut*) and user32's SetTimer/KillTimer,
' which are not to be had here. VoiceChat (011) compiles this file in place of its WaveAPI.vb, so
' WaveSound and VoiceChat run unchanged on the same members: one recording and one playback device.
' Recording gives a 440 Hz test tone for 3 seconds of every 6 (silence between), in the format asked
' for at open; playback takes each buffer at once and counts its bytes. The messages Windows posts to a
' window (MM_WIM_OPEN/DATA/CLOSE, WM_TIMER) are handed to that window's WndProc on its own thread.
Imports System.Runtime.InteropServices
Imports System.Threading

Friend Module WaveAPI
    Public Const CALLBACK_NULL As Integer = &H0
    Public Const CALLBACK_WINDOW As Integer = &H10000
    Public Const MMSYSERR_NOERROR As Integer = 0
    Public Const MMSYSERR_INVALHANDLE As Integer = 5
    Public Const MM_WIM_OPEN As Integer = &H3BE
    Public Const MM_WIM_DATA As Integer = &H3C0
    Public Const MM_WIM_CLOSE As Integer = &H3BF
    Public Const WM_TIMER As Integer = &H113
    Public Const WAVE_MAPPER As Long = -1
    Public Const WHDR_DONE As Integer = &H1
    Public Const WHDR_PREPARED As Integer = &H2
    Public Const WHDR_INQUEUE As Integer = &H10

    Private Const MAXPNAMELEN As Integer = 32
    Public Structure WAVEINCAPS
        Dim wMid As UShort
        Dim wPid As UShort
        Dim vDriverVersion As UInteger
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAXPNAMELEN)> Dim szPname As String
        Dim dwFormats As UInteger
        Dim wChannels As UShort
        Dim wReserved1 As UShort
    End Structure
    Public Structure WAVEOUTCAPS
        Dim wMid As UShort
        Dim wPid As UShort
        Dim vDriverVersion As UInteger
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAXPNAMELEN)> Dim szPname As String
        Dim dwFormats As UInteger
        Dim wChannels As UShort
        Dim wReserved1 As UShort
        Dim dwSupport As UInteger
    End Structure
    <StructLayout(LayoutKind.Sequential)> Public Structure WAVEHDR
        Dim lpData As IntPtr
        Dim dwBufferLength As UInteger
        Dim dwBytesRecorded As UInteger
        Dim dwUser As IntPtr
        Dim dwFlags As UInteger
        Dim dwLoops As UInteger
        Dim lpNext As IntPtr
        Dim Reserved As IntPtr
    End Structure

    ''' <summary>Bytes the playback device has taken since the program started.</summary>
    Friend PlayedBytes As Long

    Private Class WaveIn
        Public Window As IntPtr
        Public Format As Multimedia.WaveFormat
        Public Queue As New Queue(Of WAVEHDR)
        Public Started As Boolean
        Public Closed As Boolean
        Public Position As Long
    End Class
    Private ReadOnly Devices As New Dictionary(Of IntPtr, WaveIn)
    Private ReadOnly Timers As New Dictionary(Of String, Timer)
    Private LastHandle As UInteger = 0
    Private ReadOnly WndProcMethod As Reflection.MethodInfo =
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    ''' <summary>Hands a message to the window's WndProc on its thread, as PostMessage does.</summary>
    Private Sub Post(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr)
        Dim ctl As Control = Control.FromHandle(hWnd)
        If ctl Is Nothing OrElse ctl.IsDisposed Then Return
        ctl.BeginInvoke(New MethodInvoker(
            Sub()
                WndProcMethod.Invoke(ctl, New Object() {Message.Create(hWnd, msg, wParam, lParam)})
                ' The header handed back in MM_WIM_DATA is a copy that lives only for the message.
                If msg = MM_WIM_DATA Then Marshal.FreeHGlobal(lParam)
            End Sub))
    End Sub

    Private Sub ReturnBuffer(ByVal h As IntPtr, ByVal dev As WaveIn, ByVal hdr As WAVEHDR, ByVal recorded As UInteger)
        hdr.dwBytesRecorded = recorded
        hdr.dwFlags = WHDR_PREPARED Or WHDR_DONE
        Dim p As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(WAVEHDR)))
        Marshal.StructureToPtr(hdr, p, False)
        Post(dev.Window, MM_WIM_DATA, h, p)
    End Sub

    Friend Function waveInOpen(ByRef lphWaveIn As IntPtr, ByVal uDeviceID As Integer, ByRef lpFormat As Multimedia.WaveFormat, ByVal dwCallback As IntPtr,
                               ByVal dwInstance As IntPtr, ByVal dwFlags As UInteger) As UInteger
        SyncLock Devices
            LastHandle += 1UI
            lphWaveIn = New IntPtr(LastHandle)
            Devices.Add(lphWaveIn, New WaveIn With {.Window = If(dwFlags = CALLBACK_WINDOW, dwCallback, IntPtr.Zero), .Format = lpFormat})
        End SyncLock
        If dwFlags = CALLBACK_WINDOW Then Post(dwCallback, MM_WIM_OPEN, lphWaveIn, IntPtr.Zero)
        Return MMSYSERR_NOERROR
    End Function

    Friend Function waveInPrepareHeader(ByVal hWaveIn As IntPtr, ByRef lpWaveInHdr As WAVEHDR, ByVal uSize As UInteger) As UInteger
        lpWaveInHdr.dwFlags = WHDR_PREPARED
        Return MMSYSERR_NOERROR
    End Function

    ''' <summary>
    ''' Queues a copy of the header. The caller's header is not marked in-queue, since a stand-in
    ''' cannot change it after the call returns; the copy handed back in MM_WIM_DATA is marked done.
    ''' </summary>
    Friend Function waveInAddBuffer(ByVal hWaveIn As IntPtr, ByRef lpWaveInHdr As WAVEHDR, ByVal uSize As UInteger) As UInteger
        SyncLock Devices
            If Not Devices.ContainsKey(hWaveIn) Then Return MMSYSERR_INVALHANDLE
            Devices(hWaveIn).Queue.Enqueue(lpWaveInHdr)
        End SyncLock
        Return MMSYSERR_NOERROR
    End Function

    ''' <summary>Fills the queued buffers in real time, one buffer's length of sound at a time.</summary>
    Friend Function waveInStart(ByVal hWaveIn As IntPtr) As UInteger
        Dim dev As WaveIn
        SyncLock Devices
            If Not Devices.ContainsKey(hWaveIn) Then Return MMSYSERR_INVALHANDLE
            dev = Devices(hWaveIn)
            If dev.Started Then Return MMSYSERR_NOERROR
            dev.Started = True
        End SyncLock
        Dim th As New Thread(
            Sub()
                While dev.Started AndAlso Not dev.Closed
                    Dim hdr As WAVEHDR
                    SyncLock Devices
                        If dev.Queue.Count = 0 Then hdr.lpData = IntPtr.Zero Else hdr = dev.Queue.Dequeue()
                    End SyncLock
                    Dim length As Integer = If(hdr.lpData = IntPtr.Zero, 3200, CInt(hdr.dwBufferLength))
                    Thread.Sleep(CInt(length * 1000L \ Math.Max(1UI, dev.Format.AverageBytesPerSecond)))
                    If hdr.lpData = IntPtr.Zero Then Continue While
                    Dim sound(length - 1) As Byte
                    If dev.Format.BitsPerSample = 16 Then
                        For i As Integer = 0 To length \ 2 - 1
                            Dim t As Double = (dev.Position + i) / dev.Format.SamplesPerSecond
                            Dim s As Short = If(t Mod 6 < 3, CShort(3000 * Math.Sin(2 * Math.PI * 440 * t)), 0S)
                            BitConverter.GetBytes(s).CopyTo(sound, i * 2)
                        Next
                    End If
                    dev.Position += length \ Math.Max(1, dev.Format.BlockAlignment)
                    Marshal.Copy(sound, 0, hdr.lpData, length)
                    If dev.Started Then ReturnBuffer(hWaveIn, dev, hdr, CUInt(length)) Else SyncLock Devices : dev.Queue.Enqueue(hdr) : End SyncLock
                End While
            End Sub) With {.IsBackground = True}
        th.Start()
        Return MMSYSERR_NOERROR
    End Function

    Friend Function waveInStop(ByVal hWaveIn As IntPtr) As UInteger
        SyncLock Devices
            If Not Devices.ContainsKey(hWaveIn) Then Return MMSYSERR_INVALHANDLE
            Devices(hWaveIn).Started = False
        End SyncLock
        Return MMSYSERR_NOERROR
    End Function

    ''' <summary>Stops and hands every queued buffer back as done, with nothing recorded.</summary>
    Friend Function waveInReset(ByVal hWaveIn As IntPtr) As UInteger
        SyncLock Devices
            If Not Devices.ContainsKey(hWaveIn) Then Return MMSYSERR_INVALHANDLE
            Dim dev As WaveIn = Devices(hWaveIn)
            dev.Started = False
            While dev.Queue.Count > 0
                ReturnBuffer(hWaveIn, dev, dev.Queue.Dequeue(), 0UI)
            End While
        End SyncLock
        Return MMSYSERR_NOERROR
    End Function

    Friend Function waveInUnprepareHeader(ByVal hWaveIn As IntPtr, ByRef lpWaveInHdr As WAVEHDR, ByVal uSize As UInteger) As UInteger
        lpWaveInHdr.dwFlags = 0UI
        Return MMSYSERR_NOERROR
    End Function

    Friend Function waveInClose(ByVal hWaveIn As IntPtr) As UInteger
        Dim dev As WaveIn
        SyncLock Devices
            If Not Devices.ContainsKey(hWaveIn) Then Return MMSYSERR_INVALHANDLE
            dev = Devices(hWaveIn)
            dev.Closed = True
            Devices.Remove(hWaveIn)
        End SyncLock
        If dev.Window <> IntPtr.Zero Then Post(dev.Window, MM_WIM_CLOSE, hWaveIn, IntPtr.Zero)
        Return MMSYSERR_NOERROR
    End Function

    Friend Function waveInGetNumDevs() As UInteger
        Return 1UI
    End Function

    Friend Function waveInGetDevCaps(ByVal uDeviceID As UInteger, ByRef pwic As WAVEINCAPS, ByVal cbwic As UInteger) As UInteger
        pwic.szPname = "Stand-in microphone"
        pwic.wChannels = 1US
        Return MMSYSERR_NOERROR
    End Function

    Friend Function waveInGetErrorText(ByVal mmrError As UInteger, ByRef pszText As String, ByVal cchText As UInteger) As UInteger
        pszText = "MMSYSERR " & mmrError.ToString
        Return MMSYSERR_NOERROR
    End Function

    Friend Function waveOutOpen(ByRef lphWaveOut As IntPtr, ByVal uDeviceID As Integer, ByRef lpFormat As Multimedia.WaveFormat, ByVal dwCallback As IntPtr,
                                ByVal dwInstance As IntPtr, ByVal dwFlags As UInteger) As UInteger
        SyncLock Devices
            LastHandle += 1UI
            lphWaveOut = New IntPtr(LastHandle)
        End SyncLock
        Return MMSYSERR_NOERROR
    End Function

    Friend Function waveOutPrepareHeader(ByVal hWaveOut As IntPtr, ByRef lpWaveOutHdr As WAVEHDR, ByVal uSize As UInteger) As UInteger
        lpWaveOutHdr.dwFlags = WHDR_PREPARED
        Return MMSYSERR_NOERROR
    End Function

    ''' <summary>Plays the buffer at once: its bytes are counted and the header is done.</summary>
    Friend Function waveOutWrite(ByVal hWaveOut As IntPtr, ByRef lpWaveOutHdr As WAVEHDR, ByVal uSize As UInteger) As UInteger
        Interlocked.Add(PlayedBytes, lpWaveOutHdr.dwBufferLength)
        lpWaveOutHdr.dwFlags = WHDR_PREPARED Or WHDR_DONE
        Return MMSYSERR_NOERROR
    End Function

    Friend Function waveOutReset(ByVal hWaveOut As IntPtr) As UInteger
        Return MMSYSERR_NOERROR
    End Function

    Friend Function waveOutUnprepareHeader(ByVal hWaveOut As IntPtr, ByRef lpWaveOutHdr As WAVEHDR, ByVal uSize As UInteger) As UInteger
        lpWaveOutHdr.dwFlags = 0UI
        Return MMSYSERR_NOERROR
    End Function

    Friend Function waveOutClose(ByVal hWaveOut As IntPtr) As UInteger
        Return MMSYSERR_NOERROR
    End Function

    Friend Function waveOutGetNumDevs() As UInteger
        Return 1UI
    End Function

    Friend Function waveOutGetDevCaps(ByVal uDeviceID As UInteger, ByRef pwoc As WAVEOUTCAPS, ByVal cbwoc As UInteger) As UInteger
        pwoc.szPname = "Stand-in speaker"
        pwoc.wChannels = 1US
        Return MMSYSERR_NOERROR
    End Function

    ''' <summary>Posts WM_TIMER with nIDEvent to the window every uElapse milliseconds until KillTimer.</summary>
    Friend Function SetTimer(ByVal hWnd As IntPtr, ByVal nIDEvent As UInteger, ByVal uElapse As UInteger, ByVal lpTimerFunc As UInteger) As UInteger
        KillTimer(hWnd, nIDEvent)
        SyncLock Timers
            Timers(hWnd.ToString & "/" & nIDEvent) = New Timer(Sub(state) Post(hWnd, WM_TIMER, New IntPtr(nIDEvent), IntPtr.Zero), Nothing, uElapse, uElapse)
        End SyncLock
        Return nIDEvent
    End Function

    Friend Function KillTimer(ByVal hWnd As IntPtr, ByVal nIDEvent As UInteger) As UInteger
        SyncLock Timers
            Dim key As String = hWnd.ToString & "/" & nIDEvent
            If Not Timers.ContainsKey(key) Then Return 0UI
            Timers(key).Dispose()
            Timers.Remove(key)
        End SyncLock
        Return 1UI
    End Function
End Module
