''' <summary>
''' Places a pack vertically and chooses which of its two tournament text boxes to fill next,
''' treating a box with no Tag as vacant. SetFirstPos stacks packs from a running position;
''' SetNextPos spans the midpoints of ent1 and ent2.
''' </summary>
Public Class Pack
    '2010.10.20
    Inherits EventManage.PackBase

    Public top As Integer
    Public bottom As Integer
    Public text1 As TornamentPanel.TornamentTextBox
    Public text2 As TornamentPanel.TornamentTextBox

    Public Function SetFirstPos(ByVal toppos As Integer, ByVal Height As Integer) As Integer
        top = toppos
        bottom = toppos + Height
        ' Returning bottom lets callers chain packs: toppos 0 and Height 30 returns 30.
        SetFirstPos = bottom
    End Function

    Public Sub SetNextPos()
        ' 10 and 15 give 12.5, which Integer assignment rounds to 12 (banker's rounding).
        top = (ent1.top + ent1.bottom) / 2
        bottom = (ent2.top + ent2.bottom) / 2
    End Sub

    '空いているTextBoxを取得 27/08/07 Randは外す
    Public Function GetVacantTextBox(ByVal RankOrder As Boolean, Optional ByRef rank As Long = 0) As TornamentPanel.TornamentTextBox
        If text1 Is Nothing Then Return Nothing
        Dim Fill As Byte = 0

        ' With seed set, only text1 is offered.
        If seed Then
            If text1.Tag Is Nothing Then
                Fill = 1
            End If
        Else
            If text2 Is Nothing Then Return Nothing

            If RankOrder Then
                ' Prefers the box whose rank is lower; on a tie text2 is tried first.
                If rank1 < rank2 Then
                    If text1.Tag Is Nothing Then
                        Fill = 1
                    ElseIf text2.Tag Is Nothing Then
                        Fill = 2
                    End If
                Else
                    If text2.Tag Is Nothing Then
                        Fill = 2
                    ElseIf text1.Tag Is Nothing Then
                        Fill = 1
                    End If
                End If
            Else
                If text1.Tag Is Nothing Then
                    Fill = 1
                ElseIf text2.Tag Is Nothing Then
                    Fill = 2
                End If
            End If
        End If

        If Fill = 1 Then
            rank = rank1
            Return text1
        ElseIf Fill = 2 Then
            rank = rank2
            Return text2
        End If

        ' Reached when no box is vacant; rank is then left unchanged.
        Return Nothing

    End Function

End Class
