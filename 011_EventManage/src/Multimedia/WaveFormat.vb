' Mirrors WAVEFORMATEX for the winmm open calls. Pack 1 keeps the fields at 2+2+4+4+2+2+2 = 18
' bytes with no padding.
Namespace Multimedia
<System.Runtime.InteropServices.StructLayout( _
    System.Runtime.InteropServices.LayoutKind.Sequential, _
    CharSet:=System.Runtime.InteropServices.CharSet.Ansi, _
    Pack:=1, Size:=18)> _
Public Structure WaveFormat
    ' Corresponds to the WAVEFORMATEX structure of the Winmm API.
    Public FormatTag As UInt16, Channels As UInt16
    Public SamplesPerSecond As UInt32, AverageBytesPerSecond As UInt32
    Public BlockAlignment As UInt16, BitsPerSample As UInt16
    Public nExtraDataSize As UInt16
End Structure
Public Enum WaveFormatTag
    ''' <summary>
    ''' Same value as WAVE_FORMAT_PCM.
    ''' </summary>
    Pcm = 1
End Enum
End Namespace
