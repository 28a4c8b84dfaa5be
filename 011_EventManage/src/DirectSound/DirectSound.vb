' Picks the sound devices to use. The constructor asks winmm how many playback devices exist, then
' how many recording devices exist, and sets each ID to device 0 when at least one is present. If
' either count is zero, it throws, so a constructed instance always holds IDs of 0.
Namespace DirectSound
''' <summary>サウンドデバイスを特定するためのクラス</summary>
Public Class DirectSound
    ''' <summary>録音デバイスID</summary>
    Private m_idevice As Integer = -1
    ''' <summary>録音デバイスID</summary>
    Public ReadOnly Property InDeviceID() As Integer
        Get
            Return m_idevice
        End Get
    End Property
    ''' <summary>再生デバイスID</summary>
    Private m_odevice As Integer = -1
    ''' <summary>再生デバイスID</summary>
    Public ReadOnly Property OutDeviceID() As Integer
        Get
            Return m_odevice
        End Get
    End Property
    ''' <summary>サウンドデバイスを特定するためのクラスを定義する(各プロパティに値をセットする)</summary>
    Public Sub New()
        Dim inrescount As Integer
        Dim outrescount As Integer
        Dim inCaps As WAVEINCAPS
        Dim outCaps As New WAVEOUTCAPS
        Dim structsize As Integer
        ' The size is passed to waveOutGetDevCaps so the API knows how many bytes of WAVEOUTCAPS
        ' it may fill.
        structsize = Runtime.InteropServices.Marshal.SizeOf(outCaps)
        outrescount = waveOutGetNumDevs()
        If outrescount > 0 Then
            ' Device 0 is chosen whenever any output exists; the loop below leaves this choice
            ' unchanged.
            m_odevice = 0
            For i As Integer = 0 To outrescount - 1
                waveOutGetDevCaps(i, outCaps, structsize)
            Next
        End If
        'サウンドデバイス各種を取得する
        inCaps = New WAVEINCAPS
        inrescount = waveInGetNumDevs()
        If inrescount > 0 Then
            ' WAVEINCAPS has no dwSupport field, so its size differs from the output structure's
            ' and is measured again.
            structsize = Runtime.InteropServices.Marshal.SizeOf(inCaps)
            m_idevice = 0
            For i As Integer = 0 To inrescount - 1
                waveInGetDevCaps(i, inCaps, structsize)
            Next
        End If

        ' Both counts are taken before either check, so with no devices at all the "Play" error is
        ' raised first; callers can tell the cases apart by Source.
        If outrescount = 0 Then
            Dim ex As New Exception("再生デバイスがありません")
            ex.Source = "Play"
            Throw ex
        End If
        If inrescount = 0 Then
            Dim ex As New Exception("録音デバイスがありません")
            ex.Source = "Record"
            Throw ex
        End If


    End Sub

End Class
End Namespace
