''' <summary>
''' Builds a result entry form for one team match. The constructor finds both teams and makes sure
''' the match has a team result object. It then adds one result panel per game of the age class's
''' team format and wires each panel's events to handlers in the base form. Closing saves the team
''' result, then collects each panel's score, the start and end times and the shuttle counts into
''' the shared match results, unless the match is marked as a dropout. The print button writes a
''' key=value list of the match and passes it to a separate printing program.
''' </summary>
Public Class ResultTeamInputWeb
    Inherits EventClassResult.clsResultTeamInput

    Public Sub New(ByVal n As String)
        MyBase.New(n)
        Dim team0 As Integer
        Dim team1 As Integer

        ' A side with no entrant comes back as 0, and then the form is marked as failed and stops
        ' before any label or panel is set.
        team0 = EventClassResult.MatchResults.GetPlayers(n, 0, True)
        team1 = EventClassResult.MatchResults.GetPlayers(n, 1, True)
        If team0 = 0 Or team1 = 0 Then
            error_ = True
            Exit Sub
        End If
        lbTeam1.Text = EventClassResult.Entrants(team0).TeamName
        lbTeam2.Text = EventClassResult.Entrants(team1).TeamName

        Dim d As New Dictionary(Of String, Integer)
        ' The age class is the part of the game number before the first hyphen, so "A-3" gives
        ' "A", and it selects the team game format.
        Dim ageClass As String = gameno.Split("-"c)(0)
        Dim game As TeamGameFormat
        game = EventClassResult.EventClasses(ageClass).TeamGame
        ' A match with no team result yet gets a new one built from the format, so each panel
        ' below has a per-game entry to show.
        If EventClassResult.MatchResults(gameno).TeamResult Is Nothing Then
            EventClassResult.MatchResults(gameno).TeamResult = New MatchTeamResult(gameno, game)
        End If
        ' If the umpire lookup throws, the box is left empty and the form still opens.
        Try
            txtUmpire.Text = EventClassResult.MatchResults(gameno).strUmpire(0) 'V2.9.0
        Catch
            txtUmpire.Text = ""
        End Try
        pi = New EventClassResult.PrinterInfo(txtUmpire.Text)   'V4.2
        pi.PrintTemp = AddressOf EventClassResult.EventClassResult.PrintTeamTemp
        pi.PrintPara = AddressOf EventClassResult.EventClassResult.PrintTeamPara

        Dim rp As EventClassResult.ResultTextPanel
        ' Panels are added in game order, so Panel1.Controls(i), TeamResult(i) and game i all
        ' refer to the same game, and the close handler depends on this.
        For i As Integer = 0 To game.Count - 1
            If d.ContainsKey(game.GameKind(i) & game.GameType(i)) Then
                d(game.GameKind(i) & game.GameType(i)) += 1
            Else
                d.Add(game.GameKind(i) & game.GameType(i), 1)
            End If
            rp = New EventClassResult.ResultTextPanel(i, game.GameName(i), _
                        game.Point(i), game.Games(i), game.MaxPoint(i), _
                        game.GameType(i), game.GameKind(i), pi, game.LongestGameName)
            rp.SetContent(gameno, EventClassResult.MatchResults(gameno).TeamResult(i), EventClassResult.Entrants(team0), EventClassResult.Entrants(team1))
            AddHandler rp.NumberReturn, AddressOf ReturnDown
            AddHandler rp.ResultGet, AddressOf GetResult
            AddHandler rp.NeedNextGame, AddressOf GetNextGame
            Panel1.Controls.Add(rp)
        Next
        GetResult(0)
        ' A dropper of 0 or more marks the match as a dropout, and then closing only saves the
        ' team result config.
        If EventClassResult.MatchResults(gameno).dropper >= 0 Then blDropout = True
        'V1.6.0
        btnTaisen.Enabled = True
        btnTaisen.Visible = True
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click, btnForceClose.Click 'V2.9.9

        EventClassResult.MatchResults(gameno).TeamResult.WriteConfig()
        If blDropout = False Then
            Dim rs(Panel1.Controls.Count - 1)() As Integer
            Dim mr As EventClassResult.ResultTextPanel
            Dim stime As String = ""    'V4.3
            Dim etime As String = ""
            Dim nos As Integer
            For i As Integer = 0 To Panel1.Controls.Count - 1
                mr = Panel1.Controls(i)
                ' With the normal close button, one unfinished game cancels the whole score array
                ' and SetResult receives Nothing. Force-close instead records missing games as
                ' 0-0.
                If mr.Result Is Nothing AndAlso sender.Equals(btnClose) Then   'V2.9.9
                    rs = Nothing
                    Exit For
                End If
                rs(i) = IIf(mr.Result Is Nothing, New Integer() {0, 0}, mr.Result)
                ' The start time comes from the first game that has one and the end time from the
                ' last. For games with start times "", "10:05" and "10:40", stime is "10:05".
                ' Shuttle counts are summed over every game read.
                If EventClassResult.MatchResults(gameno).TeamResult(i).tmGameStart <> "" AndAlso stime = "" Then stime = EventClassResult.MatchResults(gameno).TeamResult(i).tmGameStart 'V4.3
                If EventClassResult.MatchResults(gameno).TeamResult(i).tmGameEnd <> "" Then etime = EventClassResult.MatchResults(gameno).TeamResult(i).tmGameEnd  'V4.3
                nos += EventClassResult.MatchResults(gameno).TeamResult(i).NumofShuttles 'V4.8
            Next
            ' The config is rewritten only when SetResult reports success. The game info and the
            ' result write happen either way, with the umpire passed as the first of two names.
            If EventClassResult.MatchResults.SetResult(gameno, rs) Then EventClassResult.MatchResults.WriteConfig2()
            'V2.9.0
            EventClassResult.MatchResults.SetGameInfo(gameno, stime, etime, nos, New String() {txtUmpire.Text, ""}, Nothing)   'V4.8
            EventClassResult.MatchResults.WriteResult(gameno)
        End If
    End Sub

    'V1.6.0
    Private Sub btnTaisen_Click(sender As Object, e As EventArgs) Handles btnTaisen.Click
        Dim ex As Exception = Nothing
        Dim sw As System.IO.StreamWriter = Nothing
        Dim gp() As Integer = {EventClassResult.MatchResults.GetPlayers(gameno, 0, True), EventClassResult.MatchResults.GetPlayers(gameno, 1, True)}
        ' Printing needs both teams, and otherwise the button does nothing.
        If gp(0) = 0 Or gp(1) = 0 Then Exit Sub
        Try
            If MsgBox("印刷しますか？", MsgBoxStyle.YesNo, "確認") = MsgBoxResult.No Then Exit Sub
            ' The list is overwritten on each print, using the ste encoding.
            sw = New System.IO.StreamWriter(EventDir & "\PrintList.txt", False, ste)
            sw.WriteLine("Mode=0")
            sw.WriteLine("Gameno=" & gameno)
            sw.WriteLine("Team0=" & EventClassResult.Entrants(gp(0)).TeamName)
            sw.WriteLine("Team1=" & EventClassResult.Entrants(gp(1)).TeamName)
            Dim game As TeamGameFormat
            Dim ageClass As String = gameno.Split("-"c)(0)
            game = EventClassResult.EventClasses(ageClass).TeamGame
            For i As Integer = 0 To game.Count - 1
                sw.WriteLine("No=" & i.ToString)
                ' There is one slot per game in the set. Slots with no score stay unset, and Join
                ' separates all slots with spaces.
                Dim pts(game.Games(i) - 1) As String
                Dim p0 As String = ""
                Dim p1 As String = ""
                If EventClassResult.MatchResults(gameno).TeamResult IsNot Nothing Then
                    With EventClassResult.MatchResults(gameno).TeamResult(i)
                        'V1.8.4
                        If .LPlayer0 > 0 Then
                            p0 = EventClassResult.Entrants(gp(0)).Values(.LPlayer0)(0)
                        End If
                        If game.GameType(i) = 2 Then p0 &= ","
                        If .LPlayer1 > 0 Then
                            p0 &= EventClassResult.Entrants(gp(0)).Values(.LPlayer1)(0)
                        End If
                        If .RPlayer0 > 0 Then
                            p1 = EventClassResult.Entrants(gp(1)).Values(.RPlayer0)(0)
                        End If
                        If game.GameType(i) = 2 Then p1 &= ","
                        If .RPlayer1 > 0 Then
                            p1 &= EventClassResult.Entrants(gp(1)).Values(.RPlayer1)(0)
                        End If
                        For j As Integer = 0 To .PointString(False).Length - 1
                            pts(j) = .PointString(False)(j)
                        Next
                    End With
                End If
                sw.WriteLine("Player0=" & p0)
                sw.WriteLine("Player1=" & p1)
                sw.WriteLine("Point=" & Join(pts)) 'V1.5.3
            Next
            ' The path is quoted so an EventDir with spaces still reaches the tool as one argument; the
            ' program is named by its real path (under Mono it looks for its libraries beside it).
            Process.Start(IO.Path.Combine(AppDir, "PrintTeamGameList.exe"), " """ & EventDir & "\PrintList.txt""")
        Catch ex
            ' A failure while writing or launching is logged together with the exception instead
            ' of stopping the form.
            Log("Write:" & ex.Message, "PrintList.txt", True, ex)
        End Try
        ' Closing after the Try covers both a successful print and a logged failure. The writer
        ' stays Nothing if the user said no.
        If sw IsNot Nothing Then sw.Close()
    End Sub

End Class
