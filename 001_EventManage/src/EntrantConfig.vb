' Keeps the event's entrants in memory and persists them to a comma-separated file in the event
' directory. EntrantCollection maps each entrant number to an Entrant and keeps a running maximum
' so entrants added with number 0 get the next free number. An Entrant is either a team, marked by
' a non-empty TeamName and holding its members by position, or an individual holding one or two
' people at positions 1 and 2; each person is a three-field array of name, kana and team.
' ReadConfig rebuilds the collection from the file, WriteConfig writes it back in the layout
' ReadConfig expects, and Backup and Restore keep a separate copy.
Imports System.IO
Public Class EntrantCollection
    Private Items As New Dictionary(Of Long, Entrant)
    ''' <summary>
    ''' Highest entrant number seen by Add; Clear resets it so automatic numbering restarts at 1.
    ''' </summary>
    Private maxno As Long = 0
    Const FileName As String = "Entrant.cfg"
    ''' <summary>
    ''' 参加者を追加
    ''' m.no=0の場合は一意キー(no)を付番する
    ''' </summary>
    ''' <param name="m">参加者</param>
    ''' <returns>参加者No</returns>
    Public Function Add(ByVal m As Entrant) As Long
        ' ToString is the team name or all name fields run together, so an entrant with no text in
        ' any field is rejected.
        If m.ToString = "" Then Throw New System.Exception("識別キーがない参加者は追加できません")
        If m.no = 0 Then
            maxno += 1
            m.UniqueNo = maxno
        ElseIf maxno < m.no Then
            maxno = m.no
        End If
        ' Dictionary.Add throws on a number already present, so adding an entrant with an explicit
        ' duplicate number fails here.
        Items.Add(m.no, m)
        Return m.no
    End Function
    ''' <summary>
    ''' 参加者を削除
    ''' </summary>
    ''' <param name="no">参加者No</param>
    Public Sub Delete(ByVal no As Long)
        If Items.ContainsKey(no) Then
            Items.Remove(no)
        End If
    End Sub
    ''' <summary>
    ''' The entrant is stored under its own number, not the one passed in; if m.no is 0 it gets a
    ''' fresh number instead.
    ''' </summary>
    Public Sub Change(ByVal m As Entrant, ByVal no As Long)
        Delete(no)
        Add(m)
    End Sub
    ''' <summary>
    ''' 参加者のNo交換
    ''' </summary>
    ''' <param name="no1">参加者</param>
    ''' <param name="no2">参加者</param>
    Public Sub Exchange(ByVal no1 As Long, ByVal no2 As Long)
        ' Both numbers must exist or the indexer throws; each entrant's UniqueNo is rewritten so
        ' it still matches the key it ends up under.
        Dim tmp As Entrant = Items.Item(no2)
        Items.Item(no1).UniqueNo = no2
        Items.Item(no2) = Items.Item(no1)
        tmp.UniqueNo = no1
        Items.Item(no1) = tmp
    End Sub
    ''' <summary>
    ''' 参加者Getter
    ''' </summary>
    ''' <param name="no">参加者No</param>
    ''' <returns>参加者</returns>
    Default Public ReadOnly Property Item(ByVal no As Long) As Entrant
        Get
            ' Returns Nothing rather than throwing for zero, negative or unknown numbers.
            If no > 0 AndAlso Items.ContainsKey(no) Then
                Return Items.Item(no)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' 参加者チーム名、クラスでGet
    ''' </summary>
    ''' <param name="team">チーム名</param>
    ''' <param name="classname">クラス名</param>
    ''' <returns>参加者</returns>
    Public ReadOnly Property ItemFromTeam(ByVal team As String, ByVal classname As String) As Entrant
        Get
            ' Returns the first match in dictionary order, so duplicates of the same team and
            ' class are not detected.
            For Each member As Entrant In Items.Values
                If member.TeamName = team AndAlso member.Classname = classname Then
                    Return member
                End If
            Next
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Values() As Dictionary(Of Long, Entrant).ValueCollection
        Get
            Return Items.Values
        End Get
    End Property
    ''' <summary>
    ''' 選手名とチーム名から一致する参加者Noを検索する
    ''' </summary>
    ''' <param name="name">選手名</param>
    ''' <param name="team">チーム・クラブ・都道府県</param>
    ''' <returns>参加者No</returns>
    Public Function SearchMember(ByVal name As String, ByVal team As String) As Long()
        Dim result As New List(Of Long)
        For Each mb As KeyValuePair(Of Long, Entrant) In Items
            Dim count As Integer = mb.Value.Count
            For Each p As String() In mb.Value.Values.Values
                ' Every stored position is checked, and blank names are skipped; an
                ' empty name or team matches anything.
                If p(0) <> "" Then
                    ' Each matching entrant number is added at most once, because the inner loop
                    ' exits after its first matching person.
                    If name = "" OrElse p(0) = name Then
                        If team = "" OrElse p(2) = team Then
                            result.Add(mb.Key)
                            Exit For
                        End If
                    End If
                End If
            Next
        Next
        Return result.ToArray
    End Function
    ''' <summary>
    ''' 参加者リストの読み込み
    ''' </summary>
    ''' <returns>読み込めればTrue</returns>
    Public Function ReadConfig(Optional ByVal fname As String = "") As Boolean
        Dim result As Exception = Nothing
        ' The collection is emptied before the file check, so a missing file leaves it empty and
        ' returns False.
        Clear()
        If fname = "" Then fname = EventDir + "\" + FileName
        If Not File.Exists(fname) Then Return False
        Dim TeamsData() As String = Nothing
        Dim sr As StreamReader = Nothing
        Dim cell As Entrant = Nothing
        Try
            sr = New StreamReader(fname, Common.ste)
            While Not sr.EndOfStream
                Dim line As String = sr.ReadLine
                ' The "team=" prefix is matched case-insensitively; the team entrant is added to
                ' the collection at once, and the member lines that follow are added to that same
                ' object.
                If line.ToLower.StartsWith("team=") Then
                    TeamsData = line.Substring("team=".Length).Split(CChar(","))
                    cell = New Entrant(CLng(TeamsData(1)))
                    cell.TeamName = TeamsData(0)
                    Add(cell)
                ElseIf TeamsData Is Nothing Then
                    'team以外の行
                    Dim lineData() As String = line.Split(CChar(","))
                    ' Lines for which CheckCommentLine returns True are skipped, as are lines
                    ' whose first field is not numeric.
                    If CheckCommentLine(lineData) Then Continue While
                    ' An individual line is number, name, kana, team, optionally followed by a
                    ' second person's three fields.
                    If IsNumeric(lineData(0)) Then
                        cell = New Entrant(CLng(lineData(0)))
                        cell.Add(lineData(1), lineData(2), lineData(3))
                        If lineData.Length > 4 Then cell.Add(lineData(4), lineData(5), lineData(6))
                        Add(cell)
                    End If
                Else
                    'teams内
                    Dim lineData() As String = line.Split(CChar(","))
                    If CheckCommentLine(lineData) Then Continue While
                    If IsNumeric(lineData(0)) Then
                        ' Inside a team the first field is the member's position, passed
                        ' explicitly so the saved numbering is kept.
                        cell.Add(lineData(1), lineData(2), lineData(3), CInt(lineData(0)))
                    End If
                End If
            End While
        Catch ex As Exception
            result = ex
            ' A bad number, short line or duplicate entrant number stops reading; entrants added
            ' before the error stay in the collection and False is returned.
            Log("設定ファイルに誤りがあります:" & ex.Message, FileName, True, ex)
        End Try
        If sr IsNot Nothing Then sr.Close()
        Return result Is Nothing
    End Function
    ''' <summary>
    ''' 参加者リストの書き込み
    ''' </summary>
    ''' <remarks>指定された参加者リストを書き込む</remarks>
    Public Sub WriteConfig()
        Dim result As Exception = Nothing
        Dim sw As StreamWriter = Nothing
        Try
            If File.Exists(EventDir + "\" + FileName) Then
                If File.Exists(EventDir + "\" + FileName + ".bk") Then File.Delete(EventDir + "\" + FileName + ".bk")
                ' The previous file is kept as ".bk", replacing any older ".bk", before a fresh
                ' file is written.
                File.Move(EventDir + "\" + FileName, EventDir + "\" + FileName + ".bk")
            End If
            sw = New StreamWriter(EventDir + "\" + FileName, False, Common.ste)
            ' Individuals come first: ReadConfig takes every line after a "Team=" line as a member.
            For Each cell As Entrant In Items.Values.OrderBy(Function(c) c.TeamName <> "")
                If cell.TeamName = "" Then
                    ' Individual lines always carry both people's fields, blank when there is no
                    ' second person.
                    sw.WriteLine(Common.Join(New String() {CStr(cell.no), cell.name1, cell.kana1, cell.team1, cell.name2, cell.kana2, cell.team2}))
                Else
                    ' A team is written as a "Team=name,number" header followed by one
                    ' position,name,kana,team line per member.
                    sw.WriteLine("Team=" & cell.TeamName & "," & CStr(cell.no))
                    For Each m As KeyValuePair(Of Integer, String()) In cell.NameList
                        sw.WriteLine(Common.Join(New String() {CStr(m.Key), m.Value(0), m.Value(1), m.Value(2)}))
                    Next
                End If
            Next
        Catch ex As Exception
            result = ex
            Log("Write:" & ex.Message, FileName, True, ex)
        End Try
        If sw IsNot Nothing Then sw.Close()
    End Sub
    Public Sub Backup()
        Try
            ' File.Copy does not overwrite, so once a ".backup" exists later calls fail silently
            ' and the first backup is kept.
            If File.Exists(EventDir + "\" + FileName) Then File.Copy(EventDir + "\" + FileName, EventDir + "\" + FileName + ".backup")
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Restores from ".backup", which is separate from the ".bk" file WriteConfig leaves behind.
    ''' </summary>
    Public Sub Restore()
        Try
            'バックアップからの復元
            If File.Exists(EventDir + "\" + FileName + ".backup") Then File.Delete(EventDir + "\" + FileName)
            ' With no ".backup" this copy throws and the error is swallowed before ReadConfig, so
            ' the collection is left unchanged.
            File.Copy(EventDir + "\" + FileName + ".backup", EventDir + "\" + FileName)
            ReadConfig()
        Catch
        End Try
    End Sub
    Public Sub Clear()
        Items.Clear()
        maxno = 0
    End Sub
End Class
Public Class Entrant
    ''' <summary>
    ''' Friend so the collection can assign and swap entrant numbers.
    ''' </summary>
    Friend UniqueNo As Long
    Public TeamName As String = ""
    Public Classname As String = ""
    Public ReadOnly Property no() As Long
        Get
            Return UniqueNo
        End Get
    End Property
    ''' <summary>
    ''' These accessors read positions 1 and 2 by key, so they rely on members being numbered from
    ''' 1, as Sort and Clone leave them; a team reports only its name, through name1.
    ''' </summary>
    Public ReadOnly Property name1() As String
        Get
            If TeamName <> "" Then Return TeamName
            If NameList.Count > 0 Then Return NameList(1)(0)
            Return ""
        End Get
    End Property
    Public ReadOnly Property name2() As String
        Get
            If TeamName <> "" Then Return ""
            If NameList.Count > 1 Then Return NameList(2)(0)
            Return ""
        End Get
    End Property
    Public ReadOnly Property kana1() As String
        Get
            If TeamName <> "" Then Return ""
            If NameList.Count > 0 Then Return NameList(1)(1)
            Return ""
        End Get
    End Property
    Public ReadOnly Property kana2() As String
        Get
            If TeamName <> "" Then Return ""
            If NameList.Count > 1 Then Return NameList(2)(1)
            Return ""
        End Get
    End Property
    Public ReadOnly Property team1() As String
        Get
            If TeamName <> "" Then Return ""
            If NameList.Count > 0 Then Return NameList(1)(2)
            Return ""
        End Get
    End Property
    Public ReadOnly Property team2() As String
        Get
            If TeamName <> "" Then Return ""
            If NameList.Count > 1 Then Return NameList(2)(2)
            Return ""
        End Get
    End Property
    Friend NameList As New Dictionary(Of Integer, String())
    Default Public ReadOnly Property Value(ByVal i As Integer) As String()
        Get
            ' A missing position yields a new blank array, so writing into it never reaches
            ' NameList.
            If NameList.ContainsKey(i) Then Return NameList(i) Else Return New String() {"", "", ""}
        End Get
    End Property
    Public ReadOnly Property Values() As Dictionary(Of Integer, String())
        Get
            ' Returns the live dictionary, so callers see and can change the stored arrays.
            Return NameList
        End Get
    End Property
    Public ReadOnly Property SortValues() As List(Of String())
        Get
            Dim resultM As New List(Of String())
            Dim resultF As New List(Of String())
            Dim resultH As New List(Of String())
            ' Entries whose third field is "M" come first, then other non-blank values, then
            ' blanks, each group in dictionary order; for example third fields "", "M", "F" come
            ' out as "M", "F", "".
            For Each m As KeyValuePair(Of Integer, String()) In NameList
                If m.Value(2) = "M" Then
                    resultF.Add(m.Value)
                ElseIf m.Value(2) = "" Then
                    resultM.Add(m.Value)
                Else
                    resultH.Add(m.Value)
                End If
            Next
            resultF.AddRange(resultH)
            resultF.AddRange(resultM)
            Return resultF
        End Get
    End Property
    Public Sub Sort()
        Dim lst As List(Of String()) = SortValues
        NameList.Clear()
        Dim i As Integer
        For i = 1 To lst.Count
            NameList.Add(i, lst(i - 1))
        Next
        ' With 3 names the keys become 1 to 3, maxno becomes 3,
        ' and the next Add without a position gets 4.
        maxno = lst.Count
    End Sub

    Sub New(ByVal n As Long)
        UniqueNo = n
    End Sub
    ''' <summary>
    ''' Highest position used by automatic numbering in Add; Delete never lowers it, so freed
    ''' positions are not reused.
    ''' </summary>
    Private maxno As Integer = 0
    Public Function Add(ByVal n As String, ByVal k As String, ByVal t As String, Optional ByVal no As Integer = -1) As Integer
        ' An explicit position above maxno raises it; other explicit positions are used as given
        ' without changing it. For example, after automatic positions 1 and 2, Add with position 5
        ' sets maxno to 5 and the next automatic Add gets 6.
        If no > maxno Then
            maxno = no
        ElseIf no = -1 Then
            maxno += 1
            no = maxno
        End If
        If n Is Nothing Then n = ""
        If k Is Nothing Then k = ""
        If t Is Nothing Then t = ""
        ' Tabs are stripped from every field; a position already present makes Dictionary.Add
        ' throw.
        NameList.Add(no, New String() {n.Replace(vbTab, ""), k.Replace(vbTab, ""), t.Replace(vbTab, "")})
        Return no
    End Function
    Public Sub Change(ByVal pos As Integer, ByVal n As String, ByVal k As String, ByVal t As String)
        If NameList.ContainsKey(pos) Then
            ' Nothing leaves that field unchanged, and an unknown position is ignored; the stored
            ' array is edited in place.
            If n IsNot Nothing Then NameList(pos)(0) = n.Replace(vbTab, "")
            If k IsNot Nothing Then NameList(pos)(1) = k.Replace(vbTab, "")
            If t IsNot Nothing Then NameList(pos)(2) = t.Replace(vbTab, "")
        End If
    End Sub
    Public Sub Delete(ByVal pos As Integer)
        If NameList.ContainsKey(pos) Then
            NameList.Remove(pos)
        End If
    End Sub
    Public ReadOnly Property LongName(ByVal no As Integer) As String
        Get
            If TeamName <> "" Then
                ' A team has a long name only at position 1.
                Return CStr(IIf(no = 1, TeamName, ""))
            ElseIf no = 1 Then
                ' Builds "name(team)", or just the name when the team field is blank; for example
                ' "A" with team "B" gives "A(B)".
                Return CStr(name1 & IIf(team1 = "", "", "(" & team1 & ")"))
            ElseIf no = 2 AndAlso name2 <> "" Then
                Return CStr(name2 & IIf(team2 = "", "", "(" & team2 & ")"))
            End If
            Return ""
        End Get
    End Property
    Public ReadOnly Property LongName() As String()
        Get
            If TeamName <> "" Then
                Return New String() {TeamName}
            Else
                ' Individuals always get two elements; the second is "" when there is no second
                ' person.
                Return New String() {CStr(name1 & IIf(team1 = "", "", "(" & team1 & ")")), _
                        CStr(name2 & IIf(team2 = "", "", "(" & team2 & ")"))}
            End If
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            Return NameList.Count
        End Get
    End Property
    Public Shared Function Compare(ByVal name1 As String, ByVal name2 As String) As Boolean
        ' Two empty names never count as equal.
        If name1 = "" AndAlso name2 = "" Then Return False
        ' Splitting on "(" and then removing ")" and trimming each part makes "A (B)" and "A(B)"
        ' compare equal: both give "A" and "B".
        Dim n1() As String = name1.Split(CChar("("))
        Dim n2() As String = name2.Split(CChar("("))
        If n1.Length <> n2.Length Then Return False
        For i As Integer = 0 To n1.Length - 1
            If n1(i).Replace(")", "").Trim <> n2(i).Replace(")", "").Trim Then Return False
        Next
        Return True
    End Function
    Public Overrides Function ToString() As String
        If TeamName <> "" Then Return TeamName
        Dim ret As String = ""
        For Each s() As String In NameList.Values
            For Each Item As String In s
                ret &= Item
            Next
        Next
        Return ret
    End Function
    ''' <summary>
    ''' 連鎖コピー
    ''' </summary>
    Public Function Clone() As Entrant
        ' Members are renumbered 1 to Count and each array is copied, so changes to the clone's
        ' names do not affect the original; positions 1 to Count must exist or the lookup throws.
        Dim rtn As New Entrant(UniqueNo)
        rtn.TeamName = Me.TeamName
        rtn.Classname = Me.Classname
        rtn.maxno = NameList.Count
        For i As Integer = 1 To rtn.maxno
            rtn.NameList.Add(i, New String() {NameList(i)(0), NameList(i)(1), NameList(i)(2)})
        Next
        Return rtn
    End Function
End Class
