' Loads and saves the event's gym and schedule settings from a key=value text file in EventDir,
' together with two ordered lists of (game label, value) pairs for the main and sub arenas.
' ReadTimeTable converts labels through the EventClassCollection that ReadConfig stores before
' parsing. WriteConfig emits the same keys and blank-line-terminated sections that ReadConfig
' parses. Callers read the lists through the default List property or replace them through
' MainList and SubList.
Imports System.IO

Public Class TimeTableCollection
    Private Const DefaultFileName As String = "TimeTable.cfg"

    Private TimeTableMain As New List(Of KeyValuePair(Of String, Integer))
    Private TimeTableSub As New List(Of KeyValuePair(Of String, Integer))
    Public GymName As String = ""
    Public MainArenaCourt As Long = 0
    Public SubArenaCourt As Long = 0
    Private StartTime As DateTime = Nothing
    Public GameTerm As Integer = -1
    Public LeftGame As Integer = -1
    Public NoTimeTable As Boolean = False
    Private eccMain As EventClassCollection = Nothing

    ''' <summary>
    ''' 設定ファイル読み込み
    ''' </summary>
    Public Function ReadConfig(ByVal ecc As EventClassCollection, Optional ByVal fname As String = "") As Boolean
        Dim cfgfilename As String = CType(IIf(fname = "", DefaultFileName, fname), String)
        If File.Exists(EventDir + "\" + cfgfilename) = False Then
            Return False
        Else
            eccMain = ecc
            Dim fs As StreamReader = Nothing
            ' Both tables are cleared before parsing, so a section missing from the file leaves
            ' that table empty, while scalar settings absent from the file keep their previous
            ' values.
            TimeTableMain.Clear()
            TimeTableSub.Clear()
            Try
                fs = New StreamReader(EventDir + "\" + cfgfilename, ste)
                While fs.EndOfStream = False
                    ' Only the text between the first and second '=' is used as the value; a
                    ' recognised key with no '=' makes buf(1) fail, and the Catch turns that into
                    ' a logged False return.
                    Dim buf() As String = fs.ReadLine.Split("="c)
                    If CheckCommentLine(buf) = False Then
                        Select Case buf(0).ToLower
                            Case "GymName".ToLower : GymName = buf(1)
                            Case "MainArena".ToLower : MainArenaCourt = CType(buf(1), Long)
                            Case "SubArena".ToLower : SubArenaCourt = CType(buf(1), Long)
                            Case "Start".ToLower : StartTime = CType(buf(1), DateTime)
                            Case "Term".ToLower : GameTerm = CInt(buf(1))
                            ' The section header hands the shared reader to ReadTimeTable, which
                            ' consumes the following lines up to a blank one; this loop then
                            ' resumes with the next key.
                            Case "TimeTableMain".ToLower : ReadTimeTable(TimeTableMain, fs)
                            Case "TimeTableSub".ToLower : ReadTimeTable(TimeTableSub, fs)
                            Case "LeftGame".ToLower : LeftGame = CType(buf(1), Integer)
                            Case "NoTimeTable".ToLower : NoTimeTable = (buf(1) = "1")
                        End Select
                    End If
                End While
            Catch ex As Exception
                Log("設定ファイルに誤りがあります: " & ex.Message, cfgfilename, True, ex)
                Return False
            Finally
                If fs IsNot Nothing Then fs.Close()
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' タイムテーブル読み込み
    ''' </summary>
    Private Sub ReadTimeTable(ByRef tt As List(Of KeyValuePair(Of String, Integer)), ByVal fs As StreamReader)
        Try
            tt.Clear()
            While fs.EndOfStream = False
                Dim buf() As String = fs.ReadLine.Split(","c)
                ' A blank line ends the section; a non-comment line with no comma makes buf(1)
                ' fail, and the exception is rethrown to ReadConfig wrapped as a plain Exception.
                If buf.Length = 1 AndAlso buf(0) = "" Then Exit While   '空行が来たらそこで終了
                If CheckCommentLine(buf) = False AndAlso IsNumeric(buf(1)) = True Then
                    ' The stored key is the label as converted by eccMain.GetDisplayGameNo, so
                    ' eccMain must already be set; lines whose second field is not numeric are
                    ' skipped.
                    Dim Game As New KeyValuePair(Of String, Integer)(eccMain.GetDisplayGameNo(buf(0)), CInt(buf(1)))
                    tt.Add(Game)
                End If
            End While
        Catch ex As Exception
            'エラーをcallerに返して終了してもらう
            Throw New Exception(ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' 設定ファイル書き込み
    ''' </summary>
    Public Sub WriteConfig(Optional ByVal fname As String = "")
        Dim fs As StreamWriter = Nothing
        Dim cfgfilename As String = CType(IIf(fname = "", DefaultFileName, fname), String)
        Try
            ' Any existing file is moved to a .bk copy first; an older .bk is deleted beforehand
            ' because File.Move fails when the target already exists.
            If File.Exists(EventDir + "\" + cfgfilename) Then
                If File.Exists(EventDir + "\" + cfgfilename + ".bk") Then
                    File.Delete(EventDir + "\" + cfgfilename + ".bk")
                End If
                File.Move(EventDir + "\" + cfgfilename, EventDir + "\" + cfgfilename + ".bk")
            End If
            fs = New StreamWriter(EventDir + "\" + cfgfilename, False, ste)

            fs.WriteLine("GymName=" & GymName)
            fs.WriteLine("MainArena=" & CStr(MainArenaCourt))
            fs.WriteLine("SubArena=" & CStr(SubArenaCourt))
            fs.WriteLine("Start=" & CStr(StartTime))
            fs.WriteLine("Term=" & CStr(GameTerm))
            fs.WriteLine("LeftGame=" & CStr(LeftGame))
            fs.WriteLine("NoTimeTable=" & IIf(NoTimeTable, 1, 0))

            fs.WriteLine("TimeTableMain=")
            ' A table's rows are written only if isContentExist finds a real entry, but the header
            ' and the blank line after it are always written, since ReadTimeTable stops at that
            ' blank line.
            If isContentExist(TimeTableMain) Then
                For Each Game As KeyValuePair(Of String, Integer) In TimeTableMain
                    fs.WriteLine(Join(Game.Key, CStr(Game.Value)))
                Next
            End If
            fs.WriteLine()
            fs.WriteLine("TimeTableSub=")
            If isContentExist(TimeTableSub) Then
                For Each Game As KeyValuePair(Of String, Integer) In TimeTableSub
                    fs.WriteLine(Join(Game.Key, CStr(Game.Value)))
                Next
            End If
            fs.WriteLine()

            ' Once the combined file is written, the separate per-arena time-table files are
            ' removed if present.
            If File.Exists(EventDir + "\" + "TimeTableメイン.cfg") Then File.Delete(EventDir + "\" + "TimeTableメイン.cfg")
            If File.Exists(EventDir + "\" + "TimeTableサブ.cfg") Then File.Delete(EventDir + "\" + "TimeTableサブ.cfg")

        Catch ex As Exception
            ' Errors are logged rather than rethrown, and the writer is closed afterwards either
            ' way.
            Log("Write: " & ex.Message, cfgfilename, True, ex)
        End Try
        If fs IsNot Nothing Then fs.Close()
    End Sub

    Private Function isContentExist(table As List(Of KeyValuePair(Of String, Integer))) As Boolean
        Dim Game As KeyValuePair(Of String, Integer)
        For Each Game In table
            ' Returns True at the first entry that is not the ("", -1) placeholder; an empty
            ' table, or one holding only placeholders, counts as empty.
            If Game.Key <> "" OrElse Game.Value <> -1 Then Return True
        Next
        Return False
    End Function


    ''' <summary>
    ''' 1 selects the main-arena table, 2 the sub-arena table, and anything else gives Nothing; the
    ''' live list is returned, so changes made through it are what WriteConfig later saves.
    ''' </summary>
    Default Public ReadOnly Property List(ByVal type As Integer) As List(Of KeyValuePair(Of String, Integer))
        Get
            Select Case type
                Case 1 : Return TimeTableMain
                Case 2 : Return TimeTableSub
                Case Else : Return Nothing
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Replaces the table with the array's entries in order; passing Nothing makes value.Length
    ''' fail. SubList does the same for the sub-arena table.
    ''' </summary>
    Public WriteOnly Property MainList() As KeyValuePair(Of String, Integer)()
        Set(ByVal value() As KeyValuePair(Of String, Integer))
            TimeTableMain.Clear()
            For ix As Integer = 0 To value.Length - 1
                TimeTableMain.Add(value(ix))
            Next
        End Set
    End Property
    Public WriteOnly Property SubList() As KeyValuePair(Of String, Integer)()
        Set(ByVal value() As KeyValuePair(Of String, Integer))
            TimeTableSub.Clear()
            For ix As Integer = 0 To value.Length - 1
                TimeTableSub.Add(value(ix))
            Next
        End Set
    End Property

    Public Sub SetTime(ByVal hour As Integer, ByVal minute As Integer)
        ' The start time is always dated today with seconds at zero; an hour or minute out of
        ' range makes the DateTime constructor throw.
        StartTime = New DateTime(Now.Year, Now.Month, Now.Day, hour, minute, 0)
    End Sub
    Public ReadOnly Property dtTime() As DateTime
        Get
            Return StartTime
        End Get
    End Property

End Class
