''' <summary>
''' Groups ListView items into teams and hands them out one per call. The largest remaining team
''' goes first, and a team that was just drawn from falls behind other teams of equal size. The
''' constructor fills ItembyTeam. GetNextMember ranks the teams by Count and weight, picks at random
''' among tied teams, takes a random member and stamps that team with the running draw count. A team
''' is removed once it is empty, so every stored Team holds at least one item.
''' </summary>
Public Class MemberByTeam
    Private ItembyTeam As New Dictionary(Of String, Team)
    Private r As New Random()

    Public Sub New(ByVal lvic As ListView.ListViewItemCollection)
        For Each lvi As ListViewItem In lvic
            Dim TeamSub As String = ""
            ' An item with no subitems is keyed by its own text, so items with equal text share a
            ' team.
            If lvi.SubItems.Count = 1 Then
                TeamSub = lvi.Text
            Else
                TeamSub = lvi.SubItems(1).Text
            End If
            If ItembyTeam.ContainsKey(TeamSub) Then
                ItembyTeam(TeamSub).Add(lvi)
            Else
                ItembyTeam.Add(TeamSub, New Team(lvi))
            End If
        Next
    End Sub
    Public Function GetNextMember() As ListViewItem
        Dim MemberNum As Long = 0
        Dim Weight As Long = 0
        ' Static keeps the draw count between calls on this instance, and the count only grows, so
        ' a higher weight means the team was drawn more recently.
        Static CumulativeWeight As Long = 0
        Dim TeamList As List(Of String) = Nothing
        '所属メンバー数が一番多いチームを検出
        For Each t In (From pred In ItembyTeam Order By CLng(pred.Value.Count * 1000 - pred.Value.weight) Descending)
            If TeamList Is Nothing Then
                MemberNum = CType(t.Value.Count, Long)
                If MemberNum = 1 Then Exit For
                Weight = t.Value.weight
                TeamList = New List(Of String)
                TeamList.Add(t.Key)
            Else
                If t.Value.Count = MemberNum AndAlso Weight = t.Value.weight Then
                    TeamList.Add(t.Key)
                Else
                    Exit For
                End If
            End If
        Next
        ' When the top team has only one member, the ranking switches to weight alone, in
        ' descending order, and gathers every team that shares the highest weight.
        If MemberNum = 1 Then
            For Each t In (From pred In ItembyTeam Order By pred.Value.weight Descending)
                If TeamList Is Nothing Then
                    Weight = t.Value.weight
                    TeamList = New List(Of String)
                    TeamList.Add(t.Key)
                Else
                    If Weight = t.Value.weight Then
                        TeamList.Add(t.Key)
                    Else
                        Exit For
                    End If
                End If
            Next
        End If

        ' Nothing is returned once every team is empty.
        If TeamList Is Nothing Then Return Nothing
        Dim nextTeam As String
        If TeamList.Count = 1 Then
            nextTeam = TeamList(0)
        Else
            ' r.Next() is never negative, so the Mod always gives a valid index.
            nextTeam = TeamList.Item(r.Next() Mod TeamList.Count)
        End If
        CumulativeWeight += 1
        Dim lvi As ListViewItem = ItembyTeam(nextTeam).PopNextMember()
        If ItembyTeam(nextTeam).Count = 0 Then
            ItembyTeam.Remove(nextTeam)
        Else
            ' Stamping the team with the current draw count ranks it below other teams with the
            ' same Count on the next call.
            ItembyTeam(nextTeam).weight = CumulativeWeight
        End If
        Return lvi
    End Function

    ''' <summary>
    ''' Holds one team's remaining items and the draw count at which it was last drawn, which is 0
    ''' if it has never been drawn.
    ''' </summary>
    Private Class Team
        Public lvil As New List(Of System.Windows.Forms.ListViewItem)
        Public weight As Long = 0
        Private Shared r As New Random()

        Public ReadOnly Property Count()
            Get
                Return lvil.Count
            End Get
        End Property

        Public Sub New(ByVal lvi As System.Windows.Forms.ListViewItem)
            lvil.Add(lvi)
        End Sub

        Public Sub Add(ByVal lvi As ListViewItem)
            lvil.Add(lvi)
        End Sub

        ''' <summary>
        ''' Removes and returns a random member. The list must not be empty, because Mod by a zero
        ''' Count throws.
        ''' </summary>
        Public Function PopNextMember() As ListViewItem
            Dim lvi As ListViewItem = lvil.Item(r.Next() Mod lvil.Count)
            lvil.Remove(lvi)
            Return lvi
        End Function
    End Class
End Class
