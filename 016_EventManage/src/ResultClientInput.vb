' Fills a result-entry form from a CRLF-separated message (match header, player line for each
' side, score line, then times and umpires), tallies games won, and on btnInput sends an edited
' result back through ResultClientMain.rcRemote. The constructor parses the message and lays out
' the score lists. The click handler rebuilds a reply that starts with the game number, adds the
' scores and ends with the times line, then closes the form. Any parse failure in the constructor
' sets inzError instead of throwing.
Imports EventClassResult

Public Class ResultClientInput
    Inherits EventClassResult.clsResultInput

    Public Sub New(ByVal message As String, ByVal courtnum As Integer)
        SetControlFont(Me, Nothing)
        Try
            ' Five lines are read, index 0 to 4; a missing line or field raises an exception that
            ' the outer Catch turns into inzError.
            Dim sMessage As String() = message.Split(New String() {vbCrLf}, StringSplitOptions.None)


            Dim p As String() = sMessage(0).Split(",")
            txtGameNo.Text = p(0)
            txtKind.Text = p(1)
            TextBox1.Text = p(2)
            TextBox2.Text = p(3)
            TextBox3.Text = p(4)

            p = sMessage(1).Split(",")
            Try
                txtPlayer11.Text = p(0)
                ToolTip1.SetToolTip(txtPlayer11, p(1))

                txtTeam11.Text = p(2)
                ' More than three fields means a second player for this side, taken from fields 3
                ' to 5.
                If p.Length > 3 Then
                    txtPlayer12.Visible = True
                    txtTeam12.Visible = True
                    txtPlayer12.Text = p(3)
                    ToolTip1.SetToolTip(txtPlayer12, p(4))

                    txtTeam12.Text = p(5)
                End If
            Catch
            End Try

            p = sMessage(2).Split(",")
            Try
                txtPlayer21.Text = p(0)
                ToolTip1.SetToolTip(txtPlayer21, p(1))

                txtTeam21.Text = p(2)
                If p.Length > 3 Then
                    txtPlayer22.Visible = True
                    txtTeam22.Visible = True
                    txtPlayer22.Text = p(3)
                    ToolTip1.SetToolTip(txtPlayer22, p(4))

                    txtTeam22.Text = p(5)
                End If
            Catch
            End Try

            'スコア欄にプレイヤー名表示
            SetLbContents()

            '左スコア表のカラム幅を設定
            Dim i As Integer
            Dim w As Integer = 0
            ' lbScore copies each autosized column width from lbLeft so its rows line up with the
            ' left table; lbLeft gets extra room for a scrollbar plus 5 pixels.
            With lbLeft
                For i = 1 To 3
                    .Columns(i).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    w += .Columns(i).Width
                    lbScore.Columns(i).Width = .Columns(i).Width
                Next
                .Width = w + SystemInformation.VerticalScrollBarWidth + 5
                lbScore.Width = w
            End With

            '右スコア表のカラム幅を設定し、位置を移動
            w = 0
            With lbRight
                ' The right table sits 10 pixels to the right of the left one.
                .Left = lbLeft.Right + 10
                For i = 1 To 3
                    .Columns(i).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    w += .Columns(i).Width
                Next
                .Width = w + SystemInformation.VerticalScrollBarWidth + 5
            End With

            'スコア初期表示
            p = sMessage(3).Split(",")
            Dim alite As AlignListBoxItem
            ' The Tags hold games won: TextBox6 counts the left side and TextBox7 counts the right
            ' side.
            TextBox6.Tag = 0
            TextBox7.Tag = 0
            For i = 0 To p.Length - 1
                If p(i) <> "" Then
                    Dim s As String() = p(i).Split(":")
                    alite = New AlignListBoxItem(s(0).Trim, s(1).Trim)

                    ' A full-width "Ｘ" or a lowercase "x" on one side gives the game to the other
                    ' side and marks the item with Tag -1. For example, "Ｘ:0" adds one to
                    ' TextBox7, and a tie like "5:5" counts for neither.
                    If s(0).Trim = "Ｘ" OrElse s(0).IndexOf("x") >= 0 Then
                        TextBox7.Tag += 1
                        alite.Tag = -1
                    ElseIf s(1).Trim = "Ｘ" OrElse s(1).IndexOf("x") >= 0 Then
                        TextBox6.Tag += 1
                        alite.Tag = -1
                    ElseIf CInt(s(0).Trim) > CInt(s(1).Trim) Then
                        TextBox6.Tag += 1
                    ElseIf CInt(s(0).Trim) < CInt(s(1).Trim) Then
                        TextBox7.Tag += 1
                    End If
                    lbScore.Items.Add(alite)
                End If
            Next
            If p.Length > 0 Then
                TextBox6.Text = TextBox6.Tag
                TextBox7.Text = TextBox7.Tag
                If p(0) <> "" Then
                    ' Rounds the entry count up to an odd number of games: 2 entries give 3, and 3
                    ' entries give 3.
                    TextBox2.Text = p.Length + IIf(p.Length Mod 2 = 1, 0, 1)
                End If
            End If


            '日時、審判情報表示
            p = sMessage(4).Split(",")
            txtStart.Text = p(0)
            txtEnd.Text = p(1)
            ' A shuttle count of "0" is shown blank; a blank is written back as 0 when saving.
            txtShuttle.Text = IIf(p(2) = "0", "", p(2))
            txtUmpire1.Text = p(3)
            If p.Length > 4 Then
                txtUmpire1.Text &= "," & p(4)
            End If
            ' Keeps the original umpire text so the click handler can tell whether it was edited.
            txtUmpire1.Tag = txtUmpire1.Text

            'スコア入力欄を表示位置へ
            SetPos(False)
        Catch ex As Exception
            inzError = True
        End Try
    End Sub

    Private Sub btnInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInput.Click


        Dim scores As String = txtGameNo.Text & vbCrLf
        Dim isX As Boolean = False
        Dim isGameEnd As Boolean = False


        ' The match counts as decided when either side's wins reach half the game total, rounded
        ' up; with 3 games that is 2.
        If CInt(TextBox6.Text) = Math.Ceiling(TextBox2.Value / 2) OrElse CInt(TextBox7.Text) = Math.Ceiling(TextBox2.Value / 2) Then

            Dim i As Integer
            Dim j As Integer()
            For i = 0 To lbScore.Items.Count - 1
                ' Negative values in the returned pair mark an "x" game.
                j = DirectCast(lbScore.Items(i), AlignListBoxItem).Text(TextBox1.Value)
                scores &= j(0).ToString & ":" & j(1).ToString & IIf(i < lbScore.Items.Count - 1, ",", "")
                If j(0) < 0 OrElse j(1) < 0 Then
                    isX = True
                End If
            Next
            ' If fewer games are listed than the win target, the rest are padded for the leader.
            ' For example, with 3 games and one listed entry where left leads, ",P:D" is added,
            ' where P is TextBox1.Value and D is MatchResult.DropoutPoint.
            If i < Math.Ceiling(TextBox2.Value / 2) Then
                If CInt(TextBox6.Text) > CInt(TextBox7.Text) Then
                    'ストレートで終わった場合
                    j = {TextBox1.Value, MatchResult.DropoutPoint}
                Else
                    j = {MatchResult.DropoutPoint, TextBox1.Value}
                End If
                For i = i To Math.Ceiling(TextBox2.Value / 2) - 1
                    scores &= "," & j(0).ToString & ":" & j(1).ToString
                Next
            End If

            ' OK is returned when an "x" game was seen, and Yes otherwise.
            DialogResult = IIf(isX, System.Windows.Forms.DialogResult.OK, System.Windows.Forms.DialogResult.Yes)
            isGameEnd = True

        ElseIf TextBox6.Tag = 0 AndAlso TextBox7.Tag = 0 AndAlso txtUmpire1.Tag = txtUmpire1.Text Then
            'スコアに変化がなければキャンセルとして処理
            DialogResult = System.Windows.Forms.DialogResult.Cancel

        End If


        ' A decided match gets the current HH:mm as its end time if none was entered; an undecided
        ' one has its end time cleared.
        Dim et As String = txtEnd.Text
        If isGameEnd Then
            ' 終わる可能性がある場合は、空ならば現在時刻
            If et = "" Then
                et = Now.ToString("HH:mm")
            End If
        Else
            ' 終わる可能性がない場合は、空でなければクリア
            If et <> "" Then
                et = ""
            End If
        End If
        scores &= vbCrLf & txtStart.Text & "," & et & "," & IIf(txtShuttle.Text = "", 0, txtShuttle.Value) & "," & txtUmpire1.Text

        ' Only the unchanged case is Cancel, so undecided edits are still sent.
        If DialogResult <> DialogResult.Cancel Then
            ResultClientMain.rcRemote.PutData(DataType.Detailput, scores)
        End If

        Close()

    End Sub
End Class
