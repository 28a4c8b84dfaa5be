' Reads a WAV file's sample bytes after a fixed 44-byte header and reports sizes relative to that
' offset.
Imports System.IO

Namespace Multimedia
Public Class WaveStream
    Inherits BinaryReader
    Public Sub New(ByVal path As String)
        MyBase.New(File.OpenRead(path))
        Me.BaseStream.Seek(44, SeekOrigin.Begin)
    End Sub

    ReadOnly Property Length()
        Get
            ' For example, a 44,144-byte file gives Length 44,100.
            Return Me.BaseStream.Length - 44
        End Get
    End Property
    ReadOnly Property Position()
        Get
            Return Me.BaseStream.Position - 44
        End Get
    End Property

End Class
End Namespace
