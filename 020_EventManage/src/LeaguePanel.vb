' Shows one block of a class's round-robin league as a grid with a row and a column per entrant,
' game squares where they meet, and a rank footer for each row. The constructor measures label
' text to size the cells, draws the grid, adds the rank-confirmation checkbox and registers
' UpdateScore with MatchResults under "class-block"; that registration is released when the panel
' loses its parent. Headers take either an entrant number or a "block/rank" string, and the string
' resolves to an entrant once that block's ranks are decided. Items puts one game number into both
' mirrored squares, UpdateCell draws its scores, and DrawRank fills the footers. Double-clicking a
' footer opens a combo for setting a rank by hand, and the checkbox saves or clears the ranks.
Imports System.Runtime.InteropServices.Marshal
Imports VB = Microsoft.VisualBasic

Partial Public Class LeaguePanel
    Inherits CLeague

    ''' <summary>
    ''' Comes from the class definition: 0 selects team names and the team result form, 2 adds a
    ''' second player's name, and other values show only the first name.
    ''' </summary>
    Public type As Integer

    Public Sub New(ByVal n As Integer, ByVal c As String, ByVal b As String)
        MyBase.New(n)
        classname = c
        block = b
        ' type must be known before measuring, because the square height depends on it.
        type = EventClassResult.EventClasses(c).type

        Dim lbl As New Label
        Dim sz As Size

        lbl.AutoSize = True
        lbl.Font = NormalFont
        ' The measured size of this sample text sets the header height and the square width; row
        ' headers are made 1.5 squares wide.
        lbl.Text = "あいうえおかきく" & vbCrLf & vbCrLf & "あ"
        sz = lbl.PreferredSize
        ColumnHeaderHeight = sz.Height
        SquareWidth = sz.Width
        RowHeaderWidth = SquareWidth * 1.5
        With lbl
            ' Square height is measured on the same text with more line breaks, plus one more text
            ' line only for team leagues (type 0), so team squares come out taller.
            .Text = .Text & vbCrLf & vbCrLf & IIf(type = 0, "あ", "")
            sz = lbl.PreferredSize
        End With
        SquareHeight = sz.Height
        lbl.Text = "　順位　"
        sz = lbl.PreferredSize
        RowFooterWidth = sz.Width

        blTilt = False
        DrawLeague(type = 0)
        Dim i As Integer


        check = New CheckBox
        With check
            .Font = NormalFont
            .AutoSize = True
            .Text = "順位を確定する(順位は直接ダブルクリックすると変更できます）"
            ' Set before any user action; check_CheckedChanged returns at once when Checked equals
            ' the stored decision, so this initial value saves nothing.
            .Checked = EventClassResult.MatchResults.IsLeagueFinished(classname, block)
        End With
        Me.Controls.Add(check)
        ' The checkbox sits below the grid's current height, and the panel then grows to fit it.
        check.Top = Me.Height
        Me.Height += check.Height
        ' sz still holds the measured width of the rank label, so the checkbox is indented by that
        ' width.
        check.Left = sz.Width

        ' Diagonal squares, where an entrant would meet itself, are styled apart.
        For i = 0 To n - 1
            oItems(i, i).Color = Color.SteelBlue
            oItems(i, i).Font = New Font(NormalFont, FontStyle.Bold)
        Next

        ' The key must match the one released in LeaguePanel_ParentChanged, or callbacks keep
        ' reaching a detached panel.
        EventClassResult.MatchResults.RegistObjct _
            (AddressOf UpdateScore, classname & "-" & block, 1)
    End Sub

    Public Overrides Sub ClickSquare(ByVal x As Integer, ByVal y As Integer)
        ' Negative indexes (headers), the footer column (x = ColumnCount) and squares with no game
        ' are ignored; the input form is shown only if it raised no error while loading the game.
        If x >= 0 AndAlso y >= 0 AndAlso x <> ColumnCount AndAlso oItems(x, y).Gameno <> "" Then
            If type = 0 Then
                Dim frm As New ResultTeamInput(oItems(x, y).Gameno)
                If Not frm.error_ Then frm.ShowDialog()
            Else
                Dim frm As New ResultInput(oItems(x, y).Gameno)
                If Not frm.error_ Then frm.ShowDialog()
            End If
        End If
    End Sub

    Public Overrides Sub DoubleClickSquare(ByVal x As Integer, ByVal y As Integer)
        ' Only the footer column reacts, and only while the ranks are not confirmed. The combo
        ' overlays the footer one third of the way down and lists 1 位 up to ColumnCount 位; Tag
        ' keeps the row for combo_DropDownClosed.
        If y >= 0 AndAlso x = ColumnCount AndAlso Not check.Checked Then
            Dim hei As Integer = rFooters(y).Height / 3
            combo = New ComboBox
            With combo
                .Top = rFooters(y).Top + hei
                .Left = rFooters(y).Left
                .Width = rFooters(y).Width
                .DropDownStyle = ComboBoxStyle.DropDownList
                .Tag = y
                For i As Integer = 0 To ColumnCount - 1
                    .Items.Add(i + 1 & " 位")
                Next
                ' Preselects the current rank when the footer text matches one of the listed
                ' items.
                .Text = rFooters(y).Text
                Me.Controls.Add(combo)
                .BringToFront()
                .Focus()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Exists only while a rank is being edited; a new combo is created on each double-click and
    ''' dropped when it closes or loses focus.
    ''' </summary>
    Private WithEvents combo As ComboBox
    Private WithEvents check As CheckBox = Nothing

    ''' <summary>
    ''' Returns the row's entrant number: a numeric Gameno as Long, and a "block/rank" string as the
    ''' entrant holding that rank once the block is decided. For example, "A/2" with a decision pair
    ''' {15, 2} gives 15. Anything unresolved gives 0, which DrawRank and check_CheckedChanged treat
    ''' as missing.
    ''' </summary>
    Default Public Overrides Property Headers(ByVal index As Integer) As Object
        Get
            Dim x As Object = cHeaders(index).Gameno
            If IsNumeric(x) Then Return CLng(x)

            If x.GetType.Name = "String" Then
                Dim list() As String = CStr(x).Split("/")
                Dim y As Integer
                If EventClassResult.MatchResults.IsLeagueFinished(classname, list(0)) Then
                    Dim dec()() As Integer = EventClassResult.MatchResults.GetLeagueDecision _
                    (classname, list(0))
                    For y = 0 To dec.GetLength(0) - 1
                        If dec(y)(1) = CInt(list(1)) Then
                            Return dec(y)(0)
                        End If
                    Next
                End If
            End If
            Return 0
        End Get
        Set(ByVal value As Object)
            ' Starts as an empty Entrant, so a decided block with no pair for the wanted rank
            ' shows that entrant's (empty) names.
            Dim et As New Entrant(0)

            cHeaders(index).Gameno = value.ToString
            ' Integer values are entrant numbers and are looked up directly.
            If value.GetType.Name = "Long" Or value.GetType.Name.StartsWith("Int") Then
                et = EventClassResult.Entrants(CInt(value))
                If type = 0 Then
                    cHeaders(index).Text = et.TeamName
                    rHeaders(index).Text = et.TeamName
                Else
                    cHeaders(index).Text = et.name1
                    ' The row header adds the team in parentheses on a new line, only when the
                    ' team is not empty.
                    rHeaders(index).Text = et.name1 & IIf(et.team1 = "", "", vbCrLf & " (" & et.team1 & ")")
                End If
                If type = 2 Then
                    cHeaders(index).Text += vbCrLf & et.name2
                    rHeaders(index).Text += vbCrLf & et.name2 & IIf(et.team2 = "", "", vbCrLf & " (" & et.team2 & ")")
                End If
            ElseIf value.GetType.Name = "String" Then
                Dim list() As String = CStr(value).Split("/")

                If EventClassResult.MatchResults.IsLeagueFinished(classname, list(0)) Then
                    Dim dec()() As Integer = EventClassResult.MatchResults.GetLeagueDecision _
                    (classname, list(0))
                    Dim i As Integer
                    For i = 0 To dec.GetLength(0) - 1
                        If dec(i)(1) = CInt(list(1)) Then
                            et = EventClassResult.Entrants(dec(i)(0))
                            Exit For
                        End If
                    Next
                    cHeaders(index).Gameno = value.ToString
                    If type = 0 Then
                        cHeaders(index).Text = et.TeamName
                        rHeaders(index).Text = et.TeamName
                    Else
                        cHeaders(index).Text = et.name1
                        rHeaders(index).Text = et.name1 & IIf(et.team1 = "", "", vbCrLf & " (" & et.team1 & ")")
                    End If
                    If type = 2 Then
                        cHeaders(index).Text += vbCrLf & et.name2
                        rHeaders(index).Text += vbCrLf & et.name2 & IIf(et.team2 = "", "", vbCrLf & " (" & et.team2 & ")")
                    End If
                Else
                    ' Until the block is decided, the header shows which block rank will fill this
                    ' place.
                    Dim team As String = list(0) & " ブロックの " & list(1) & " 位"
                    cHeaders(index).Text = team
                    rHeaders(index).Text = team
                End If
            End If
        End Set
    End Property

    Public Overrides Property Items(ByVal x As Integer, ByVal y As Integer) As Object
        Get
            Return oItems(x, y).Gameno
        End Get
        Set(ByVal value As Object)
            ' Both mirrored squares hold the same game number, so each half of the table refers to
            ' one game.
            oItems(x, y).Gameno = CStr(value)
            oItems(y, x).Gameno = CStr(value)
            Try
                ' Only (x, y) is marked as not held; a game number that MatchResults cannot find
                ' is ignored.
                If (EventClassResult.MatchResults.Item(CStr(value).ToString.Trim).NoHold) Then
                    oItems(x, y).SquareContent = SquareShape.EnumSquareContent.Line
                End If
            Catch ex As Exception
            End Try
            UpdateCell(x, y)
        End Set

    End Property

    ''' <summary>
    ''' Called by MatchResults with a game number. Only squares above the diagonal are scanned,
    ''' because the mirror holds the same number and UpdateCell redraws both; the scan stops at the
    ''' first match, so one game is updated per call before the ranks are redrawn.
    ''' </summary>
    Public Sub UpdateScore(ByVal str As String)
        For y As Integer = 0 To oItems.GetLength(1) - 1
            For x As Integer = y + 1 To oItems.GetLength(0) - 1
                If oItems(x, y).Gameno = str Then
                    UpdateCell(x, y)
                    DrawRank()
                    Exit Sub
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' The footer takes the chosen text, and the combo is then removed in the same way as on focus
    ''' loss.
    ''' </summary>
    Private Sub combo_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles combo.DropDownClosed
        rFooters(combo.Tag).Text = combo.Text
        combo_LostFocus(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' combo is cleared before removal so that a LostFocus raised by the removal finds nothing left
    ''' to remove; Dispose is deferred through BeginInvoke so the control is not disposed inside its
    ''' own event handler.
    ''' </summary>
    Private Sub combo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles combo.LostFocus
        Dim c As ComboBox = combo
        Me.Controls.Remove(c)
        combo = Nothing
        If c IsNot Nothing Then Me.BeginInvoke(New MethodInvoker(AddressOf c.Dispose))
    End Sub

    ''' <summary>
    ''' A panel without a parent stops receiving score updates.
    ''' </summary>
    Private Sub LeaguePanel_ParentChanged(sender As Object, e As EventArgs) Handles Me.ParentChanged
        If Parent Is Nothing Then
            EventClassResult.MatchResults.ReleaseObjct(classname & "-" & block)
        End If

    End Sub

    ''' <summary>
    ''' Team leagues only: lists each sub-match order as the left team's player padded to 8
    ''' characters, then the right team's player, with a blank line between sub-matches. Other types
    ''' leave text unchanged.
    ''' </summary>
    Private Sub NeedToolTip(gameno As String, ByRef text As String) Handles Me.NeedToolTipText
        Dim max As Integer
        Dim et0 As Entrant
        Dim et1 As Entrant


        If type = 0 Then
            If EventClassResult.MatchResults.Item(gameno).TeamResult IsNot Nothing Then
                et0 = EventClassResult.Entrants(EventClassResult.MatchResults.GetPlayers(gameno, 0, False))
                et1 = EventClassResult.Entrants(EventClassResult.MatchResults.GetPlayers(gameno, 1, False))

                '試合数分繰り返す（ただし、個人戦は指定された試合数まで
                For i As Integer = 0 To 99
                    Dim str As String
                    Dim detail As MatchTeamResultDetail = EventClassResult.MatchResults.Item(gameno).TeamResult.Items(i)
                    If detail Is Nothing Then Exit For

                    max = detail.Player0.GetUpperBound(0)

                    For j As Integer = 0 To max
                        str = ""
                        Try
                            ' An order lookup that fails leaves that side blank instead of
                            ' stopping the tooltip.
                            str = str & et0.Value(detail.Player0(j))(0)
                        Catch ex As Exception
                        End Try
                        str = String.Format("{0,-8}", str)
                        Try
                            str += et1.Value(detail.Player1(j))(0)
                        Catch ex As Exception
                        End Try

                        text &= str & vbCrLf
                    Next
                    text &= vbCrLf
                Next
                ' Trailing line breaks and full-width spaces are trimmed, so a tooltip with no
                ' names falls back to the message below.
                text = text.TrimEnd((vbCrLf & "　").ToCharArray())
            End If
            If text = "" Then text = "オーダー設定なし"
        End If
    End Sub

    ''' <summary>
    ''' Shows the result of the game in square (x, y) and in its mirror (y, x): the game scores
    ''' from the row entrant's side, the games won on each side and the win mark. Above the
    ''' diagonal the row entrant is side 0 of the game, as the league pairs are made (lower
    ''' index first).
    ''' </summary>
    Private Sub UpdateCell(ByVal x As Integer, ByVal y As Integer)
        Dim gameno As String = CStr(oItems(x, y).Gameno).Trim
        If gameno = "" OrElse Not EventClassResult.MatchResults.ContainsKey(gameno) Then Exit Sub
        Dim mr As MatchResult = EventClassResult.MatchResults(gameno)
        Dim wp() As Integer = EventClassResult.GetWinPoint(gameno)
        Dim scores() As String = mr.PointString(False)

        For Each sq As Point In New Point() {New Point(x, y), New Point(y, x)}
            ' The row entrant's score comes first. For a game in (3, 1) with score "11:7", square
            ' (3, 1) shows 11－7 and square (1, 3) shows 7－11.
            Dim side As Integer = IIf(sq.Y < sq.X, 0, 1)
            Dim txt As String = ""
            For Each s As String In scores
                ' The score list ends at its first Nothing.
                If s Is Nothing Then Exit For
                Dim p() As String = s.Split(":"c)
                txt &= IIf(txt = "", "", vbCrLf) & PointText(p(side)) & "－" & PointText(p(1 - side))
            Next
            With oItems(sq.X, sq.Y)
                .Text = txt
                ' A game with no winner, or one that is not held, clears the points and the win
                ' mark.
                If mr.winner >= 0 AndAlso Not mr.NoHold Then
                    Dim r() As Integer = mr.Result(side, wp(0), wp(1))
                    .points(r(0), r(1))
                    .Winmark = IIf(mr.winner = side, SquareShape.EnumWinmark.Win, SquareShape.EnumWinmark.Lose)
                Else
                    .points(-1, -1)
                    .Winmark = SquareShape.EnumWinmark.None
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' "-99" (retired) is shown as "Ｘ", another negative score as its value with "x".
    ''' </summary>
    Private Shared Function PointText(ByVal p As String) As String
        If CInt(p) = MatchResult.DropoutPoint Then Return "Ｘ"
        If CInt(p) < 0 Then Return Math.Abs(CInt(p)) & "x"
        Return p
    End Function

    ''' <summary>
    ''' Fills the rank footers: the confirmed ranks once the block is decided, otherwise the
    ''' current standing once a game has a result, otherwise blanks.
    ''' </summary>
    Friend Sub DrawRank()
        Dim ranks()() As Integer = Nothing
        If EventClassResult.MatchResults.IsLeagueFinished(classname, block) Then
            ranks = EventClassResult.MatchResults.GetLeagueDecision(classname, block)
        Else
            ' A provisional standing is asked for only once some game in the grid has a winner;
            ' before that the footers stay blank.
            For Each sq As SquareShape In oItems
                If sq.Gameno <> "" AndAlso EventClassResult.MatchResults.ContainsKey(sq.Gameno) AndAlso EventClassResult.MatchResults(sq.Gameno).winner >= 0 Then
                    ranks = EventClassResult.MatchResults.LeagueRank(classname, block)
                    Exit For
                End If
            Next
        End If
        For y As Integer = 0 To ColumnCount - 1
            rFooters(y).Text = ""
            If ranks Is Nothing Then Continue For
            For Each r As Integer() In ranks
                ' Each pair is {entrant, rank}; a header that resolves to 0 never matches.
                If r(0) = CLng(Headers(y)) AndAlso r(0) <> 0 Then rFooters(y).Text = r(1) & " 位"
            Next
        Next
        ' Keeps the checkbox in step with the stored decision; the guard in check_CheckedChanged
        ' stops this from saving again.
        check.Checked = EventClassResult.MatchResults.IsLeagueFinished(classname, block)
    End Sub

    ''' <summary>
    ''' Ticking 順位を確定する records the block's ranks as shown in the footers; clearing it
    ''' removes them. Both are saved (MatchDecide.cfg).
    ''' </summary>
    Private Sub check_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles check.CheckedChanged
        ' Skips programmatic changes that already match the stored state, including the reset to
        ' False below.
        If check.Checked = EventClassResult.MatchResults.IsLeagueFinished(classname, block) Then Exit Sub
        If check.Checked Then
            Dim lst As New List(Of Integer())
            For y As Integer = 0 To ColumnCount - 1
                ' Every row needs a nonzero rank read by Val (e.g. "2 位" gives 2) and a resolved
                ' entrant; otherwise the box is cleared again.
                If Val(rFooters(y).Text) = 0 OrElse CLng(Headers(y)) = 0 Then
                    MsgBox("全ての順位を入力してください", MsgBoxStyle.Exclamation, "順位の確定")
                    check.Checked = False
                    Exit Sub
                End If
                lst.Add(New Integer() {CLng(Headers(y)), Val(rFooters(y).Text)})
            Next
            EventClassResult.MatchResults.AddLeagueDecision(True, classname, block, lst)
        Else
            EventClassResult.MatchResults.AddLeagueDecision(False, classname, block, Nothing)
        End If
        EventClassResult.MatchResults.WriteConfig2()
        ' Redraws the footers from the decision just stored or removed.
        DrawRank()
    End Sub
End Class
