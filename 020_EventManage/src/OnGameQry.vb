' Lists everyone involved in matches that are in progress. For each on-game match, it adds list
' view rows for both sides' players, then its umpires, then its linesmen. Each row shows the game
' number, the court and a role label. The court comes from the owning ResultTimeTable form, so
' that owner must be set before the form loads.
Imports EventClass
Imports EventClassResult

Public Class OnGameQry
    Inherits clsOnGameQry

    Private Sub OnGameQry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        SetControlFont(Me, Nothing)

        Dim lvitm As ListViewItem
        Dim intEntrantNo As Integer

        Dim matches() As MatchResult = MatchResults.GetMatchByStat(MatchResult.GameStatus.OnGame)

        For i As Integer = 0 To matches.Length - 1
            'コートの設定
            Dim CourtNo As Integer = CType(Owner, ResultTimeTable).GetCourtNum(matches(i).GameNo)
            ' A court number of 0 shows the opposite of this form's Tag instead: "メイン" gives "サブ",
            ' and any other Tag gives "メイン". The D2 format pads only numeric courts, for example 3
            ' becomes "03".
            Dim Court As Object = IIf(CourtNo = 0, IIf(Tag = "メイン", "サブ", "メイン"), CourtNo)

            '選手の表示
            For j As Integer = 0 To 1
                ' The values 0 and 1 of j select the two sides. Each entrant holds up to two names
                ' (k = 1 and 2), and blank names add no row.
                intEntrantNo = MatchResults.GetPlayers(matches(i).GameNo, j, False)
                For k As Integer = 1 To 2
                    If Entrants(intEntrantNo).LongName(k) <> "" Then
                        lvitm = New ListViewItem(Entrants(intEntrantNo).LongName(k))
                        lvitm.SubItems.Add(matches(i).GameNo)
                        lvitm.SubItems.Add(String.Format("{0:D2}", Court))
                        lvitm.SubItems.Add("試合中")
                        lvQry.Items.Add(lvitm)
                    End If
                Next k
            Next j

            '主審の表示
            For j As Integer = 0 To 1
                ' An empty umpire or linesman slot is skipped.
                If MatchResults(matches(i).GameNo).strUmpire(j) <> "" Then
                    lvitm = New ListViewItem(MatchResults(matches(i).GameNo).strUmpire(j))
                    lvitm.SubItems.Add(matches(i).GameNo)
                    lvitm.SubItems.Add(String.Format("{0:D2}", Court))
                    lvitm.SubItems.Add("主審")
                    lvQry.Items.Add(lvitm)
                End If
            Next j

            '線審の表示
            For j As Integer = 0 To 1
                If MatchResults(matches(i).GameNo).strLinesman(j) <> "" Then
                    lvitm = New ListViewItem(MatchResults(matches(i).GameNo).strLinesman(j))
                    lvitm.SubItems.Add(matches(i).GameNo)
                    lvitm.SubItems.Add(String.Format("{0:D2}", Court))
                    lvitm.SubItems.Add("線審")
                    lvQry.Items.Add(lvitm)
                End If
            Next j
        Next i

        SetListView()

    End Sub

    ''' <summary>
    ''' ParentName is passed straight to the base constructor.
    ''' </summary>
    Public Sub New(ParentName As String)
        MyBase.New(ParentName)

    End Sub
End Class
