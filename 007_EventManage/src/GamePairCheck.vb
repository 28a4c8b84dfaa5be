' Builds the matches of one event class from its pairings and reports whether every needed pairing
' is in place, using the builder that fits the class's play method. For the league-then-tournament
' and league-then-league methods the qualifying league is built first, and Check returns False at
' once if it fails. Type tells the caller which stage was being built when False came back.
Imports EventClassSetting

''' <summary>
''' 種目の組合せから試合(MatchResults)を作成し、組合せが揃っているかを調べる
''' </summary>
Public Class GamePairCheck
    Private ec As EventClass
    Private mr As MatchResultCollection
    ''' <summary>決まっていない組合せ 0:基本 1:決勝トーナメント 2:決勝リーグ</summary>
    Public Type As Integer = 0

    Sub New(ByVal cls As EventClass, ByVal results As MatchResultCollection)
        ec = cls
        mr = results
    End Sub

    ''' <summary>
    ''' Type is reset to 0 on each call and raised to 1 or 2 only once the qualifying league
    ''' succeeds. An unknown play method falls through to False with Type still 0.
    ''' </summary>
    Public Function Check() As Boolean
        Dim gp As GamePairList = SettingCommon.GamePair
        Type = 0
        Select Case ec.PlayMethod
            Case EventClass.PMType.League
                Return gp.SetLeague(mr, ec.key, CType(ec.pm, PM_League), False)
            Case EventClass.PMType.Tornament
                Dim trns As New TornamentResult(ec)
                Return trns.SetTornament() AndAlso trns.CreateMatchResult()
            Case EventClass.PMType.LeageTornament
                If Not gp.SetLeague(mr, ec.key, CType(ec.pm(1), PM_League), False) Then Return False
                Type = 1
                Dim trns As New TornamentResult(ec, CType(ec.pm(1), PM_League))
                Return trns.SetTornament() AndAlso trns.CreateMatchResult()
            Case EventClass.PMType.LeagueLeague
                If Not gp.SetLeague(mr, ec.key, CType(ec.pm(1), PM_League), False) Then Return False
                Type = 2
                Return gp.SetLeague(mr, ec.key, CType(ec.pm(0), PM_League), True)
        End Select
        Return False
    End Function
End Class
