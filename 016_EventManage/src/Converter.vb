' Provides a grid text cell that adds a court line under its value, and a team-match result form
' built from a CRLF-separated text message. The constructor reads that message with one shared
' line pointer, so the line order must match exactly: detail, game formats, two teams with their
' members, printer info, then four lines per game. Each game gets a ResultTextPanel whose events
' call back into this form. The form then sends Resultput or Detailput messages, built from mtr
' and tgf, through ResultClientMain.rcRemote. Closing sends the combined totals unless the match
' is flagged as dropout.
Imports System.ComponentModel

''' <summary>
''' The displayed text always gains a second line, but that line holds the Tag number and " コート"
''' only when Tag is numeric and above zero.
''' </summary>
Public Class DataGridViewTextBoxCellEx
        Inherits DataGridViewTextBoxCell

        Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As TypeConverter, ByVal formattedValueTypeConverter As TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
            ' Wrapping is forced so the appended CRLF shows as a separate line.
            cellStyle.WrapMode = DataGridViewTriState.True

            ' For example, value "A" with Tag 3 gives "A", CRLF, "3 コート". With Tag Nothing or 0 it
            ' gives "A" followed by an empty line.
            value = value & (vbCrLf & IIf(IsNumeric(Me.Tag) AndAlso CInt(Me.Tag) > 0, CStr(Me.Tag) & " コート", ""))

            Return MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
        End Function

    End Class

Public Class ResultTeamClientInput
    Inherits EventClassResult.clsResultTeamInput
    ''' <summary>
    ''' Per-game results, indexed by game number and filled in the constructor.
    ''' </summary>
    Dim mtr As MatchTeamResult
    Dim tgf As New TeamGameFormat
    ''' <summary>
    ''' Set in the constructor when at least one panel has no result at load time.
    ''' </summary>
    Dim NoResultInput As Boolean = False
    Public Sub New(ByVal n As String, ByVal message As String)
        MyBase.New(n)
        Try
            ' StringSplitOptions.None keeps empty lines, so every line stays at the position the
            ' pointer expects.
            Dim slist() As String = message.Split(New String() {vbCrLf}, StringSplitOptions.None)
            Dim ptr As Integer = 0
            Dim c() As String = slist(ptr).Split(",")        'Detail
            ' Any value other than "0" in the third field marks the match as dropout.
            Dim abs As Boolean = IIf(c(2) = "0", False, True)   '棄権使用の有無
            ' The fifth field gives how many game-format lines follow.
            Dim gc As Integer = CInt(c(4))
            Dim t(1) As Entrant
            For i As Integer = 1 To gc
                ptr += 1
                c = slist(ptr).Split(",")       'TeamResult
                ' If the fifth field is missing, 30 is used, and if the sixth is missing, an empty
                ' string is used.
                Dim n1 As Integer = 30
                Dim gm1 As String = n1.ToString
                Dim gm2 As String = ""
                If c.Length > 4 Then
                    gm1 = c(4)
                End If
                If c.Length > 5 Then
                    gm2 = c(5)
                End If
                tgf.Add(CInt(c(0)), CInt(c(1)), CInt(c(2)), c(3), CInt(gm1), gm2)
            Next
            For i As Integer = 0 To 1
                t(i) = New Entrant(i)       'Team
                ptr += 1
                c = slist(ptr).Split(",")
                t(i).TeamName = c(0)
                Dim m As Integer = CInt(c(1))   'Team member
                ' The team line gives the member count m, and each member line holds an integer in
                ' field 0 followed by three strings.
                For j As Integer = 1 To m
                    ptr += 1
                    c = slist(ptr).Split(",")
                    t(i).Add(c(1), c(2), c(3), CInt(c(0)))
                Next
            Next
            ' This is created only after every format line has been added to tgf.
            mtr = New MatchTeamResult(gameno, tgf)

            ptr += 1
            c = slist(ptr).Split(",")       'PrinterInfo
            pi = New EventClassResult.PrinterInfo(c(0))
            ' Print requests from the panels arrive at PrintTemp and PrintPara, which forward them
            ' over rcRemote.
            pi.PrintTemp = New EventClassResult.PrinterInfo.PrintFromTempfile(AddressOf PrintTemp)
            pi.PrintPara = New EventClassResult.PrinterInfo.PrintFromParameter(AddressOf PrintPara)
            ' The second field gives the number of game blocks, and each block uses four lines:
            ' side 0 players, side 1 players, score, and times.
            For i As Integer = 0 To CInt(c(1)) - 1
                ptr += 1
                c = slist(ptr).Split(",")       'Team0 Player0
                mtr(i).Player0(0) = CInt(c(0))
                ' The field layout depends on GameType. Type 2 uses c(0), c(1) as players and
                ' c(2), c(3) as MC players. Type 1 uses c(0) and MC c(1). Any other type uses c(0)
                ' and MC c(2).
                If tgf.GameType(i) = 2 Then
                    mtr(i).Player0(1) = CInt(c(1))
                End If
                If tgf.GameType(i) = 1 Then
                    mtr(i).MCPlayer0(0) = CInt(c(1))
                Else
                    mtr(i).MCPlayer0(0) = CInt(c(2))
                End If
                If tgf.GameType(i) = 2 Then
                    mtr(i).MCPlayer0(1) = CInt(c(3))
                End If

                ptr += 1
                c = slist(ptr).Split(",")       'Team1 Player1
                mtr(i).Player1(0) = CInt(c(0))
                If tgf.GameType(i) = 2 Then
                    mtr(i).Player1(1) = CInt(c(1))
                End If
                If tgf.GameType(i) = 1 Then
                    mtr(i).MCPlayer1(0) = CInt(c(1))
                Else
                    mtr(i).MCPlayer1(0) = CInt(c(2))
                End If
                If tgf.GameType(i) = 2 Then
                    mtr(i).MCPlayer1(1) = CInt(c(3))
                End If

                ptr += 1
                c = slist(ptr).Split(",")       'Score
                ' Each comma field becomes one entry. For example, "21:15,,18:21" gives {21,15},
                ' Nothing, {18,21}.
                Dim sc(c.Length - 1)() As Integer
                For j As Integer = 0 To c.Length - 1
                    sc(j) = Nothing
                    If c(j) <> "" Then
                        Dim d() As String = c(j).Split(":")
                        sc(j) = {CInt(d(0)), CInt(d(1))}

                    End If
                Next
                ptr += 1
                c = slist(ptr).Split(",")
                mtr(i).SetResult(sc)
                mtr(i).tmGameStart = c(0)
                mtr(i).tmGameEnd = c(1)
                ' The shuttle count is parsed only when a start time is present; an empty start
                ' gives 0.
                mtr(i).NumofShuttles = If(c(0) = "", 0, CInt(c(2)))

            Next
            Me.lbTeam1.Text = t(0).TeamName
            Me.lbTeam2.Text = t(1).TeamName

            '種目の数を数える
            Dim gkt As New Dictionary(Of String, Integer)
            Dim eventclass As String = gameno.Split("-")(0)

            Me.txtUmpire.Text = pi.Umpire

            For i As Integer = 0 To tgf.Count - 1
                ' The dictionary key is the text of GameKind followed by GameType, counted per
                ' game.
                If gkt.ContainsKey(tgf.GameKind(i) & tgf.GameType(i)) Then
                    gkt(tgf.GameKind(i) & tgf.GameType(i)) += 1
                Else
                    gkt.Add(tgf.GameKind(i) & tgf.GameType(i), 1)
                End If
                Dim p As New EventClassResult.ResultTextPanel(i, tgf.GameName(i), tgf.Point(i), tgf.Games(i), tgf.MaxPoint(i), tgf.GameType(i), tgf.GameKind(i), pi, tgf.LongestGameName)
                p.SetContent(gameno, mtr(i), t(0), t(1))

                ' These panel events drive the send methods below.
                AddHandler p.NumberReturn, AddressOf ReturnDown
                AddHandler p.ResultGet, AddressOf GetResultClient
                AddHandler p.TextInput, AddressOf GetPlayer
                AddHandler p.NeedNextGame, AddressOf GetNextGame
                Me.Panel1.Controls.Add(p)
            Next

            GetResult(0)
            If abs Then
                blDropout = True
            End If
            '結果が入力されているかチェック
            For i As Integer = 0 To Me.Panel1.Controls.Count - 1
                If CType(Me.Panel1.Controls(i), EventClassResult.ResultTextPanel).Result Is Nothing Then
                    NoResultInput = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' Any parse failure, such as a short message or a non-numeric field, sets error_ and
            ' leaves the form partly built.
            error_ = True
        End Try
    End Sub
    ''' <summary>
    ''' Sends four lines: gameno, game index, the joined point string, and start, end and shuttle
    ''' count ending with a comma.
    ''' </summary>
    Private Sub GetResultClient(ByVal no As Integer)
        GetResult(no)


        Dim snd As String = gameno & vbCrLf & no.ToString & vbCrLf
        Dim res As MatchTeamResultDetail = mtr(no)
        snd &= Join(res.PointString(False, tgf.Point(no))) & vbCrLf
        snd &= res.tmGameStart & "," & res.tmGameEnd & "," & res.NumofShuttles.ToString & ","
        res = Nothing
        ResultClientMain.rcRemote.PutData(DataType.Detailput, snd)

    End Sub
    ''' <summary>
    ''' If side is neither 0 nor 1, the player line after the trailing CRLF stays empty.
    ''' </summary>
    Private Sub GetPlayer(ByVal no As Integer, ByVal side As Integer, ByVal pos As Integer, ByVal mc As Boolean)
        '1層目 T:1 GameNo: 
        '2層目 T:0 Player GameNo: no,side,pos
        Dim snd As String = IIf(mc, "2", "1") & vbCrLf & gameno & vbCrLf & no.ToString & "," & side.ToString & "," & pos.ToString & vbCrLf
        If side = 0 Then
            snd &= IIf(mc, mtr(no).MCPlayer0(pos).ToString, mtr(no).Player0(pos).ToString)
        ElseIf side = 1 Then
            snd &= IIf(mc, mtr(no).MCPlayer1(pos).ToString, mtr(no).Player1(pos).ToString)
        End If
        ResultClientMain.rcRemote.PutData(DataType.Resultput, snd)

    End Sub
    ''' <summary>
    ''' Both buttons share this handler. Only btnClose stops on a missing result, while
    ''' btnForceClose substitutes zero pairs.
    ''' </summary>
    Private Overloads Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click, btnForceClose.Click
        ' A dropout match sends nothing here.
        If blDropout Then
            Return
        End If
        Dim snd As String = gameno & vbCrLf & vbCrLf
        Dim s(Me.Panel1.Controls.Count - 1)() As Integer
        Dim gst As String = ""
        Dim gen As String = ""
        Dim nos As Integer = 0
        For i As Integer = 0 To Me.Panel1.Controls.Count - 1
            Dim p As EventClassResult.ResultTextPanel = CType(Me.Panel1.Controls(i), EventClassResult.ResultTextPanel)
            If p.Result Is Nothing AndAlso sender.Equals(Me.btnClose) Then
                s = Nothing
                If NoResultInput Then
                    'すべてのスコアがない場合には入力待ちとして送られないため
                    Return
                Else
                    ' Leaving the loop sends a Nothing result set, and times and shuttles from
                    ' later games are not counted.
                    Exit For
                End If
            Else
                ' IIf evaluates both branches. New Integer(1) {} is the pair {0,0}.
                s(i) = IIf(p.Result Is Nothing, New Integer(1) {}, p.Result)
            End If
            ' gst keeps the first non-empty start, gen keeps the last non-empty end, and nos sums
            ' all shuttles.
            If mtr(i).tmGameStart <> "" AndAlso gst = "" Then
                gst = mtr(i).tmGameStart
            End If
            If mtr(i).tmGameEnd <> "" Then
                gen = mtr(i).tmGameEnd
            End If
            nos += mtr(i).NumofShuttles

        Next
        Dim res As New MatchTeamResultDetail
        res.SetResult(s)
        snd &= Join(res.PointString(True, 0)) & vbCrLf
        ' The umpire name from the text box is appended as the fourth field.
        snd &= gst & "," & gen & "," & nos.ToString & "," & txtUmpire.Text
        ResultClientMain.rcRemote.PutData(DataType.Detailput, snd)
    End Sub
    Private Sub PrintTemp(ByVal umpire As String, ByVal gameno As String)

        ' The header "3" marks a print request; this one carries no game index.
        Dim snd As String = "3" & vbCrLf & gameno & vbCrLf & umpire
        ResultClientMain.rcRemote.PutData(DataType.Resultput, snd)
    End Sub

    Private Sub PrintPara(ByVal umpire As String, ByVal gameno As String, ByVal no As Integer)
        ' This has the same layout as PrintTemp, with the game index added after the umpire.
        Dim snd As String = "3" & vbCrLf & gameno & vbCrLf & umpire & "," & no.ToString
        ResultClientMain.rcRemote.PutData(DataType.Resultput, snd)
    End Sub

End Class
