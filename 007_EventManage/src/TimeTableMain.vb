' Builds knockout match records from stored pairings and reconciles the saved timetable with the
' current match list before the timetable editor opens. Main reads the event directory's settings
' in a fixed order, checks every class's pairing, writes the match results, then shows the gym
' chooser and the editor form. TornamentResult fills a bracket's first round from the stored
' pairing, then turns each non-seed pack into a MatchResult placed on a floor after any league
' floors. CheckExistedTimeTable compares the main and sub timetable slots with MatchResults,
' blanks the slots of classes that no longer agree, and reports per class how far scheduling has
' got.
Option Explicit On

Imports EventClassSetting
Imports System.IO

''' <summary>
''' Knockout bracket whose pack entries are either plain values from the stored pairing or other
''' PackResult objects, which GetMatchResultType resolves when match records are built.
''' </summary>
Public Class TornamentResult : Inherits TornamentBase(Of PackResult)
    Private ec As EventClass
    ''' <summary>
    ''' Offset added to every round number. It stays 0 unless the league constructor sets it, so a
    ''' standalone bracket's round 1 is floor 1.
    ''' </summary>
    Private lastfloor As Integer = 0
    Private setnum As Integer
    Sub New(ByVal cls As EventClass, ByVal pml As PM_League)
        ' Bracket size is the smaller of the class's member count and the league's finalist count.
        ' The bronze flag comes from the first play-method entry.
        MyBase.New(IIf(cls.MemberCount < pml.getFinalistCount, cls.MemberCount, pml.getFinalistCount), IIf(CType(cls.pm(0), PM_Tornament).type = PM_Tornament.TornamentType.Bronze, True, False))
        ec = cls
        setnum = CType(cls.pm(0), PM_Tornament).games
        Dim maxEntries As Integer = pml.MaxEntries
        ' Round-robin pairings n(n-1)/2, divided by floor(n/2) pairings per floor and rounded up.
        ' For 5 entries that is 10 / 2 = 5 floors, and for 4 it is 6 / 2 = 3, so tournament rounds
        ' start after them.
        Dim totalFloors = Math.Ceiling((maxEntries * maxEntries - maxEntries) / 2 / Math.Floor(maxEntries / 2))
        lastfloor = totalFloors
    End Sub
    Sub New(ByVal cls As EventClass)
        ' Here the whole class is in the bracket and pm is cast directly, not indexed. lastfloor
        ' stays 0.
        MyBase.New(cls.MemberCount, IIf(CType(cls.pm, PM_Tornament).type = PM_Tornament.TornamentType.Bronze, True, False))
        ec = cls

        setnum = CType(cls.pm, PM_Tornament).games
    End Sub

    ''' <summary>
    ''' Copies the stored pairing into the first-round packs (key "1"), addressed by each item's
    ''' UniqueNo. A seed pack takes only its first entry, and any other pack needs both. Returns
    ''' False when there is no pairing, an entry is missing or any exception occurs. Packs filled
    ''' before the failing item keep their entries.
    ''' </summary>
    Public Function SetTornament() As Boolean
        Try
            Dim ip = CType(SettingCommon.GamePair.GetList(ec.key, EventClass.PMType.Tornament), GamePairTornament)
            If ip Is Nothing Then Return False
            Dim array = CType(PacksCollection("1"), Object())
            For Each item In ip.Items
                If CType(item.ent, Object())(0) Is Nothing Then
                    Return False
                End If
                array(CInt(item.UniqueNo)).Entry1 = CType(item.ent, Object())(0)
                If Not array(CInt(item.UniqueNo)).seed Then
                    If CType(item.ent, Object())(1) Is Nothing Then
                        Return False
                    End If
                    array(CInt(item.UniqueNo)).Entry2 = CType(item.ent, Object())(1)
                End If
            Next
            Return True
        Catch
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Adds one MatchResult per non-seed pack, round by round, with floor = round + lastfloor. With
    ''' lastfloor 5, round-1 matches land on floor 6. An exception, such as a null entry reaching
    ''' GetMatchResultType, returns False, but records already added stay in MatchResults.
    ''' </summary>
    Public Function CreateMatchResult() As Boolean
        Try
            Dim ent1 As Object = Nothing
            Dim ent1type As MatchResult.MatchResultType
            Dim ent2 As Object = Nothing
            Dim ent2type As MatchResult.MatchResultType
            For i = 1 To PacksCollection.Count
                Dim packs = CType(PacksCollection(CStr(i)), Object())
                For idx = 0 To packs.Length - 1
                    Dim pack As PackResult = CType(packs(idx), PackResult)
                    ' Seed packs create no match, because their single entry passes straight to
                    ' the next round.
                    If Not pack.seed Then
                        ent1type = GetMatchResultType(pack.Entry1, ent1)
                        ent2type = GetMatchResultType(pack.Entry2, ent2)
                        Dim key As String = TimeTableMain.MatchResults.Add(ec.key, pack.GameNo, ent1, ent1type, ent2, ent2type, i + lastfloor, setnum, False)
                        ' In the last round, and only when it holds more than one pack, the pack
                        ' at index 0 gets PreviousIsWin False. A single-pack last round keeps the
                        ' default.
                        If i = PacksCollection.Count AndAlso packs.Length > 1 AndAlso idx = 0 Then
                            TimeTableMain.MatchResults.Item(key).PreviousIsWin = False
                        End If
                    End If
                Next

            Next

            Return True
        Catch
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Turns a pack entry into the value and kind stored on a MatchResult. A non-seed PackResult
    ''' becomes a reference to its GameNo. A seed PackResult is skipped by recursing into its
    ''' Entry1, so a chain of seeds resolves to the first non-seed pack or plain value. A numeric
    ''' plain value is an Entrant, and any other is a LeagueWinner. Every path assigns oEnt.
    ''' </summary>
    Private Function GetMatchResultType(ByVal iEnt As Object, ByRef oEnt As Object) As MatchResult.MatchResultType
        If iEnt.GetType().Name = "PackResult" Then
            If CType(iEnt, PackResult).seed Then
                Return GetMatchResultType(CType(iEnt, PackResult).Entry1, oEnt)
            End If
            oEnt = CType(iEnt, PackResult).GameNo
            Return MatchResult.MatchResultType.GameNo
        Else
            oEnt = iEnt
            If IsNumeric(iEnt) Then
                Return MatchResult.MatchResultType.Entrant
            Else
                Return MatchResult.MatchResultType.LeagueWinner
            End If
        End If
    End Function

End Class
''' <summary>
''' Exposes the inherited ent1/ent2 slots so SetTornament and CreateMatchResult can read and write
''' them.
''' </summary>
Public Class PackResult : Inherits PackBase
    Public Property Entry1 As Object
        Get
            Return ent1
        End Get
        Set(value As Object)
            ent1 = value
        End Set
    End Property
    Public Property Entry2 As Object
        Get
            Return ent2
        End Get
        Set(value As Object)
            ent2 = value
        End Set
    End Property

End Class
''' <summary>
''' Per-class result of CheckExistedTimeTable. floor is how far timetabling has reached, and block
''' becomes True when the class has floor-0 slots and none of its checks failed.
''' </summary>
Public Class ClassGames
    Public key As String
    Public block As Boolean
    Public floor As Integer
    Sub New(ByVal k As String, ByVal b As Boolean, ByVal f As Integer)
        key = k
        block = b
        floor = f
    End Sub
End Class

Module TimeTableMain
    Public MatchResults As New MatchResultCollection
    Public TimeTableList As New TimeTableCollection
    Sub Main()
        ' The first command-line argument must name an existing event directory, otherwise the
        ' program exits without a message.
        If Environment.GetCommandLineArgs.Length <= 1 Then Exit Sub
        EventDir = Environment.GetCommandLineArgs(1)
        If Not IO.Directory.Exists(EventDir) Then
            Exit Sub
        End If
        GetConfig()
        GetLeagueOrder()
        ' Entrants are read before event classes because the class reader takes them. MatchResults
        ' gets the classes before the pairing checks use it.
        SettingCommon.Entrants.ReadConfig("")
        SettingCommon.EventClasses.ReadConfig(SettingCommon.Entrants, "")
        MatchResults.EventClasses = SettingCommon.EventClasses
        SettingCommon.GamePair.ReadConfig()
        If Not SettingCommon.GamePair.CheckGamePair(SettingCommon.EventClasses) Then Exit Sub
        Dim msg As String
        ' The collection is cleared before the per-class checks that receive it and is written
        ' only after every class passes. One undecided pairing exits before WriteConfig.
        MatchResults.Clear()
        For Each cls As EventClass In SettingCommon.EventClasses.Values(False, 0)
            Dim checker As New GamePairCheck(cls, MatchResults)
            If Not checker.Check Then
                msg = cls.EventName & "の組合せ"
                ' Type 1 adds the final-tournament suffix and type 2 the final-league suffix. Any
                ' other type names only the class.
                If checker.Type = 1 Then
                    msg = msg & "(決勝トーナメント)"
                ElseIf checker.Type = 2 Then
                    msg = msg & "(決勝リーグ)"
                End If
                MessageDialog.ShowDialog(msg & "が決まっていません")
                Exit Sub
            End If
        Next
        MatchResults.WriteConfig()
        TimeTableList.ReadConfig(SettingCommon.EventClasses, "")
        Try
            Dim g As New GymSelect
            ' Cancelling the gym choice ends the program without opening the editor.
            If g.ShowDialog() <> DialogResult.OK Then Exit Sub
            Dim t As New TimeTableManage
            ' Run rather than ShowDialog: under Mono a modal form refuses input to the class window
            ' (TimeTableInfo) that it owns.
            Windows.Forms.Application.Run(t)
        Catch ex As Exception
            [Log]("Error: " & ex.Message, PathToName(Windows.Forms.Application.ExecutablePath, True), True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Keys are split on '-' and their first part names the class. A class is collected in
    ''' countdelstr when a slot's floor changed, its match vanished or is NoHold, or a floor or
    ''' block is only partly scheduled. All of that class's slots are then blanked before the lists
    ''' replace MainList and SubList.
    ''' </summary>
    Public Function CheckExistedTimeTable() As ClassGames()
        ' Flag 0 means a floor is partly scheduled, 1 a floor changed or a block is partly
        ' scheduled, and 2 a match is gone or NoHold. Any one of them triggers the warning and the
        ' blanking.
        Dim countdel As Boolean() = {False, False, False}
        Dim countdelstr As New HashSet(Of String)
        Dim value As List(Of KeyValuePair(Of String, Integer))
        Dim tlist() As List(Of KeyValuePair(Of String, Integer)) = {Nothing, Nothing}
        Dim ne As Integer
        Dim classGameList As New Dictionary(Of String, ClassGames)

        For i = 1 To 2
            value = New List(Of KeyValuePair(Of String, Integer))
            For Each item In TimeTableList.List(i)
                ' Empty slots are kept so every slot keeps its position.
                If item.Key = "" Then
                    value.Add(item)
                Else
                    If MatchResults.ContainsKey(item.Key) AndAlso Not MatchResults.Item(item.Key).NoHold Then
                        ' A slot with a positive floor that differs from the match's floor takes
                        ' the new floor, yet its class is still marked for blanking.
                        If item.Value > 0 AndAlso item.Value <> MatchResults.Item(item.Key).floor Then
                            item = New KeyValuePair(Of String, Integer)(item.Key, MatchResults.Item(item.Key).floor)
                            countdel(1) = True
                            Dim keys As String() = item.Key.Split(New Char() {"-"c})
                            If Not countdelstr.Contains(keys(0)) Then
                                countdelstr.Add(keys(0))
                            End If
                        End If
                        value.Add(item)
                    Else
                        ' A slot whose match is missing or NoHold becomes the empty marker ("",
                        ' -1).
                        value.Add(New KeyValuePair(Of String, Integer)("", -1))
                        countdel(2) = True
                        Dim keys As String() = item.Key.Split(New Char() {"-"c})
                        If Not countdelstr.Contains(keys(0)) Then
                            countdelstr.Add(keys(0))
                        End If

                    End If
                End If
            Next
            tlist(i - 1) = value
        Next

        For Each eClass In SettingCommon.EventClasses.Values(False, 0)
            With eClass
                ne = 0
                Dim j As Integer = 1
                ' Walks floors from 1 upward until the True view of MatchResultInClass finds no
                ' match on floor j. Floors without slots are passed over. Example: floor 1 has 2
                ' matches and 2 slots, so ne = 1. Floor 2 has 3 matches and 1 slot, so the class
                ' is marked and the walk stops.
                Do
                    Dim matches = MatchResults.MatchResultInClass(.key, j, False)
                    If MatchResults.MatchResultInClass(.key, j, True).Count = 0 Then
                        Exit Do
                    End If

                    Dim items = tlist(0).Where(Function(pred) pred.Key.Split(New Char() {"-"c})(0) = .key AndAlso pred.Value = j).Concat(tlist(1).Where(Function(pred) pred.Key.Split(New Char() {"-"c})(0) = .key AndAlso pred.Value = j))

                    If items.Count > 0 Then

                        If items.Count <> matches.Count Then
                            countdel(0) = True
                            If Not countdelstr.Contains(.key) Then
                                countdelstr.Add(.key)
                            End If
                            Exit Do
                        End If

                        ne = j

                    End If

                    j = j + 1
                Loop
                If Not countdelstr.Contains(.key) Then
                    ' Only classes not yet marked get an entry here, with block False.
                    classGameList.Add(.key, New ClassGames(.key, False, ne))

                End If
            End With
        Next

        For Each eClass In SettingCommon.EventClasses.Values(False, 0)
            With eClass
                Dim items = tlist(0).Where(Function(pred) pred.Key.Split(New Char() {"-"c})(0) = .key AndAlso pred.Value = 0).Concat(tlist(1).Where(Function(pred) pred.Key.Split(New Char() {"-"c})(0) = .key AndAlso pred.Value = 0))

                If items.Count <> 0 Then

                    ' Three-part keys at floor 0 are grouped by their middle part. ne counts
                    ' groups in order while each is fully scheduled, and the first group without
                    ' slots ends the count. With 4, 4 and 3 matches against 4, 4 and 0 slots, ne =
                    ' 2. A partly scheduled group marks the class.
                    With MatchResults.MatchResultInClass(.key, 0, False).Where(Function(pred) pred.Key.Split(New Char() {"-"c}).Length = 3)
                        Dim grouped = .GroupBy(Function(pred) pred.Key.Split(New Char() {"-"c})(1))

                        ne = 0

                        For Each gmatch In grouped
                            Dim gitems = items.Where(Function(pred) pred.Key.Split(New Char() {"-"c})(1) = gmatch.Key)
                            If gitems.Count > 0 AndAlso gitems.Count <> gmatch.Count Then
                                countdel(1) = True
                                If Not countdelstr.Contains(eClass.key) Then
                                    countdelstr.Add(eClass.key)
                                End If
                                Exit For
                            ElseIf gitems.Count = 0 Then
                                Exit For
                            Else
                                ne = ne + 1
                            End If
                        Next


                    End With

                    ' League classes also check their two-part keys at floor 0. If all of them are
                    ' scheduled, ne goes up by one. If only some are, the class is marked.
                    If .PlayMethod = EventClass.PMType.LeagueLeague OrElse .PlayMethod = EventClass.PMType.League Then
                        With MatchResults.MatchResultInClass(.key, 0, False).Where(Function(pred) pred.Key.Split(New Char() {"-"c}).Length = 2)
                            Dim gitems = items.Where(Function(pred) pred.Key.Split(New Char() {"-"c}).Length = 2)
                            If gitems.Count > 0 Then
                                If gitems.Count <> .Count Then
                                    countdel(1) = True
                                    If Not countdelstr.Contains(eClass.key) Then
                                        countdelstr.Add(eClass.key)
                                    End If
                                Else
                                    ne = ne + 1
                                End If

                            End If

                        End With

                    End If

                    If Not countdelstr.Contains(.key) Then
                        classGameList(.key).block = True
                        If classGameList.ContainsKey(.key) Then
                            ' For league-then-tournament classes with a recorded floor, the gap to
                            ' the lowest two-part slot value is kept. Recorded 5 with lowest 3
                            ' gives offset 2, and ne 2 then gives 2 + 2 + 1 = 5. With no two-part
                            ' slots, the lowest value defaults to 0.
                            If .PlayMethod = EventClass.PMType.LeageTornament AndAlso classGameList(.key).floor > 0 Then
                                Dim its = tlist(0).Where(Function(pred) pred.Key.Split(New Char() {"-"c})(0) = .key AndAlso pred.Key.Split(New Char() {"-"c}).Length = 2).Concat(tlist(1).Where(Function(pred) pred.Key.Split(New Char() {"-"c})(0) = .key AndAlso pred.Key.Split(New Char() {"-"c}).Length = 2))
                                Dim offset As Integer = classGameList(.key).floor - its.OrderBy(Function(pred) pred.Value).ElementAtOrDefault(0).Value
                                classGameList(.key).floor = ne + offset + 1
                            ElseIf classGameList(.key).floor < ne Then
                                classGameList(.key).floor = ne
                            End If
                        Else

                            classGameList.Add(.key, New ClassGames(.key, True, ne))
                        End If
                    End If

                End If
            End With

        Next

        ' Every slot in either list whose class part is marked becomes the empty marker.
        If countdel(0) Or countdel(1) Or countdel(2) Then
            MessageDialog.ShowDialog("タイムテーブルの作成が完了してない種目があります")
            For i = 0 To 1
                For n = 0 To tlist(i).Count - 1
                    Dim keys As String() = tlist(i)(n).Key.Split(New Char() {"-"c})
                    If keys.Length > 0 AndAlso countdelstr.Contains(keys(0)) Then
                        tlist(i)(n) = New KeyValuePair(Of String, Integer)("", -1)
                    End If
                Next
            Next

        End If

        ' The reconciled lists replace the stored ones, and the temporary lists are then emptied.
        If tlist(0) IsNot Nothing Then
            TimeTableList.MainList = tlist(0).ToArray()
            tlist(0).Clear()
        End If

        If tlist(1) IsNot Nothing Then
            TimeTableList.SubList = tlist(1).ToArray()
            tlist(1).Clear()
        End If

        ' Classes marked during the first pass have no entry.
        Return classGameList.Values.ToArray()

    End Function

End Module
