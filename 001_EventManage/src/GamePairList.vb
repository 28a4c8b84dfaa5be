' Holds league and tournament pairings per class, loaded from and saved to two comma-separated
' config files in the event directory, plus a per-class display order. ReadConfig reads the league
' file in sections (member lines, then NoHold:, Order:, Umpire: and Sort:) and then the tournament
' file (pair lines, then Sort:). WriteConfig writes the same layout back after moving each old
' file to a .bk copy, and then creates a lock file. Callers edit the data through Add, AddReplace
' and Remove. SetLeague turns league blocks into round-robin match entries, and CheckGamePair
' drops entries that no longer match the event classes and rewrites the files if anything was
' dropped.
Imports System.IO

Public Class GamePairList

    '排他制御のためのファイル名
    Const FileNameLck As String = "GamePair.lck"

    ''' <summary>
    ''' League pairings by class name. A key ending in "-@" holds the final league of a class;
    ''' ReadConfig builds such keys from file classes ending in "-1", and SetLeague uses them when
    ''' blFinal is set.
    ''' </summary>
    Private gpl As New Dictionary(Of String, GamePairLeague) 'クラス名
    ''' <summary>
    ''' Tournament pairings by class name, with one GamePairTornament holding every pair of that
    ''' class.
    ''' </summary>
    Private gpt As New Dictionary(Of String, GamePairTornament) 'クラス名
    ''' <summary>
    ''' Display order per class key, filled from both files' Sort: sections. Items are the strings
    ''' as read from the file, and GetOrder looks up their positions.
    ''' </summary>
    Private sort As New Dictionary(Of String, List(Of Object))

    'コンフィグファイルの読込み
    Const FileNameL As String = "GamePairLeague.cfg"
    Const FileNameT As String = "GamePairTornament.cfg"

    ''' <summary>
    ''' True when the class has either league or tournament pairings loaded; the "-@" final-league
    ''' key must be passed as is.
    ''' </summary>
    Public Function CheckConfig(cls As String) As Boolean
        If gpl.ContainsKey(cls) Then Return True
        If gpt.ContainsKey(cls) Then Return True

        Return False
    End Function
    ''' <summary>
    ''' Returns True only when neither file threw while parsing and at least one league or
    ''' tournament class was loaded. A missing file is skipped without error. Each section loop
    ''' reads until its header line, which the loop consumes, so the next loop starts on the line
    ''' after that header; a file that lacks a header simply ends in the earlier loop.
    ''' </summary>
    Public Function ReadConfig() As Boolean
        ' gpt is cleared only after the league file has been read without error, so a league-file
        ' error leaves the previous tournament pairings loaded.
        gpl.Clear()
        sort.Clear()

        Dim err As Exception = Nothing
        Dim reader As StreamReader = Nothing
        Try
            If IO.File.Exists(EventManage.Common.EventDir & "\" & FileNameL) Then
                reader = New IO.StreamReader(EventManage.Common.EventDir & "\" & FileNameL, EventManage.Common.ste)
                Do Until reader.EndOfStream
                    Dim strArray() As String = reader.ReadLine.Split(",")   'カンマ区切りで分割して配列に代入
                    If EventManage.Common.CheckCommentLine(strArray) Then Continue Do
                    ' Member lines run up to the NoHold: header, each as class,block,entrant.
                    If strArray(0).ToLower = "nohold:" Then Exit Do '新しいフォーマットは読まない。
                    If strArray.Length >= 3 Then
                        ' A class ending in "-1" becomes the final league: "Open-1,B,7" is stored
                        ' as class "Open-@", block "@", entrant 7, so the whole final league sits
                        ' in one block named "@".
                        If strArray(0).EndsWith("-1") Then
                            strArray(0) = strArray(0).Replace("-1", "-@")
                            strArray(1) = "@"
                        End If
                        ' A numeric entrant such as "7" is stored as a Long member number. Any
                        ' other text, such as "A/2" (block A, rank 2, as CheckGamePair reads it),
                        ' is kept as a String.
                        If IsNumeric(strArray(2)) Then
                            Add(strArray(0), strArray(1), CLng(strArray(2)))
                        Else
                            Add(strArray(0), strArray(1), strArray(2))
                        End If
                    Else
                        ' Short lines are logged and skipped rather than treated as a file error.
                        Common.Log("Read: 不正な行あり: " & EventManage.Common.Join(strArray), FileNameL, False, Nothing)
                    End If
                Loop
                '新しい形式
                Do Until reader.EndOfStream
                    Dim strArray() As String = reader.ReadLine.Split(",")   'カンマ区切りで分割して配列に代入
                    If EventManage.Common.CheckCommentLine(strArray) Then Continue Do
                    If strArray(0).ToLower = "order:" Then Exit Do
                    If strArray.Length > 2 Then
                        If gpl.ContainsKey(strArray(0)) Then
                            If IsNumeric(strArray(2)) Then
                                gpl(strArray(0)).AddNoHeld(strArray(1), CType(strArray(2), Integer))
                            End If
                        End If
                    End If
                Loop
                ' Order section: class,block,old game number,new game number, up to the Umpire:
                ' header. Both numbers must be numeric.
                Do Until reader.EndOfStream
                    Dim strArray() As String = reader.ReadLine.Split(",")   'カンマ区切りで分割して配列に代入
                    If EventManage.Common.CheckCommentLine(strArray) Then Continue Do
                    If strArray(0).ToLower = "umpire:" Then Exit Do
                    If strArray.Length > 3 Then
                        If gpl.ContainsKey(strArray(0)) Then
                            If IsNumeric(strArray(2)) AndAlso IsNumeric(strArray(3)) Then
                                gpl(strArray(0))(strArray(1)).gplOrder.Add(CInt(strArray(2)), CInt(strArray(3)))
                            End If
                        End If
                    End If
                Loop
                ' Umpire section: class,block, up to the Sort: header, marking blocks whose
                ' umpires come from within the block.
                Do Until reader.EndOfStream
                    Dim strArray() As String = reader.ReadLine.Split(",")   'カンマ区切りで分割して配列に代入
                    If EventManage.Common.CheckCommentLine(strArray) Then Continue Do
                    If strArray(0).ToLower = "sort:" Then Exit Do
                    If strArray.Length > 1 Then
                        If gpl.ContainsKey(strArray(0)) Then
                            gpl(strArray(0))(strArray(1)).AutoUmpire = True
                        End If
                    End If
                Loop
                ' Sort lines are split on ":", so "Open:3,5,7," gives key "Open" and items
                ' "3","5","7",""; RemoveAt drops the empty item left by the trailing comma that
                ' WriteConfig writes. "Open:" yields an empty list, and a line with no colon is
                ' skipped.
                Do Until reader.EndOfStream
                    Dim strArray() As String = reader.ReadLine.Split(":")
                    If EventManage.Common.CheckCommentLine(strArray) Then Continue Do
                    If strArray.Length > 1 Then
                        Dim sortList As New List(Of Object)(strArray(1).Split(","))
                        sortList.RemoveAt(sortList.Count - 1)
                        ' Dictionary.Add throws on a repeated class key, and that ends the read as
                        ' a config error.
                        sort.Add(strArray(0), sortList)
                    End If
                Loop
            End If
        Catch ex As Exception
            ' Any exception, including one from a malformed line, stops the league read at that
            ' point and makes ReadConfig return False.
            err = ex
            Common.Log("設定ファイルに誤りがあります: " & err.Message, FileNameL, True, err)
        End Try

        ' The reader is closed outside the Try so the file is released on both the success and the
        ' error path.
        If reader IsNot Nothing Then reader.Close()

        If err IsNot Nothing Then
            ' After a league-file error the tournament file is not read at all.
            ReadConfig = False
        Else
            Try
                gpt.Clear()
                ' Tournament lines are class,entrant1,entrant2,game number,unique number,seed. An
                ' empty entrant field becomes Nothing, and the seed is True only for "1".
                If IO.File.Exists(EventManage.Common.EventDir & "\" & FileNameT) Then
                    reader = New IO.StreamReader(EventManage.Common.EventDir & "\" & FileNameT, EventManage.Common.ste)
                    Do Until reader.EndOfStream
                        Dim strArray() As String = reader.ReadLine.Split(",")   'カンマ区切りで分割して配列に代入
                        If EventManage.Common.CheckCommentLine(strArray) Then Continue Do
                        ' The Sort: header ends the pair lines; the rest of the file is parsed as
                        ' in the league file, into the same sort dictionary.
                        If strArray(0).ToLower = "sort:" Then Exit Do
                        ' Lines with fewer than six fields or non-numeric game or unique numbers
                        ' are logged and skipped.
                        If strArray.Length >= 6 AndAlso IsNumeric(strArray(3)) AndAlso IsNumeric(strArray(4)) Then
                            Add(strArray(0), If(strArray(1) = "", Nothing, strArray(1)), If(strArray(2) = "", Nothing, strArray(2)), CLng(strArray(3)), CLng(strArray(4)), IIf(strArray(5) = "1", True, False))
                        Else
                            Common.Log("Read: 不正な行あり: " & EventManage.Common.Join(strArray), FileNameT, False, Nothing)
                        End If
                    Loop
                    Do Until reader.EndOfStream
                        Dim strArray() As String = reader.ReadLine.Split(":")
                        If EventManage.Common.CheckCommentLine(strArray) Then Continue Do
                        If strArray.Length > 1 Then
                            Dim sortList As New List(Of Object)(strArray(1).Split(","))
                            sortList.RemoveAt(sortList.Count - 1)
                            ' A key already added from the league file throws here. WriteConfig
                            ' avoids this by writing a tournament Sort key with "-@" when the
                            ' class also has a league.
                            sort.Add(strArray(0), sortList)
                        End If
                    Loop
                End If
            Catch ex As Exception
                err = ex
                Common.Log("設定ファイルに誤りがあります: " & err.Message, FileNameT, True, err)
            End Try

            If reader IsNot Nothing Then reader.Close()

            If err IsNot Nothing Then
                ReadConfig = False
            Else
                Return gpl.Count > 0 OrElse gpt.Count > 0
            End If
        End If
    End Function
    ''' <summary>
    ''' Each file is first renamed to .bk, replacing any older .bk. When a dictionary is empty no
    ''' new file is written, so only the .bk remains. The tournament file and the lock file are
    ''' handled only if the league step threw nothing, and the lock is created even when the
    ''' tournament step fails. Exceptions are logged, never rethrown.
    ''' </summary>
    Public Sub WriteConfig()
        Dim err As Exception = Nothing
        Dim writer As StreamWriter = Nothing
        Try
            If File.Exists(EventManage.Common.EventDir & "\" & FileNameL) Then
                If File.Exists(EventManage.Common.EventDir & "\" & FileNameL & ".bk") Then
                    File.Delete(EventManage.Common.EventDir & "\" & FileNameL & ".bk")
                End If
                File.Move(EventManage.Common.EventDir & "\" & FileNameL, EventManage.Common.EventDir & "\" & FileNameL & ".bk")
            End If
            ' Every section header is written even when its section is empty, because each
            ' ReadConfig loop needs the next header to stop.
            If gpl.Count > 0 Then
                writer = New StreamWriter(EventManage.Common.EventDir & "\" & FileNameL, False, EventManage.Common.ste)
                writer.WriteLine("#リーグのブロックと参加者の情報")
                writer.WriteLine("#リーグの表示順に記述")
                writer.WriteLine("#クラス,ブロック,参加者番号")
                For Each cls As String In gpl.Keys
                    For Each blk As GamePairLeagueBlock In gpl(cls).Items
                        For Each item As Object In blk.Items
                            ' Final-league classes are written under their "-@" key and block "@";
                            ' since "-@" does not end in "-1", ReadConfig reads them back
                            ' unchanged.
                            writer.WriteLine(cls & "," & blk.Key & "," & item.ToString)
                        Next
                    Next
                Next
                writer.WriteLine("#クラス,ブロック,行わない試合番号")
                writer.WriteLine("NoHold:")
                For Each cls As String In gpl.Keys
                    For Each blk As GamePairLeagueBlock In gpl(cls).Items
                        For Each item As Integer In blk.NoHeld
                            writer.WriteLine(cls & "," & blk.Key & "," & item.ToString)
                        Next
                    Next
                Next
                writer.WriteLine("#クラス,ブロック,変更前試合番号,変更後試合番号")
                writer.WriteLine("Order:")
                For Each cls As String In gpl.Keys
                    For Each blk As GamePairLeagueBlock In gpl(cls).Items
                        For Each item As KeyValuePair(Of Integer, Integer) In blk.gplOrder
                            writer.WriteLine(cls & "," & blk.Key & "," & item.Key & "," & item.Value)
                        Next
                    Next
                Next
                '審判をブロック内から探す場合
                writer.WriteLine("#ブロック内審判で実施 クラス,ブロック")
                writer.WriteLine("Umpire:")
                For Each cls As String In gpl.Keys
                    For Each blk As GamePairLeagueBlock In gpl(cls).Items
                        If blk.AutoUmpire Then writer.WriteLine(cls & "," & blk.Key)
                    Next
                Next
                writer.WriteLine("#クラス:参加者番号")
                writer.WriteLine("Sort:")
                ' The league Sort line lists every entrant across the blocks in display order,
                ' each followed by a comma. For example, blocks A{3,5} and B{7} give
                ' "Open:3,5,7,".
                For Each cls As String In gpl.Keys
                    writer.Write(cls & ":")
                    For Each blk As GamePairLeagueBlock In gpl(cls).Items
                        For Each item As Object In blk.Items
                            writer.Write(item.ToString & ",")
                        Next
                    Next
                    writer.WriteLine()
                    ' Removing the class here keeps the leftover loop at the end from writing it a
                    ' second time. As a result, after WriteConfig the in-memory sort holds only
                    ' the entries that were not regenerated, until the next ReadConfig.
                    sort.Remove(cls)
                Next
            End If
        Catch ex As Exception
            err = ex
            Common.Log("Write: " & err.Message, FileNameL, True, err)
        End Try
        If writer IsNot Nothing Then writer.Close()

        If err Is Nothing Then
            Try
                If File.Exists(EventManage.Common.EventDir & "\" & FileNameT) Then
                    If File.Exists(EventManage.Common.EventDir & "\" & FileNameT & ".bk") Then
                        File.Delete(EventManage.Common.EventDir & "\" & FileNameT & ".bk")
                    End If
                    File.Move(EventManage.Common.EventDir & "\" & FileNameT, EventManage.Common.EventDir & "\" & FileNameT & ".bk")
                End If
                If gpt.Count > 0 Then
                    writer = New StreamWriter(EventManage.Common.EventDir & "\" & FileNameT, False, EventManage.Common.ste)
                    writer.WriteLine("#トーナメントの組合せ情報")
                    writer.WriteLine("#トーナメントの表示順に記述")
                    writer.WriteLine("#クラス,参加者１,参加者2,試合番号,ユニーク番号,シード")
                    For Each cls As String In gpt.Keys
                        For Each item As GamePairTornamentPack In gpt(cls).Items
                            ' An entrant of Nothing is written as an empty field, which ReadConfig
                            ' turns back into Nothing.
                            writer.WriteLine(cls & "," & item.ent(0) & "," & item.ent(1) & "," & item.GameNo & "," & item.UniqueNo & "," & IIf(item.seed, 1, 0))
                        Next
                    Next

                    writer.WriteLine("#トーナメントの表示順に記述")
                    writer.WriteLine("Sort:")
                    For Each cls As String In gpt.Keys
                        Dim strcls As String = cls
                        ' The "-@" suffix keeps a tournament Sort key apart from the league Sort
                        ' key of the same class, since ReadConfig loads both into one dictionary.
                        If gpl.ContainsKey(strcls) Then strcls &= "-@"
                        writer.Write(strcls & ":")
                        For Each item As GamePairTornamentPack In gpt(cls).Items
                            If item.ent(0) IsNot Nothing Then writer.Write(item.ent(0) & ",")
                            If item.ent(1) IsNot Nothing Then writer.Write(item.ent(1) & ",")
                        Next
                        writer.WriteLine()
                        sort.Remove(strcls)
                    Next
                ElseIf sort.Count > 0 Then
                    writer = New StreamWriter(EventManage.Common.EventDir & "\" & FileNameT, False, EventManage.Common.ste)
                    writer.WriteLine("#トーナメントの表示順に記述")
                    writer.WriteLine("Sort:")
                End If
                ' Writes the sort entries that neither loop above regenerated. When gpt is empty
                ' and sort is empty, this loop never runs, so no writer is needed.
                For Each key As String In sort.Keys
                    writer.Write(key & ":")
                    For Each item As Object In sort(key)
                        writer.Write(item.ToString & ",")
                    Next
                    writer.WriteLine()
                Next

            Catch ex As Exception
                err = ex
                Common.Log("Write: " & err.Message, FileNameT, True, err)
            End Try

            If writer IsNot Nothing Then writer.Close()

            Try
                ' An empty marker file; isGamePairLock tests for it and DeleteGamePairLock removes
                ' it.
                System.IO.File.Create(EventManage.Common.EventDir & "\" & FileNameLck).Close()
            Catch ex As Exception
                err = ex
                Common.Log("Write: " & err.Message, FileNameLck, True, err)
            End Try
        End If
    End Sub
    Public Sub DeleteGamePairLock()
        ' File.Delete does not throw when the lock file is already absent.
        System.IO.File.Delete(EventManage.Common.EventDir & "\" & FileNameLck)
    End Sub
    Public Function isGamePairLock() As Boolean
        Return System.IO.File.Exists(EventManage.Common.EventDir & "\" & FileNameLck)
    End Function

    ''' <summary>
    ''' Returns the GamePairLeague or GamePairTornament as Object. Returns Nothing for an unknown
    ''' class or for the combined play types.
    ''' </summary>
    Public Function GetList(ByVal classname As String, ByVal type As EventClass.PMType) As Object
        If type = EventClass.PMType.League And gpl.ContainsKey(classname) Then Return gpl(classname)
        If type = EventClass.PMType.Tornament And gpt.ContainsKey(classname) Then Return gpt(classname)
        Return Nothing
    End Function
    ''' <summary>
    ''' Only League and Tornament give a list; other types return Nothing.
    ''' </summary>
    Public Function GetKeyList(ByVal type As EventClass.PMType) As List(Of String)
        If type = EventClass.PMType.League Then Return gpl.Keys.ToList
        If type = EventClass.PMType.Tornament Then Return gpt.Keys.ToList
        Return Nothing
    End Function

    '参加者をリストに追加します
    Public Sub Add(ByVal classname As String, ByVal block As String, ByVal m As Object)
        If gpl.ContainsKey(classname) Then
            gpl(classname).Add(block, m)
        Else
            Dim _gpl As New GamePairLeague
            _gpl.Add(block, m)
            gpl.Add(classname, _gpl)
        End If
    End Sub
    ''' <summary>
    ''' g is the game number, u the unique number and s the seed flag, as in the tournament file
    ''' columns.
    ''' </summary>
    Public Sub Add(ByVal classname As String, ByVal m1 As Object, ByVal m2 As Object, ByVal g As Long, ByVal u As Long, ByVal s As Boolean)
        If gpt.ContainsKey(classname) Then
            gpt(classname).Add(m1, m2, g, u, s)
        Else
            Dim _gpt As New GamePairTornament
            _gpt.Add(m1, m2, g, u, s)
            gpt.Add(classname, _gpt)
        End If
    End Sub
    ''' <summary>
    ''' LeagueLeague removes both the class and its "-@" final league, and LeageTornament removes
    ''' both the league and tournament entries. Sort entries are left as they are.
    ''' </summary>
    Public Sub Remove(ByVal classname As String, ByVal type As EventClass.PMType)
        Select Case type
            Case EventClass.PMType.League
                If gpl.ContainsKey(classname) Then
                    gpl(classname).Clear()
                    gpl.Remove(classname)
                End If
            Case EventClass.PMType.Tornament
                If gpt.ContainsKey(classname) Then
                    gpt(classname).Clear()
                    gpt.Remove(classname)
                End If
            Case EventClass.PMType.LeageTornament
                If gpl.ContainsKey(classname) Then
                    gpl(classname).Clear()
                    gpl.Remove(classname)
                End If
                If gpt.ContainsKey(classname) Then
                    gpt(classname).Clear()
                    gpt.Remove(classname)
                End If
            Case EventClass.PMType.LeagueLeague
                If gpl.ContainsKey(classname) Then
                    gpl(classname).Clear()
                    gpl.Remove(classname)
                End If
                If gpl.ContainsKey(classname & "-@") Then
                    gpl(classname & "-@").Clear()
                    gpl.Remove(classname & "-@")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' For the combined types, both parts must be present.
    ''' </summary>
    Default Public ReadOnly Property Contains(ByVal key As String, ByVal type As EventClass.PMType) As Boolean
        Get
            If type = EventClass.PMType.League Then Return gpl.ContainsKey(key)
            If type = EventClass.PMType.Tornament Then Return gpt.ContainsKey(key)
            If type = EventClass.PMType.LeageTornament Then Return gpl.ContainsKey(key) And gpt.ContainsKey(key)
            If type = EventClass.PMType.LeagueLeague Then Return gpl.ContainsKey(key) And gpl.ContainsKey(key & "-@")
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Builds the member-section lines of the league file for one class, each ending with vbCr to
    ''' match AddReplace's split. The key must exist, or the dictionary indexer throws.
    ''' </summary>
    Public Function GetLeagueString(ByVal key As String) As String
        Dim returnValue As String = ""
        For Each blk As GamePairLeagueBlock In (gpl(key).Items)
            For Each item As Object In blk.Items
                returnValue &= key & "," & blk.Key & "," & item.ToString & vbCr
            Next
        Next
        Return returnValue
    End Function
    ''' <summary>
    ''' Builds tournament-file lines for one class, with an empty field for an entrant of Nothing,
    ''' in the form AddReplace reads.
    ''' </summary>
    Public Function GetTornamentString(ByVal key As String) As String
        Dim returnValue As String = ""
        For Each item As GamePairTornamentPack In gpt(key).Items
            returnValue &= key & "," & item.ent(0) & "," & item.ent(1) & "," & item.GameNo & "," & item.UniqueNo & "," & IIf(item.seed, 1, 0) & vbCr
        Next
        Return returnValue
    End Function

    'リーグ及びトーナメントの組合せをテキストボックスから追加する
    '- 一度全てのリーグ／トーナメントの組合せを削除してから追加 '削除はしない。上書きする
    Public Sub AddReplace(ByVal type As EventClass.PMType, ByVal cls As String, ByVal value As String)
        Try
            Dim strLine() As String = value.Split(vbCr)
            If type = EventClass.PMType.League Then
                If gpl.ContainsKey(cls) Then gpl.Remove(cls)
                For i As Integer = 0 To strLine.Length - 1
                    Dim strArray() As String = strLine(i).Split(",")   'カンマ区切りで分割して配列に代入
                    If EventManage.Common.CheckCommentLine(strArray) Then Continue For
                    If strArray.Length >= 3 Then
                        If IsNumeric(strArray(2)) Then
                            Add(strArray(0), strArray(1), CLng(strArray(2)))
                        Else
                            Add(strArray(0), strArray(1), strArray(2))
                        End If
                    End If
                Next
            ElseIf type = EventClass.PMType.Tornament Then
                If gpt.ContainsKey(cls) Then gpt.Remove(cls)
                For i As Integer = 0 To strLine.Length - 1
                    Dim strArray() As String = strLine(i).Split(",")   'カンマ区切りで分割して配列に代入
                    If EventManage.Common.CheckCommentLine(strArray) Then Continue For
                    Add(strArray(0), If(strArray(1) = "", Nothing, strArray(1)), If(strArray(2) = "", Nothing, strArray(2)), CLng(strArray(3)), CLng(strArray(4)), IIf(strArray(5) = "1", True, False))
                Next
            End If
        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception with the same message and the original
            ' as inner exception.
            Throw New Exception(ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 when the class has no league pairings.
    ''' </summary>
    Public Function GetNoHeldGameCount(ByVal classname As String) As Integer
        If gpl.ContainsKey(classname) Then Return gpl(classname).NoHeldGameCount

        Return 0
    End Function
    ''' <summary>
    ''' Adds one match per entrant pair in each block of the class's league, or of its "-@" final
    ''' league when blFinal is set. Returns False on a missing class, on a block-count mismatch with
    ''' pml, or on a block whose entry count differs. The per-block check runs as each block is
    ''' reached, so matches for earlier blocks are already added when it fails.
    ''' </summary>
    Public Function SetLeague(ByVal MatchResults As MatchResultCollection, ByVal classname As String, ByVal pml As PM_League, ByVal blFinal As Boolean) As Boolean
        If gpl.ContainsKey(classname & IIf(blFinal, "-@", "")) = False Then Return False

        Dim leagueGame As GamePairLeague = gpl(classname & IIf(blFinal, "-@", ""))
        If pml.blocks <> leagueGame.Items.Count Then Return False

        ' Final-league entrants are typed as league winners; preliminary ones as plain entrants.
        Dim mrType As MatchResult.MatchResultType = IIf(blFinal, MatchResult.MatchResultType.LeagueWinner, MatchResult.MatchResultType.Entrant)

        If leagueGame Is Nothing Then Return False

        ' Round offset for the final league, taken from the largest block of the preliminary
        ' league gpl(classname). For 4 entrants, 6 games at 2 per round give Ceiling(6/2) = 3
        ' rounds. For 5 entrants, 10 games at 2 per round give 5, so final-league rounds start
        ' after those.
        Dim L33flg As Integer = 0
        If blFinal Then
            Dim blockarray_max As Integer = 0
            For Each blk As GamePairLeagueBlock In gpl(classname).Items
                If blk.Count > blockarray_max Then blockarray_max = blk.Count
            Next

            L33flg = Math.Ceiling(((blockarray_max * blockarray_max - blockarray_max) / 2) / Math.Floor(blockarray_max / 2))
        End If

        For Each blk As GamePairLeagueBlock In leagueGame.Items
            'リーグ編成するブロックがエントリーしていなければ抜ける。
            If pml(blk.Key).entries <> blk.Count Then Return False

            ' An array copy lets pairs be taken by index.
            Dim irr() As Object = blk.Items.ToArray()

            '決勝リーグ順序データを取得する。※キーが現在の試合番号それらを戻り値の順番に上書き
            Dim orderarray() As Long = leagueGame.GetLeagueOrder(blk.Key)

            Dim order_count As Long = 0 '順序データのインデックス
            ' Games per round. Example: a block of 4 gives 2, so game 5 maps to round Ceiling(5/2)
            ' = 3, plus the offset. A block of one entrant makes no pairs, so a zero here is never
            ' used.
            Dim countHalf As Long = Math.Floor(blk.Count / 2)

            ' With 4 entrants the pairs come as (0,1),(0,2),(0,3),(1,2),(1,3),(2,3), and
            ' order_count 0 to 5 picks each pair's game number from orderarray.
            For i As Long = 0 To blk.Count - 2
                For j As Long = i + 1 To blk.Count - 1
                    ' The match text has its "classname-" prefix stripped.
                    Dim gamenoString As String = MatchResults.GetGameNoText(classname, blk.Key, orderarray(order_count)).Replace(classname & "-", "")

                    Dim tournamentNo As Integer = Math.Ceiling(orderarray(order_count) / countHalf) + L33flg

                    ' The last argument marks the game as one that is not held.
                    MatchResults.Add(classname, gamenoString, irr(i), mrType, irr(j), mrType, tournamentNo, pml(blk.Key).point, leagueGame.NoHeldContains(blk.Key, orderarray(order_count)))
                    order_count += 1
                Next
            Next
        Next
        Return True
    End Function
    ''' <summary>
    ''' Returns the item's position in the class's display order, or -1 when the class has no order
    ''' or the key is not in it. Keys are compared as the strings read from the file.
    ''' </summary>
    Public Function GetOrder(ByVal cls As String, ByVal key As String) As Integer
        If sort.ContainsKey(cls) = False Then Return -1

        Return sort(cls).IndexOf(key)
    End Function
    ''' <summary>
    ''' True only when the class has a non-empty display order.
    ''' </summary>
    Public ReadOnly Property ExistsOrder(ByVal cls As String) As Boolean
        Get
            If sort.ContainsKey(cls) = False Then Return False

            Return sort(cls).Count > 0
        End Get
    End Property
    ''' <summary>
    ''' Drops league and tournament entries whose class is unknown or whose entrant fails the
    ''' checks. Each drop changes a collection being enumerated, so a plain Exception is thrown at
    ''' once to leave the enumeration, a dialog is shown, and the scan starts again. Returns True
    ''' only when nothing was dropped; otherwise the files are rewritten.
    ''' </summary>
    Public Function CheckGamePair(ByVal EventClasses As EventClassCollection) As Boolean
        Dim blExists As Boolean = False
        Dim blError As Boolean

        Do
            Try
                For Each item As KeyValuePair(Of String, GamePairLeague) In gpl
                    If Not EventClasses.Contains(item.Key.Replace("-@", "")) Then
                        gpl.Remove(item.Key)
                        Throw New Exception("組合せのリーグに不正な種目が存在したため削除します" & vbCrLf & item.Key)
                    End If
                    For Each blk As GamePairLeagueBlock In item.Value.Items
                        For Each mbr As Object In blk.Items
                            Dim miss As Boolean = False

                            ' A Long entrant is a member number. It must belong to the class, and
                            ' the block must have a name in the class's league settings, which
                            ' come from pm(1) for the combined play types.
                            If mbr.GetType.Name = "Long" OrElse mbr.GetType.Name = "Int64" Then    'シードの場合

                                Dim pm As PM_League = Nothing
                                Select Case EventClasses(item.Key).PlayMethod
                                    Case EventClass.PMType.League
                                        pm = EventClasses(item.Key).pm
                                    Case EventClass.PMType.LeageTornament, EventClass.PMType.LeagueLeague
                                        pm = EventClasses(item.Key).pm(1)
                                End Select

                                If pm(blk.Key).name Is Nothing OrElse EventClasses(item.Key).Member.Contains(mbr) = False Then
                                    miss = True
                                End If
                            ElseIf mbr.GetType.Name = "String" Then
                                ' A String entrant is "block/rank". For example, "A/2" is valid
                                ' when block A ranks at least 2 places, while "A/0" or "A/x"
                                ' fails. Text without "/" throws IndexOutOfRangeException, which
                                ' is logged and ends the league check.
                                Dim blockRank() As String = CStr(mbr).Split("/"c)
                                If IsNumeric(blockRank(1)) AndAlso CInt(blockRank(1)) > 0 Then
                                    If EventClasses(item.Key.Replace("-@", "")).pm(1).block(blockRank(0)).rank < CInt(blockRank(1)) Then
                                        miss = True
                                    End If
                                Else
                                    miss = True
                                End If
                            End If

                            If miss Then
                                blk.Items.Remove(mbr)
                                Throw New Exception("組合せのリーグに不正な参加者が存在したため削除します" & vbCrLf & item.Key.Replace("-@", "") & " 参加者番号:" & mbr)
                            End If
                        Next
                    Next
                Next
                ' Reached only when a full scan drops nothing.
                Exit Do
            Catch ex As Exception
                ' The exceptions thrown above carry no inner exception; they are shown and the
                ' scan repeats. Any other exception is logged and ends the league check.
                If ex.InnerException Is Nothing AndAlso ex.GetType Is GetType(Exception) Then
                    MessageDialog.ShowDialog(ex.Message & vbCrLf & "組合せを確認してください")
                    blExists = True
                Else
                    Common.Log(ex.Message, "組合せチェックエラー(リーグ)", True, ex)
                    Exit Do
                End If
            End Try
        Loop

        ' Tournament check: empty slots are skipped, and an invalid entrant is cleared to Nothing
        ' so its pair stays in place.
        blError = False
        Do
            Try
                For Each item As KeyValuePair(Of String, GamePairTornament) In gpt
                    If Not EventClasses.Contains(item.Key) Then
                        gpt.Remove(item.Key)
                        Throw New Exception("組合せのトーナメントに不正な種目が存在したため削除します" & vbCrLf & item.Key)
                    End If
                    For Each blk As GamePairTornamentPack In item.Value.Items
                        For i As Integer = 0 To 1
                            If blk.ent(i) Is Nothing = False Then
                                Dim mbr As Object = blk.ent(i)
                                Dim miss As Boolean = False

                                If mbr.GetType.Name = "Long" OrElse mbr.GetType.Name = "Int64" Then
                                    If EventClasses(item.Key).Member.Contains(mbr) = False Then
                                        miss = True
                                    End If

                                ElseIf mbr.GetType.Name = "String" Then
                                    Dim blockRank() As String = CStr(mbr).Split("/"c)
                                    If IsNumeric(blockRank(1)) AndAlso CInt(blockRank(1)) > 0 Then
                                        ' Here the class is looked up by the key as is, without
                                        ' stripping "-@".
                                        If EventClasses(item.Key).pm(1).block(blockRank(0)).rank < CInt(blockRank(1)) Then
                                            miss = True
                                        End If
                                    Else
                                        miss = True
                                    End If
                                End If

                                If miss Then
                                    blk.ent(i) = Nothing
                                    Throw New Exception("組合せのトーナメントに不正な参加者が存在したため削除します" & vbCrLf & item.Key.Replace("-@", "") & " 参加者番号:" & mbr)
                                End If
                            End If
                        Next
                    Next
                Next
                Exit Do
            Catch ex As Exception
                If ex.InnerException Is Nothing AndAlso ex.GetType Is GetType(Exception) Then
                    MessageDialog.ShowDialog(ex.Message & vbCrLf & "組合せを確認してください")
                    blError = True
                Else
                    Common.Log(ex.Message, "組合せチェックエラー(トーナメント)", True, ex)
                    Exit Do
                End If
            End Try
        Loop

        ' The files are rewritten only when something was dropped, so the removals are kept on
        ' disk.
        If blExists OrElse blError Then WriteConfig()

        Return Not blExists AndAlso Not blError
    End Function
End Class
