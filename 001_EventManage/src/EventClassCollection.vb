' Keeps the event classes in a keyed, ordered collection and moves them to and from two
' comma-separated text files. ReadConfig walks the class file with a small state machine held in
' pm_stat, building each EventClass and its play-method data (a league, a tournament, or a
' two-element array of both), then calls ReadConfig2 to attach team-game rows from the second
' file. WriteConfig writes the classes back in collection order, in the layout ReadConfig reads,
' and calls WriteConfig2 only when a team-type class exists. The remaining members turn a
' dash-separated game number such as "A-2-5" into a class, block and point text.
Option Explicit On

Imports System.IO

Public Class EventClassCollection
    ''' <summary>
    ''' One-based and keyed by each class's key; insertion order (or the order set by Sort) is the
    ''' order of Values and of the written files.
    ''' </summary>
    Private Items As New Microsoft.VisualBasic.Collection()
    ''' <summary>
    ''' Used for the write paths and in error messages; ReadConfig's default path spells the same
    ''' name out separately.
    ''' </summary>
    Const FileName = "EventClass.cfg"
    Const FileName2 = "TeamGame.cfg"

    ''' <summary>
    ''' Filled from the "大会名=" line on read and written back as the first line by WriteConfig.
    ''' </summary>
    Public FormalEventName As String = ""

    ''' <summary>
    ''' A class whose key is already present is ignored without error, so the first one added wins.
    ''' </summary>
    Public Sub Add(ByVal m As EventClass)
        If Not Items.Contains(m.key) Then
            Items.Add(m, m.key)
        End If
    End Sub

    ''' <summary>
    ''' A missing key is a no-op.
    ''' </summary>
    Public Sub Remove(ByVal key As String)
        If Items.Contains(key) Then Items.Remove(key)
    End Sub

    ''' <summary>
    ''' Re-keys m while keeping its position: the 1-based position i is found, the entry is removed,
    ''' and it is re-added before position i. If m's key is not present nothing changes.
    ''' </summary>
    Public Sub ChangeKey(ByVal NewKey As String, ByVal m As EventClass)
        Dim i As Integer
        Dim cnt As Integer = Items.Count

        For i = 1 To cnt
            If Items(i).key = m.key Then
                Items.Remove(m.key)
                m.SetKey(NewKey)
                ' Example: with three entries and m third, removal leaves two, so i = 3 > 2 and m
                ' is appended; with m second, it is inserted before the new entry 2 and lands at
                ' position 2 again.
                If i > Items.Count Then
                    Items.Add(m, NewKey)
                Else
                    Items.Add(m, NewKey, i)
                End If
                Exit Sub
            End If
        Next

    End Sub

    Public ReadOnly Property Contains(ByVal key As String) As Boolean
        Get
            Return Items.Contains(key)
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for an unknown key instead of raising an error.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal key As String) As EventClass
        Get
            If Items.Contains(key) Then
                Return CType(Items.Item(key), EventClass)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns PMType.none for an unknown class name.
    ''' </summary>
    Public ReadOnly Property PMType(ByVal classname As String) As EventClass.PMType
        Get
            If Items.Contains(classname) Then
                Return CType(Items.Item(classname).PlayMethod, EventClass.PMType)
            Else
                Return EventClass.PMType.none
            End If
        End Get
    End Property

    ''' <summary>
    ''' With blAll False, only classes with at least one member are returned.
    ''' </summary>
    Public ReadOnly Property Values(Optional ByVal blAll As Boolean = False, Optional ByVal Team As Integer = 0) As EventClass()
        Get
            Dim l As New List(Of EventClass)
            For Each ec As EventClass In Items
                If blAll OrElse ec.MemberCount > 0 Then
                    ' Team 0 keeps every class, 1 keeps only TYPE_TEAM classes, 2 keeps any class
                    ' with type above zero.
                    If Team = 0 OrElse (Team = 1 AndAlso ec.type = EventClass.TYPE_TEAM) OrElse (Team = 2 AndAlso ec.type > 0) Then
                        l.Add(ec)
                    End If
                End If
            Next
            Return l.ToArray
        End Get
    End Property

    ''' <summary>
    ''' Returns True only if the whole file parsed; on an error, the classes added before the bad
    ''' line stay in the collection. Returns False without reading the team file when the class file
    ''' does not exist.
    ''' </summary>
    Public Function ReadConfig(ByVal ent As EntrantCollection, Optional ByVal fname As String = "") As Boolean
        Dim e As Exception = Nothing
        Clear()

        If fname = "" Then fname = EventDir & "\EventClass.cfg"

        If Not File.Exists(fname) Then Return False

        Dim sr As StreamReader = Nothing
        Dim Lineno As Integer = 0

        Try
            sr = New StreamReader(fname, ste)
            Dim ecl As EventClass = Nothing
            Dim leag As PM_League = Nothing
            ' 0 is outside a class, 1 expects the class header, 2 reads member lines, 3 expects a
            ' league header, 4 expects a tournament line, 100 reads block lines, 5 ignores lines
            ' until ::endclass.
            Dim pm_stat As Integer = 0
            Dim memct As Integer = 0
            ' Blocks still expected for the current league; it is not reset per class, so it must
            ' reach exactly zero before ::endclass.
            Dim leaguect As Integer = 0

            While Not sr.EndOfStream
                Dim l() As String = sr.ReadLine.Split(","c)
                Lineno += 1

                ' Lines that CheckCommentLine accepts are skipped without being counted in any
                ' state.
                If CheckCommentLine(l) Then Continue While

                If l(0).ToLower = "::class" Then
                    ' A ::class inside an unfinished class is an error; keywords are compared
                    ' case-insensitively.
                    If pm_stat <> 0 Then
                        Throw New Exception(FileName & ":" & Lineno & "行：前の定義が終了する前に::classがきた")
                    Else
                        pm_stat = 1
                    End If

                ElseIf l(0).ToLower = "::league" Then
                    If ecl Is Nothing Then Throw New Exception(FileName & ":" & Lineno & "行：leagueの定義がない")
                    pm_stat = 3
                    ecl.PlayMethod = EventClass.PMType.League
                    ecl.pm = Nothing

                ElseIf l(0).ToLower = "::tornament" Then
                    If ecl Is Nothing Then Throw New Exception(FileName & ":" & Lineno & "行：Tornamentの定義がない")
                    pm_stat = 4
                    ecl.PlayMethod = EventClass.PMType.Tornament
                    ecl.pm = Nothing

                ElseIf l(0).ToLower = "::leaguetornament" Then
                    If ecl Is Nothing Then Throw New Exception(FileName & ":" & Lineno & "行：LeagueTornamentの定義がない")
                    pm_stat = 4
                    ecl.PlayMethod = EventClass.PMType.LeageTornament
                    ' LeagueTornament keeps the tournament in pm(0) and the league in pm(1);
                    ' LeagueLeague keeps its two leagues in pm(0) and pm(1).
                    ecl.pm = (New Object() {Nothing, Nothing})

                ElseIf l(0).ToLower = "::leagueleague" Then
                    If ecl Is Nothing Then Throw New Exception(FileName & ":" & Lineno & "行：LeagueLeagueの定義がない")
                    pm_stat = 3
                    ecl.PlayMethod = EventClass.PMType.LeagueLeague
                    ecl.pm = (New Object() {Nothing, Nothing})

                ElseIf l(0).ToLower = "::endclass" Then
                    ' State 1 means no class header was read and state 3 means no league header,
                    ' so either aborts the read.
                    If pm_stat = 1 OrElse pm_stat = 3 Then
                        Throw New Exception(FileName & ":" & Lineno & "行：" & ecl.key & "の設定がない")
                    ElseIf ecl.PlayMethod = EventClass.PMType.League OrElse ecl.PlayMethod = EventClass.PMType.LeageTornament OrElse ecl.PlayMethod = EventClass.PMType.LeagueLeague Then
                        If ecl.MemberCount = 0 Then
                            ecl.PlayMethod = EventClass.PMType.none
                            ecl.pm = Nothing
                        Else
                            ' A member total that differs from the block entry sum only shows a
                            ' message box; the class is still added.
                            If memct <> ecl.MemberCount Then MsgBox(ecl.key & "の参加者数と各ブロックの対戦者の合計が一致しません" & vbCrLf & "対戦方式設定で修正してください", MsgBoxStyle.Critical, "エラー")
                        End If
                        ' A value above zero means too few block lines and below zero means too
                        ' many, and either aborts the read.
                        If leaguect <> 0 Then Throw New Exception(FileName & ":" & Lineno & "行：" & ecl.key & "のブロック数が一致しない")
                    End If
                    ' Add ignores a duplicate key, so a second class with the same key is dropped.
                    Add(ecl)
                    ecl = Nothing
                    pm_stat = 0
                ElseIf l(0).StartsWith("大会名=") Then
                    l = l(0).Split("="c)
                    If l.Length > 1 Then FormalEventName = l(1).Trim
                    Continue While
                Else
                    Select Case pm_stat
                        Case 1 ' class
                            ' The header columns are the three constructor arguments and a rally
                            ' flag; any value other than "0" in the fourth column means True.
                            ecl = New EventClass(l(0), l(1), CLng(l(2)))
                            ecl.rallypoint = CType(IIf(l(3) = "0", False, True), Boolean)
                            pm_stat = 2
                            Continue While
                        Case 2 ' 種目
                            If ecl Is Nothing Then Throw New Exception(FileName & ":" & Lineno & "行：種目の設定がない")

                            ' Blank fields, such as the one after a trailing comma, are skipped.
                            ' Each ID must be numeric, must name an entrant whose no is not zero,
                            ' and must not repeat within the class.
                            For cnt As Integer = 0 To l.Length - 1
                                If l(cnt) <> "" Then
                                    If Not IsNumeric(l(cnt)) Then Throw New Exception(FileName & ":" & Lineno & "行：参加者のＩＤが不正")
                                    If ent(CLng(l(cnt))) Is Nothing OrElse ent(CLng(l(cnt))).no = 0 Then Throw New Exception(FileName & ":" & Lineno & "行：参加者名簿に登録されていないＩＤ(" & l(cnt) & ")がある")
                                    If Not ecl.AddMember(CLng(l(cnt))) Then Throw New Exception(FileName & ":" & Lineno & "行：" & ecl.key & "に参加者ＩＤ(" & l(cnt) & ")が重複登録")
                                End If
                            Next
                            ' pm_stat stays 2, so members may span several lines until a
                            ' play-method keyword.
                            Continue While
                        Case 3 ' ブロック
                            ' Column 2 is not read; column 3 is the block count and the optional
                            ' column 4 the league's default rank.
                            leag = New PM_League
                            leag.block_initial = l(0)
                            leag.WinnerDecideWay = CType(l(1), PM_League.WinnerDecideWayType)
                            leaguect = CInt(l(3))
                            If l.Length = 5 Then
                                leag.rank = CInt(l(4))
                            End If
                            pm_stat = 100
                            memct = 0
                            Continue While
                        Case 4 ' トーナメント
                            Dim pmtornament As New PM_Tornament
                            pmtornament.point = CInt(l(0))
                            pmtornament.type = CType(l(1), PM_Tornament.TornamentType)
                            pmtornament.rank = CInt(l(2))
                            pmtornament.games = CInt(l(3))
                            pmtornament.maxpoint = DefaultMaxPoint
                            ' Max point falls back to DefaultMaxPoint when column 4 is absent.
                            If l.Length > 4 Then pmtornament.maxpoint = CInt(l(4))
                            If l.Length > 5 Then pmtornament.UmpireTwice = (l(5) = "1")

                            ' For Tornament the state stays 4, so a later tournament line replaces
                            ' this one.
                            If ecl.PlayMethod = EventClass.PMType.Tornament Then
                                ecl.pm = pmtornament
                                Continue While
                            ElseIf ecl.PlayMethod = EventClass.PMType.LeageTornament Then
                                ecl.pm(0) = pmtornament
                                ' After the tournament of a LeagueTornament, a league header must
                                ' follow.
                                pm_stat = 3
                                Continue While
                            End If

                        Case 100 ' ブロック設定
                            ' In the first league of a LeagueLeague (pm(0) still empty), a block
                            ' named "1" is stored as "@"; GetPointStr and IsNeedGamenoChanged rely
                            ' on that name.
                            If IsArray(ecl.pm) AndAlso ecl.pm(0) Is Nothing AndAlso l(0) = "1" Then l(0) = "@"

                            Dim Maxpoint As Long = DefaultMaxPoint
                            Dim Rank As Integer = leag.rank
                            ' Per-block max point and rank override the defaults when columns 4
                            ' and 5 exist.
                            If l.Length > 4 Then Maxpoint = CLng(l(4))
                            If l.Length > 5 Then Rank = CInt(l(5))
                            If leaguect > 0 Then leag.AddBlock(l(0), CInt(l(1)), CInt(l(2)), CInt(l(3)), Maxpoint, Rank)
                            leaguect -= 1

                            ' The finished league goes to the first free slot: pm itself for
                            ' League, pm(0) then back to state 3 for the second league of
                            ' LeagueLeague, or pm(1) for the final league.
                            If leaguect = 0 Then
                                If ecl.pm Is Nothing Then
                                    ecl.pm = leag
                                    pm_stat = 5
                                ElseIf ecl.pm(0) Is Nothing Then
                                    ecl.pm(0) = leag
                                    pm_stat = 3
                                ElseIf ecl.pm(1) Is Nothing Then
                                    ecl.pm(1) = leag
                                    pm_stat = 5
                                End If
                            End If

                            ' memct sums entries (column 1) over the blocks of the latest league
                            ' header, since that header resets it to zero.
                            memct += CInt(l(1))
                    End Select 'pm_stat
                End If

            End While
        Catch ex As Exception
            ' Any error, including a short line or a non-numeric field, stops the read at that
            ' line.
            e = ex
            Log("設定ファイルに誤りがあります:" & e.Message, FileName, True, e)
        End Try

        If sr IsNot Nothing Then sr.Close()

        ' The team file is read even after a class-file error, against whatever classes were
        ' loaded.
        ReadConfig2()

        Return e Is Nothing

    End Function

    ''' <summary>
    ''' Each "::class,key" section whose key is loaded gets a new TeamGameFormat, replacing any
    ''' earlier one. Lines of an unknown class are ignored because ec stays Nothing until a known
    ''' header.
    ''' </summary>
    Private Sub ReadConfig2()
        If Not File.Exists(EventDir & "\" & FileName2) Then Return

        Dim sr As StreamReader = Nothing
        Dim ec As EventClass = Nothing

        Try
            sr = New StreamReader(EventDir & "\" & FileName2, ste)

            While Not sr.EndOfStream
                Dim l() As String = sr.ReadLine.Split(","c)
                If CheckCommentLine(l) Then Continue While

                If l(0).ToLower = "::class" AndAlso Items.Contains(l(1)) Then
                    ec = DirectCast(Items.Item(l(1)), EventClass)
                    ec.TeamGame = New TeamGameFormat

                ElseIf l(0).ToLower = "::endclass" Then
                    ec = Nothing

                Else
                    If ec IsNot Nothing Then
                        ' Rows without column 4 or 5 get max point 30 and an empty game name.
                        Dim MaxPoint As String = "30"
                        Dim GameName As String = ""
                        If l.Length > 4 Then MaxPoint = l(4)
                        If l.Length > 5 Then GameName = l(5)
                        ec.TeamGame.Add(CInt(l(0)), CInt(l(1)), CInt(l(2)), l(3), CInt(MaxPoint), GameName)
                    End If
                End If
            End While
        Catch ex As Exception
            ' The log names the class being read when the error occurred.
            Dim n As String = ""
            If ec IsNot Nothing Then n = ec.key
            Log("設定ファイルに誤りがあります: " & n & ": " & ex.Message, FileName2, True, ex)
        End Try
        If sr IsNot Nothing Then sr.Close()

    End Sub

    ''' <summary>
    ''' The old file is renamed to ".bk", replacing an earlier backup, before the new one is
    ''' written, so a write that fails midway leaves the previous contents in the backup.
    ''' </summary>
    Public Sub WriteConfig()
        Dim e As Exception = Nothing
        Dim fs As StreamWriter = Nothing
        Dim TeamGameExists As Boolean = False

        Try
            If File.Exists(EventDir & "\" & FileName) Then
                If File.Exists(EventDir & "\" & FileName & ".bk") Then File.Delete(EventDir & "\" & FileName & ".bk")
                File.Move(EventDir & "\" & FileName, EventDir & "\" & FileName & ".bk")
            End If
            fs = New StreamWriter(EventDir & "\" & FileName, False, ste)
            fs.WriteLine("大会名=" & FormalEventName)
            For Each ec As EventClass In Items
                If ec.type = EventClass.TYPE_TEAM Then TeamGameExists = True
                fs.WriteLine("::Class")
                ' Fields are written in the order ReadConfig reads them: the three constructor
                ' values, then 1 or 0 for the rally flag.
                fs.WriteLine(Join(ec.EventName, ec.key, ec.type, CInt(IIf(ec.rallypoint, 1, 0))))

                ' Every ID is followed by a comma; the reader skips the empty field this leaves at
                ' the end.
                For Each no As Long In ec.Member
                    fs.Write(no & ",")
                Next
                fs.WriteLine()
                Select Case ec.PlayMethod
                    Case EventClass.PMType.League
                        Dim l As PM_League = CType(ec.pm, PM_League)
                        fs.WriteLine("::League")
                        ' The "0" fills column 2, which the reader skips; blocks goes to column 3
                        ' as the block count.
                        fs.WriteLine(Join(l.block_initial, l.WinnerDecideWay, "0", l.blocks))
                        For Each b As PM_League.PM_LeagueBlock In l.block
                            ' Plain League and the first LeagueLeague league write no rank, so on
                            ' reading each block gets the league default.
                            fs.WriteLine(Join(b.name, b.entries, b.games, b.point, b.maxpoint))
                        Next
                    Case EventClass.PMType.Tornament
                        Dim t As PM_Tornament = CType(ec.pm, PM_Tornament)
                        fs.WriteLine("::Tornament")
                        fs.WriteLine(Join(t.point, t.type, t.rank, t.games, t.maxpoint, IIf(t.UmpireTwice, "1", "0")))
                    Case EventClass.PMType.LeageTornament
                        ' The tournament line comes before the league, matching the reader's
                        ' switch from state 4 to state 3.
                        Dim t As PM_Tornament = CType(ec.pm(0), PM_Tornament)
                        Dim l As PM_League = CType(ec.pm(1), PM_League)
                        fs.WriteLine("::LeagueTornament")
                        fs.WriteLine(Join(t.point, t.type, t.rank, t.games, t.maxpoint, IIf(t.UmpireTwice, "1", "0")))
                        fs.WriteLine(Join(l.block_initial, l.WinnerDecideWay, "0", l.blocks, l.rank))
                        For Each b As PM_League.PM_LeagueBlock In l.block
                            fs.WriteLine(Join(b.name, b.entries, b.games, b.point, b.maxpoint, b.rank))
                        Next
                    Case EventClass.PMType.LeagueLeague
                        Dim l As PM_League = CType(ec.pm(0), PM_League)
                        fs.WriteLine("::LeagueLeague")
                        fs.WriteLine(Join(l.block_initial, l.WinnerDecideWay, "0", l.blocks))
                        For Each b As PM_League.PM_LeagueBlock In l.block
                            fs.WriteLine(Join(b.name, b.entries, b.games, b.point, b.maxpoint))
                        Next
                        l = CType(ec.pm(1), PM_League)
                        fs.WriteLine(Join(l.block_initial, l.WinnerDecideWay, "0", l.blocks, l.rank))
                        For Each b As PM_League.PM_LeagueBlock In l.block
                            fs.WriteLine(Join(b.name, b.entries, b.games, b.point, b.maxpoint, b.rank))
                        Next
                End Select
                fs.WriteLine("::EndClass")
            Next

        Catch ex As Exception
            e = ex
            Log("Write:" & e.Message, FileName, True, e)
        End Try

        If fs IsNot Nothing Then fs.Close()
        ' Runs even after a write error if a team class was seen before the failure.
        If TeamGameExists Then WriteConfig2()

    End Sub

    ''' <summary>
    ''' Writes a section only for classes whose TeamGame is set, with rows in the column order
    ''' ReadConfig2 reads.
    ''' </summary>
    Public Sub WriteConfig2()
        Dim e As Exception = Nothing
        Dim fs As StreamWriter = Nothing

        Try
            If File.Exists(EventDir & "\" & FileName2) Then
                If File.Exists(EventDir & "\" & FileName2 & ".bk") Then File.Delete(EventDir & "\" & FileName2 & ".bk")
                File.Move(EventDir & "\" & FileName2, EventDir & "\" & FileName2 & ".bk")
            End If
            fs = New StreamWriter(EventDir & "\" & FileName2, False, ste)
            For Each ec As EventClass In Items
                If ec.TeamGame Is Nothing Then Continue For
                Dim l As TeamGameFormat = ec.TeamGame
                fs.WriteLine("::Class," & ec.key)
                For cnt As Long = 0 To l.Count - 1
                    fs.WriteLine(Join(l(CInt(cnt)), l.Games(CInt(cnt)), l.GameType(CInt(cnt)), l.GameKind(CInt(cnt)), l.MaxPoint(CInt(cnt)), l.GameName(CInt(cnt))))
                Next
                fs.WriteLine("::EndClass")
            Next
        Catch ex As Exception
            e = ex
            Log("Write:" & e.Message, FileName2, True, e)
        End Try

        If fs IsNot Nothing Then fs.Close()
    End Sub

    ''' <summary>
    ''' Takes the first dash field as the class key and returns an empty string for classes with
    ''' type 0 or below, or on any error, including an unknown class. With three or more fields the
    ''' second is the block name.
    ''' </summary>
    Public Function GetPointStr(ByVal gameno As String) As String
        Dim str As String = ""
        Try
            Dim ss() As String = gameno.Split("-"c)
            If Item(ss(0)).type > 0 Then
                Select Case Item(ss(0)).PlayMethod
                    Case EventClass.PMType.Tornament
                        Dim pmt As PM_Tornament = CType(Item(ss(0)).pm, PM_Tornament)
                        str = pmt.PointStr
                    Case EventClass.PMType.League
                        ' Example: "A-2-5" on a League class gives the PointStr of block "2",
                        ' while "A-5" uses the league's block_initial.
                        If ss.Length > 2 Then
                            str = CType(Item(ss(0)).pm, PM_League).PointStr(ss(1))
                        Else
                            Dim bi As String = CType(Item(ss(0)).pm, PM_League).block_initial
                            str = CType(Item(ss(0)).pm, PM_League).PointStr(bi)
                        End If
                    ' Three fields mean a block of pm(1); otherwise pm(0) is the tournament of a
                    ' LeagueTornament or block "@" of the first LeagueLeague league.
                    Case EventClass.PMType.LeageTornament, EventClass.PMType.LeagueLeague
                        'リーグ－トーナメントは必ず２要素
                        'リーグ－リーグ戦のゲーム番号の要素は３か４（でも最初の要素は消してある）
                        If ss.Length > 2 Then
                            str = CType(Item(ss(0)).pm(1), PM_League).PointStr(ss(1))
                        ElseIf Item(ss(0)).PlayMethod = EventClass.PMType.LeageTornament Then
                            str = CType(Item(ss(0)).pm(0), PM_Tornament).PointStr
                        Else
                            str = CType(Item(ss(0)).pm(0), PM_League).PointStr("@")
                        End If
                End Select
            End If
        Catch ex As Exception
        End Try
        Return str
    End Function

    ''' <summary>
    ''' True for any three-field number or for League and LeagueLeague classes; a LeagueTornament
    ''' two-field number is therefore not a league game. An unknown class key makes the collection
    ''' raise an error.
    ''' </summary>
    Public Function IsLeague(ByVal gameno As String) As Boolean
        Dim ss() As String = gameno.Split("-"c)
        If (ss.Length = 3) OrElse (Items.Item(ss(0)).PlayMethod = EventClass.PMType.League) OrElse (Items.Item(ss(0)).PlayMethod = EventClass.PMType.LeagueLeague) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' AndAlso binds tighter than OrElse, so the test is (single-block League) or block "@", and
    ''' block "@" alone is enough.
    ''' </summary>
    Public Function IsNeedGamenoChanged(ByVal cls As String, ByVal block As String) As Boolean
        If Items(cls).PlayMethod = EventClass.PMType.League AndAlso CType(Items(cls).pm, PM_League).blocks = 1 OrElse block = "@" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Drops the block from three-field numbers when IsNeedGamenoChanged holds. Example: "A-@-3"
    ''' becomes "A-3"; "B-1-3" on a two-block league is returned unchanged.
    ''' </summary>
    Public Function GetDisplayGameNo(ByVal gameno As String) As String
        Dim ss() As String = gameno.Split("-"c)

        If ss.Length < 3 Then Return gameno
        If IsNeedGamenoChanged(ss(0), ss(1)) Then
            'リーグ－リーグ戦で上位リーグは、ブロックが一つしかない
            Return ss(0) & "-" & ss(2)
        Else
            Return gameno
        End If

    End Function

    ''' <summary>
    ''' Also resets FormalEventName, so a reload starts empty.
    ''' </summary>
    Public Sub Clear()
        Items.Clear()
        FormalEventName = ""
    End Sub

    ''' <summary>
    ''' kind must list exactly the current keys; a count mismatch or an unknown key leaves the order
    ''' unchanged.
    ''' </summary>
    Public Sub Sort(ByVal kind() As String)
        If kind.Count <> Items.Count Then Exit Sub

        Dim t As New Microsoft.VisualBasic.Collection()

        For cnt As Integer = 0 To kind.Count - 1
            ' A repeated key in kind makes t.Add raise an error, because a Collection rejects
            ' duplicate keys.
            If Not Items.Contains(kind(cnt)) Then Exit Sub
            t.Add(Items(kind(cnt)), kind(cnt))
        Next

        Items.Clear()
        Items = t

    End Sub

End Class
