' Describes tournament events and their play formats for an event-management program. EventClass
' holds an event's names, its entrant numbers and a play method, and keeps that method's settings
' in the late-bound pm field: one PM_Tornament or PM_League, or a two-element array of them for
' the combined formats. GameCount reads PlayMethod to decide how to cast pm and then adds up the
' matches those settings produce. TeamGameFormat describes the individual games inside a team
' match as parallel lists indexed by game position.
Option Explicit On

Imports System.Text
Imports Microsoft.VisualBasic.CompilerServices

Public Class EventClass

    Private name, shortname As String
    Public type As Long
    ''' <summary>団体戦の種目のtype(シングルスは1、ダブルスは2)</summary>
    Public Const TYPE_TEAM As Long = 0
    ''' <summary>
    ''' Entrant numbers registered for this event, kept free of duplicates by AddMember.
    ''' </summary>
    Private numbers As List(Of Long)
    Public rallypoint As Boolean
    Public PlayMethod As PMType

    ''' <summary>
    ''' Late-bound settings object. For Tornament it is a PM_Tornament and for League a PM_League.
    ''' For LeageTornament, index 0 must be the tournament and index 1 the league, and for
    ''' LeagueLeague both indexes are leagues, because GameCount indexes it that way.
    ''' </summary>
    Public pm As Object
    Public TeamGame As EventManage.TeamGameFormat = Nothing

    Sub New(ByVal n As String, ByVal s As String, ByVal t As Long)
        name = n
        shortname = s
        type = t
        numbers = New List(Of Long)
        rallypoint = True
        PlayMethod = PMType.none
        pm = Nothing
    End Sub

    Function AddMember(ByVal n As Long) As Boolean
        ' A duplicate number is refused with False rather than added a second time, so MemberCount
        ' counts distinct entrants.
        If numbers.Contains(n) Then
            Return False
        Else
            numbers.Add(n)
            Return True
        End If
    End Function

    Sub RemoveMember(ByVal n As Long)
        ' Removing a number that is not registered does nothing.
        If numbers.Contains(n) Then
            numbers.Remove(n)
        End If
    End Sub

    Sub SetKey(ByVal newkey As String)
        shortname = newkey
    End Sub

    ReadOnly Property MemberCount As Long
        Get
            Return numbers.Count
        End Get
    End Property

    Property EventName As String
        Get
            Return name
        End Get
        Set(value As String)
            name = value
        End Set
    End Property

    ReadOnly Property key As String
        Get
            Return shortname
        End Get
    End Property

    ReadOnly Property Member As List(Of Long)
        Get
            Return numbers
        End Get
    End Property

    ReadOnly Property GameCount() As Long
        Get
            ' Any failure, such as pm not matching PlayMethod, is rethrown as a plain Exception
            ' with the same message and the original as inner exception.
            Try
                If pm Is Nothing Then
                    Return 0
                End If

                Dim cnt As Integer = 0
                Dim lea As PM_League = Nothing
                Dim tor As PM_Tornament = Nothing
                Select Case PlayMethod
                    Case PMType.Tornament
                        tor = CType(pm, PM_Tornament)
                        ' The loop sets i to one more than the number of halvings that bring rank
                        ' down to 1 or below: rank 1 gives 1, rank 4 gives 3, rank 3 gives 3 (3,
                        ' 1.5, 0.75). That value indexes the TornamentBase built for the current
                        ' member count.
                        Dim i As Integer = 1
                        Dim p As Double = tor.rank
                        While p > 1
                            p /= 2 : i += 1
                        End While
                        cnt = (New TornamentBase(Of PackBase)(CInt(MemberCount), IIf(tor.type = PM_Tornament.TornamentType.Bronze, True, False)))(i)
                    Case PMType.League
                        lea = CType(pm, PM_League)
                        For Each b As PM_League.PM_LeagueBlock In lea.block
                            ' A round-robin block of n entries plays n(n-1)/2 matches, so a block
                            ' of 5 adds 10.
                            cnt += CInt((b.entries * b.entries - b.entries) / 2)
                        Next

                    Case PMType.LeageTornament
                        tor = CType(pm(0), PM_Tornament)
                        lea = CType(pm(1), PM_League)
                        For Each b As PM_League.PM_LeagueBlock In lea.block
                            cnt += CInt(((b.entries * b.entries) - b.entries) / 2)
                        Next
                        Dim i As Integer = 1
                        Dim p As Double = tor.rank
                        While p > 1
                            p /= 2 : i += 1
                        End While
                        ' The final tournament is sized by the smaller of the member count and the
                        ' total number of block finalists. Its match count is added to the
                        ' preliminary league matches.
                        Dim tour As New TornamentBase(Of PackBase)(CInt(IIf(MemberCount < lea.getFinalistCount(), MemberCount, lea.getFinalistCount())), IIf(tor.type = PM_Tornament.TornamentType.Bronze, True, False))
                        cnt += tour(i)

                    ' Both stages are leagues, so the match count is the round-robin total of
                    ' every block in pm(1) plus every block in pm(0).
                    Case PMType.LeagueLeague
                        lea = CType(pm(1), PM_League)
                        For Each b As PM_League.PM_LeagueBlock In lea.block
                            cnt += CInt((b.entries * b.entries - b.entries) / 2)
                        Next
                        lea = CType(pm(0), PM_League)
                        For Each b As PM_League.PM_LeagueBlock In lea.block
                            cnt += CInt(((b.entries * b.entries) - b.entries) / 2)
                        Next
                End Select
                Return cnt

            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Get
    End Property

    Function CheckMember(ByVal ent As EntrantCollection, ByVal m As Entrant) As Boolean
        ' Compares by ToString text, not by reference, so an entrant that prints the same as a
        ' registered one counts as already present and False is returned.
        For Each n As Long In numbers
            If ent(n).ToString = m.ToString() Then
                Return False
            End If
        Next
        Return True
    End Function

    Enum PMType
        none = -1
        Tornament = 0
        League = 1
        LeageTornament = 2
        LeagueLeague = 3
    End Enum

    ''' <summary>試合形式の表示名</summary>
    Shared Function PlayMethodString(ByVal t As PMType) As String
        Select Case t
            Case PMType.Tornament : Return "トーナメント"
            Case PMType.League : Return "リーグ戦"
            Case PMType.LeageTornament : Return "予選リーグ・決勝トーナメント"
            Case PMType.LeagueLeague : Return "予選リーグ・決勝リーグ"
        End Select
        ' PMType.none and any unknown value give an empty string.
        Return ""
    End Function
End Class


Public Class PM_Tornament
    Public point As Integer
    Public maxpoint As Integer
    Public games As Integer
    Public type As TornamentType
    Public rank As Integer
    Friend ReadOnly Property PointStr As String
        Get
            ' Formatted as point/maxpoint/games, for example 21/30/3.
            Return point.ToString() + "/" + maxpoint.ToString() + "/" + games.ToString()
        End Get
    End Property
    Public UmpireTwice As Boolean

    Enum TornamentType
        Gold = 0
        Bronze = 1
        Best = 2
    End Enum

End Class

Public Class PM_League
    Public block_initial As String
    Public rank As Integer
    ''' <summary>
    ''' Blocks keyed by block name. Dictionary order decides the order in which block enumerates
    ''' them.
    ''' </summary>
    Private bl As New Dictionary(Of String, PM_LeagueBlock)

    Sub New()
    End Sub

    ReadOnly Property blocks() As Integer
        Get
            Return bl.Values.Count
        End Get
    End Property

    ReadOnly Property block() As Dictionary(Of String, PM_LeagueBlock).ValueCollection
        Get
            Return bl.Values
        End Get
    End Property

    ReadOnly Property block(ByVal key As String) As PM_LeagueBlock
        Get
            ' A missing key yields a fresh default block that is not stored, so lookups never
            ' throw but changes to the returned copy are lost.
            If Not bl.ContainsKey(key) Then
                Return New PM_LeagueBlock()
            End If
            Return bl.Item(key)
        End Get
    End Property

    Default ReadOnly Property Item(ByVal key As String) As PM_LeagueBlock
        Get
            Return block(key)
        End Get
    End Property

    Friend ReadOnly Property PointStr(ByVal key As String) As String
        Get
            ' Unlike block(key), this reads the dictionary directly and throws
            ' KeyNotFoundException for an unknown block name.
            Return bl.Item(key).point.ToString + "/" + bl.Item(key).maxpoint.ToString + "/" + bl.Item(key).games.ToString
        End Get
    End Property

    Sub AddBlock(ByVal name As String, ByVal entries As Integer, ByVal game As Integer, ByVal point As Integer, ByVal maxpoint As Integer, ByVal rank As Integer)
        Dim b As PM_LeagueBlock
        ' PM_LeagueBlock is a structure, so this local value is filled field by field and copied
        ' into the dictionary.
        b.name = name
        b.entries = entries
        b.point = point
        b.maxpoint = maxpoint
        b.games = game
        b.rank = rank
        ' Dictionary.Add throws ArgumentException if a block with the same name already exists.
        bl.Add(name, b)
    End Sub

    ReadOnly Property MaxEntries As Integer
        Get
            ' Enumerable.Max throws InvalidOperationException when no block has been added.
            Return bl.Max(Function(pred) pred.Value.entries)
        End Get
    End Property

    Public Function getFinalistCount() As Integer
        Dim cnt As Integer = 0
        ' Each block's rank is the number of entrants it sends on, so the sum is the size of the
        ' final stage. For example, four blocks with rank 2 give 8.
        For Each v As PM_LeagueBlock In bl.Values
            cnt += v.rank
        Next
        Return cnt
    End Function

    Enum WinnerDecideWayType
        Rate
        Difference
        ManyWin
    End Enum

    Structure PM_LeagueBlock
        Public name As String
        Public entries As Integer
        Public point As Integer
        Public maxpoint As Integer
        Public games As Integer
        Public rank As Integer
    End Structure

    Public WinnerDecideWay As WinnerDecideWayType = WinnerDecideWayType.Rate
End Class

Public Class TeamGameFormat
    ''' <summary>
    ''' The six lists are parallel: index i in each describes the same game, so every add and remove
    ''' must touch all of them together.
    ''' </summary>
    Private lPoint As List(Of Integer) = New List(Of Integer)
    Private lGames As List(Of Integer) = New List(Of Integer)
    Private lMaxPoint As List(Of Integer) = New List(Of Integer)
    Private lGameType As List(Of Integer) = New List(Of Integer)
    Private lGameKind As List(Of String) = New List(Of String)
    Private lGameName As List(Of String) = New List(Of String)

    Private kind As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)

    ReadOnly Property Count() As Integer
        Get
            Return lGameType.Count
        End Get
    End Property

    Function Add(ByVal pt As Integer, ByVal game As Integer, ByVal gt As Integer, ByVal gk As String, ByVal mpt As Integer, Optional ByVal gn As String = "") As Integer
        lPoint.Add(pt)
        lMaxPoint.Add(mpt)
        lGames.Add(game)
        lGameType.Add(gt) : lGameKind.Add(gk)
        Dim s As String = ""
        ' gk picks a one-character prefix. Any kind other than M, W, F or X gives none.
        Select Case gk
            Case "M" : s = "男"
            Case "W", "F" : s = "女"
            Case "X" : s = "混"
            Case Else : s = ""
        End Select
        ' Game type 1 appends one character and any other value appends another, so the label
        ' combines kind and type.
        s &= CType(IIf(gt = 1, "単", "複"), String)
        If kind.ContainsKey(s) Then
            kind(s) += 1
        Else
            kind.Add(s, 1)
        End If
        ' The per-label counter is appended as full-width digits. The first doubles game of a kind
        ' gets 1 and the next of the same label gets 2.
        s &= StrConv(kind(s).ToString, VbStrConv.Wide)
        If gn = "" Then
            gn = s
        End If
        lGameName.Add(gn)
        ' The returned index is the new game's position, valid until an earlier game is removed.
        Return lPoint.Count - 1
    End Function

    Sub Remove(ByVal i As Integer)
        ' An index at or past the end is ignored, which keeps the parallel lists the same length.
        If lPoint.Count > i Then
            lPoint.RemoveAt(i) : lMaxPoint.RemoveAt(i) : lGames.RemoveAt(i)
            lGameType.RemoveAt(i) : lGameKind.RemoveAt(i) : lGameName.RemoveAt(i)
        End If
    End Sub

    Default Property Point(ByVal i As Integer) As Integer
        Get
            ' An index past the end reads as 0 and writes to it are dropped. The other indexed
            ' properties below behave the same way, except that the string ones return "0".
            If lPoint.Count > i Then
                Return lPoint(i)
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            If lPoint.Count > i Then
                lPoint(i) = value
            End If
        End Set
    End Property

    Property MaxPoint(ByVal i As Integer) As Integer
        Get
            If lMaxPoint.Count > i Then
                Return lMaxPoint(i)
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            If lMaxPoint.Count > i Then
                lMaxPoint(i) = value
            End If
        End Set
    End Property

    Property Games(ByVal i As Integer) As Integer
        Get
            If lGames.Count > i Then
                Return lGames(i)
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            If lGames.Count > i Then
                lGames(i) = value
            End If
        End Set
    End Property

    Property GameType(ByVal i As Integer) As Integer
        Get
            If lGameType.Count > i Then
                Return lGameType(i)
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            If lGameType.Count > i Then
                lGameType(i) = value
            End If
        End Set
    End Property

    Property GameKind(ByVal i As Integer) As String
        Get
            If lGameKind.Count > i Then
                Return lGameKind(i)
            End If
            Return CStr(0)
        End Get
        Set(ByVal value As String)
            If lGameKind.Count > i Then
                lGameKind(i) = value
            End If
        End Set
    End Property

    Property GameName(ByVal i As Integer) As String
        Get
            If lGameName.Count > i Then
                Return lGameName(i)
            End If
            Return CStr(0)
        End Get
        Set(ByVal value As String)
            If lGameName.Count > i Then
                lGameName(i) = value
            End If
        End Set
    End Property

    Function Clone() As TeamGameFormat
        Dim tg As New TeamGameFormat()
        For i As Integer = 0 To Count - 1
            ' Re-adding through Add rebuilds the kind counters from scratch while keeping the
            ' existing names, because each name is passed explicitly.
            tg.Add(lPoint(i), lGames(i), lGameType(i), lGameKind(i), lMaxPoint(i), lGameName(i))
        Next
        Return tg
    End Function

    Function GetPointStr(ByVal index As Integer) As String
        ' Unlike the indexed properties, this indexes the lists directly and throws for an
        ' out-of-range index.
        Return lPoint(index).ToString + "/" + lMaxPoint(index).ToString + "/" + lGames(index).ToString
    End Function

    ReadOnly Property DropoutSetPoint() As Integer()
        Get
            Dim cntGames As Integer = 0, cntPoint As Integer = 0
            For i As Integer = 0 To lPoint.Count - 1
                ' Counts the games needed to take a majority in each game, ceil(games/2), and the
                ' points those games carry. For points 21 over 3 games this adds 2 games and 42
                ' points. The array returned is {games, points}.
                cntGames += CInt(Math.Ceiling(lGames(i) / 2))
                cntPoint += CInt(lPoint(i) * Math.Ceiling(lGames(i) / 2))
            Next
            Return {cntGames, cntPoint}
        End Get
    End Property

    Public ReadOnly Property LongestGameName As String
        Get
            Dim max As Integer = 0, name As String = CStr(0)
            For i As Integer = 0 To Count - 1
                ' Length is measured in code page 932 bytes rather than characters. The first name
                ' reaching the largest byte count wins, and "0" is returned when there are no
                ' games.
                Dim l As Integer = Encoding.GetEncoding(932).GetByteCount(lGameName(i))
                If l > max Then
                    max = l
                    name = lGameName(i)
                End If
            Next
            Return name
        End Get
    End Property
End Class
