''' <summary>
''' トーナメント対戦表(仮)
''' </summary>
Public Class TornamentBase(Of T As {New})
    ''' <summary>
    ''' Number of real entrants. Seed numbers above it become byes.
    ''' </summary>
    Protected count As Integer
    ''' <summary>
    ''' Bracket slots in first-round order, where positions 2k and 2k+1 meet. A 0 marks a bye.
    ''' </summary>
    Protected RankArray() As Integer                                        ' 上位から順に並んだメンバーのリスト
    ''' <summary>
    ''' Holds one IPack array per round, keyed "1", "2" and so on, starting from the first round.
    ''' </summary>
    Protected PacksCollection As New Collection
    Private blBronz As Boolean = False

    ''' <summary>
    ''' Builds the bracket in order: seeding, then the first round, then each later round until
    ''' CreateNextPacks returns False. Any exception is rethrown wrapped, with the same message.
    ''' </summary>
    Public Sub New(ByVal num As Integer, ByVal bronz As Boolean)
        Try
            count = num
            blBronz = bronz
            CreateRankOrder()   ' シード順でソートした表ができる
            Dim GameNoCount As Integer = CreateFirstPacks()
            Dim psc As Integer = 1
            ' psc is the round that was just built. GameNoCount carries the next game number
            ' across rounds by reference.
            While CreateNextPacks(psc, GameNoCount) = True
                psc += 1
            End While
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' 指定された階数の最後のゲーム番号
    ''' </summary>
    ''' <param name="r">rank</param>
    Default Public ReadOnly Property Games(ByVal r As Integer) As Integer
        Get
            Try
                ' r counts back from the last round: r = 1 gives the last stored round and r = 2
                ' the one before it. Any value outside the stored rounds returns 0.
                Dim num As Integer = PacksCollection.Count - (r - 1)
                If num < 1 OrElse num > PacksCollection.Count Then
                    Return 0
                Else
                    Dim Packs() As IPack = CType(PacksCollection(CStr(num)), IPack())
                    Return CInt(Packs(Packs.Length - 1).GameNo)
                End If
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Sizes RankArray to the smallest power of two that is at least count, with a minimum of 2,
    ''' and places seeds 1 to slots in order. For example, with count = 3, slots = 4 and the
    ''' placement gives {1, 4, 3, 2}. Seed 4 then becomes 0, so seed 1 gets a bye and seed 3 meets
    ''' seed 2.
    ''' </summary>
    Private Sub CreateRankOrder()
        Try
            '2の乗数分だけ確保
            Dim slots As Integer = 2
            While count > slots
                slots *= 2
            End While
            ReDim RankArray(0 To slots - 1)
            Array.Clear(RankArray, 0, slots)
            For ix As Integer = 1 To slots
                SetRankToArray(RankArray, 0, slots - 1, ix, True)
            Next
            For ix As Integer = 0 To slots - 1
                If RankArray(ix) > count Then RankArray(ix) = 0
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Recursively halves ar(start..end_) until one slot is left, then stores rank there. The half
    ''' with fewer filled slots wins. When the counts are equal, the half whose largest seed is
    ''' higher wins, and on a full tie low picks the left half. With 4 slots, seed 1 lands at 0,
    ''' seed 2 at 3, seed 3 at 2 and seed 4 at 1.
    ''' </summary>
    Private Sub SetRankToArray(ByVal ar() As Integer, ByVal start As Integer, ByVal end_ As Integer, ByVal rank As Integer, ByVal low As Boolean)
        Try
            If start = end_ Then
                ar(start) = rank
                Exit Sub
            End If
            Dim ix As Integer
            Dim s1 As Integer = start
            ' Start of the right half. The division is exact because the range lengths are powers
            ' of two.
            Dim e1 As Integer = CInt((end_ - start + 1) / 2 + s1)
            Dim s2 As Integer = e1 - 1
            Dim e2 As Integer = end_
            Dim max1 As Integer = ar(s1)
            Dim max2 As Integer = ar(e1)
            Dim num1 As Integer = 0
            Dim num2 As Integer = 0
            For ix = s1 To s2
                If max1 < ar(ix) Then max1 = ar(ix)
                If ar(ix) > 0 Then num1 += 1
            Next
            For ix = e1 To e2
                If max2 < ar(ix) Then max2 = ar(ix)
                If ar(ix) > 0 Then num2 += 1
            Next
            If num1 > num2 Then
                SetRankToArray(ar, e1, e2, rank, False)
            ElseIf num1 < num2 Then
                SetRankToArray(ar, s1, s2, rank, True)
            ElseIf max1 > max2 Then
                SetRankToArray(ar, s1, s2, rank, True)
            ElseIf max1 < max2 Then
                SetRankToArray(ar, e1, e2, rank, False)
            ElseIf low Then
                SetRankToArray(ar, s1, s2, rank, True)
            Else
                SetRankToArray(ar, e1, e2, rank, False)
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Creates one T for each pair of slots and stores it as IPack, so T must be convertible to
    ''' IPack. Packcount starts at 1 and advances only when SetPack returns False. Its final value
    ''' is returned as the next game number.
    ''' </summary>
    Private Function CreateFirstPacks() As Integer
        Try
            '初期セット
            Dim packs(CInt(RankArray.Length / 2 - 1)) As IPack
            Dim Packcount As Integer = 1
            For ix As Integer = 0 To CInt(RankArray.Length / 2 - 1)
                packs(ix) = New T
                If packs(ix).SetPack(ix, Packcount, RankArray(ix * 2), RankArray(ix * 2 + 1)) = False _
                                               Then Packcount += 1
            Next
            PacksCollection.Add(packs, CStr(1))
            Return Packcount
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Function
    Private Function CreateNextPacks(ByVal floor As Integer, ByRef gameno As Integer) As Boolean
        Try
            Dim pre() As IPack = CType(PacksCollection(CStr(floor)), IPack())
            ' A round with a single pack is the final, so construction stops.
            If pre.Length <= 1 Then Return False
            ' 通常最後(pre.Length - 1)の要素がブロンズマッチ
            ' 括弧内の値はブロンズマッチの折り返し要素数
            Dim limit As Integer = CType(IIf(pre.Length = 2 AndAlso blBronz, 1, pre.Length / 2 - 1), Integer)
            Dim nxt(limit) As IPack
            ' UniqueNo continues from the last pack of the previous round, so the numbers stay
            ' unique across all rounds.
            Dim offset As Integer = CType(pre(pre.Length - 1).UniqueNo + 1, Integer)

            For ix As Integer = 0 To limit
                ' 括弧内の値はブロンズマッチ時の折り返し要素番号
                Dim index As Integer = CType(IIf(pre.Length = 2 AndAlso blBronz, 0, ix * 2), Integer)
                nxt(ix) = New T
                nxt(ix).SetPack(ix + offset, gameno, pre(index), pre(index + 1))
                gameno += 1
            Next

            PacksCollection.Add(nxt, CStr(floor + 1))
            ' The round holding the final and the bronze match is the last one. Without this
            ' check, its two packs would be paired into a further round. For example, 8 slots
            ' gives rounds of 4, 2 and then 2 packs with a bronze match, or 1 pack without one.
            If pre.Length = 2 AndAlso blBronz Then Return False
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try

    End Function


End Class
