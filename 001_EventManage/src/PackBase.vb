' Holds one match slot of a bracket: its unique index, its game number, and either two seed ranks
' or two entrants, filled through one of two SetPack overloads.
Option Strict On

Public Class PackBase
    Implements IPack
    Protected ent1 As Object = Nothing, ent2 As Object = Nothing
    Private lGameNo As Long = 0, lUniqueNo As Long = -1
    Private blSeed As Boolean = False
    Protected rank1 As Long = 0, rank2 As Long = 0

    Public ReadOnly Property GameNo() As Long Implements IPack.GameNo
        Get
            Return lGameNo
        End Get
    End Property

    Public ReadOnly Property UniqueNo() As Long Implements IPack.UniqueNo
        Get
            Return lUniqueNo
        End Get
    End Property

    Public ReadOnly Property seed() As Boolean Implements IPack.seed
        Get
            Return blSeed
        End Get
    End Property

    Public Function SetPack(ByVal u As Long, ByVal g As Long, ByVal r1 As Long, ByVal r2 As Long) As Boolean Implements IPack.SetPack
        lUniqueNo = u
        ' A zero rank is an empty slot, so the pack becomes a seed: the other rank goes to rank1,
        ' rank2 and GameNo stay 0, and True is returned so callers can skip it when numbering
        ' games.
        If (r1 = 0) Or (r2 = 0) Then
            blSeed = True
            rank1 = CType(IIf((r1 <> 0), r1, r2), Long)
        Else
            lGameNo = g
            rank1 = r1
            rank2 = r2
        End If
        Return blSeed
    End Function

    Public Sub SetPack(ByVal u As Long, ByVal g As Long, ByVal p1 As Object, ByVal p2 As Object) Implements IPack.SetPack
        lUniqueNo = u
        lGameNo = g
        ent1 = p1
        ent2 = p2
    End Sub
End Class
