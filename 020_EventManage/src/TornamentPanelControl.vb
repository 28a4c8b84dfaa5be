' Builds and prints a knockout bracket for one event class on a TornamentPanel. Text boxes hold
' entrant names, labels show game numbers and placings, and LineShapes draw the bracket lines. One
' TornamentPack per Pack is kept by UniqueNo, so later rounds can link to the games that feed
' them. DrawTornament lays out rounds left to right; DrawTornament2 draws two halves with it and
' mirrors the second half to meet at a central final; DrawTornament3 cuts a large bracket into
' sub-bracket pages plus a page of top rounds. SetContent and the score callback fill in names
' from pairings and match results, and PrintTornament renders each page in tpPrint onto a
' Graphics. A draw method must run before SetContent, SetBronzText, SetGoldText or PrintTornament,
' since those read the boxes and panels it creates.
Imports System.Drawing.Printing

Public Class TornamentPanelControl
    Inherits TornamentBase(Of Pack)
    ''' <summary>
    ''' Panel currently being drawn into; DrawTornament2 and DrawTornament3 swap in a fresh panel
    ''' for each sub-drawing and put the saved one back afterwards.
    ''' </summary>
    Private tp As New TornamentPanel
    ''' <summary>
    ''' TornamentPack for each drawn Pack, keyed by UniqueNo as a string. Later rounds look up their
    ''' entry packs here, so a round must be drawn after the rounds feeding it, and adding the same
    ''' UniqueNo twice makes Collection.Add throw.
    ''' </summary>
    Private TornamentPackCollection As New Microsoft.VisualBasic.Collection
    ''' <summary>
    ''' Whole bracket saved by DrawTornament3 while PacksCollection temporarily holds only a slice;
    ''' when set, SetBronzText and SetGoldText read the real last rounds from here.
    ''' </summary>
    Private PacksCollection2 As Microsoft.VisualBasic.Collection = Nothing
    Private classname As String
    Private maxUniqueNo As Integer
    ''' <summary>
    ''' Print pages: one panel per sub-bracket plus one for the top rounds after DrawTornament3, or
    ''' just the single drawn panel otherwise.
    ''' </summary>
    Private tpPrint() As TornamentPanel = Nothing
    ''' <summary>
    ''' Number of print pages, 0 before any drawing.
    ''' </summary>
    Public ReadOnly Property PrintCount As Integer
        Get
            If tpPrint Is Nothing Then Return 0
            Return tpPrint.Count
        End Get
    End Property
    Public Sub New(ByVal num As Long, ByVal key As String, ByVal bronz As Boolean)
        MyBase.New(num, bronz)
        classname = key
        ' Registers UpdateScore as a callback with MatchResults under this class name; UpdateScore
        ' ignores any argument whose first "-" part is not that name.
        EventClassResult.EventClassResult.MatchResults.RegistObjct(New MatchResultCollection.UpdateScore(AddressOf UpdateScore), classname, 2)
    End Sub
    ''' <summary>
    ''' Reset from the measured name width on each DrawTornament call, so a value assigned before
    ''' that call does not survive it.
    ''' </summary>
    Private PackWidth As Integer = 60
    Private Const PackMargin As Integer = 30
    Private NameWidth As Object = 150
    ''' <summary>
    ''' Lays out every round in PacksCollection (keys "1" to Count) into tp and returns the panel
    ''' size. type is passed to each TornamentTextBox; blMargin adds outer padding. The first
    ''' round's lines are two PackWidths long and each later round one PackWidth. When the last
    ''' round has more than one pack, its first pack is the third-place match and is drawn under
    ''' everything else at the left.
    ''' </summary>
    Public Function DrawTornament(ByVal type As Long, ByVal blStart As Boolean, Optional ByVal blMargin As Boolean = True) As System.Drawing.Size
        Dim i As Integer
        Dim y0, y2, y3 As Integer
        Dim h As Integer = 0
        Dim x0 As Integer = 0
        Dim x1 As Integer = 0

        Dim packs() As Object = PacksCollection.Item("1")
        Dim pk As Pack
        Dim tornamentPack As TornamentPack
        Dim ar() As PowerPacks.Shape
        Dim Tmp1 As TornamentTextBox
        Dim lb As Label
        Dim lblTop As Integer
        Dim y As Integer

        Dim line_margin As Integer
        ' The sample text only serves to measure how wide a name box must be; the box itself is
        ' discarded.
        Tmp1 = New TornamentTextBox("あああああああああああ", type)
        NameWidth = Tmp1.Width
        ' Example: a 150-pixel name box gives PackWidth 75, so x1 becomes 150 + 30 = 180 and a
        ' first-round line runs from 180 to 330.
        PackWidth = NameWidth \ 2
        ' The height of a label holding two line breaks is the unit row height for boxes and gaps.
        lb = New Label With {.Font = Common.NormalFont, .Text = vbCrLf & vbCrLf}
        lblTop = lb.PreferredHeight
        Tmp1 = Nothing
        line_margin = lblTop * 1.5
        x1 = x0 + NameWidth + PackMargin

        For i = 0 To packs.Length - 1
            pk = CType(packs(i), Pack)

            ' A seeded pack has a bye: one name box centred in a row 1.5 unit heights tall, with a
            ' straight line at the row's middle carrying it into round two.
            If pk.seed Then
                Tmp1 = New TornamentTextBox("", type, NameWidth)
                pk.text1 = Tmp1
                tp.Controls.Add(Tmp1)
                h = pk.SetFirstPos(h, line_margin)
                Tmp1.Left = x0
                Tmp1.Top = pk.top + (line_margin - Tmp1.Height) / 2
                y0 = Tmp1.Top + Tmp1.Height
                y = Tmp1.Bottom
                tornamentPack = New TornamentPack(tp, PackWidth, blMargin)
                ar = tornamentPack.AddSeedLine(x1, (pk.top + pk.bottom) / 2, x1 + PackWidth * 2)
            Else
                ReDim ar(3)
                Tmp1 = New TornamentTextBox("", type, NameWidth)
                pk.text1 = Tmp1
                tp.Controls.Add(Tmp1)
                ' A normal first-round pack takes two unit heights plus the margin: the top box
                ' sits at pk.top and the bottom one a unit height plus margin lower; y2 and y3 are
                ' where the bracket line attaches to each.
                h = pk.SetFirstPos(h, lblTop * 2 + PackMargin)
                Tmp1.Left = x0
                Tmp1.Top = pk.top
                y2 = Tmp1.Top + lblTop / 2

                Tmp1 = New TornamentTextBox("", type, NameWidth)
                pk.text2 = Tmp1
                tp.Controls.Add(Tmp1)
                Tmp1.Left = x0
                Tmp1.Top = pk.top + lblTop + PackMargin
                y3 = Tmp1.Top + lblTop / 2
                y = Tmp1.Bottom

                lb = New Label
                tp.Controls.Add(lb)
                lb.AutoSize = True
                lb.BackColor = Color.White
                lb.Text = pk.GameNo
                lb.Tag = classname & "-" & pk.GameNo

                ' The game number sits just right of the bracket's middle, lifted above the centre
                ' line between the two boxes.
                lb.Left = x1 + PackWidth + 5
                lb.Top = (y2 + y3) / 2 - lb.Height - 1

                tornamentPack = New TornamentPack(tp, lb.Tag, PackWidth, blMargin)
                ar = tornamentPack.AddFirstLine(x1, y2, x1 + PackWidth * 2, y3, lb)

                ' With a single round of two packs, as on the top page of DrawTornament3, the
                ' first pack is labelled third place and the second the championship.
                If PacksCollection.Count = 1 AndAlso packs.Length = 2 Then

                    lb = New Label
                    tp.Controls.Add(lb)
                    lb.AutoSize = True
                    lb.BackColor = Color.White
                    lb.Text = IIf(i = 0, "３" & vbCrLf & "位", "優" & vbCrLf & "勝")

                    lb.Left = NameWidth + PackMargin + PackWidth * 2 + 5
                    lb.Top = pk.top + Tmp1.Height
                End If
            End If
            ' h carries the running vertical position through SetFirstPos; the margin separates
            ' consecutive packs.
            h += PackMargin

            tp.ShapeContainer1.Shapes.AddRange(ar)

            ' Registered so that round-two packs can find this pack through entry1 and entry2.
            TornamentPackCollection.Add(tornamentPack, pk.UniqueNo)
        Next

        ' x1 moves to the right end of the first-round lines; each later round then spans one
        ' PackWidth from x0 to x1.
        x1 += PackWidth * 2
        For col = 2 To PacksCollection.Count
            x0 = x1
            x1 = x0 + PackWidth
            packs = PacksCollection.Item(CStr(col))
            ReDim ar(packs.Length * 2 - 1)
            For i = 0 To packs.Length - 1
                ' The first pack of a multi-pack last round is the third-place match: it gets its
                ' own two name boxes at the left edge, below the lowest box so far, instead of a
                ' link to earlier packs.
                If col = PacksCollection.Count AndAlso packs.Length > 1 AndAlso i = 0 Then
                    pk = CType(packs(i), Pack)
                    y += lblTop * 2
                    pk.SetFirstPos(y, lblTop * 2 + PackMargin)

                    Tmp1 = New TornamentTextBox("", type, NameWidth)
                    Tmp1.Left = 0
                    Tmp1.Top = pk.top
                    pk.text1 = Tmp1
                    tp.Controls.Add(Tmp1)

                    Tmp1 = New TornamentTextBox("", type, NameWidth)
                    Tmp1.Left = 0
                    Tmp1.Top = pk.top + lblTop + PackMargin
                    pk.text2 = Tmp1
                    tp.Controls.Add(Tmp1)

                    lb = New Label
                    tp.Controls.Add(lb)
                    lb.AutoSize = True
                    lb.BackColor = Color.White
                    lb.Text = pk.GameNo
                    lb.Tag = classname & "-" & pk.GameNo

                    lb.Left = NameWidth + PackMargin + PackWidth + 5
                    lb.Top = (y + pk.bottom) / 2 - lb.Height - 1

                    tornamentPack = New TornamentPack(tp, lb.Tag, PackWidth, blMargin)
                    ' Lines attach at the vertical centres of the two boxes; Tmp1 here is the
                    ' lower box, so its Bottom minus half its height is its centre.
                    ar = tornamentPack.AddFirstLine(NameWidth + PackMargin, y + Tmp1.Height / 2, NameWidth + PackMargin + PackWidth * 2, Tmp1.Bottom - Tmp1.Height / 2, lb)

                    lb = New Label
                    tp.Controls.Add(lb)
                    lb.AutoSize = True
                    lb.BackColor = Color.White
                    lb.Text = "３" & vbCrLf & "位"

                    lb.Left = NameWidth + PackMargin + PackWidth * 2 + 5
                    lb.Top = pk.top + Tmp1.Height

                    y = Tmp1.Bottom
                Else
                    pk = CType(packs(i), Pack)
                    ' SetNextPos places this pack between its entry packs, which already have
                    ' positions from the previous round.
                    pk.SetNextPos()
                    lb = New Label
                    tp.Controls.Add(lb)
                    lb.AutoSize = True
                    lb.BackColor = Color.White
                    lb.Text = pk.GameNo
                    lb.Tag = classname & "-" & pk.GameNo

                    lb.Left = x0 + 5
                    lb.Top = (pk.top + pk.bottom) / 2 - lb.Height - 1

                    tornamentPack = New TornamentPack(tp, lb.Tag, PackWidth, blMargin)
                    ar = tornamentPack.AddLine(x0, pk.top, x1, pk.bottom, lb)

                    ' Links this game to the two games feeding it; both must already be in
                    ' TornamentPackCollection.
                    tornamentPack.SetPrevNode(TornamentPackCollection.Item(CStr(pk.entry1)), TornamentPackCollection.Item(CStr(pk.entry2)), False)
                End If
                tp.ShapeContainer1.Shapes.AddRange(ar)

                TornamentPackCollection.Add(tornamentPack, pk.UniqueNo)
            Next
        Next

        ' The last pack of the last round is the final; its UniqueNo is kept as maxUniqueNo.
        packs = PacksCollection.Item(CStr(PacksCollection.Count))
        maxUniqueNo = packs(packs.Length - 1).UniqueNo
        CType(TornamentPackCollection(maxUniqueNo.ToString), TornamentPack).UpdateResult(True, False)
        If packs.Length > 1 Then
            CType(TornamentPackCollection(packs(0).UniqueNo.ToString), TornamentPack).UpdateResult(True, False)
            ' A second pack in the last round means a third-place match, whose boxes get the
            ' semifinal losers.
            SetBronzText(blStart)
        End If
        ' y holds the bottom of the lowest name box and x1 the right end of the last round.
        tp.Height = y + IIf(blMargin, PackMargin, 0)
        tp.Width = x1 + IIf(blMargin, 10, 0)
        ' Set only when no page list exists yet, so the page array DrawTornament3 creates before
        ' drawing its sub-brackets is kept.
        If tpPrint Is Nothing Then tpPrint = {tp}
        Return tp.Size
    End Function
    ''' <summary>
    ''' Places the drawn panel inside the given container at (x, y); call after drawing.
    ''' </summary>
    Public Sub SetPos(ByVal p As Panel, ByVal x As Long, ByVal y As Long)
        p.Controls.Add(tp)
        tp.Top = y
        tp.Left = x
    End Sub
    ''' <summary>
    ''' Fills the first-round name boxes from the class's tournament pairing list. Each entry is
    ''' either an entrant number (a Long), shown as team name or player names, or a "block/rank"
    ''' string from a league: once that league is finished it is resolved to the entrant holding
    ''' that rank; otherwise the box shows a "block, rank" placeholder and keeps the string as Tag.
    ''' </summary>
    Public Sub SetContent()
        Dim gp As GamePairTornament = EventClassResult.EventClassResult.GamePair.GetList(classname, EventClass.PMType.Tornament)
        If gp IsNot Nothing Then
            Dim packs() As Object = PacksCollection.Item("1")
            For Each gpp In gp.Items
                ' Pairing items index the first-round array by UniqueNo; the whole pass stops at
                ' the first item past its end.
                If packs.Length <= gpp.UniqueNo Then Exit For

                For i = 0 To 1
                    If CType(gpp.ent, Object())(i) IsNot Nothing Then
                        Dim str As String = ""
                        Dim tag As Object = Nothing
                        ' The entry's runtime type decides how it is resolved; any other type
                        ' writes an empty name and a Nothing tag.
                        Select Case CType(gpp.ent, Object())(i).GetType.Name
                            Case "Long", "Int64"
                                Dim entr As Entrant = EventClassResult.EventClassResult.Entrants.Item(CType(gpp.ent, Object())(i))
                                tag = entr.no
                                ' A team name takes precedence; otherwise the first long name is
                                ' shown, with the second on a new line when name2 is set.
                                If entr.TeamName <> "" Then
                                    str = entr.TeamName
                                Else
                                    str = entr.LongName(1)
                                    If entr.name2 <> "" Then
                                        str = str & vbCrLf & entr.LongName(2)
                                    End If
                                End If
                            Case "String"
                                Dim names() As String = CStr(CType(gpp.ent, Object())(i)).Split("/")
                                If EventClassResult.EventClassResult.MatchResults.IsLeagueFinished(classname, names(0)) Then
                                    Dim res = EventClassResult.EventClassResult.MatchResults.GetLeagueDecision(classname, names(0))
                                    For res_i = 0 To res.GetLength(0) - 1
                                        ' Each decision row pairs an entrant (column 0) with a
                                        ' rank (column 1); the row whose rank matches the string's
                                        ' second part gives the entrant.
                                        If res(res_i)(1) = names(1) Then
                                            tag = res(res_i)(0)
                                            Exit For
                                        End If
                                    Next
                                    Dim entr As Entrant = EventClassResult.EventClassResult.Entrants.Item(tag)
                                    If entr.TeamName <> "" Then
                                        str = entr.TeamName
                                    Else
                                        str = entr.LongName(1)
                                        If entr.name2 <> "" Then
                                            str = str & vbCrLf & entr.LongName(2)
                                        End If
                                    End If
                                Else
                                    tag = CType(gpp.ent, Object())(i)
                                    str = names(0) & " " & "ブロックの " & names(1) & " 位"
                                End If
                        End Select
                        ' Entry 0 goes to the upper box, entry 1 to the lower.
                        If i = 0 Then
                            CType(packs(gpp.UniqueNo), Pack).text1.Text = str
                            CType(packs(gpp.UniqueNo), Pack).text1.Tag = tag
                        Else
                            CType(packs(gpp.UniqueNo), Pack).text2.Text = str
                            CType(packs(gpp.UniqueNo), Pack).text2.Tag = tag
                        End If
                    End If
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Score callback. For league-plus-tournament classes, a key with more than two "-" parts
    ''' refers to a league game and refreshes the first-round names once that league is finished; a
    ''' two-part key uses pm(0). Other classes use pm. If the chosen method is a bronze-type
    ''' tournament, the third-place boxes are refreshed for the game named by the key.
    ''' </summary>
    Public Sub UpdateScore(ByVal str As String)
        Dim files() As String = str.Split("-")
        Dim pm As PM_Tornament = Nothing
        If files(0) = classname Then
            If EventClassResult.EventClassResult.EventClasses.PMType(classname) = EventClass.PMType.LeageTornament Then
                If files.Length > 2 Then
                    If EventClassResult.EventClassResult.MatchResults.IsLeagueFinished(classname, files(1)) Then
                        SetContent()
                    End If
                Else
                    pm = EventClassResult.EventClassResult.EventClasses.Item(classname).pm(0)
                End If
            Else
                pm = EventClassResult.EventClassResult.EventClasses.Item(classname).pm
            End If
            If pm IsNot Nothing AndAlso pm.type = PM_Tornament.TornamentType.Bronze Then
                SetBronzText(False, str)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the third-place match's boxes with the losers of the two semifinals, taken from the
    ''' last two rounds of the whole bracket (PacksCollection2 while a slice is drawn). With GameNo
    ''' empty both semifinals are handled; otherwise only the one whose class-game key equals
    ''' GameNo. If the last round has one pack there is no third-place match and nothing changes.
    ''' </summary>
    Private Sub SetBronzText(ByVal blStart As Boolean, Optional ByVal GameNo As String = "")
        Dim thirdPlacePlayer(), secondPlacePlayer() As Object
        If PacksCollection2 Is Nothing Then
            thirdPlacePlayer = CType(PacksCollection.Item(CStr(PacksCollection.Count)), Object())
            If thirdPlacePlayer.Length = 1 Then Exit Sub
            secondPlacePlayer = CType(PacksCollection.Item(CStr(PacksCollection.Count - 1)), Object())
        Else
            thirdPlacePlayer = CType(PacksCollection2.Item(CStr(PacksCollection2.Count)), Object())
            If thirdPlacePlayer.Length = 1 Then Exit Sub
            secondPlacePlayer = CType(PacksCollection2.Item(CStr(PacksCollection2.Count - 1)), Object())
        End If

        ' Marks the first pack of the last round as the bronze game; SetGoldText reads this flag
        ' to take losers instead of winners.
        thirdPlacePlayer(0).bronz = True
        For i = 0 To 1
            Dim s2 As Pack = CType(secondPlacePlayer(i), Pack)
            Dim strGameNo As String = s2.GameNo.ToString
            Dim mpk As String = classname & "-" & strGameNo
            If GameNo = "" OrElse mpk = GameNo Then

                Dim s3 As Pack = CType(thirdPlacePlayer(0), Pack)
                Dim loser As Integer = -1
                If EventClassResult.EventClassResult.MatchResults.Item(mpk) IsNot Nothing Then loser = EventClassResult.EventClassResult.MatchResults.Item(mpk).loser
                Dim strLoser As String
                ' While no loser is recorded, or when blStart asks for the initial layout, the box
                ' shows "loser of" that game number.
                If loser < 0 OrElse blStart Then
                    strLoser = vbCrLf & strGameNo & " の敗者"
                Else
                    Dim playerLoser As Entrant = EventClassResult.EventClassResult.Entrants.Item(EventClassResult.EventClassResult.MatchResults.GetPlayers(mpk, loser, False))
                    strLoser = playerLoser.LongName(1)
                    If playerLoser.name2 <> "" Then
                        strLoser = strLoser & vbCrLf & playerLoser.LongName(2)
                    End If
                    ' Once a result exists, Tag holds the entrant number.
                    loser = playerLoser.no
                End If
                If i = 0 Then
                    s3.text1.Text = strLoser
                    s3.text1.Tag = loser
                Else
                    s3.text2.Text = strLoser
                    s3.text2.Tag = loser
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Fills the boxes of every pack in round floor of the whole bracket from the games feeding
    ''' them: winners normally, losers for the bronze pack. It serves the top-rounds page, whose
    ''' first round has no drawn predecessors. Example: with game 12 unplayed, an ordinary box reads
    ''' "winner of 12" with Tag -1, while a bronze box is skipped and keeps what SetBronzText wrote.
    ''' </summary>
    Private Sub SetGoldText(ByVal floor As Integer, ByVal blStart As Boolean)
        Dim secondPlacePlayer() As Object = PacksCollection2.Item(CStr(floor))
        For j = 0 To secondPlacePlayer.Length - 1
            Dim s2 As Pack = CType(secondPlacePlayer(j), Pack)
            For i = 0 To 1
                Dim gameno As String = IIf(i = 0, CStr(s2.pkEntry1.GameNo), CStr(s2.pkEntry2.GameNo))
                Dim mpk As String = classname & "-" & gameno
                Dim winner As Integer = -1
                If EventClassResult.EventClassResult.MatchResults.Item(mpk) IsNot Nothing Then winner = IIf(s2.bronz, EventClassResult.EventClassResult.MatchResults.Item(mpk).loser, EventClassResult.EventClassResult.MatchResults.Item(mpk).winner)
                Dim strWinner As String
                If winner < 0 OrElse blStart Then
                    If s2.bronz Then Continue For
                    strWinner = vbCrLf & gameno & " の勝者"
                ElseIf winner = 2 Then
                    strWinner = vbCrLf & "棄権"
                Else
                    Dim playerWinner As Entrant = EventClassResult.EventClassResult.Entrants.Item(EventClassResult.EventClassResult.MatchResults.GetPlayers(mpk, winner, False))
                    strWinner = playerWinner.LongName(1)
                    If playerWinner.name2 <> "" Then
                        strWinner = strWinner & vbCrLf & playerWinner.LongName(2)
                    End If
                    winner = playerWinner.no
                End If
                If i = 0 Then
                    s2.text1.Text = strWinner
                    s2.text1.Tag = winner
                Else
                    s2.text2.Text = strWinner
                    s2.text2.Tag = winner
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Maps screen coordinates of panel parts onto the printed page: offset from the panel's screen
    ''' origin, scaled by hratio and vratio, then shifted to the print origin. Example: origin (100,
    ''' 200), child (160, 230), both ratios 0.5 and print origin (10, 20) give position (40, 35) and
    ''' size (30, 15).
    ''' </summary>
    Private Class PosCalc
        Private posx As Single
        Private posy As Single
        Private parentpos As Point
        Private h As Single
        Private v As Single

        Sub New(ByVal parent As Point, ByVal x As Single, ByVal y As Single, ByVal hratio As Single, ByVal vratio As Single)
            Me.posx = x : Me.posy = y
            Me.parentpos = parent
            Me.h = hratio : Me.v = vratio
        End Sub
        Public Function GetPos(ByVal child As PointF) As PointF
            Dim s = PointF.Subtract(child, parentpos)
            Return New PointF(s.X * h + posx, s.Y * v + posy)
        End Function
        Public Function GetSize(ByVal child As PointF) As SizeF
            Dim s = PointF.Subtract(child, parentpos)
            Return New SizeF(s.X * h, s.Y * v)
        End Function
    End Class
    ''' <summary>
    ''' Draws page iPage of tpPrint onto g at (x, y), scaled by hratio and vratio, and returns the
    ''' extent used. With blDraw False nothing is drawn, so the same call measures the page. The
    ''' title is the event name, plus the page number when blTitlePage is set and a final-tournament
    ''' suffix for league-plus-tournament classes. Any exception ends the pass and the size gathered
    ''' so far is returned.
    ''' </summary>
    Public Function PrintTornament(ByVal iPage As Integer, ByVal blTitlePage As Boolean, ByVal g As System.Drawing.Graphics, ByVal x As Integer, ByVal y As Integer, ByVal blDraw As Boolean, ByVal hratio As Single, ByVal vratio As Single) As SizeF
        Dim ret As New SizeF(0, 0)

        Try
            Using fBig As New Font(Common.PrintTitleFont.FontFamily, Common.PrintTitleFont.Size, FontStyle.Bold Or FontStyle.Underline)
            Using fNormal As New Font(Common.PrintNormalFont.FontFamily, Common.PrintNormalFont.Size, FontStyle.Regular)
            Dim title As String = EventClassResult.EventClassResult.EventClasses.Item(classname).EventName & IIf(blTitlePage, " - " & CStr(iPage + 1), "")
            If EventClassResult.EventClassResult.EventClasses.Item(classname).PlayMethod = EventClass.PMType.LeageTornament Then title &= " 決勝トーナメント"
            If blDraw Then g.DrawString(title, fBig, Brushes.Black, x, y)

            Dim s As SizeF = g.MeasureString(title, fBig, 500)
            ret.Width = s.Width
            ' Bracket content starts one and a half title heights below y.
            Dim pp As New PosCalc(tpPrint(iPage).PointToScreen(Point.Empty), x, y + s.Height * 1.5, hratio, vratio)

            For Each ctrl In tpPrint(iPage).Controls
                ' The panel origin and each control location both go through PointToScreen, so
                ' their difference is the control's offset inside the panel.
                Dim xx As PointF = tpPrint(iPage).PointToScreen(CType(ctrl, Control).Location)
                Dim tmp As String = CType(ctrl, Control).GetType.Name
                Select Case tmp
                    Case "TextBox", "TornamentTextBox"
                        tmp = CType(ctrl, Control).Text
                        ' A line break is inserted before every "(" so bracketed parts print on
                        ' their own line; the next search starts three characters on, past the
                        ' inserted CR LF and that "(". Example: "A(B)" becomes "A", CR LF, "(B)",
                        ' and the search from index 4 ends the loop.
                        Dim l As Integer = tmp.IndexOf("(")
                        Do While l >= 0
                            tmp = tmp.Substring(0, l) & vbCrLf & tmp.Substring(l)
                            l = tmp.IndexOf("(", l + 3)
                        Loop
                        s = g.MeasureString(tmp, fNormal, 300)
                        If ret.Width < CType(ctrl, Control).Width + pp.GetSize(xx).Width Then
                            ret.Width = CType(ctrl, Control).Width + pp.GetSize(xx).Width
                        End If
                        ' Raises the text by half the height lost to vertical scaling so it stays
                        ' centred on its box.
                        xx.Y -= (s.Height * (1 - vratio)) \ 2
                        If blDraw Then
                            Try
                                Dim ar() As String = tmp.Split(New String() {vbCrLf}, StringSplitOptions.None)
                                For i = 0 To ar.Length - 1
                                    ' Each line gets an equal share of the measured height and is
                                    ' justified to the scaled box width.
                                    ResultMain.DrawJustify(g, ar(i), fNormal, pp.GetPos(xx).X, pp.GetPos(xx).Y + (s.Height \ ar.Length) * i, CType(ctrl, Control).Width * hratio, CType(ctrl, Control).Height * vratio)
                                Next
                            Catch ex As Exception
                                g.DrawString(tmp, fNormal, Brushes.Black, pp.GetPos(xx))
                            End Try
                        End If

                    Case "Label"
                        s = g.MeasureString(CType(ctrl, Control).Text, fNormal, 300)
                        ' Labels with a non-array Tag (game numbers and placings) are pulled up
                        ' and left by their measured size times what the ratios remove; the
                        ' horizontal pull applies only to AllowDrop labels, which DrawTornament2
                        ' sets on mirrored right-half controls and on the final's label.
                        If IsArray(CType(ctrl, Control).Tag) = False Then
                            xx.Y += 2
                            s.Width *= IIf(CType(ctrl, Control).AllowDrop, 1 - hratio, 0)
                            s.Height *= (1 - vratio)
                            If blDraw Then g.DrawString(CType(ctrl, Control).Text, fNormal, Brushes.Black, PointF.Subtract(pp.GetPos(xx), s))
                        Else
                            ' Array-tagged labels move up 4; the one flagged with UseWaitCursor,
                            ' set by DrawTornament2 on the final's result label, rises further,
                            ' and those without AllowDrop move left by 20 with the bigger print
                            ' font or 10 otherwise.
                            xx.Y -= 4
                            If CType(ctrl, Control).UseWaitCursor Then
                                xx.Y -= s.Height * (1 - vratio)
                            End If
                            If CType(ctrl, Control).AllowDrop = False Then xx.X -= If(Common.PrintNormalFont.Size = ResultMain.PrintBiggerFont.Size, 20, 10)
                            If blDraw Then ResultMain.DrawJustify(g, CType(ctrl, Control).Text, fNormal, pp.GetPos(xx).X, pp.GetPos(xx).Y, s.Width * hratio, s.Height * vratio)
                        End If
                End Select
                ' Height tracks the lowest printed content.
                If ret.Height < pp.GetPos(xx).Y + s.Height Then ret.Height = pp.GetPos(xx).Y + s.Height
            Next
            For Each line As PowerPacks.Shape In tpPrint(iPage).ShapeContainer1.Shapes
                Select Case line.GetType.Name
                    Case "LineShape"
                        Dim xx As PowerPacks.LineShape = CType(line, PowerPacks.LineShape)
                        Dim xy1 As Point = tpPrint(iPage).PointToScreen(New Point(xx.X1, xx.Y1))
                        Dim xy2 As Point = tpPrint(iPage).PointToScreen(New Point(xx.X2, xx.Y2))

                        Using p As New Pen(xx.BorderColor, 1.5)
                        ' Red lines print twice as thick, 3 instead of 1.5.
                        If p.Color = Color.Red Then
                            With p
                                .Width *= 2
                            End With
                        End If
                        If blDraw Then g.DrawLine(p, pp.GetPos(xy1), pp.GetPos(xy2))
                        If ret.Width < pp.GetPos(xy1).X Then ret.Width = pp.GetPos(xy1).X
                        If ret.Width < pp.GetPos(xy2).X Then ret.Width = pp.GetPos(xy2).X
                        ' Height follows the first end point only, plus 5.
                        If ret.Height < pp.GetPos(xy1).Y Then ret.Height = pp.GetPos(xy1).Y + 5
                        End Using
                End Select
            Next
            End Using
            End Using
        Catch ex As Exception
            Dim es = ex
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Draws a bracket of more than two rounds as two mirrored halves that meet at a central final.
    ''' Each semifinal's subtree is drawn by DrawTornament into its own panel, the second panel is
    ''' flipped horizontally, the higher half is shifted down so both semifinals end at one height,
    ''' and all parts move into tp along with the final and any third-place match below.
    ''' PacksCollection and tp are swapped during the halves and restored before the final is drawn.
    ''' </summary>
    Private Function DrawTornament2(ByVal type As Long, ByVal blStart As Boolean) As System.Drawing.Size
        If PacksCollection.Count <= 2 Then Return DrawTornament(type, blStart)

        Dim pc As Microsoft.VisualBasic.Collection = PacksCollection
        Dim _tp As TornamentPanel = tp

        Const divnum As Integer = 1
        PackWidth = 40

        ' Two halves, one per pack in the round before the last.
        Dim framecount As Integer = 2 ^ divnum
        Dim tp2() As TornamentPanel = Nothing

        Dim gameno As Integer
        Dim pes As Object() = pc.Item(CStr(pc.Count - divnum))
        ReDim tp2(1)
        For gameno = 0 To framecount - 1
            Dim peDic As New Microsoft.VisualBasic.Collection
            ' peDic keeps the original round numbers as keys, so its Count equals the semifinal's
            ' round number and DrawTornament finds rounds "1" to Count.
            peDic.Add(New Pack() {CType(pes(gameno), Pack)}, CStr(pc.Count - divnum))
            Dim pe As Pack = CType(pes(gameno), Pack)
            Dim pke1 As Pack = pe.pkEntry1
            Dim pke2 As Pack = pe.pkEntry2
            For i = divnum + 1 To pc.Count - 1
                Dim pkList As New List(Of Pack)
                For Each p As Pack In pc.Item(CStr(pc.Count - i))
                    ' A subtree is every pack whose UniqueNo lies between its leftmost and
                    ' rightmost descendants, followed down through pkEntry1 and pkEntry2; this
                    ' needs UniqueNo to increase across each round in bracket order.
                    If pke1.UniqueNo <= p.UniqueNo AndAlso p.UniqueNo <= pke2.UniqueNo Then
                        pkList.Add(p)
                    End If
                Next
                peDic.Add(pkList.ToArray, CStr(pc.Count - i))

                pke1 = pke1.pkEntry1
                pke2 = pke2.pkEntry2
            Next
            PacksCollection = peDic
            tp = New TornamentPanel
            ' Drawn without margins so the halves join edge to edge.
            DrawTornament(type, blStart, False)
            tp2(gameno) = tp
        Next
        ' Array-tagged labels in the left half are nudged left by a sixth of their width.
        For Each lc In tp2(0).Controls
            If CType(lc, Control).GetType.Name = "Label" Then
                If IsArray(CType(lc, Control).Tag) Then
                    CType(lc, Control).Left -= CType(lc, Control).Width \ 6
                End If
            End If
        Next

        Dim w As Integer
        ' Every right-half control gets AllowDrop, which PrintTornament reads as a mirror flag,
        ' and is mirrored: new Left = total width - (Left + Width). Text boxes move a further 22.5
        ' left; array-tagged labels move a fifth of their width right.
        For Each cont In tp2(1).Controls
            CType(cont, Control).AllowDrop = True
            Select Case CType(cont, Control).GetType.Name
                Case "TornamentTextBox"
                    CType(cont, Control).Left = tp2(0).Width + tp2(1).Width - (CType(cont, Control).Left + CType(cont, Control).Width) - 22.5

                Case Else
                    If CType(cont, Control).GetType.Name = "Label" AndAlso IsArray(CType(cont, Control).Tag) Then
                        CType(cont, Control).Left = tp2(0).Width + tp2(1).Width - (CType(cont, Control).Left + CType(cont, Control).Width) + CType(cont, Control).Width \ 5
                    Else
                        CType(cont, Control).Left = tp2(0).Width + tp2(1).Width - (CType(cont, Control).Left + CType(cont, Control).Width)
                    End If
            End Select
        Next
        ' Lines are mirrored keeping X1 left of X2. Example: total width 600, X1 100, X2 160 give
        ' w 60, X1 440, X2 500.
        For Each li In tp2(1).ShapeContainer1.Shapes
            w = CType(li, PowerPacks.LineShape).X2 - CType(li, PowerPacks.LineShape).X1
            CType(li, PowerPacks.LineShape).X1 = tp2(0).Width + tp2(1).Width - CType(li, PowerPacks.LineShape).X1 - w
            CType(li, PowerPacks.LineShape).X2 = CType(li, PowerPacks.LineShape).X1 + w
        Next

        PacksCollection = pc
        tp = _tp

        pes = PacksCollection.Item(CStr(PacksCollection.Count))
        Dim pe2 As Pack = CType(pes(pes.Length - 1), Pack)
        ' SetNextPos gives the final's top and bottom from its two semifinals; if they differ, the
        ' half holding the higher one moves down by the difference so both lines meet at one
        ' height.
        pe2.SetNextPos()
        If pe2.top <> pe2.bottom Then
            Dim ii = IIf(pe2.top < pe2.bottom, 0, 1)
            For Each cont As Control In tp2(ii).Controls
                cont.Top += Math.Abs(pe2.top - pe2.bottom)
            Next
            For Each li As PowerPacks.LineShape In tp2(ii).ShapeContainer1.Shapes
                li.Y1 += Math.Abs(pe2.top - pe2.bottom)
                li.Y2 += Math.Abs(pe2.top - pe2.bottom)
            Next
        End If

        ' Controls are copied to an array first because adding a control to tp removes it from
        ' tp2(i).Controls, which would upset indexing during the copy.
        For i = 0 To 1
            Dim lr(tp2(i).Controls.Count - 1) As Control
            For ii = 0 To tp2(i).Controls.Count - 1
                lr(ii) = tp2(i).Controls(ii)
            Next
            tp.Controls.AddRange(lr)
            Dim shapes(tp2(i).ShapeContainer1.Shapes.Count - 1) As PowerPacks.LineShape
            For j = 0 To tp2(i).ShapeContainer1.Shapes.Count - 1
                shapes(j) = CType(tp2(i).ShapeContainer1.Shapes(j), PowerPacks.LineShape)
            Next
            tp.ShapeContainer1.Shapes.AddRange(shapes)
        Next

        ' After the shift both semifinals end at h, the larger of top and bottom.
        Dim h = IIf(pe2.top > pe2.bottom, pe2.top, pe2.bottom)

        Dim lb As New Label
        tp.Controls.Add(lb)
        lb.AutoSize = True
        lb.BackColor = Color.White
        lb.Text = pe2.GameNo
        lb.Tag = classname & "-" & pe2.GameNo

        ' The final's label and line straddle the seam between the halves; AllowDrop marks the
        ' label like the mirrored controls.
        lb.Left = tp2(0).Width - lb.Width - 5
        lb.Top = h - PackMargin
        lb.AllowDrop = True

        Dim tornamentPack = New TornamentPack(tp, lb.Tag, PackWidth, False)
        Dim ar = tornamentPack.AddFilanLine(tp2(0).Width - PackWidth, h - PackMargin, tp2(0).Width + PackWidth, h, lb)
        tornamentPack.SetPrevNode(CType(TornamentPackCollection.Item(CStr(pe2.entry1)), TornamentPack), CType(TornamentPackCollection.Item(CStr(pe2.entry2)), TornamentPack), True)
        tp.ShapeContainer1.Shapes.AddRange(ar)

        maxUniqueNo = pe2.UniqueNo
        TornamentPackCollection.Add(tornamentPack, maxUniqueNo)
        tornamentPack.UpdateResult(True, False)
        tornamentPack.SetLowerPackBorderBlack()
        ' UseWaitCursor flags the final's result label so PrintTornament raises it.
        If tornamentPack.lblResult IsNot Nothing Then tornamentPack.lblResult.UseWaitCursor = True

        ' The third-place match goes under the taller half.
        Dim h2 = IIf(tp2(0).Height > tp2(1).Height, tp2(0).Height, tp2(1).Height)

        If pes.Length > 1 Then

            Dim Tmp1 As New TornamentTextBox("", type, NameWidth)
            ' Here the unit height is a name box's height, not the label height DrawTornament
            ' uses.
            Dim y1 As Integer = Tmp1.Height

            Dim pk As Pack = CType(pes(0), Pack)
            h2 += y1 * 2
            pk.SetFirstPos(h2, y1 * 2 + PackMargin)

            Tmp1.Left = 0
            Tmp1.Top = pk.top
            pk.text1 = Tmp1
            tp.Controls.Add(Tmp1)

            Tmp1 = New TornamentTextBox("", type, NameWidth)
            Tmp1.Left = 0
            Tmp1.Top = pk.top + y1 + PackMargin
            pk.text2 = Tmp1
            tp.Controls.Add(Tmp1)

            lb = New Label
            tp.Controls.Add(lb)
            lb.AutoSize = True
            lb.BackColor = Color.White
            lb.Text = pk.GameNo
            lb.Tag = classname & "-" & pk.GameNo

            lb.Left = NameWidth + PackMargin + PackWidth + 5
            lb.Top = (h2 + pk.bottom) / 2 - lb.Height - 1

            tornamentPack = New TornamentPack(tp, lb.Tag, PackWidth, False)
            ar = tornamentPack.AddFirstLine(NameWidth + PackMargin, h2 + Tmp1.Height / 2, NameWidth + PackMargin + PackWidth * 2, pk.bottom - Tmp1.Height / 2, lb)
            tp.ShapeContainer1.Shapes.AddRange(ar)

            TornamentPackCollection.Add(tornamentPack, pk.UniqueNo)

            lb = New Label
            tp.Controls.Add(lb)
            lb.AutoSize = True
            lb.BackColor = Color.White
            lb.Text = "３" & vbCrLf & "位"
            lb.Left = NameWidth + PackMargin + PackWidth * 2 + 5
            lb.Top = pk.top + Tmp1.Height

            h2 = Tmp1.Bottom

            tornamentPack.UpdateResult(True, False)

            ' Bronze texts need the third-place boxes just created.
            SetBronzText(blStart)

            If tornamentPack.lblResult IsNot Nothing Then
                With tornamentPack.lblResult
                    .Left -= 4
                End With
            End If
        End If

        tp.Width = tp2(0).Width + tp2(1).Width
        tp.Height = h2 + PackMargin

        Return tp.Size
    End Function

    ''' <summary>
    ''' Splits a bracket into 2^n sub-brackets, each rooted at a pack in round Count - n, draws each
    ''' with DrawTornament2 onto its own page, then draws the top n rounds as one more page and
    ''' fills its first round from sub-bracket results. With three rounds or fewer, DrawTornament2
    ''' draws the whole bracket as a single page. Returns the size of the tallest sub-bracket page.
    ''' Example: 5 rounds and n = 1 give two pages of rounds 1 to 4 plus a third holding round 5.
    ''' </summary>
    Public Function DrawTornament3(ByVal type As Long, ByVal n As Integer, ByVal blStart As Boolean) As System.Drawing.Size
        If PacksCollection.Count <= 3 Then
            Dim ret As Size = DrawTornament2(type, blStart)
            tpPrint = {tp}
            Return ret
        End If

        ' Keeping the full bracket here lets SetBronzText and SetGoldText see the real last rounds
        ' while PacksCollection holds a slice.
        PacksCollection2 = PacksCollection
        Dim _tp As TornamentPanel = tp

        PackWidth = 40
        Dim count As Integer = 2 ^ n

        Dim pes As Object() = PacksCollection2.Item(CStr(PacksCollection2.Count - n))
        ' count + 1 pages when n > 0; a single page when n = 0.
        ReDim tpPrint(IIf(n = 0, 0, count))

        Dim retSize As New Size(0, 0)
        For n2 = 0 To count - 1
            Dim peDic As New Microsoft.VisualBasic.Collection
            Dim pe As Pack
            ' With n = 0 the root round is the whole last round, passed whole, and its last pack
            ' bounds the subtree.
            If n = 0 Then
                peDic.Add(pes, CStr(PacksCollection2.Count - n))
                pe = CType(pes(pes.Count - 1), Pack)
            Else
                peDic.Add(New Pack() {CType(pes(n2), Pack)}, CStr(PacksCollection2.Count - n))
                pe = CType(pes(n2), Pack)
            End If
            Dim pke1 As Pack = pe.pkEntry1
            Dim pke2 As Pack = pe.pkEntry2
            ' Rounds below the root keep their original numbers as keys, as in DrawTornament2.
            For i = PacksCollection2.Count - n - 1 To 1 Step -1
                Dim pkList As New List(Of Pack)
                For Each p As Pack In PacksCollection2.Item(CStr(i))
                    If pke1.UniqueNo <= p.UniqueNo AndAlso p.UniqueNo <= pke2.UniqueNo Then
                        pkList.Add(p)
                    End If
                Next
                peDic.Add(pkList.ToArray, CStr(i))

                pke1 = pke1.pkEntry1
                pke2 = pke2.pkEntry2
            Next

            PacksCollection = peDic
            tp = New TornamentPanel
            ' DrawTornament2 may split this sub-bracket again into mirrored halves.
            Dim retSizeInLoop As Size = DrawTornament2(type, blStart)
            tpPrint(n2) = tp
            If retSizeInLoop.Height > retSize.Height Then retSize = retSizeInLoop

        Next
        If n > 0 Then
            Dim peDic As New Microsoft.VisualBasic.Collection
            ' Top rounds are re-keyed from "1", so the first top round is drawn as a first round
            ' with empty boxes that SetGoldText then fills.
            For i = PacksCollection2.Count - n + 1 To PacksCollection2.Count
                peDic.Add(PacksCollection2.Item(CStr(i)), CStr(peDic.Count + 1))
            Next
            PacksCollection = peDic
            tp = New TornamentPanel
            DrawTornament2(type, blStart)
            tpPrint(count) = tp
            ' Round Count - n + 1 of the full bracket is the first round on the top page.
            SetGoldText(PacksCollection2.Count - n + 1, blStart)
            ' Restores the whole bracket and the saved panel after the slices.
            PacksCollection = PacksCollection2
            tp = _tp
        End If
        Return retSize
    End Function

    ''' <summary>
    ''' Read-only name box, sized to NameWidth or to its text. type 2 makes it a two-line box by
    ''' turning on Multiline and appending a line break before the height is measured.
    ''' </summary>
    Class TornamentTextBox
        Inherits TextBox
        Sub New(ByVal txt As String, ByVal type As Integer, Optional ByVal NameWidth As Integer = -1)
            Me.Text = txt
            Me.ReadOnly = True
            Common.SetControlFont(Me, Nothing)
            Me.AllowDrop = False
            If NameWidth > -1 Then Me.Width = NameWidth
            Me.Cursor = Cursors.Arrow

            If type = 2 Then
                MyBase.Multiline = True
                MyBase.Text = MyBase.Text & vbCrLf
            End If
            Me.WordWrap = False
            Me.Height = Me.GetPreferredSize(Me.Size).Height
            ' Without a given width the box fits its text, as with the sample used to measure
            ' NameWidth.
            If NameWidth = -1 Then Me.Width = Me.GetPreferredSize(Me.Size).Width
        End Sub
    End Class
End Class
