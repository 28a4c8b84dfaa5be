' Packs files into one custom archive and unpacks them again, with each file GZip-compressed
' behind its own header. The archive starts with a two-byte little-endian entry count and a marker
' byte 6. Each entry then holds size, compressed size, a 16-byte MD5 of the compressed bytes,
' DosTime, name length and name, followed by the compressed data. The constructor opens the stream
' for writing or reading, and each Compress or Extract call closes it and sets it to Nothing, so
' an instance supports a single operation. Writing runs Compress, AddFile, PutHeader,
' WriteCompressedFile, WriteCompressedSizeCRC; reading runs Extract, GetAllEntries, GetNextEntry,
' WriteUncompressedFile.
Option Explicit On

Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Threading
Imports System.Security.Cryptography

''' <summary>
''' The offset field links PutHeader to WriteCompressedSizeCRC by holding the position of one
''' entry's placeholders. Entries must therefore be written one at a time, header then data, before
''' the next header.
''' </summary>
Public Class GZip

    ''' <summary>実体</summary>
    Private baseStream As Stream = Nothing
    ''' <summary>CRCの計算を行う</summary>
    Private md5 As MD5CryptoServiceProvider
    ''' <summary>サイズとCRCを書き込むファイルエントリの位置</summary>
    Private offset As Long

    ''' <summary>ファイルを圧縮して保存</summary>
    ''' <param name="folder">圧縮するフォルダまたはファイル</param>
    ''' <remarks></remarks>
    Public Sub Compress(ByVal folder As String)

        ' Any failure here, including a path that does not exist, is logged rather than rethrown,
        ' and the stream is closed either way, so the caller cannot tell success from failure.
        Try
            If Not baseStream.CanWrite Then
                Throw New Exception("モードの指定が間違っています")
            End If

            ' Writes a zero count as a placeholder plus the marker byte 6. The real count is
            ' patched in at offset 0 once all entries are written, leaving the marker at byte 2
            ' untouched.
            WriteLeInt16(0)
            baseStream.WriteByte(CByte(6))

            Dim cnt As Integer = 0

            If Directory.Exists(folder) Then
                ' The folder's own name becomes the first path segment, e.g. C:\work\Event yields
                ' entries such as Event\a.dat and Event\sub\b.dat.
                FolderSearch(folder, Path.GetFileName(folder) & "\", cnt)
            ElseIf File.Exists(folder) Then
                cnt = 1
                ' A single file is stored under its bare name, with no folder segment.
                Me.AddFile(New ZipEntry(folder, Path.GetFileName(folder)))
            Else
                Throw New Exception("指定したファイルもフォルダも存在しません" & vbCrLf & folder)
            End If

            baseStream.Seek(0, SeekOrigin.Begin)
            ' CShort throws for more than 32767 entries; that exception is logged and the stored
            ' count stays 0.
            WriteLeInt16(CShort(cnt))
        Catch ex As Exception
            Common.Log(ex.Message, "持ち出しファイル作成失敗", True, ex)
        Finally
            baseStream.Close()
            baseStream = Nothing
        End Try
    End Sub
    ''' <summary>ファイルを圧縮して保存</summary>
    ''' <param name="folder">保存先</param>
    ''' <param name="files">作成するファイルたち</param>
    ''' <returns>エラーが出たのかどうか</returns>
    ''' <remarks></remarks>
    Public Function Compress(ByVal folder As String, ByVal files() As String) As Boolean
        ' Returns False only when an exception was caught and logged.
        Dim ret As Boolean = True
        Try
            If Not baseStream.CanWrite Then
                Throw New Exception("モードの指定が間違っています")
            End If

            WriteLeInt16(0)
            baseStream.WriteByte(CByte(6))

            Dim cnt As Integer = 0
            For index As Integer = 0 To files.Length - 1
                ' The first name gets only a header through PutHeader. No file is opened and no
                ' data follows, so its size, compressed size and hash are whatever the new
                ' ZipEntry already holds. It is counted even if the file does not exist.
                If index = 0 Then
                    'ヘッダー書き込み
                    Me.PutHeader(New ZipEntry(folder & "\" & files(index), files(index)))
                    cnt += 1
                Else
                    ' Later names whose file is missing are skipped and left out of the count.
                    If File.Exists(folder & "\" & files(index)) Then
                        'データ書き込み
                        Me.AddFile(New ZipEntry(folder & "\" & files(index), files(index)))
                        cnt += 1
                    End If
                End If
            Next

            baseStream.Seek(0, SeekOrigin.Begin)
            WriteLeInt16(CShort(cnt))

        Catch ex As Exception
            Common.Log(ex.Message, "持ち出しファイル作成失敗", True, ex)
            ret = False
        Finally
            baseStream.Close()
            baseStream = Nothing
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Returns the created folder names and the entry names in archive order. Two format mismatches
    ''' are thrown to the caller after the stream is closed; every other error is logged and the
    ''' list gathered so far is returned.
    ''' </summary>
    Public Function Extract(ByVal startPath As String, Optional ByVal OverWrite As Boolean = False) As String()
        Dim ErrMsg As String = ""
        Dim retStr As New List(Of String)

        Try
            If Not baseStream.CanRead Then
                Throw New Exception("モードの指定が間違っています")
            End If

            Dim startDir As New DirectoryInfo(startPath)

            If Not startDir.Exists Then
                Throw New Exception("指定したフォルダは存在しません" & vbCrLf & startPath)
            End If

            ' The whole archive is walked first, so a wrong marker fails before anything touches
            ' the disk; afterwards the stream is at the end, hence the seek back to byte 3.
            Dim entries As List(Of ZipEntry) = GetAllEntries()

            'ファイルリストの先頭にシークする
            baseStream.Seek(3, SeekOrigin.Begin)
            'ファイルリストを読み出す
            Dim topDir As DirectoryInfo = Nothing

            For Each entry As ZipEntry In entries
                ' Rejects any entry whose path would resolve outside startPath, such as one
                ' containing ..\ segments.
                If Not IsUnderFolder(startDir, startPath & "\" & entry.Path) Then
                    Throw New Exception("展開先フォルダ外のパスが含まれています" & vbCrLf & entry.Path)
                End If
                Dim index As Integer = entry.Path.LastIndexOf("\")
                Dim str As String = String.Empty

                ' Entries with a folder part are accepted only when OverWrite is False, and
                ' entries without one only when OverWrite is True. A mismatch sets ErrMsg, stops
                ' the loop, and is thrown after cleanup.
                If index >= 0 Then
                    'フォルダがある場合
                    str = entry.Path.Substring(0, index)
                    If OverWrite Then
                        ErrMsg = "指定されたファイルは結果データではありません"
                        Exit For
                    End If
                    'パスが既に作成されている場合は、作成しない
                    If topDir Is Nothing Then
                        ' Only the first entry with a folder reaches this check, because topDir is
                        ' set here. An existing folder prompts the user, and No ends the
                        ' extraction without an error.
                        Dim ynResult As MsgBoxResult
                        topDir = New DirectoryInfo(startPath & "\" & str)
                        If topDir.Exists Then
                            ynResult = MsgBox("既に大会が存在します(" & str & ")" & vbCrLf & "上書きしますか？", MsgBoxStyle.YesNo, "上書き確認")

                            If ynResult = MsgBoxResult.No Then Exit For
                            ' Deletes recursively, then polls every 10 ms for up to eleven checks,
                            ' about 110 ms, for the folder to disappear, and carries on even if it
                            ' has not.
                            topDir.Delete(True)
                            Dim waitLoopCnt As Integer = 0
                            While Directory.Exists(topDir.FullName)
                                Thread.Sleep(10)
                                waitLoopCnt += 1
                                If waitLoopCnt > 10 Then Exit While
                            End While

                        End If

                    End If
                    ' Each distinct folder is created once and its name added to the result; later
                    ' entries in the same folder find it already present.
                    If str.Length <> 0 AndAlso Not Directory.Exists(startPath & "\" & str) Then
                        startDir.CreateSubdirectory(str)
                        If Not Directory.Exists(startDir.FullName) Then
                            MsgBox(str)
                        End If
                        retStr.Add(str)
                    End If
                Else
                    If Not OverWrite Then
                        ErrMsg = "指定されたファイルは持ち出しデータではありません"
                        Exit For
                    End If
                End If

                'フォルダ名 + ファイル名へシーク
                baseStream.Seek(30 + entry.NameLength, SeekOrigin.Current)
                ' The preceding seek skips this entry's 30 fixed header bytes (4 size, 4
                ' compressed size, 16 hash, 4 DosTime, 2 name length) plus NameLength. It starts
                ' from where the previous entry's data ended, or from byte 3, so the stream lands
                ' on this entry's compressed data.
                If Not IsUnderFolder(startDir, startPath & "\" & str & "\" & entry.Name) Then
                    Throw New Exception("展開先フォルダ外のパスが含まれています" & vbCrLf & entry.Path)
                End If
                ' In OverWrite mode an existing target file is removed first.
                If OverWrite AndAlso File.Exists(startPath & "\" & str & "\" & entry.Name) Then
                    File.Delete(startPath & "\" & str & "\" & entry.Name)
                End If

                ' Entries with these two names are not extracted and no bytes after their name are
                ' read here, yet their names still go into the result.
                If entry.Name <> "メイン" AndAlso entry.Name <> "サブ" Then
                    WriteUncompressedFile(entry, startPath)
                End If

                retStr.Add(entry.Name)

            Next

        Catch ex As Exception
            Common.Log(ex.Message, "持ち出しファイル読み込み失敗", True, ex)
        Finally
            baseStream.Close()
            baseStream = Nothing
        End Try
        If ErrMsg <> "" Then
            Throw New Exception(ErrMsg)
        End If
        Return retStr.ToArray

    End Function

    ''' <summary>ファイル読み書き初期化</summary>
    ''' <param name="zipFile">結果データファイルパス</param>
    ''' <param name="zip">trueなら作成 falseなら読込</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal zipFile As String, ByVal zip As Boolean)
        'Zipファイルをストリームとしてオープン
        baseStream = New FileStream(zipFile, CType(IIf(zip, System.IO.FileMode.Create, System.IO.FileMode.Open), FileMode))
        ' zip True uses FileMode.Create, which creates or truncates the file; False uses
        ' FileMode.Open, which requires the file to exist. IIf returns Object, hence the CType.
        baseStream.Seek(0, SeekOrigin.Begin)
        ' The same MD5 instance computes the stored hash when writing and the comparison hash when
        ' reading.
        md5 = New MD5CryptoServiceProvider()
    End Sub

    ''' <summary>バイト列を書き込む</summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Private Sub WriteBytes(ByVal value() As Byte)
        ' Writes no length prefix, so the reader must know the length in advance, as with the
        ' 16-byte hash.
        For Each b As Byte In value
            baseStream.WriteByte(b)
        Next
    End Sub
    ''' <summary>short値を書き込む(LittleEndian)</summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Private Sub WriteLeInt16(ByVal value As Short)
        ' Negative values are lifted into 0..65535 by adding 65536 so the byte conversion accepts
        ' them, e.g. -2 becomes 65534 and is written as FE FF, low byte first.
        If value < 0 Then
            Dim uValue As UShort = CUShort(Math.Pow(2, 16) + value)
            baseStream.WriteByte(Convert.ToByte(uValue And 255))
            baseStream.WriteByte(Convert.ToByte(uValue >> 8))
        Else
            baseStream.WriteByte(Convert.ToByte(value And 255))
            baseStream.WriteByte(Convert.ToByte(value >> 8))
        End If
    End Sub
    ''' <summary>int値を書き込む(LittleEndian)</summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Private Sub WriteLeInt32(ByVal value As Integer)
        ' The low 16 bits are turned back into a signed Short for WriteLeInt16. For example, 40000
        ' becomes -25536, which WriteLeInt16 restores to 40000 and writes as 40 9C, followed by
        ' the high half 0. The value -1 comes out as FF FF FF FF.
        Dim v1 As UShort = CUShort(value And 65535)
        Dim v2 As Short
        If v1 > Math.Pow(2, 15) - 1 Then
            v2 = CShort(-(Math.Pow(2, 16) - v1))
        Else
            v2 = CShort(v1)
        End If
        Me.WriteLeInt16(v2)
        Me.WriteLeInt16(Convert.ToInt16(value >> 16))
    End Sub
    ''' <summary>ファイルエントリが持つヘッダを書き込む</summary>
    ''' <param name="entry"></param>
    ''' <remarks></remarks>
    Private Sub PutHeader(ByVal entry As ZipEntry)
        ' Field order must match GetNextEntry. Compressed size and hash are written from the entry
        ' as placeholders, and WriteCompressedSizeCRC later overwrites 4 + 16 bytes at the saved
        ' offset.
        Try
            'サイズを書き込む
            Me.WriteLeInt32(entry.Size)

            '圧縮後サイズとCRCの保存場所をキープ 
            offset = baseStream.Position

            '圧縮後サイズを書き込む
            WriteLeInt32(entry.CompressedSize)
            'CRCを書き込む
            WriteBytes(entry.GetCrc())

            ' The name length written after this is the encoded byte count from ZipEntry.Encode,
            ' not the character count.
            Me.WriteLeInt32(entry.DosTime)

            'ファイル名を保存(Default=Shift-JIS)
            Dim buf() As Byte = ZipEntry.Encode.GetBytes(entry.Name)
            'ファイル名長さを書き込む
            Me.WriteLeInt16(CShort(buf.Length))
            '圧縮後のファイル名を書き込む
            Me.baseStream.Write(buf, 0, buf.Length)
        Catch ex As Exception
            ' Rethrows with the entry path appended, keeping the original as the inner exception.
            Throw New Exception(ex.Message & vbCrLf & entry.Path, ex)
        End Try
    End Sub

    ''' <summary>ファイルを圧縮して書き込む</summary>
    ''' <param name="fStream">入力ファイル</param>
    ''' <param name="entry">ファイルエントリ</param>
    ''' <remarks></remarks>
    Private Sub WriteCompressedFile(ByVal fStream As FileStream, ByVal entry As ZipEntry)
        'GZipとして圧縮した情報を一時保持するストリーム
        Dim tmpStream As New MemoryStream()

        Try
            ' leaveOpen True keeps tmpStream usable after outStream.Close, which must come first
            ' so the GZip trailer is flushed into tmpStream before its length is taken.
            Dim outStream As New GZipStream(tmpStream, CompressionMode.Compress, True)
            'ストリームをすべて圧縮して出力
            Dim inputBuf(CInt(fStream.Length - 1)) As Byte
            ' The whole input is read with one Read call into a buffer of its exact length; an
            ' empty file gives a zero-length array because the upper bound is -1.
            fStream.Read(inputBuf, 0, inputBuf.Length)

            outStream.Write(inputBuf, 0, inputBuf.Length)
            outStream.Close()

            '圧縮されたバッファを読み込み
            Dim outputBuf(CInt(tmpStream.Length - 1)) As Byte
            tmpStream.Seek(0, SeekOrigin.Begin)
            ' The stored hash is an MD5 of these compressed bytes, not of the original file, and
            ' CheckCRC recomputes the same thing on extraction.
            tmpStream.Read(outputBuf, 0, outputBuf.Length)

            '圧縮データを書き込み
            Me.baseStream.Write(outputBuf, 0, outputBuf.Length)

            '圧縮後サイズとCRCを書き込む
            Me.WriteCompressedSizeCRC(CType(tmpStream.Length, Integer), Me.md5.ComputeHash(outputBuf), entry)

        Catch ex As Exception
            Throw New Exception(ex.Message & vbCrLf & entry.Path, ex)
        Finally
            '一時バッファをクローズする
            tmpStream.Close()
        End Try
    End Sub
    ''' <summary>圧縮済みのサイズ・CRCを書き込む</summary>
    ''' <param name="value">圧縮後サイズ</param>
    ''' <param name="crc">CRC</param>
    ''' <param name="entry">ファイルエントリ</param>
    ''' <remarks></remarks>
    Private Sub WriteCompressedSizeCRC(ByVal value As Integer, ByVal crc() As Byte, ByVal entry As ZipEntry)
        ' Jumps back to offset, which PutHeader set just after the size field, and overwrites
        ' compressed size and hash. It marks offset as spent with -1, then returns to the end so
        ' the next entry appends after this entry's data.
        Try
            '引数をエントリに設定
            entry.CompressedSize = value
            'CRCをエントリに設定
            entry.SetCrc(crc)

            '保存しておいたポインタに移動
            baseStream.Seek(offset, SeekOrigin.Begin)
            '圧縮後サイズを書き込む
            WriteLeInt32(entry.CompressedSize)
            'CRCを書き込む
            WriteBytes(crc)
            'ポインタを使用済みにする
            Me.offset = -1

            'ストリームのシーク位置を最後に移す
            baseStream.Seek(0, SeekOrigin.End)
        Catch ex As Exception
            Throw New Exception(ex.Message & vbCrLf & entry.Path, ex)
        End Try
    End Sub
    ''' <summary>ファイルエントリの内容を書き込む</summary>
    ''' <param name="entry">ファイルエントリ</param>
    ''' <remarks></remarks>
    Private Sub AddFile(ByVal entry As ZipEntry)
        Dim fStream As FileStream = Nothing
        Try

            ' Size and ModifiedDateTime must be set before PutHeader writes the header. A file
            ' longer than Integer.MaxValue bytes makes the CType overflow.
            fStream = File.OpenRead(entry.Path)

            'エントリにサイズ・更新日時を設定
            entry.Size = CType(fStream.Length, Integer)
            entry.ModifiedDateTime = File.GetLastWriteTime(entry.Path)

            'ファイルヘッダを書き込む
            Me.PutHeader(entry)
            'ファイルの内容を書き込む
            Me.WriteCompressedFile(fStream, entry)
        Catch ex As Exception
            Throw New Exception("GZip.vb:" & ex.Message & vbCrLf & entry.Path, ex)
        Finally
            If fStream IsNot Nothing Then
                fStream.Close()
            End If
        End Try
    End Sub
    ''' <summary>指定したサブフォルダ内のファイルをすべてアーカイブに書き込む</summary>
    ''' <param name="subFolder">対象のサブフォルダ</param>
    ''' <param name="parentFolder">フォルダ(\つき)</param>
    ''' <param name="cnt">フォルダの中にいれたファイル数</param>
    ''' <remarks></remarks>
    Private Sub FolderSearch(ByVal subFolder As String, ByVal parentFolder As String, ByRef cnt As Integer)
        'サブフォルダをサーチ
        For Each filePath As String In Directory.GetFiles(subFolder)
            ' Files in a folder come before its subfolders, and subfolders recurse depth-first,
            ' each adding its name and a backslash to the prefix. cnt is ByRef, so every level
            ' adds to the caller's total.
            Me.AddFile(New ZipEntry(filePath, parentFolder & Path.GetFileName(filePath)))
            cnt += 1
        Next

        'フォルダ配下をサーチ
        For Each folder As String In Directory.GetDirectories(subFolder)
            Me.FolderSearch(folder, parentFolder & Path.GetFileName(folder) & "\", cnt)
        Next
    End Sub

    ''' <summary>ヘッダ情報を読んでエントリのリストを返す</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetAllEntries() As List(Of ZipEntry)
        Dim list As List(Of ZipEntry) = Nothing
        ' The count and the marker byte must match what Compress wrote; any marker other than 6
        ' throws ArgumentOutOfRangeException.
        Dim Count As Short = ReadLeInt16()
        Dim check As Byte = ReadLeByte()
        If check <> 6 Then
            Throw New System.ArgumentOutOfRangeException
        End If

        list = New List(Of ZipEntry)(Count)
        For index As Integer = 1 To Count
            Dim entry As ZipEntry = GetNextEntry()
            list.Add(entry)
            ' Skips the entry's compressed data so the next read starts at the next header.
            Me.baseStream.Seek(entry.CompressedSize, SeekOrigin.Current)
        Next
        Return list
    End Function
    ''' <summary>次のエントリを読み込む</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetNextEntry() As ZipEntry
        ' A leading value of -1 yields an empty entry, and none of its other fields are read.
        Dim blankCheck As Integer = Me.ReadLeInt32()
        If blankCheck = -1 Then
            Return New ZipEntry(String.Empty, String.Empty)
        End If
        '圧縮後サイズを取得
        Dim size As Integer = blankCheck
        Dim compSize As Integer = ReadLeInt32()
        'CRCを読み込む
        Dim crc(15) As Byte
        ' The hash is read as 16 bytes, the MD5 length.
        ReadBuf(crc, crc.Length)
        'ファイルの更新日時を取得
        Dim dosTime As Integer = ReadLeInt32()
        'ファイル名を取得(Default=Shift-JIS)
        Dim namelen As Short = ReadLeInt16()
        ' namelen is the byte count PutHeader wrote, decoded below with the same ZipEntry.Encode.
        Dim namebuf(namelen - 1) As Byte
        ReadBuf(namebuf, namelen)

        ' エントリを作成
        Dim entry As New ZipEntry(ZipEntry.Encode.GetString(namebuf))

        'サイズを設定
        entry.Size = size
        '圧縮後サイズを設定
        entry.CompressedSize = compSize
        'CRCを設定
        entry.SetCrc(crc)
        '更新日時を設定
        entry.DosTime = dosTime
        Return entry
    End Function

    ''' <summary>バッファを読み込む</summary>
    ''' <param name="outBuf">ストリームを読み込むバッファオブジェクト</param>
    ''' <param name="length">読み込む長さ</param>
    ''' <returns>実際に読み込んだ長さ</returns>
    ''' <remarks></remarks>
    Private Function ReadBuf(ByVal outBuf() As Byte, ByVal length As Integer) As Integer
        ' Returns the stream's own count, which can be less than length at the end of data.
        Return baseStream.Read(outBuf, 0, length)
    End Function
    ''' <summary>1バイト読む</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReadLeByte() As Byte
        ' ReadByte gives -1 at end of stream, and the And 255 turns that into 255 instead of
        ' failing.
        Dim byte1 As Integer = baseStream.ReadByte()
        Return Convert.ToByte(byte1 And 255)
    End Function
    ''' <summary>2バイト読む</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReadLeInt16() As Short
        ' byte2 is a Short, so the shift gives a signed result: bytes FE FF read as -2, mirroring
        ' WriteLeInt16.
        Dim byte1 As Byte = ReadLeByte()
        Dim byte2 As Short = ReadLeByte()
        Return byte1 Or (byte2 << 8)
    End Function
    ''' <summary>4バイト読む</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReadLeInt32() As Integer
        Dim v1 As Integer = ReadLeInt16()
        Dim v2 As Integer = ReadLeInt16()
        ' The low half is made unsigned before the Or so its sign bits do not spill into the high
        ' half. The high half keeps its sign, so FF FF FF FF reads back as -1.
        If v1 < 0 Then v1 = CInt(Math.Pow(2, 16) + v1)
        Return v1 Or (v2 << 16)
    End Function

    ''' <summary>圧縮されていないファイルを書き込む</summary>
    ''' <param name="entry"></param>
    ''' <remarks></remarks>
    Private Sub WriteUncompressedFile(ByVal entry As ZipEntry, ByVal startPath As String)
        Dim tmpStream As New MemoryStream()
        Dim inputStream As Stream = Nothing
        Dim outStream As FileStream = Nothing
        Try

            ' Reads exactly CompressedSize bytes from the current position, which Extract has
            ' placed at this entry's data.
            Dim buf(entry.CompressedSize - 1) As Byte
            baseStream.Read(buf, 0, entry.CompressedSize)

            ' On a hash mismatch the method logs and returns without creating the output file. The
            ' stream has still moved past the data, so the next entry stays aligned.
            If CheckCRC(entry.GetCrc(), buf) Then
                tmpStream.Write(buf, 0, buf.Length)
            Else
                Common.Log("データが破損しています" & vbCrLf & entry.Path, "持ち出しファイル読み込み失敗", True)
                Exit Sub
            End If

            tmpStream.Seek(0, SeekOrigin.Begin)

            inputStream = New GZipStream(tmpStream, CompressionMode.Decompress, False)


            ' FileMode.Create replaces any existing file at startPath\entry.Path.
            outStream = New FileStream(startPath & "\" & entry.Path, FileMode.Create)
            ReDim buf(entry.Size - 1)
            Dim readTotal As Integer = 0
            ' Decompressed data can arrive in pieces, so this loops until Size bytes arrive or a
            ' read returns nothing. The full Size-byte buffer is written either way, so a short
            ' stream leaves zeros at the end.
            Do While readTotal < entry.Size
                Dim readLen As Integer = inputStream.Read(buf, readTotal, entry.Size - readTotal)
                If readLen <= 0 Then Exit Do
                readTotal += readLen
            Loop
            outStream.Write(buf, 0, entry.Size)

            outStream.Close()
            outStream = Nothing
            ' The output is closed before its timestamp is set. An IOException is retried every 10
            ' ms for up to eleven attempts, after which the timestamp is left unchanged.
            Dim loopcnt As Integer = 0
            Do
                Try
                    File.SetLastWriteTime(startPath & "\" & entry.Path, entry.ModifiedDateTime)
                    Exit Do
                Catch ex As IOException
                    Threading.Thread.Sleep(10)
                End Try
                loopcnt += 1
                If loopcnt > 10 Then Exit Do
            Loop

        Catch ex As Exception
            Throw New Exception(ex.Message & vbCrLf & startPath, ex)
        Finally
            If outStream IsNot Nothing Then
                outStream.Close()
            End If
            If inputStream IsNot Nothing Then
                inputStream.Close()
            End If
            tmpStream.Close()
        End Try

    End Sub
    ''' <summary>パスが指定フォルダの配下にあるか確認</summary>
    ''' <param name="baseDir">基準フォルダ</param>
    ''' <param name="target">確認するパス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function IsUnderFolder(ByVal baseDir As DirectoryInfo, ByVal target As String) As Boolean
        ' GetFullPath resolves .. segments first. The base gets exactly one trailing separator, so
        ' C:\data2\x is not treated as under C:\data.
        Dim basePath As String = Path.GetFullPath(baseDir.FullName).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim fullPath As String = Path.GetFullPath(target)
        ' Requiring a longer path excludes the base folder itself; the comparison ignores case.
        Return fullPath.Length > basePath.Length AndAlso fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function
    ''' <summary>crc一致確認</summary>
    ''' <param name="crc">判定したいCRC</param>
    ''' <param name="data">データ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckCRC(ByVal crc As Byte(), ByVal data As Byte()) As Boolean
        ' Recomputes the MD5 of the compressed bytes and compares it byte by byte over the stored
        ' hash's length.
        Dim retCrc() As Byte = md5.ComputeHash(data)
        For index As Integer = 0 To crc.Length - 1
            If crc(index) <> retCrc(index) Then Return False
        Next
        Return True
    End Function
End Class
