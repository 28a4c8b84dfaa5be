' Builds a knockout bracket for an event class and turns it into match result records.
' SetTornament first places entrants from the stored pairing list into the first-level packs.
' CreateMatchResult then walks every level in order and registers one match for each pack that is
' not a seed, using GetMatchResultType to decide what each side refers to. When the bracket
' follows a league stage, its floor numbers are shifted past the league's floors.
Imports EventClassResult
Public Class TornamentResult
    Inherits TornamentBase(Of PackResult)
    Dim ec As EventClass
    Dim lastfloor As Integer
    Dim setnum As Integer

    Sub New(cls As EventClass, pml As PM_League)
        ' The bracket size is the smaller of member count and finalist count, and the bronze flag
        ' comes from the first tournament setting.
        MyBase.New(CInt(IIf(cls.MemberCount < pml.getFinalistCount(), cls.MemberCount, pml.getFinalistCount())), CBool(IIf(CType(cls.pm(0), PM_Tornament).type = PM_Tornament.TornamentType.Bronze, True, False)))
        lastfloor = 0
        ec = cls
        setnum = CType(cls.pm(0), PM_Tornament).games
        Dim n As Integer = pml.MaxEntries
        ' The offset is the number of pairings among n entries divided by the games that fit on
        ' one floor. For n=5: (25-5)/2=10, floor(5/2)=2, so 10/2 gives 5 floors. For n=4: 6/2
        ' gives 3.
        lastfloor = CInt(Math.Ceiling(((n * n) - n) / 2 / Math.Floor(n / 2)))
    End Sub

    Sub New(cls As EventClass)
        ' This is the tournament-only case, so lastfloor stays 0 and floors start at 1.
        MyBase.New(CInt(cls.MemberCount), CBool(IIf(CType(cls.pm, PM_Tornament).type = PM_Tornament.TornamentType.Bronze, True, False)))
        lastfloor = 0
        ec = cls
        setnum = CType(cls.pm, PM_Tornament).games
    End Sub

    Public Function SetTornament() As Boolean
        Dim rs As GamePairTornament = CType(EventClassResult.EventClassResult.GamePair.GetList(ec.key, EventClass.PMType.Tornament), GamePairTornament)
        If rs Is Nothing Then Return False

        ' Level "1" is filled by each pair's UniqueNo. It returns False on the first missing
        ' entrant, and packs already filled stay filled.
        Dim gnos As Object() = CType(PacksCollection("1"), Object())
        For Each r As GamePairTornamentPack In rs.Items
            If CType(r.ent, Object())(0) Is Nothing Then Return False
            gnos(r.UniqueNo).Entry1 = CType(r.ent, Object())(0)
            ' A seed pack takes only Entry1.
            If Not gnos(r.UniqueNo).seed Then
                If CType(r.ent, Object())(1) Is Nothing Then Return False
                gnos(r.UniqueNo).Entry2 = CType(r.ent, Object())(1)
            End If
        Next
        Return True
    End Function

    Public Sub CreateMatchResult()
        Dim key As String
        Dim iEnt, oEnt As Object
        Dim iEntType, oEntType As MatchResult.MatchResultType
        iEnt = Nothing
        oEnt = Nothing
        For pno As Integer = 1 To PacksCollection.Count
            For i As Integer = 0 To PacksCollection(pno.ToString).Length - 1
                Dim pt As PackResult = CType(PacksCollection(pno.ToString)(i), PackResult)
                If Not pt.seed Then
                    iEntType = GetMatchResultType(pt.Entry1, iEnt)
                    oEntType = GetMatchResultType(pt.Entry2, oEnt)
                    ' The floor is the level number plus the league offset, so level 1 after a
                    ' five-floor league is floor 6.
                    key = EventClassResult.EventClassResult.MatchResults.Add(ec.key, pt.GameNo, iEnt, iEntType, oEnt, oEntType, pno + lastfloor, setnum, False)
                    ' In the last level, when it holds more than one pack, the first pack is
                    ' marked PreviousIsWin = False.
                    If pno = PacksCollection.Count AndAlso PacksCollection(pno.ToString).Length > 1 AndAlso i = 0 Then
                        EventClassResult.EventClassResult.MatchResults.Item(key).PreviousIsWin = False
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' A seed pack is followed recursively through its Entry1. A non-seed pack yields its GameNo, a
    ''' number yields an Entrant, and anything else yields a LeagueWinner. Example: a seed pack
    ''' holding 7 gives Entrant with oEnt=7.
    ''' </summary>
    Private Function GetMatchResultType(iEnt As Object, ByRef oEnt As Object) As MatchResult.MatchResultType
        If iEnt.GetType().Name = "PackResult" Then
            If CType(iEnt, PackResult).seed Then
                Return GetMatchResultType(CType(iEnt, PackResult).Entry1, oEnt)
            Else
                oEnt = CType(iEnt, PackResult).GameNo
                Return MatchResult.MatchResultType.GameNo
            End If
        ElseIf IsNumeric(iEnt) Then
            oEnt = iEnt
            Return MatchResult.MatchResultType.Entrant
        Else
            oEnt = iEnt
            Return MatchResult.MatchResultType.LeagueWinner
        End If
    End Function
End Class

Public Class PackResult
    Inherits PackBase
    ''' <summary>
    ''' Shadows lets the base fields hold any Object, such as a pack, a number or another value.
    ''' </summary>
    Public Shadows Property Entry1 As Object
        Get
            Return ent1
        End Get
        Set(value As Object)
            ent1 = value
        End Set
    End Property

    Public Shadows Property Entry2 As Object
        Get
            Return ent2
        End Get
        Set(value As Object)
            ent2 = value
        End Set
    End Property
End Class
