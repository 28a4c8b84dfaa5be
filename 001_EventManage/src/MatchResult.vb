' Holds the score of one match between two sides, indexed 0 and 1, and derives from it the winner,
' the loser, the withdrawn side, per-side game and point totals, display strings and a status.
' Scores live in a jagged array with one inner pair per game, where -99 marks a withdrawal.
' SetResult replaces the scores and resets the progress code, and the status setter stores that
' code. A match may carry a MatchTeamResult, which builds one MatchTeamResultDetail per sub-game
' from a TeamGameFormat, sums their points to break a tie in winner, and writes them to a text
' file.
Imports System.IO

Public Class MatchResult
    ''' <summary>
    ''' Only the read side of GameStat produces most of these values. The write side keeps just
    ''' OnGame, PostPone and Temporary, and maps every other value to progress code 0.
    ''' </summary>
    Public Enum GameStatus
        CantInput
        NotStart
        OnGame
        GameFinished
        DropOut
        PostPone
        Temporary
        None
    End Enum
    Public Enum MatchResultType
        Entrant
        GameNo
        LeagueWinner
    End Enum
    ''' <summary>
    ''' Used as the prefix of GameNo and as the first field of SaveString.
    ''' </summary>
    Public ClassName As String
    Private strGameNo As String
    ''' <summary>
    ''' Progress code: 0 not started, 1 in play, 2 postponed, 3 temporary, as stored by the GameStat
    ''' setter. SetResult puts it back to 0.
    ''' </summary>
    Friend onGame As Integer
    ''' <summary>
    ''' Both this array and type hold two entries, one per side, with the same 0 and 1 indexing the
    ''' scoring uses.
    ''' </summary>
    Friend ent() As String = New String(1) {}
    Friend type() As MatchResultType = New MatchResultType(1) {}
    ''' <summary>
    ''' Scores, one inner two-element array per game with side 0 first. Nothing means no score has
    ''' been entered. Any negative score makes winner and dropper treat that side as out.
    ''' </summary>
    Protected point()() As Integer = Nothing
    Public floor As Integer
    ''' <summary>
    ''' Written by SaveString as "1" or "0".
    ''' </summary>
    Public PreviousIsWin As Boolean = True
    Public printed As Boolean
    Public tmGameStart As String
    Public tmGameEnd As String
    Public NumofShuttles As Integer
    Public strUmpire() As String      '主審＠詳細
    Public strLinesman() As String      '線審＠詳細
    ''' <summary>
    ''' Makes GameStat report None ahead of every other check.
    ''' </summary>
    Private blNoHold As Boolean     '今大会は追随しない

    ''' <summary>
    ''' When set, winner breaks a tie in games and points with the team totals, and Result counts
    ''' games and points directly instead of awarding default totals.
    ''' </summary>
    Public TeamResult As MatchTeamResult = Nothing

    Public blHaveSet As Boolean = False


    ''' <summary>
    ''' Score that marks a withdrawal. PointString shows it as Ｘ, and the team branch of Result
    ''' counts it as 0 points.
    ''' </summary>
    Public Const DropoutPoint As Integer = -99

    ''' <summary>
    ''' Builds a match for two entrants. The umpire and linesman slots start as two empty strings
    ''' each, and blUmpireOverwrite starts True. Scores stay Nothing until SetResult.
    ''' </summary>
    Public Sub New(ByVal cn As String, ByVal no As String, ByVal m1 As Object, ByVal t1 As MatchResultType, ByVal m2 As Object, ByVal t2 As MatchResultType, ByVal fl As Integer, ByVal setn As Integer, ByVal nohold As Boolean)
        ClassName = cn
        strGameNo = no
        Me.ent(0) = CType(m1, String)               '1回戦ならば＝選手番号1
        Me.ent(1) = CType(m2, String)               '1回戦ならば＝選手番号2
        Me.type(0) = t1                             '1回戦ならば＝Entrant
        Me.type(1) = t2
        Me.floor = fl                               '１回戦ならば＝０、２回戦以降合成ならば２
        Me.printed = False
        Me.onGame = 0
        tmGameStart = ""
        tmGameEnd = ""
        NumofShuttles = 0
        ReDim strUmpire(1), strLinesman(1)
        strUmpire(0) = "" : strUmpire(1) = "" : strLinesman(0) = "" : strLinesman(1) = ""
        blUmpireOverwrite = True
        blNoHold = nohold
    End Sub
    ''' <summary>
    ''' Used by MatchTeamResultDetail; ClassName, the entrants, the umpire arrays and
    ''' blUmpireOverwrite keep their defaults.
    ''' </summary>
    Protected Sub New()
        Me.point = Nothing
        Me.tmGameStart = "" : Me.tmGameEnd = "" : NumofShuttles = 0
    End Sub

    ''' <summary>
    ''' InputTickCount records when the first score was entered. It is stamped only while no first
    ''' game is stored, so later edits keep the original time, and passing Nothing clears it to 0.
    ''' The progress code returns to 0 so GameStat derives the state from the new scores.
    ''' </summary>
    Friend Sub SetResult(ByVal p()() As Integer)
        If point Is Nothing OrElse point(0) Is Nothing Then
            InputTickCount = Now.Ticks              '１ポイント未入力の場合 Ticksは 0
        End If
        If p Is Nothing Then InputTickCount = 0     '削除
        point = p
        Me.onGame = 0
    End Sub
    ''' <summary>
    ''' The arrays are stored as passed, so a Nothing umpire or linesman argument keeps the current
    ''' names.
    ''' </summary>
    Public Sub SetGameInfo(ByVal tmStart As String, ByVal tmEnd As String, ByVal shuttle As Integer, ByVal umpire() As String, ByVal linesman() As String)
        tmGameStart = tmStart
        tmGameEnd = tmEnd
        NumofShuttles = shuttle
        If umpire IsNot Nothing Then strUmpire = umpire
        If linesman IsNot Nothing Then strLinesman = linesman
    End Sub


    Public ReadOnly Property lngGameNo() As Long
        Get
            Try
                ' Block form takes the first character code plus the number after the dash
                ' times 1000, so "A-12" gives 65 + 12000 = 12065.
                If IsNumeric(strGameNo) Then
                    lngGameNo = CLng(strGameNo)
                    Exit Property
                End If
                ' 対戦表の場合、戦番は「ブロック名」+「-」+「戦番」（BB-63　など）
                lngGameNo = Asc(strGameNo.Substring(0, 1)) + CLng(strGameNo.Substring(strGameNo.IndexOf("-"c) + 1)) * 1000
            Catch ex As Exception
                ' Failures are rethrown as a plain Exception with the same message and the
                ' original as inner exception. A non-numeric number with nothing numeric after the
                ' dash ends here.
                Throw New Exception(ex.Message, ex)
            End Try
        End Get
    End Property
    Public ReadOnly Property strLongGameNo() As String
        Get
            ' A block-form number is split at the dash, so "BB-63" becomes "BB ブロック 63". A
            ' non-numeric number without a dash makes Substring fail, and that exception is
            ' rethrown.
            Try
                If IsNumeric(strGameNo) Then
                    strLongGameNo = strGameNo
                    Exit Property
                End If
                ' 対戦表の場合、戦番は「ブロック名」+「-」+「戦番」（BB-63　など）
                strLongGameNo = strGameNo.Substring(0, strGameNo.IndexOf("-"c)) & " ブロック " & strGameNo.Substring(strGameNo.IndexOf("-"c) + 1)
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Get
    End Property
    Public ReadOnly Property SaveString() As String
        Get
            ' Joins the identifying fields in a fixed order: class, number, each entrant with its
            ' type, floor, then PreviousIsWin and blNoHold as "1" or "0". Scores, times and
            ' officials are not part of it.
            Return Common.Join(ClassName, strGameNo, ent(0), CStr(Me.type(0)), ent(1), CStr(Me.type(1)), CStr(Me.floor), IIf(PreviousIsWin, "1", "0"), IIf(blNoHold, "1", "0"))
        End Get
    End Property

    ''' <summary>
    ''' Default property returning one string per game slot. With blConv False each game is raw
    ''' "a:b". With blConv True, a withdrawal paired with the def score shows only Ｘ on the
    ''' withdrawn side. Other scores are padded to three characters with a trailing x for negatives,
    ''' so 21 and 5 give "21 : 5 ".
    ''' </summary>
    Default Public ReadOnly Property PointString(ByVal blConv As Boolean, Optional ByVal def As Integer = 0) As String()
        Get
            Try
                ' With no scores the caller still gets a one-element array whose only entry is
                ' Nothing.
                If point Is Nothing Then Return New String(0) {}
                Dim p(point.GetLength(0) - 1) As String
                For i As Integer = 0 To p.Length - 1
                    ' Slots after the first unset game stay Nothing.
                    If point(i) Is Nothing Then Exit For
                    If blConv Then
                        '棄権 即ち Ｘ:　　表示
                        If (point(i)(0) = DropoutPoint AndAlso point(i)(1) = def) Then
                            p(i) = "Ｘ :   "
                        ElseIf (point(i)(0) = def AndAlso point(i)(1) = DropoutPoint) Then
                            p(i) = "   :Ｘ "
                        Else
                            If point(i)(0) = DropoutPoint Then
                                p(i) = "Ｘ :"
                            Else
                                p(i) = CStr(Math.Abs(point(i)(0)).ToString & IIf(point(i)(0) < 0, "x", " ")).PadLeft(3) & ":"
                            End If
                            If point(i)(1) = DropoutPoint Then
                                p(i) &= "Ｘ "
                            Else
                                p(i) &= CStr(Math.Abs(point(i)(1)).ToString & IIf(point(i)(1) < 0, "x", " ")).PadLeft(3)
                            End If
                        End If
                    Else
                        p(i) = CStr(point(i)(0)) & ":" & CStr(point(i)(1))
                    End If
                Next i
                Return p
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 or 1 for the winning side, 2 when both sides are negative in the first game or the
    ''' team totals tie, and -1 before a first game is stored. A negative score in any game decides
    ''' at once for the opponent. Otherwise set1 goes down for each game side 0 wins and up for each
    ''' game side 1 wins, and a tie in games falls back to total points. For example, 21-15 then
    ''' 18-21 gives set1 0 and totals 39 to 36, so side 0 wins.
    ''' </summary>
    Public ReadOnly Property winner() As Integer
        Get
            Try
                If point Is Nothing OrElse point(0) Is Nothing Then Return -1
                Dim win(1) As Integer
                Dim set1 As Integer = 0
                For i As Integer = 0 To point.GetLength(0) - 1
                    If point(i) Is Nothing Then Continue For
                    If point(0)(0) < 0 AndAlso point(0)(1) < 0 Then Return 2    ' 両者とも失格
                    '最初のセットでどちらかが棄権(-99点)のときは 常に相手の勝ち
                    If point(i)(0) < 0 Then Return 1
                    If point(i)(1) < 0 Then Return 0

                    If point(i)(0) > point(i)(1) Then set1 -= 1
                    If point(i)(0) < point(i)(1) Then set1 += 1
                    win(0) += point(i)(0)
                    win(1) += point(i)(1)
                Next i
                ' Team totals decide only when both games and points are level; equal team totals
                ' there mean a draw.
                If set1 = 0 AndAlso win(0) = win(1) AndAlso TeamResult IsNot Nothing Then
                    Dim pt() As Integer = TeamResult.GetPoint(0)
                    If pt(0) = pt(1) Then Return 2
                    Return IIf(pt(0) > pt(1), 0, 1)
                End If
                ' Level point totals without a team result go to side 1 because the comparison is
                ' strict.
                If set1 = 0 Then Return IIf(win(0) > win(1), 0, 1)
                Return IIf(set1 < 0, 0, 1)
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Mirrors winner and keeps 2 and -1 as they are. Each reference to winner recomputes it from
    ''' the scores.
    ''' </summary>
    Public ReadOnly Property loser() As Integer
        Get
            If Me.winner = 2 Then Return 2
            If Me.winner < 0 Then Return -1
            Return IIf(Me.winner = 0, 1, 0)
        End Get
    End Property
    ''' <summary>
    ''' Opposite mapping to winner. It returns the side holding a negative score, checking side 0
    ''' first in each game. It returns 2 when both sides are negative in the first game, and -1 when
    ''' no game has a negative score.
    ''' </summary>
    Public ReadOnly Property dropper() As Integer
        Get
            Try
                If point Is Nothing Then Return -1
                For i As Integer = 0 To point.GetLength(0) - 1
                    If point(i) Is Nothing Then Continue For
                    If point(0)(0) < 0 AndAlso point(0)(1) < 0 Then Return 2    ' 両者とも失格
                    '最初のセットでどちらかが棄権(-99点)のときは 常に相手の勝ち
                    If point(i)(0) < 0 Then Return 0
                    If point(i)(1) < 0 Then Return 1
                Next i
                Return -1           '　ドロップアウト　なし
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Get
    End Property

    '戻り値：
    '中身の地点取得用Property＝引数は０から 相手の取得点、移動点　合計はDefSet*2分
    '順序は　得点、相手の得点、移動点、相手の移動点
    Public ReadOnly Property Result(ByVal index As Integer, ByVal DefPoint As Integer, ByVal DefSet As Integer) As Integer()
        Get
            ' r holds games won by side index, games won by the other side, points of side index
            ' and points of the other side. Without a team result, a negative score for either
            ' side discards what was counted so far. The other side is then awarded the majority
            ' of DefSet games at DefPoint each, so DefSet 3 and DefPoint 21 give 2 games and 42
            ' points.
            Try
                Dim r(3) As Integer
                ' -1 means no side, so all four totals stay 0.
                If index = -1 Then Return r
                Dim tp As Integer = IIf(index = 0, 1, 0)
                If point IsNot Nothing Then
                    For i As Integer = 0 To point.GetLength(0) - 1
                        If point(i) Is Nothing Then Continue For
                        ' In the team branch a withdrawal neither stops the loop nor awards
                        ' default totals. A -99 adds 0, while other negative scores are summed as
                        ' they are.
                        If TeamResult IsNot Nothing Then
                            '追加番は移動点は無し
                            If point(i)(index) > point(i)(tp) Then r(0) += 1
                            If point(i)(index) < point(i)(tp) Then r(1) += 1
                            '失格点は無条件に移動点を与える
                            r(2) += IIf(point(i)(index) = DropoutPoint, 0, point(i)(index))
                            r(3) += IIf(point(i)(tp) = DropoutPoint, 0, point(i)(tp))
                        Else
                            If point(i)(index) < 0 Then
                                r(0) = 0 : r(1) = Math.Ceiling(DefSet / 2) : r(2) = 0 : r(3) = DefPoint * Math.Ceiling(DefSet / 2)
                                Exit For
                            End If
                            If point(i)(tp) < 0 Then
                                r(0) = Math.Ceiling(DefSet / 2) : r(1) = 0 : r(2) = DefPoint * Math.Ceiling(DefSet / 2) : r(3) = 0
                                Exit For
                            End If
                            If point(i)(index) > point(i)(tp) Then r(0) += 1
                            If point(i)(index) < point(i)(tp) Then r(1) += 1
                            r(2) += point(i)(index)
                            r(3) += point(i)(tp)
                        End If
                    Next i
                End If
                Return r
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Get
    End Property
    Public ReadOnly Property GameNo() As String
        Get
            ' Joins class name and game number with a dash, so class "MS" and number "12" give
            ' "MS-12".
            Return ClassName & "-" & strGameNo
        End Get
    End Property
    ''' <summary>
    ''' Checks run in a fixed priority: NoHold, withdrawal, temporary, finished, postponed, missing
    ''' player, then the progress code. As a result, a temporary mark hides a finished result, and a
    ''' result hides a postponement. A player number of 0 or below turns a match with no result into
    ''' CantInput.
    ''' </summary>
    Friend ReadOnly Property GameStat(ByVal Player1 As Integer, ByVal Player2 As Integer) As GameStatus
        Get
            If blNoHold Then Return GameStatus.None                    '降板はDropOutしない
            ' dropper also reacts to other negative scores, so requiring the -99 text in the raw
            ' first game limits DropOut to withdrawals. Checking dropper first also guarantees a
            ' stored score, since with none PointString's only entry is Nothing.
            If dropper >= 0 AndAlso Me.PointString(False, 0)(0).Contains(DropoutPoint.ToString) Then Return GameStatus.DropOut
            If onGame = 3 Then Return GameStatus.Temporary
            If Me.winner >= 0 Then Return GameStatus.GameFinished
            If onGame = 2 Then Return GameStatus.PostPone
            If Player1 <= 0 OrElse Player2 <= 0 Then Return GameStatus.CantInput
            Select Case onGame
                Case 0
                    Return GameStatus.NotStart
                Case 1
                    Return GameStatus.OnGame
                Case Else
                    Return GameStatus.None
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Stores only the progress code. GameFinished, DropOut and the remaining values all reset it
    ''' to 0, because those states are derived from the scores.
    ''' </summary>
    Public WriteOnly Property GameStat() As GameStatus
        Set(ByVal Value As GameStatus)
            If Value = GameStatus.OnGame Then
                onGame = 1
            ElseIf Value = GameStatus.PostPone Then
                onGame = 2
            ElseIf Value = GameStatus.Temporary Then
                onGame = 3
            Else
                onGame = 0
            End If
        End Set
    End Property

    Public ReadOnly Property NoHold() As Boolean
        Get
            Return blNoHold
        End Get
    End Property
    Public blUmpireOverwrite As Boolean

    ''' <summary>
    ''' Ticks of the first score entry, or 0 when none is stored; see SetResult.
    ''' </summary>
    Friend InputTickCount As Long = 0
    Public ReadOnly Property Ticks() As Long
        Get
            Return InputTickCount
        End Get
    End Property
End Class

''' <summary>
''' Keeps one detail per sub-game of a team match, in TeamGameFormat order.
''' </summary>
Public Class MatchTeamResult
    Private detail As List(Of MatchTeamResultDetail) = New List(Of MatchTeamResultDetail)
    Private tgfDetail As TeamGameFormat
    Private gameno As String
    Public Sub New(ByVal gn As String, ByVal tgf As TeamGameFormat)
        Dim c As MatchTeamResultDetail
        Me.gameno = gn
        tgfDetail = tgf

        ' GameType 1 gives each side one player slot and GameType 2 gives two, for both the player
        ' and MC arrays. Other types leave the arrays Nothing.
        For i As Integer = 0 To tgf.Count - 1
            c = New MatchTeamResultDetail()
            If tgf.GameType(i) = 1 Then
                ReDim c.Player0(0), c.Player1(0), c.MCPlayer0(0), c.MCPlayer1(0)
            ElseIf tgf.GameType(i) = 2 Then
                ReDim c.Player0(1), c.Player1(1), c.MCPlayer0(1), c.MCPlayer1(1)
            End If
            detail.Add(c)
        Next i
    End Sub
    Default Public ReadOnly Property Items(ByVal i As Integer) As MatchTeamResultDetail
        Get
            ' An out-of-range index returns Nothing rather than throwing.
            If detail.Count > i AndAlso i >= 0 Then
                Return detail(i)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Overwrites EventDir\result\&lt;game number&gt;-t, creating the folder first. It writes one
    ''' block per sub-game: No, Point, Start, End, Shuttles and the four player lists, with the
    ''' second number written only for two-slot sides. Point is the raw "a:b" strings joined by
    ''' commas, so an unset slot after 21:15 gives "21:15,". Errors are logged through Common.Log
    ''' rather than thrown, and the writer is closed afterwards in either case.
    ''' </summary>
    Public Sub WriteConfig()
        Dim st As StreamWriter = Nothing
        Try
            If Not System.IO.Directory.Exists(EventDir & "\result") Then
                System.IO.Directory.CreateDirectory(EventDir & "\result")
            End If
            st = New StreamWriter(EventDir & "\result\" & gameno & "-t", False, ste)

            Dim md As MatchTeamResultDetail
            Dim s As String
            For i As Integer = 0 To detail.Count - 1
                st.WriteLine("No=" & i)
                md = detail.Item(i)
                s = String.Join(",", md.PointString(False, 0))
                st.WriteLine("Point=" & s)
                st.WriteLine("Start=" & md.tmGameStart)
                st.WriteLine("End=" & md.tmGameEnd)
                st.WriteLine("Shuttles=" & md.NumofShuttles)
                st.Write("Player0=" & md.Player0(0))
                If md.Player0.Length > 1 Then st.Write("," & md.Player0(1))
                st.WriteLine()
                st.Write("Player1=" & md.Player1(0))
                If md.Player1.Length > 1 Then st.Write("," & md.Player1(1))
                st.WriteLine()

                st.Write("MCPlayer0=" & md.MCPlayer0(0))
                If md.MCPlayer0.Length > 1 Then st.Write("," & md.MCPlayer0(1))
                st.WriteLine()
                st.Write("MCPlayer1=" & md.MCPlayer1(0))
                If md.MCPlayer1.Length > 1 Then st.Write("," & md.MCPlayer1(1))
                st.WriteLine()
            Next i
        Catch ex As Exception
            Common.Log("Write: " & ex.Message, gameno & "-t", True, ex)
        End Try
        If st IsNot Nothing Then st.Close()
    End Sub
    ''' <summary>
    ''' ret(0) is the total points of side index over all sub-games, ret(1) is the other side's
    ''' total, and ret(2) counts sub-games where side index scored negative. A negative score
    ''' replaces that sub-game's partial sums with a default: tgfDetail(i) times the majority of
    ''' Games(i), given to the other side. With a value of 21 and 3 games, that default is 42.
    ''' </summary>
    Public Function GetPoint(ByVal index As Integer) As Integer()
        Dim ret(2) As Integer
        ' -1 returns three zeros.
        If index = -1 Then Return ret
        Dim tp As Integer = IIf(index = 0, 1, 0)
        For i As Integer = 0 To detail.Count - 1
            Dim ret2(1) As Integer
            If detail(i).Points IsNot Nothing Then
                For p As Integer = 0 To detail(i).Points.GetLength(0) - 1
                    ' This stops at the first unset game, so a sub-game with no first
                    ' game adds 0 to both totals.
                    If detail(i).Points(p) Is Nothing Then Exit For
                    If detail(i).Points(p)(index) < 0 Then
                        ret2(0) = 0 : ret2(1) = tgfDetail(i) * Math.Ceiling(tgfDetail.Games(i) / 2)
                        ret(2) += 1
                        Exit For
                    End If
                    If detail(i).Points(p)(tp) < 0 Then
                        ret2(0) = tgfDetail(i) * Math.Ceiling(tgfDetail.Games(i) / 2) : ret2(1) = 0
                        Exit For
                    End If
                    ret2(0) += detail(i).Points(p)(index)
                    ret2(1) += detail(i).Points(p)(tp)
                Next p
                ret(0) += ret2(0)
                ret(1) += ret2(1)
            End If
        Next i
        Return ret
    End Function
End Class

''' <summary>
''' One sub-game of a team match. It reuses the scoring of MatchResult and adds the player numbers
''' for each side.
''' </summary>
Public Class MatchTeamResultDetail
    Inherits MatchResult

    Public Player0() As Integer
    Public MCPlayer0() As Integer
    Public Player1() As Integer
    Public MCPlayer1() As Integer

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Left side's first player: a positive MCPlayer0 entry takes precedence over Player0, and 0
    ''' means none.
    ''' </summary>
    Public ReadOnly Property LPlayer0() As Integer
        Get
            If MCPlayer0.Length > 0 AndAlso MCPlayer0(0) > 0 Then Return MCPlayer0(0)
            If Player0.Length > 0 Then Return Player0(0)
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Same rule for the left side's second slot; a one-slot side gives 0.
    ''' </summary>
    Public ReadOnly Property LPlayer1() As Integer
        Get
            If MCPlayer0.Length > 1 AndAlso MCPlayer0(1) > 0 Then Return MCPlayer0(1)
            If Player0.Length > 1 Then Return Player0(1)
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' The right side uses MCPlayer1 and Player1 with the same precedence.
    ''' </summary>
    Public ReadOnly Property RPlayer0() As Integer
        Get
            If MCPlayer1.Length > 0 AndAlso MCPlayer1(0) > 0 Then Return MCPlayer1(0)
            If Player1.Length > 0 Then Return Player1(0)
            Return 0
        End Get
    End Property
    Public ReadOnly Property RPlayer1() As Integer
        Get
            If MCPlayer1.Length > 1 AndAlso MCPlayer1(1) > 0 Then Return MCPlayer1(1)
            If Player1.Length > 1 Then Return Player1(1)
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Hands out the stored score array itself, which GetPoint reads.
    ''' </summary>
    Public ReadOnly Property Points() As Integer()()
        Get
            Return point
        End Get
    End Property
    ''' <summary>
    ''' Shadows the Friend base method so it can be called outside the assembly; the behaviour is
    ''' unchanged.
    ''' </summary>
    Public Shadows Sub SetResult(ByVal p()() As Integer)
        MyBase.SetResult(p)
    End Sub
End Class
