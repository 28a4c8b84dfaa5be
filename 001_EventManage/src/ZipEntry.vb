' Holds one archive entry's metadata: stored name, disk path, sizes, checksum bytes and
' modification time. An entry is built either from a disk file about to be stored or from a name
' read back from an archive. The name's length is counted in code page 932 bytes, and the time
' converts to and from a packed MS-DOS date-time integer.
Imports System.Text

''' <summary>持ち出しファイル(GZip)の1ファイル分のエントリ</summary>
Public Class ZipEntry
    ''' <summary>ファイル名の文字コード(Shift-JIS)</summary>
    Public Shared Encode As Encoding = Encoding.GetEncoding(932)

    ''' <summary>アーカイブに格納する名前(フォルダ\ファイル)</summary>
    Private storedName As String
    ''' <summary>
    ''' Sixteen bytes until SetCrc replaces the array with whatever it is given, keeping the
    ''' reference.
    ''' </summary>
    Private crc(15) As Byte
    ''' <summary>ディスク上のパス(読み込んだエントリでは格納名)</summary>
    Public Path As String
    ''' <summary>格納名のうちファイル名部分</summary>
    Public Name As String
    Public Size As Integer
    Public CompressedSize As Integer
    ''' <summary>
    ''' Defaults to the moment the entry object is created.
    ''' </summary>
    Public ModifiedDateTime As Date = Now

    ''' <summary>圧縮するファイルのエントリ</summary>
    ''' <param name="filePath">ディスク上のパス</param>
    ''' <param name="entryName">アーカイブに格納する名前</param>
    Public Sub New(ByVal filePath As String, ByVal entryName As String)
        Path = filePath
        Name = entryName
        storedName = entryName
    End Sub

    ''' <summary>アーカイブから読み込んだエントリ</summary>
    ''' <param name="entryName">格納名</param>
    Public Sub New(ByVal entryName As String)
        storedName = entryName
        Path = entryName
        ' The part after the last backslash; with no backslash, LastIndexOf gives -1 and the whole
        ' name is kept.
        Name = entryName.Substring(entryName.LastIndexOf("\") + 1)
    End Sub

    Public ReadOnly Property NameLength As Integer
        Get
            ' A byte count in the Shift-JIS encoding, not a character count, since multibyte
            ' characters take two bytes.
            Return Encode.GetByteCount(storedName)
        End Get
    End Property

    ''' <summary>更新日時(MS-DOS形式)</summary>
    Public Property DosTime As Integer
        Get
            Dim d As Date = ModifiedDateTime
            ' Bit layout: year-1980 in bits 25 and up, then month, day, hour, minute and
            ' seconds/2. Years before 1980 clamp to 0, and odd seconds round down.
            Return ((Math.Max(d.Year, 1980) - 1980) << 25) Or (d.Month << 21) Or (d.Day << 16) Or (d.Hour << 11) Or (d.Minute << 5) Or (d.Second \ 2)
        End Get
        Set(ByVal value As Integer)
            Try
                ModifiedDateTime = New Date(((value >> 25) And &H7F) + 1980, (value >> 21) And &HF, (value >> 16) And &H1F,
                                            (value >> 11) And &H1F, (value >> 5) And &H3F, (value And &H1F) * 2)
            Catch ex As ArgumentOutOfRangeException
                ModifiedDateTime = Now
            End Try
        End Set
    End Property

    Public Function GetCrc() As Byte()
        Return crc
    End Function

    Public Sub SetCrc(ByVal value() As Byte)
        crc = value
    End Sub
End Class
