' Form for entering the results of a team match. The constructor looks up both teams, makes sure a
' team result exists, and adds one ResultTextPanel per sub-game of the event's team format, wiring
' each panel's events to this form. The close buttons collect each panel's result, along with
' start and end times and shuttle counts, and save them into MatchResults. The print button writes
' a key=value list file and starts an external program to print it.
Imports EventClassResult


Public Class ResultTeamInput
    Inherits clsResultTeamInput
    Public Sub New(ByVal n As String)
        MyBase.New(n)
        ' A team number of 0 means that side is not assigned. The form then sets error_ and stops
        ' before any panel is built.
        Dim team0 As Integer = MatchResults.GetPlayers(n, 0, True)
        Dim team1 As Integer = MatchResults.GetPlayers(n, 1, True)

        If team0 = 0 Or team1 = 0 Then
            error_ = True
            Exit Sub
        End If

        lbTeam1.Text = Entrants(team0).TeamName
        lbTeam2.Text = Entrants(team1).TeamName

        Dim kinds As New Dictionary(Of String, Integer)
        ' The event code is the part of the game number before the first hyphen. For example,
        ' "A-3" gives "A", which selects the team format.
        Dim eCode As String = gameno.Split("-")(0)
        Dim tmf As TeamGameFormat = EventClasses(eCode).TeamGame

        ' The team result is created on demand so that each panel can bind to its own Items(i).
        If MatchResults(gameno).TeamResult Is Nothing Then
            MatchResults(gameno).TeamResult = New MatchTeamResult(gameno, tmf)
        End If
        Try
            ' Any failure reading the first umpire name leaves the box empty instead of aborting
            ' construction.
            txtUmpire.Text = MatchResults(gameno).strUmpire(0)
        Catch
            txtUmpire.Text = ""
        End Try

        ' One PrinterInfo, holding the umpire name and both print callbacks, is shared by every
        ' panel.
        pi = New PrinterInfo(txtUmpire.Text)
        pi.PrintTemp = New PrinterInfo.PrintFromTempfile(AddressOf PrintTeamTemp)
        pi.PrintPara = New PrinterInfo.PrintFromParameter(AddressOf PrintTeamPara)

        For i As Integer = 0 To tmf.Count - 1
            If kinds.ContainsKey(tmf.GameKind(i) & tmf.GameType(i)) Then
                kinds(tmf.GameKind(i) & tmf.GameType(i)) += 1
            Else
                kinds.Add(tmf.GameKind(i) & tmf.GameType(i), 1)
            End If
            ' Panel i is bound to TeamResult.Items(i), and the panels are added in the same order.
            ' btnClose_Click relies on Controls(i) matching Items(i).
            Dim gcomp As New ResultTextPanel(i, tmf.GameName(i), tmf.Point(i), tmf.Games(i), tmf.MaxPoint(i), tmf.GameType(i), tmf.GameKind(i), pi, tmf.LongestGameName)
            gcomp.SetContent(gameno, MatchResults(gameno).TeamResult.Items(i), Entrants(team0), Entrants(team1))
            AddHandler gcomp.NumberReturn, AddressOf ReturnDown
            AddHandler gcomp.ResultGet, AddressOf GetResult
            AddHandler gcomp.NeedNextGame, AddressOf GetNextGame
            Me.Panel1.Controls.Add(gcomp)
        Next
        ' After all panels exist, GetResult runs once for index 0, the same handler the panels
        ' raise through ResultGet.
        GetResult(0)

        ' A dropper value of 0 or more marks a dropout. Closing then saves only the team detail.
        If MatchResults(gameno).dropper >= 0 Then blDropout = True
        btnTaisen.Enabled = True : btnTaisen.Visible = True
    End Sub
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click, btnForceClose.Click
        ' The team detail is always saved first, even for a dropout or an unfinished match.
        MatchResults(gameno).TeamResult.WriteConfig()
        If blDropout Then Exit Sub
        Dim gl(Me.Panel1.Controls.Count - 1)() As Integer
        Dim st As String = "", et As String = ""
        Dim nos As Integer = 0
        For i As Integer = 0 To Me.Panel1.Controls.Count - 1
            Dim ctl As ResultTextPanel = Me.Panel1.Controls.Item(i)
            ' On the normal Close button, one panel without a result sends gl as Nothing. Force
            ' close instead fills each missing result with {0, 0}.
            If ctl.Result Is Nothing AndAlso sender.Equals(btnClose) Then gl = Nothing : Exit For
            gl(i) = IIf(ctl.Result Is Nothing, New Integer() {0, 0}, ctl.Result)
            ' st takes the first non-empty start time in panel order, et the last non-empty end
            ' time, and nos sums the shuttles. For example, starts "", "10:05", "10:20" give st =
            ' "10:05".
            If MatchResults(gameno).TeamResult.Items(i).tmGameStart <> "" AndAlso st = "" Then
                st = MatchResults(gameno).TeamResult.Items(i).tmGameStart
            End If
            If MatchResults(gameno).TeamResult.Items(i).tmGameEnd <> "" Then
                et = MatchResults(gameno).TeamResult.Items(i).tmGameEnd
            End If
            nos += MatchResults(gameno).TeamResult.Items(i).NumofShuttles
        Next
        ' WriteConfig2 runs only when SetResult returns True. Game info and the result file are
        ' written either way.
        If MatchResults.SetResult(gameno, gl, False) Then
            MatchResults.WriteConfig2()
        End If
        MatchResults.SetGameInfo(gameno, st, et, nos, New String() {txtUmpire.Text, ""}, Nothing)
        MatchResults.WriteResult(gameno)
    End Sub

    Private Sub btnTaisen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTaisen.Click
        Dim errMessage As Exception = Nothing
        Dim sw As System.IO.StreamWriter = Nothing
        Dim PlayerNo() As Integer = New Integer() {MatchResults.GetPlayers(gameno, 0, True), _
                                                   MatchResults.GetPlayers(gameno, 1, True)}
        If PlayerNo(0) = 0 Or PlayerNo(1) = 0 Then Exit Sub
        Try
            If MsgBox("印刷しますか？", MsgBoxStyle.YesNo, "確認") = MsgBoxResult.No Then Exit Sub
            ' The list file is overwritten each time, using the ste encoding.
            sw = New IO.StreamWriter(ConfigDir & "\PrintList.txt", False, ste)
            sw.WriteLine("Mode=0")
            sw.WriteLine("Gameno=" & gameno)
            sw.WriteLine("Team0=" & Entrants(PlayerNo(0)).TeamName)
            sw.WriteLine("Team1=" & Entrants(PlayerNo(1)).TeamName)

            Dim tmf As TeamGameFormat = EventClasses(gameno.Split("-")(0)).TeamGame
            For i As Integer = 0 To tmf.Count - 1
                sw.WriteLine("No=" & i.ToString)
                ' p holds one slot per game of this sub-game. Slots stay Nothing when there is no
                ' team result.
                Dim p(tmf.Games(i) - 1) As String
                Dim s0 As String = "", s1 As String = ""
                If Not MatchResults(gameno).TeamResult Is Nothing Then
                    Dim tr As MatchTeamResultDetail = MatchResults(gameno).TeamResult.Items(i)
                    If tr.LPlayer0 > 0 Then s0 = Entrants(PlayerNo(0)).Values(tr.LPlayer0)(0)
                    ' For game type 2, two names are joined by a comma, as in "A,B". The comma is
                    ' kept even if one player is unset, as in ",B".
                    If tmf.GameType(i) = 2 Then s0 = s0 & ","
                    If tr.LPlayer1 > 0 Then s0 = s0 & Entrants(PlayerNo(0)).Values(tr.LPlayer1)(0)
                    If tr.RPlayer0 > 0 Then s1 = Entrants(PlayerNo(1)).Values(tr.RPlayer0)(0)
                    If tmf.GameType(i) = 2 Then s1 = s1 & ","
                    If tr.RPlayer1 > 0 Then s1 = s1 & Entrants(PlayerNo(1)).Values(tr.RPlayer1)(0)
                    For j As Integer = 0 To tr.PointString(False, 0).Length - 1
                        p(j) = tr.PointString(False, 0)(j)
                    Next
                End If
                sw.WriteLine("Player0=" & s0)
                sw.WriteLine("Player1=" & s1)
                sw.WriteLine("Point=" & Common.Join(p))
            Next
            sw.Close()
            sw = Nothing
            ' The file path is wrapped in quotes so that a directory containing spaces is passed
            ' as one argument.
            Process.Start(IO.Path.Combine(AppDir, "PrintTeamGameList.exe"), " """ & ConfigDir & "\PrintList.txt""")
        Catch ex As Exception
            errMessage = ex
            Common.Log("Write:" & errMessage.Message, "PrintList.txt", _
                       True, errMessage)
        End Try
        ' After a successful run sw is already Nothing. This closes the writer only when an
        ' exception left it open.
        If Not sw Is Nothing Then sw.Close()
    End Sub
End Class
