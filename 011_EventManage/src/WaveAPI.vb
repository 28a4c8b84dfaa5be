Imports System.Runtime.InteropServices

Friend Module WaveAPI
    ''' <summary>
    ''' On success the handle lands in lphWaveIn and the result is MMSYSERR_NOERROR (0); dwCallback
    ''' is read according to the CALLBACK_* value in dwFlags.
    ''' </summary>
    Friend Declare Function waveInOpen Lib "winmm.dll" _
                  (ByRef lphWaveIn As IntPtr, ByVal uDeviceID As Integer, ByRef lpFormat As Multimedia.WaveFormat, ByVal dwCallback As IntPtr, _
                   ByVal dwInstance As IntPtr, ByVal dwFlags As UInteger) As UInteger


    Public Const CALLBACK_NULL As Integer = &H0
    ''' <summary>
    ''' With this flag dwCallback is a window handle, and the MM_WIM_* and MM_WOM_* messages are
    ''' posted to that window.
    ''' </summary>
    Public Const CALLBACK_WINDOW As Integer = &H10000
    Public Const CALLBACK_FUNCTION As Integer = &H30000
    Public Const CALLBACK_EVENT As Integer = &H50000

    Public Const WAIT_TIMEOUT As Integer = &H102&
    Public Const MMSYSERR_NOERROR As Integer = 0 '// no error
    Public Const MMSYSERR_INVALHANDLE As Integer = 5 '// invalid handle
    Public Const MMSYSERR_NODRIVER As Integer = 6 '// no device driver present
    Public Const MMSYSERR_NOMEM As Integer = 7
    Public Const MMSYSERR_INVALPARAM As Integer = 11
    ''' <summary>
    ''' Close and unprepare return this while buffers are still queued, so reset the device first.
    ''' </summary>
    Public Const WAVERR_STILLPLAYING As Integer = &H21
    ''' <summary>waveInOpen The device is open.</summary>
    Public Const MM_WIM_OPEN As Integer = &H3BE
    ''' <summary>Buffer full or aborted</summary>
    Public Const MM_WIM_DATA As Integer = &H3C0
    ''' <summary>waveIn reset.</summary>
    Public Const MM_WIM_CLOSE As Integer = &H3BF
    Public Const MM_WOM_OPEN As Integer = &H3BB   '/* waveform output */
    Public Const MM_WOM_DONE As Integer = &H3BD
    Public Const MM_WOM_CLOSE As Integer = &H3BC

    'WinUser.h
    Public Const WM_DESTROY As Integer = &H2
    Public Const WM_CLOSE As Integer = &H10
    Public Const WM_QUIT As Integer = &H12
    Public Const WM_TIMER As Integer = &H113

    ''' <summary>
    ''' -1 lets the system pick a device that supports the format; it is declared Long, so narrow it
    ''' to Integer for uDeviceID.
    ''' </summary>
    Public Const WAVE_MAPPER As Long = -1
    Public Const WAVE_FORMAT_PCM As Integer = 1

    ''' <summary>
    ''' The driver sets DONE when it hands a buffer back and PREPARED after a prepare call; a header
    ''' must be prepared before it is queued and unprepared only once it is done.
    ''' </summary>
    Public Const WHDR_DONE As Integer = &H1
    Public Const WHDR_PREPARED As Integer = &H2
    Public Const WHDR_BEGINLOOP As Integer = &H4
    Public Const WHDR_ENDLOOP As Integer = &H8
    Public Const WHDR_INQUEUE As Integer = &H10


    Private Const MAXPNAMELEN As Integer = 32
    Public Structure WAVEINCAPS
        Dim wMid As UShort
        Dim wPid As UShort
        Dim vDriverVersion As UInteger
        ''' <summary>
        ''' Declare uses ANSI here, so this field is 32 inline bytes and a device name keeps at most
        ''' 31 characters.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAXPNAMELEN)> Dim szPname As String
        Dim dwFormats As UInteger
        Dim wChannels As UShort
        Dim wReserved1 As UShort
    End Structure

    ''' <summary>
    ''' uSize must be Marshal.SizeOf(GetType(WAVEHDR)), the same value passed to add and unprepare.
    ''' </summary>
    Friend Declare Function waveInPrepareHeader Lib "winmm.dll" _
         (ByVal hWaveIn As IntPtr, ByRef lpWaveInHdr As WAVEHDR, ByVal uSize As UInteger) As UInteger
    Friend Declare Function waveInAddBuffer Lib "winmm.dll" _
        (ByVal hWaveIn As IntPtr, ByRef lpWaveInHdr As WAVEHDR, ByVal uSize As UInteger) As UInteger


    Friend Declare Function waveInStart Lib "winmm.dll" (ByVal hWaveIn As IntPtr) As UInteger
    Friend Declare Function waveInStop Lib "winmm.dll" (ByVal hWaveIn As IntPtr) As UInteger
    ''' <summary>
    ''' Reset stops recording and returns every pending buffer marked done; do it before unprepare
    ''' and close.
    ''' </summary>
    Friend Declare Function waveInReset Lib "winmm.dll" (ByVal hWaveIn As IntPtr) As UInteger
    Friend Declare Function waveInUnprepareHeader Lib "winmm.dll" (ByVal hWaveIn As IntPtr, ByRef lpWaveInHdr As WAVEHDR, ByVal uSize As UInteger) As UInteger

    Friend Declare Function waveInClose Lib "winmm.dll" (ByVal hWaveIn As IntPtr) As UInteger

    Friend Declare Function waveInGetNumDevs Lib "winmm.dll" () As UInteger
    Friend Declare Function waveInGetDevCaps Lib "winmm.dll" Alias "waveInGetDevCapsA" (ByVal uDeviceID As UInteger, _
                                         ByRef pwic As WAVEINCAPS, ByVal cbwic As UInteger) As UInteger


    ''' <summary>
    ''' Field order and types follow the native WAVEHDR; the lpData memory must stay at a fixed
    ''' address until the buffer comes back done.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Public Structure WAVEHDR
        Dim lpData As IntPtr          ' Pointer to locked data buffer.
        Dim dwBufferLength As UInteger   ' Length of data buffer.
        ''' <summary>
        ''' Only this many bytes of lpData hold samples, which can be fewer than dwBufferLength
        ''' after a reset.
        ''' </summary>
        Dim dwBytesRecorded As UInteger  ' Used for input only.
        Dim dwUser As IntPtr          ' For client's use.
        Dim dwFlags As UInteger          ' Flags supplied by Windows.
        Dim dwLoops As UInteger          ' Number of times to loop. Used for output only.
        Dim lpNext As IntPtr          ' Reserved for Windows.
        Dim Reserved As IntPtr        ' Reserved for Windows.
    End Structure
    ' -- High-Volume Data Support --

    ' Functions for performing high-volume buffering are covered by
    ' this section of the API.

    ' -- Initialization/termination --

    ' o{{{ waveInOpen()
    ' REMARKS
    '   Requests that a given waveform-audio input device be opened so that
    '   it can be used for recording.

    ' PARAMETERS
    '   phwi
    '         Points to a location to be filled with a handle identifying
    '         the opened waveform-audio input device. Use this handle to
    '         identify the device when calling other waveform-audio input
    '         functions. This parameter may be NULL if WAVE_FORMAT_QUERY is
    '         specified for `fdwOpen'.
    '   uDeviceID
    '         Identifies the waveform-audio input device. Use either a
    '         device identifier or a handle as follows:
    '         Device Identifier
    '               When you specify a device identifier, it must be in the
    '               range zero through one less than the number of devices
    '               returned by the waveInGetNumDevs() function, or it must
    '               be WAVE_MAPPER.
    ' if uDeviceID is WAVE_MAPPER, the function selects a waveform-audio
    ' input device capable of recording in the specified format.
    '   *pwfx
    '         Points to a WAVEFORMATEX structure that identifies the format
    '         of the waveform-audio data to be recorded.
    '   dwCallback
    '         Specifies the address of a fixed callback function, an event
    '         handle, a handle to a window, or the identifier of a thread
    '         to be called during waveform-audio recording to process
    '         messages related to the progress of recording. If no callback
    '         function is required, this value can be zero.
    '   dwCallbackInstance
    '         Specifies a 32-bit user-instance data passed to the callback
    '         mechanism. This parameter is not used with the window
    '         callback mechanism.
    '   fdwOpen
    '         Specifies flags for opening the device. The following values
    '         are defined:

    ' CALLBACK_EVENT
    '               The `dwCallback' parameter is an event handle.
    ' CALLBACK_FUNCTION
    '               The `dwCallback' parameter is a callback procedure
    '               address.
    ' CALLBACK_WINDOW
    '               The `dwCallback' parameter is a window handle.
    ' CALLBACK_NULL
    '               No callback mechanism. This is the default setting.
    ' WAVE_FORMAT_QUERY
    '               Queries the device to determine whether it supports the
    '               given format, but does not open the device.

    ' RETURN VALUE
    '   Returns MMSYSERR_NOERROR if successful or the following error code
    '   if an error occurs:
    ' MMSYSERR_ALLOCATED
    '         The specified resource is already allocated.
    ' MMSYSERR_BADDEVICEID
    '         The specified device identifier is out of range.
    ' MMSYSERR_INVALPARAM
    '         The specified pointer or structure is invalid.
    ' MMSYSERR_NODRIVER
    '         There is no device driver present.
    ' MMSYSERR_NOMEM
    '         Unable to allocate or lock memory.
    ' WAVERR_BADFORMAT
    '         Attempted to open with an unsupported waveform-audio format.

    ' COMPATIBILITY
    '   Win32, Win64. Header: Declared in mmsystem.h.

    ' SEE ALSO
    '   waveInClose(), waveInStart(), waveOutClose()
    Friend Declare Function waveOutOpen Lib "winmm.dll" _
           (ByRef lphWaveOut As IntPtr, ByVal uDeviceID As Integer, ByRef lpFormat As Multimedia.WaveFormat, ByVal dwCallback As IntPtr, _
            ByVal dwInstance As IntPtr, ByVal dwFlags As UInteger) As UInteger

    Friend Declare Function waveOutPrepareHeader Lib "winmm.dll" _
        (ByVal hWaveOut As IntPtr, ByRef lpWaveOutHdr As WAVEHDR, ByVal uSize As UInteger) As UInteger

    ''' <summary>
    ''' Queues a prepared buffer; the device reports MM_WOM_DONE when it has been played.
    ''' </summary>
    Friend Declare Function waveOutWrite Lib "winmm.dll" _
         (ByVal hWaveOut As IntPtr, ByRef lpWaveOutHdr As WAVEHDR, ByVal uSize As UInteger) As UInteger
    ''' <summary>
    ''' Returns every queued buffer marked done, which waveOutClose needs before it succeeds.
    ''' </summary>
    Friend Declare Function waveOutReset Lib "winmm.dll" (ByVal hWaveOut As IntPtr) As UInteger
    Friend Declare Function waveOutUnprepareHeader Lib "winmm.dll" (ByVal hWaveOut As IntPtr, ByRef lpWaveOutHdr As WAVEHDR, ByVal uSize As UInteger) As UInteger
    Friend Declare Function waveOutClose Lib "winmm.dll" (ByVal hWaveOut As IntPtr) As UInteger
    Friend Declare Function waveOutGetNumDevs Lib "winmm.dll" () As UInteger
    ''' <summary>
    ''' dwSupport makes this larger than WAVEINCAPS, so cbwoc must be measured from this type.
    ''' </summary>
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

    Friend Declare Function waveOutGetDevCaps Lib "winmm.dll" Alias "waveOutGetDevCapsA" (ByVal uDeviceID As UInteger, _
                                         ByRef pwoc As WAVEOUTCAPS, ByVal cbwoc As UInteger) As UInteger
    'MMRESULT waveOutGetDevCaps(UINT uDeviceID, LPWAVEOUTCAPS pwoc, UINT cbwoc);

    '-------------------------------------------------------------
    ' GetPosition. public Get
    <Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Explicit)> _
    Public Structure MmTime
        ''' <summary>
        ''' Explicit offsets model the native union, 12 bytes in all; set wType to TIME_MS or
        ''' TIME_BYTES before the call and check it afterwards, because the driver can switch to
        ''' another format.
        ''' </summary>
        <FieldOffset(0)> _
        Public wType As UInteger                                  ' indicates the contents of the union 
        ''' <summary>
        ''' Read as milliseconds or bytes according to wType; the SMPTE bytes overlay the same
        ''' offset.
        ''' </summary>
        <FieldOffset(4)> _
        Public data As UInteger                                  'procs.ms 
        <FieldOffset(4)> _
        Public smtpeHour As Byte                                 'procs.smtpe.hour 
        <FieldOffset(5)> _
        Public smpteMin As Byte                                  'procs.smpte.min 
        <FieldOffset(6)> _
        Public smpteSec As Byte                                  'procs.smpte.sec 
        <FieldOffset(7)> _
        Public smpteFrame As Byte                                'procs.smpte.Frame 
        <FieldOffset(8)> _
        Public smpteFps As Byte                                  'procs.smpte.Fps 
        <FieldOffset(9)> _
        Public smpteDummy As Byte                                'procs.smpte.Dummy 
        <FieldOffset(10)> _
        Public smptePad0 As Byte                                  'procs.smpte.Pad(0) 
        <FieldOffset(11)> _
        Public smptePad1 As Byte                                  'procs.smpte.Pad(1) 
    End Structure
    Public Const TIME_MS As Integer = &H1                     '/* time in milliseconds */ 
    Public Const TIME_BYTES As Integer = &H4                     '/* time in bytes */ 

    ''' <summary>
    ''' cbmmt must be Marshal.SizeOf(GetType(MmTime)), which is 12.
    ''' </summary>
    Friend Declare Function waveOutGetPosition Lib "winmm.dll" _
        (ByVal hWaveOut As IntPtr, ByRef mmt As MmTime, ByVal cbmmt As UInteger) As UInteger
    ' -------------------------------------------------------------

    Friend Declare Function waveOutGetErrorText Lib "winmm.dll" Alias "waveOutGetErrorTextA" _
               (ByVal mmrError As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszText As String, ByVal cchText As UInteger) As UInteger


    ''' <summary>
    ''' pszText is filled in place, so preallocate it to cchText characters, e.g. Space(256), and
    ''' trim the trailing null afterwards.
    ''' </summary>
    Friend Declare Function waveInGetErrorText Lib "winmm.dll" Alias "waveInGetErrorTextA" _
               (ByVal mmrError As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszText As String, ByVal cchText As UInteger) As UInteger

    ''' <summary>
    ''' Length must not exceed the size of WAVEHDR: 32 bytes in a 32-bit process, 48 in a 64-bit
    ''' one, because the IntPtr fields grow from 4 to 8.
    ''' </summary>
    Friend Declare Sub CopyMemory Lib "kernel32.dll" Alias "RtlMoveMemory" (ByRef Destination As WAVEHDR, _
                                                                ByVal Source As IntPtr, ByVal Length As IntPtr)
    ''' <summary>
    ''' With a window and no timer function, WM_TIMER is posted every uElapse milliseconds until
    ''' KillTimer is called with the same hWnd and nIDEvent.
    ''' </summary>
    Friend Declare Function SetTimer Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal nIDEvent As UInteger, _
        ByVal uElapse As UInteger, ByVal lpTimerFunc As UInteger) As UInteger
    Friend Declare Function KillTimer Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal nIDEvent As UInteger) As UInteger
End Module
