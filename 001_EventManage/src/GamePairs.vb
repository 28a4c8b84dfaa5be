''' <summary>
''' Holds pairings for league and tournament play. GamePairLeague keys GamePairLeagueBlock objects
''' by block name. Each block keeps its members plus three pieces of state that GamePairLeague reads
''' and writes directly: the game numbers in NoHeld, an Integer-to-Integer order map in gplOrder,
''' and an AutoUmpire flag. GetGameOrder fills the order map with an identity mapping on first use,
''' and NoHeldContains and GetLeagueOrder rely on it. GamePairTornament keeps GamePairTornamentPack
''' entries keyed by UniqueNo, each pairing two entrants.
''' </summary>
Public Class GamePairLeague
    Private gplb As Dictionary(Of String, GamePairLeagueBlock)
    Public Sub New()
        gplb = New Dictionary(Of String, GamePairLeagueBlock)
    End Sub
    ''' <summary>
    ''' A new block name creates a block holding m; a known name appends m to that block's members.
    ''' </summary>
    Public Sub Add(ByVal block As String, ByVal m As Object)
        If gplb.ContainsKey(block) Then
            'exist
            gplb(block).Add(block, m)
        Else
            Dim t As New GamePairLeagueBlock(block, m)
            gplb.Add(block, t)
        End If
    End Sub
    Public ReadOnly Property Items() As Dictionary(Of String, GamePairLeagueBlock).ValueCollection
        Get
            Return gplb.Values
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal key As String) As GamePairLeagueBlock
        Get
            ' Returns Nothing for an unknown block name instead of throwing.
            If gplb.ContainsKey(key) = False Then
                Return Nothing
            End If
            Return gplb.Item(key)
        End Get
    End Property
    Public Sub Clear()
        ' Clears each block's members and NoHeld before dropping the blocks. A block still
        ' referenced elsewhere is left empty.
        For Each v In gplb.Values
            v.Clear()
        Next
        gplb.Clear()
    End Sub
    Public ReadOnly Property Count()
        Get
            Return gplb.Count
        End Get
    End Property
    ''' <summary>
    ''' Unknown block names are silently ignored. NoHeld is a HashSet, so adding the same number
    ''' twice keeps one entry.
    ''' </summary>
    Public Sub AddNoHeld(ByVal b As String, ByVal n As Integer)
        'game no
        If gplb.ContainsKey(b) Then
            gplb(b).NoHeld.Add(n)
        End If
    End Sub
    Public ReadOnly Property NoHeld(ByVal b As String) As Integer()
        Get
            If gplb.ContainsKey(b) Then
                Return gplb(b).NoHeld.ToArray
            Else
                Return {}
            End If
        End Get
    End Property
    Public Function NoHeldContains(ByVal b As String, ByVal n As Integer) As Boolean
        Try
            ' Finds the first order key whose value equals n, then tests NoHeld for that key.
            ' Example: order {1→3, 2→1, 3→2} and n = 1 give key 2, so the result is True only if
            ' NoHeld holds 2. An unknown block or no matching value throws and ends in False.
            Return gplb(b).NoHeld.Contains(Me.GetGameOrder(b).Where(Function(pred As KeyValuePair(Of Integer, Integer)) pred.Value = n).ElementAt(0).Key)
        Catch
        End Try
        Return False
    End Function
    Public ReadOnly Property NoHeldGameCount(ByVal block As String) As Integer
        Get
            ' Unlike NoHeld, this throws KeyNotFoundException for an unknown block.
            Return gplb(block).NoHeld.Count
        End Get
    End Property
    Public ReadOnly Property NoHeldGameCount As Integer
        Get
            Dim c As Integer = 0
            For Each pack In gplb
                c += pack.Value.NoHeld.Count
            Next
            Return c
        End Get
    End Property
    Public Sub SetGameOrder(ByVal block As String, ByVal order As Dictionary(Of Integer, Integer))
        If gplb.ContainsKey(block) Then
            ' Stores the caller's dictionary itself, so later changes made through GetGameOrder
            ' also show up in the caller's copy.
            gplb(block).gplOrder = order
        End If
    End Sub
    Public Function GetGameOrder(ByVal block As String) As Dictionary(Of Integer, Integer)
        ' When the map is empty it is filled 1→1 … n→n, where n is the length of
        ' setting.LeagueOrder for the block's member count. Non-empty maps are returned unchanged.
        If gplb(block).gplOrder.Count = 0 Then
            'default
            For i = 1 To setting.LeagueOrder(gplb(block).Count).Length
                gplb(block).gplOrder.Add(i, i)
            Next
        End If
        Return gplb(block).gplOrder
    End Function
    Public Function GetGameOrder(ByVal block As String, ByVal num As Integer) As Dictionary(Of Integer, Integer)
        ' Rebuilds the map as an identity mapping when it is empty or its size differs from num.
        ' Example: a 3-entry map with num = 6 becomes 1→1 … 6→6. Any custom order is lost.
        If gplb(block).gplOrder.Count = 0 OrElse num <> gplb(block).gplOrder.Count Then
            'default
            gplb(block).gplOrder.Clear()
            For i = 1 To num
                gplb(block).gplOrder.Add(i, i)
            Next
        End If
        Return gplb(block).gplOrder
    End Function
    Public Function GetLeagueOrder(ByVal block As String) As Long()
        Dim ret As New List(Of Long)
        ' Each value in the LeagueOrder table that is a key in the order map adds its mapped
        ' value, in table order. Example: table {1, 3, 2} with an identity map gives {1, 3, 2}.
        ' Table values with no map key are skipped.
        Dim tbl = setting.LeagueOrder(gplb(block).Count)
        For i = 0 To tbl.Length - 1
            If GetGameOrder(block).ContainsKey(tbl(i)) Then
                ret.Add(GetGameOrder(block)(tbl(i)))
            End If
        Next
        Return ret.ToArray
    End Function
    ''' <summary>
    ''' Reads False and ignores writes for an unknown block.
    ''' </summary>
    Public Property BlockUmpire(ByVal block As String) As Boolean
        Get
            If gplb.ContainsKey(block) Then
                Return gplb(block).AutoUmpire
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            If gplb.ContainsKey(block) Then
                gplb(block).AutoUmpire = value
            End If
        End Set
    End Property
End Class
Public Class GamePairLeagueBlock
    Private BlockName As String
    Private members As New List(Of Object)
    Friend NoHeld As New HashSet(Of Integer)
    Friend gplOrder As New Dictionary(Of Integer, Integer)
    Friend AutoUmpire As Boolean = False
    Public Sub Add(ByVal b As String, ByVal m As Object)
        ' Also resets BlockName, so the name passed last is the one Key reports.
        BlockName = b
        members.Add(m)
    End Sub
    Public Sub New(ByVal b As String, ByVal m As Object)
        BlockName = b
        members.Add(m)
    End Sub
    Public ReadOnly Property Items As List(Of Object)
        Get
            Return members
        End Get
    End Property
    ''' <summary>
    ''' Keeps gplOrder and AutoUmpire, so a refilled block reuses its earlier order and flag.
    ''' </summary>
    Public Sub Clear()
        members.Clear()
        NoHeld.Clear()
    End Sub
    Public ReadOnly Property Key As String
        Get
            Return BlockName
        End Get
    End Property
    Public ReadOnly Property Count As Long
        Get
            Return members.Count
        End Get
    End Property
End Class
Public Class GamePairTornament
    Private gptp As Dictionary(Of Long, GamePairTornamentPack)
    Public Sub New()
        gptp = New Dictionary(Of Long, GamePairTornamentPack)
    End Sub

    Public Sub Add(ByVal m1 As Object, ByVal m2 As Object, ByVal GameNo As Long, ByVal UniqueNo As Long, ByVal seed As Boolean)
        Dim o As New GamePairTornamentPack(m1, m2, GameNo, UniqueNo, seed)
        ' A pair whose UniqueNo is already present is ignored, and the first one added is kept.
        If Not gptp.ContainsKey(UniqueNo) Then
            gptp.Add(UniqueNo, o)
        End If
    End Sub
    Public Sub Clear()
        gptp.Clear()
    End Sub
    Public ReadOnly Property Items() As Dictionary(Of Long, GamePairTornamentPack).ValueCollection
        Get
            Return gptp.Values
        End Get
    End Property
End Class
Public Class GamePairTornamentPack
    Public ent(1) As Object
    Public GameNo As Long
    Public UniqueNo As Long
    Public seed As Boolean
    Public Sub New(ByVal m1 As Object, ByVal m2 As Object, ByVal g As Long, ByVal u As Long, ByVal s As Boolean)
        ' Numeric entrants are stored as Long, so the string "12" becomes 12. CLng rounds
        ' fractions to the nearest even value, so "2.5" becomes 2. Non-numeric entrants are stored
        ' as given.
        If IsNumeric(m1) Then
            ent(0) = CLng(m1)
        Else
            ent(0) = m1
        End If
        If IsNumeric(m2) Then
            ent(1) = CLng(m2)
        Else
            ent(1) = m2
        End If
        GameNo = g
        UniqueNo = u
        seed = s
    End Sub
End Class
