' Tracks which games must be held back because a member of one event class shares a key string
' with a player in another class's game whose status is NotStart, CantInput or PostPone.
' PostPoneGame switches that hold on or off. AddPostPone builds, per class, a map from each shared
' key to the game numbers it blocks, and registers every block in a reference-counted game list
' shared by all classes. ReleasePostPone later undoes the blocks tied to the players of a given
' game. A game is reported released only when its count falls to zero, and RemovePostPoneFlag
' drops a count outright without raising the event.
Imports EventManage

Public Class PostPoneList
    ''' <summary>
    ''' Raised with True each time a game gains a block, so it can fire True more than once for one
    ''' game; raised with False only when the game's last block is released.
    ''' </summary>
    Public Event PostPoneGame(gameno As String, blPostPone As Boolean)
    ''' <summary>
    ''' Keyed by class, holding the list built by AddPostPone; ReleasePostPone removes the entry
    ''' once no keys remain in it.
    ''' </summary>
    Private d As New Dictionary(Of String, PostPonePlayerList)
    ''' <summary>
    ''' Shared across classes, so a game blocked from two classes stays held until both have
    ''' released it.
    ''' </summary>
    Private ppgl As New PostPoneGameList
    Public Sub AddPostPone(classname As String)
        ' Calling again for the same class first undoes its earlier blocks, so counts are not
        ' doubled and the d.Add at the end does not meet an existing key.
        If d.ContainsKey(classname) Then
            For Each kvp As KeyValuePair(Of String, List(Of String)) In d(classname).Items
                For Each gameno As String In kvp.Value
                    If ppgl.Remove(gameno) Then
                        RaiseEvent PostPoneGame(gameno, False)
                    End If
                Next
            Next
            ' Clearing must come after the loop, because the lists being cleared are the ones just
            ' iterated.
            d(classname).Items.Clear()
            d.Remove(classname)
        End If

        Dim ppal As New PostPonePlayerList
        For Each RefNo As Long In EventClasses(classname).Member
            ' Only members for which IsGameExist(1, GamePair, classname, RefNo) holds can block
            ' games in other classes.
            If MatchResults.IsGameExist(1, GamePair, classname, RefNo) Then
                For Each ec As EventClass In EventClasses.Values(False, 2)
                    If ec.key <> classname Then
                        For Each mrkvp As KeyValuePair(Of String, MatchResult) In MatchResults.MatchResultInClass(ec.key, 0, False)

                            Dim ids() As Long = {MatchResults.GetPlayers(mrkvp.Key, 0, True), MatchResults.GetPlayers(mrkvp.Key, 1, True)}
                            For i As Integer = 0 To 1
                                ' A zero id means the slot has no player, so it is skipped.
                                If ids(i) <> 0 Then
                                    Select Case MatchResults.GetGameStat(mrkvp.Key)
                                        Case MatchResult.GameStatus.NotStart,
                                                MatchResult.GameStatus.CantInput,
                                                MatchResult.GameStatus.PostPone
                                            For j As Integer = 1 To 2
                                                For k As Integer = 1 To 2
                                                    ' Each of the member's two key strings (j = 1, 2) is
                                                    ' compared with each of the player's two (k = 1, 2),
                                                    ' and empty strings never match. For example, if
                                                    ' both players of one game match, the game is added
                                                    ' twice and its count becomes 2.
                                                    If Entrants(RefNo).Value(j)(0) <> "" AndAlso
                                                        Entrants(RefNo).Value(j)(0) = Entrants(ids(i)).Value(k)(0) Then
                                                        ppal.Add(Entrants(RefNo).Value(j)(0), mrkvp.Key)
                                                        ppgl.Add(mrkvp.Key)
                                                        RaiseEvent PostPoneGame(mrkvp.Key, True)
                                                    End If
                                                Next
                                            Next
                                    End Select
                                End If
                            Next
                        Next
                    End If
                Next
            End If
        Next
        d.Add(classname, ppal)
    End Sub
    Public Sub ReleasePostPone(gameno As String)
        ' The game number is split on "-", and the first part is always used as the class key.
        Dim sp() As String = gameno.Split(New Char() {CType("-", Char)})
        Dim ppcall As PostPonePlayerList
        Dim ids() As Long
        If d.ContainsKey(sp(0)) Then
            ppcall = d(sp(0))
            ' A three-part number whose middle part is not "@", in a class not played as League,
            ' names a league group. Every id in group sp(1) is then checked instead of only the
            ' game's two players.
            If sp.Length = 3 AndAlso sp(1) <> "@" AndAlso
                EventClasses(sp(0)).PlayMethod <> EventClass.PMType.League Then
                Dim gpl As GamePairLeague = GamePair.GetList(sp(0), EventManage.EventClass.PMType.League)
                ReDim ids(CType(gpl(sp(1)).Items.Count - 1, Integer))
                For i As Integer = 0 To ids.Length - 1
                    ids(i) = CType(gpl(sp(1)).Items(i), Long)
                Next
            Else
                ids = {MatchResults.GetPlayers(gameno, 0, True), MatchResults.GetPlayers(gameno, 1, True)}
            End If
            For i As Integer = 0 To ids.Length - 1
                ' Blocks are released only for players for whom IsGameExist(1, ...) is now false.
                If ids(i) <> 0 AndAlso Not MatchResults.IsGameExist(1, GamePair, sp(0), ids(i)) Then
                    For j As Integer = 1 To 2
                        Dim key As String
                        key = Entrants(ids(i)).Value(j)(0)
                        If ppcall.ContainsKey(key) Then
                            For Each gno As String In ppcall.Item(key)
                                ' Remove returns True only at zero, so a game held through several
                                ' keys stays postponed until the last of them is released.
                                If ppgl.Remove(gno) Then
                                    RaiseEvent PostPoneGame(gno, False)
                                End If
                            Next
                            ' This must follow the loop, because Remove clears the very list the
                            ' loop reads.
                            ppcall.Remove(key)
                        End If
                    Next
                End If
            Next
            If ppcall.Count = 0 Then
                d.Remove(sp(0))
            End If
        End If
    End Sub
    Public Sub RemovePostPoneFlag(gameno As String)
        ' Drops the whole count without raising PostPoneGame. d still lists the game, so later
        ' Remove calls for it return False and no release event follows.
        ppgl.ForceRemove(gameno)
    End Sub
    ''' <summary>
    ''' Maps each shared key string to the game numbers it blocks, and a list may hold the same game
    ''' more than once.
    ''' </summary>
    Private Class PostPonePlayerList
        Private Value As New Dictionary(Of String, List(Of String))
        Default Public ReadOnly Property Item(key As String) As List(Of String)
            Get
                If Value.ContainsKey(key) Then
                    Return Value(key)
                Else
                    ' Unknown keys give Nothing, so callers check ContainsKey first, as
                    ' ReleasePostPone does.
                    Return Nothing
                End If
            End Get
        End Property
        Public ReadOnly Property Items As Dictionary(Of String, List(Of String))
            Get
                Return Value
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return Value.Count
            End Get
        End Property
        Public ReadOnly Property ContainsKey(Name As String)
            Get
                Return Value.ContainsKey(Name)
            End Get
        End Property
        Public Sub Add(Name As String, gameno As String)
            If Value.ContainsKey(Name) = False Then
                Dim games As New List(Of String)
                games.Add(gameno)
                Value.Add(Name, games)
            Else
                Value(Name).Add(gameno)
            End If
        End Sub

        Public Sub Remove(Name As String)
            If Value.ContainsKey(Name) Then
                ' Clearing empties the list for any caller still holding it from Item.
                Value(Name).Clear()
                Value.Remove(Name)
            End If
        End Sub
    End Class
    Private Class PostPoneGameList
        Private Value As New Dictionary(Of String, Integer)
        Public Sub Add(gameno As String)
            If Value.ContainsKey(gameno) Then
                Value(gameno) += 1
            Else
                Value.Add(gameno, 1)
            End If
        End Sub
        ''' <summary>
        ''' If the count is 2, the first call leaves 1 and returns False, and the second deletes the
        ''' entry and returns True. An unknown game returns False.
        ''' </summary>
        Public Function Remove(gameno As String) As Boolean
            If Value.ContainsKey(gameno) Then
                Value(gameno) -= 1
                If Value(gameno) = 0 Then
                    Value.Remove(gameno)
                    Return True
                End If
            End If
            Return False
        End Function


        Public Sub ForceRemove(gameno As String)
            If Value.ContainsKey(gameno) Then
                Value.Remove(gameno)
            End If
        End Sub
    End Class

End Class
