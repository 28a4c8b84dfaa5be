''' <summary>
''' Draws one match node of a tournament bracket as line shapes, labels it with the match score, and
''' colors the winner's path red. The panel first creates a pack for each match; the constructor
''' that takes a game number registers UpdateScore with the match-result store under that number.
''' One of the Add…Line methods then builds the shapes for the caller to host, and SetPrevNode links
''' the two feeder packs. When a result changes, UpdateScore calls UpdateResult, which walks into
''' the feeders, rebuilds the score label and recolors the lines; Dispose drops the registration.
''' </summary>
Friend Class TornamentPack
    Private strGameNo As String
    Dim UpperHorizon As Microsoft.VisualBasic.PowerPacks.LineShape
    Dim LowerHorizon As Microsoft.VisualBasic.PowerPacks.LineShape
    ''' <summary>
    ''' UpperVertical stays Nothing in a pack built only by AddSeedLine, and UpdateResult tests for
    ''' that to tell a seed line from a full match node.
    ''' </summary>
    Friend UpperVertical As Microsoft.VisualBasic.PowerPacks.LineShape = Nothing
    Dim LowerVertical As Microsoft.VisualBasic.PowerPacks.LineShape = Nothing
    Friend MiddleHorizon As Microsoft.VisualBasic.PowerPacks.LineShape = Nothing
    Dim WithEvents Number As Label
    Friend lblResult As Label
    ''' <summary>
    ''' The two feeder packs, upper at index 0 and lower at index 1, set by SetPrevNode; Nothing
    ''' until then.
    ''' </summary>
    Dim entry() As TornamentPack = Nothing
    ''' <summary>
    ''' Hosting panel: lblResult is added to and removed from its Controls, and its grandparent is
    ''' cast to ResultManage on click.
    ''' </summary>
    Dim tp As TornamentPanel
    Dim blFontNormal As Boolean = True
    Dim PackWidth As Integer

    Sub New(ByVal t As TornamentPanel, ByVal gn As String, ByVal pw As Integer, ByVal ResultFontNormal As Boolean)
        tp = t
        strGameNo = gn
        PackWidth = pw
        EventClassResult.EventClassResult.MatchResults.RegistObjct(AddressOf UpdateScore, strGameNo, 1)
        blFontNormal = ResultFontNormal
    End Sub

    ''' <summary>
    ''' Used for packs with no match of their own, such as seed lines; nothing is registered, so
    ''' Dispose skips the release.
    ''' </summary>
    Sub New(ByVal t As TornamentPanel, ByVal pw As Integer, ByVal ResultFontNormal As Boolean)
        tp = t
        strGameNo = ""
        PackWidth = pw
        blFontNormal = ResultFontNormal
    End Sub

    Sub Dispose()
        ' Only the constructor that takes a game number registers a callback, so an empty number
        ' means there is nothing to release.
        If strGameNo <> "" Then
            EventClassResult.EventClassResult.MatchResults.ReleaseObjct(strGameNo)
        End If
        UpperHorizon = Nothing
        LowerHorizon = Nothing
        UpperVertical = Nothing
        LowerVertical = Nothing
        MiddleHorizon = Nothing
        Number = Nothing
        lblResult = Nothing
        entry = Nothing
        tp = Nothing
    End Sub

    ''' <summary>
    ''' Draws a single horizontal line for an entrant with no match at this level; Tag False selects
    ''' side placement in lblResult_SizeChanged.
    ''' </summary>
    Function AddSeedLine(ByVal left As Integer, ByVal top As Integer, ByVal right As Integer) As Microsoft.VisualBasic.PowerPacks.Shape()
        Dim shp() As Microsoft.VisualBasic.PowerPacks.Shape = New Microsoft.VisualBasic.PowerPacks.Shape(0) {}
        MiddleHorizon = New Microsoft.VisualBasic.PowerPacks.LineShape(left, top, right, top)
        MiddleHorizon.BorderWidth = 2
        MiddleHorizon.Tag = False
        shp(0) = MiddleHorizon
        Return shp
    End Function

    ''' <summary>
    ''' Draws a bracket with horizontal stubs of PackWidth at top and bottom, a vertical split at
    ''' the midpoint and an outgoing line to right. For left=0, top=10, bottom=50, PackWidth=20,
    ''' right=60 this gives stubs to x=20, verticals at x=20 over 10–30 and 30–50, and an outgoing
    ''' line (20,30)-(60,30).
    ''' </summary>
    Function AddFirstLine(ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer, ByVal lbl As Label) As Microsoft.VisualBasic.PowerPacks.Shape()
        Dim shp() As Microsoft.VisualBasic.PowerPacks.Shape = New Microsoft.VisualBasic.PowerPacks.Shape(4) {}
        UpperHorizon = New Microsoft.VisualBasic.PowerPacks.LineShape(left, top, left + PackWidth, top)
        UpperHorizon.BorderWidth = 2
        shp(0) = UpperHorizon
        LowerHorizon = New Microsoft.VisualBasic.PowerPacks.LineShape(left, bottom, left + PackWidth, bottom)
        LowerHorizon.BorderWidth = 2
        shp(1) = LowerHorizon
        ' "/" yields a Double that is rounded on assignment, halves to even, so top=10, bottom=15
        ' gives 12.
        Dim middle As Integer = (top + bottom) / 2
        UpperVertical = New Microsoft.VisualBasic.PowerPacks.LineShape(left + PackWidth, top, left + PackWidth, middle)
        UpperVertical.BorderWidth = 3
        shp(2) = UpperVertical
        LowerVertical = New Microsoft.VisualBasic.PowerPacks.LineShape(left + PackWidth, middle, left + PackWidth, bottom)
        LowerVertical.BorderWidth = 3
        shp(3) = LowerVertical
        MiddleHorizon = New Microsoft.VisualBasic.PowerPacks.LineShape(left + PackWidth, middle, right, middle)
        MiddleHorizon.BorderWidth = 2
        MiddleHorizon.Tag = False
        shp(4) = MiddleHorizon
        ' Number is declared WithEvents, so assigning it attaches the Click and MouseHover
        ' handlers to this label.
        Me.Number = lbl
        Return shp
    End Function

    ''' <summary>
    ''' Same bracket as AddFirstLine without the horizontal stubs; the vertical halves sit at left
    ''' because the feeders' outgoing lines reach that x.
    ''' </summary>
    Function AddLine(ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer, ByVal lbl As Label) As Microsoft.VisualBasic.PowerPacks.Shape()
        Dim shp() As Microsoft.VisualBasic.PowerPacks.Shape = New Microsoft.VisualBasic.PowerPacks.Shape(2) {}
        Dim half As Integer = (top + bottom) / 2
        UpperVertical = New Microsoft.VisualBasic.PowerPacks.LineShape(left, top, left, half)
        UpperVertical.BorderWidth = 3
        shp(0) = UpperVertical
        LowerVertical = New Microsoft.VisualBasic.PowerPacks.LineShape(left, half, left, bottom)
        LowerVertical.BorderWidth = 3
        shp(1) = LowerVertical
        MiddleHorizon = New Microsoft.VisualBasic.PowerPacks.LineShape(left, half, right, half)
        MiddleHorizon.BorderWidth = 2
        MiddleHorizon.Tag = False
        shp(2) = MiddleHorizon
        Me.Number = lbl
        Return shp
    End Function

    ''' <summary>
    ''' Final layout: UpperVertical and LowerVertical are the two horizontal halves along bottom,
    ''' and MiddleHorizon is the vertical rising from their midpoint to top. Tag True makes
    ''' lblResult_SizeChanged center the score above that vertical.
    ''' </summary>
    Function AddFilanLine(ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer, ByVal lbl As Label) As Microsoft.VisualBasic.PowerPacks.Shape()
        Dim shp() As Microsoft.VisualBasic.PowerPacks.Shape = New Microsoft.VisualBasic.PowerPacks.Shape(2) {}
        Dim middle As Integer = (left + right) / 2
        UpperVertical = New Microsoft.VisualBasic.PowerPacks.LineShape(left, bottom, middle, bottom)
        UpperVertical.BorderWidth = 2
        shp(0) = UpperVertical
        LowerVertical = New Microsoft.VisualBasic.PowerPacks.LineShape(middle, bottom, right, bottom)
        LowerVertical.BorderWidth = 2
        shp(1) = LowerVertical
        MiddleHorizon = New Microsoft.VisualBasic.PowerPacks.LineShape(middle, top, middle, bottom)
        MiddleHorizon.BorderWidth = 3
        MiddleHorizon.Tag = True
        shp(2) = MiddleHorizon
        Me.Number = lbl
        Return shp
    End Function

    ''' <summary>
    ''' Expects both feeders to have run an Add…Line method first, since the final case reads their
    ''' MiddleHorizon.
    ''' </summary>
    Sub SetPrevNode(ByVal e1 As TornamentPack, ByVal e2 As TornamentPack, Optional ByVal blFinal As Boolean = False)
        ReDim entry(1)
        entry(0) = e1
        entry(1) = e2
        ' In the final layout the feeders' outgoing lines are hidden, so only the final's own
        ' shapes are drawn.
        If blFinal Then
            e1.MiddleHorizon.Visible = False
            e2.MiddleHorizon.Visible = False
        End If
    End Sub

    Private Sub Number_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Number.Click
        Dim ob As ResultManage = CType(tp.Parent.Parent, ResultManage)
        ' The event-class key is the game number up to its first hyphen, so "A-3" looks up "A".
        Dim ec As EventClass = EventClassResult.EventClassResult.EventClasses.Item(strGameNo.Split("-")(0))
        ' Team matches open the team-order dialog and others the individual one; either dialog is
        ' shown only when its constructor reports no error.
        If ec.type = EventClass.TYPE_TEAM Then
            Dim TeamInput As New ResultTeamInput(strGameNo)
            If Not TeamInput.error_ Then
                TeamInput.ShowDialog()
            End If
            TeamInput = Nothing
        Else
            Dim Input As New ResultInput(strGameNo)
            If Not Input.error_ Then
                Input.ShowDialog()
            End If
            Input = Nothing
        End If
    End Sub

    ''' <summary>
    ''' For team matches, builds a tooltip listing each team result detail as two rows pairing the
    ''' lower team's player name with the upper team's. Individual matches build an empty message
    ''' and show nothing.
    ''' </summary>
    Private Sub Number_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Number.MouseHover
        Dim msg As String = ""
        If EventClassResult.EventClassResult.EventClasses.Item(strGameNo.Split("-")(0)).type = EventClass.TYPE_TEAM Then
            If EventClassResult.EventClassResult.MatchResults.Item(strGameNo).TeamResult IsNot Nothing Then
                Dim e1 As Entrant = EventClassResult.EventClassResult.Entrants.Item(EventClassResult.EventClassResult.MatchResults.GetPlayers(strGameNo, 0, False))
                Dim e2 As Entrant = EventClassResult.EventClassResult.Entrants.Item(EventClassResult.EventClassResult.MatchResults.GetPlayers(strGameNo, 1, False))
                Dim i As Integer = 0
                ' Walks the items until the first Nothing, so the items must end with a Nothing
                ' entry.
                While EventClassResult.EventClassResult.MatchResults.Item(strGameNo).TeamResult.Items(i) IsNot Nothing
                    Dim ma As MatchTeamResultDetail = EventClassResult.EventClassResult.MatchResults.Item(strGameNo).TeamResult.Items(i)
                    For j As Integer = 0 To 1
                        Dim s As String = ""
                        ' An empty Try/Catch leaves the name blank when a player index does not
                        ' resolve.
                        Try
                            s &= e1.Value(ma.Player0(j))(0)
                        Catch
                        End Try
                        ' Pads the first name with full-width spaces to 8 characters so the second
                        ' name lines up.
                        s = s.PadRight(8, "　"c)
                        Try
                            s &= e2.Value(ma.Player1(j))(0)
                        Catch
                        End Try
                        msg &= s & vbNewLine
                    Next
                    msg &= vbNewLine
                    i += 1
                End While
                ' Strips trailing CR, LF and full-width spaces so the tooltip does not end in
                ' blank rows.
                msg = msg.TrimEnd((vbNewLine & "　").ToCharArray())
            End If
            If msg = "" Then msg = "オーダー設定なし"
        End If
        If msg <> "" Then
            ' Shown at the label's lower-right corner for 3.5 seconds.
            ResultMain.Mainform.ToolTip1.Show(msg, Me.Number, CType(Number.Size, Point), 3500)
        End If
    End Sub
    ''' <summary>
    ''' Redraws this node from the stored match result. Feeders are updated first, each told whether
    ''' it is the winner; a non-seed feeder is revisited only when blUpdateLowLevel is True, while
    ''' seed feeders are always recolored.
    ''' </summary>
    Sub UpdateResult(ByVal blUpdateLowLevel As Boolean, Optional ByVal blUpWin As Boolean = False)
        If UpperVertical Is Nothing AndAlso MiddleHorizon IsNot Nothing Then
            '不戦
            MiddleHorizon.BorderColor = IIf(blUpWin, Color.Red, Color.Black)
            Exit Sub
        End If
        Dim w As Integer
        If EventClassResult.EventClassResult.MatchResults.Item(strGameNo) IsNot Nothing Then
            ' Winner code: 0 marks the upper side, 1 the lower side, and 2 gives no red path.
            w = EventClassResult.EventClassResult.MatchResults.Item(strGameNo).winner
            If entry IsNot Nothing Then
                For i As Integer = 0 To 1
                    If blUpdateLowLevel OrElse entry(i).UpperVertical Is Nothing Then
                        entry(i).UpdateResult(blUpdateLowLevel, w = i)
                    End If
                Next
            End If
            Dim wpoint() As Integer = EventClassResult.EventClassResult.GetWinPoint(strGameNo)
            Dim s() As String = EventClassResult.EventClassResult.MatchResults.Item(strGameNo).PointString(True, wpoint(0))
            ' No first score string means no score: the label is removed, every line goes back to
            ' black and nothing is redrawn.
            If s(0) Is Nothing AndAlso Not lblResult Is Nothing Then
                tp.Controls.Remove(lblResult)
                lblResult.Dispose()
                lblResult = Nothing
                If UpperVertical IsNot Nothing Then UpperVertical.BorderColor = Color.Black
                If UpperHorizon IsNot Nothing Then UpperHorizon.BorderColor = Color.Black
                If LowerVertical IsNot Nothing Then LowerVertical.BorderColor = Color.Black
                If LowerHorizon IsNot Nothing Then LowerHorizon.BorderColor = Color.Black
                If MiddleHorizon IsNot Nothing Then MiddleHorizon.BorderColor = Color.Black
                Exit Sub
            End If
            If Not lblResult Is Nothing Then
                ' The Tag holds the score strings the label was last built from.
                Dim ss() As String = CType(lblResult.Tag, String())
                If s.Length = ss.Length Then 'sが部分集合なので等しい条件でいい
                    For i As Integer = 0 To s.Length - 1
                        If s(i) <> ss(i) Then Exit For
                        If i = s.Length Then Exit Sub
                    Next
                End If
                tp.Controls.Remove(lblResult)
                lblResult.Dispose()

                ' Upper and lower lines are reset here before the new label is built;
                ' MiddleHorizon is set again by the winner checks below.
                If UpperVertical IsNot Nothing Then UpperVertical.BorderColor = Color.Black
                If UpperHorizon IsNot Nothing Then UpperHorizon.BorderColor = Color.Black
                If LowerVertical IsNot Nothing Then LowerVertical.BorderColor = Color.Black
                If LowerHorizon IsNot Nothing Then LowerHorizon.BorderColor = Color.Black
            End If
            lblResult = New Label With {.Dock = DockStyle.None _
            , .Tag = s, .AutoSize = True _
            , .Font = IIf(blFontNormal, NormalFont, SmallFont), .TextAlign = ContentAlignment.TopLeft}
            If EventClassResult.EventClassResult.MatchResults.GetGameStat(strGameNo) = MatchResult.GameStatus.Temporary Then
                ' An empty Tag keeps later updates from matching this placeholder, so it is
                ' rebuilt once scores arrive.
                lblResult.Tag = New String() {}
                lblResult.Text = "得点" & vbNewLine & "入力" & vbNewLine & "待ち"
            Else
                For i As Integer = 0 To s.Length - 1
                    If s(i) Is Nothing Then
                        Exit For
                    End If
                    ' Each score string "a:b" becomes one "a-b" line, for example "11:7" shows as
                    ' "11-7"; the list stops at its first Nothing.
                    Dim ss() As String = CType(s(i), String).Split(":")
                    lblResult.Text &= ss(0) & "-" & ss(1) & vbNewLine
                Next
            End If
            AddHandler lblResult.SizeChanged, AddressOf lblResult_SizeChanged
            tp.Controls.Add(lblResult)
            ' Called once directly so the label is positioned right away, not only after a later
            ' resize.
            lblResult_SizeChanged()
            If w = 0 Then
                If UpperVertical IsNot Nothing Then UpperVertical.BorderColor = Color.Red
                If UpperHorizon IsNot Nothing Then UpperHorizon.BorderColor = Color.Red
            ElseIf w = 1 Then
                If LowerVertical IsNot Nothing Then LowerVertical.BorderColor = Color.Red
                If LowerHorizon IsNot Nothing Then LowerHorizon.BorderColor = Color.Red
            End If
            If (w = 0 Or w = 1) AndAlso MiddleHorizon IsNot Nothing Then MiddleHorizon.BorderColor = Color.Red
            If w = 2 AndAlso MiddleHorizon IsNot Nothing Then MiddleHorizon.BorderColor = Color.Black

        End If
    End Sub

    ''' <summary>
    ''' With Tag True the label sits 5 px above the vertical's top end, centered on it. Otherwise it
    ''' is vertically centered on the outgoing line, offset 5 px down, with its right edge 5 px past
    ''' the bracket vertical. For Y1=100, height 40, X1=200 and width 30: top 85, left 175.
    ''' </summary>
    Public Sub lblResult_SizeChanged()
        If CBool(MiddleHorizon.Tag) Then
            lblResult.Top = MiddleHorizon.Y1 - lblResult.Height - 5
            lblResult.Left = MiddleHorizon.X1 - lblResult.Width / 2
        Else
            lblResult.Top = MiddleHorizon.Y1 - lblResult.Height / 2 + 5
            lblResult.Left = UpperVertical.X1 - lblResult.Width + 5
        End If
    End Sub

    ''' <summary>
    ''' Callback from the match-result store; notifications for other game numbers are ignored, and
    ''' non-seed feeders are left as they are.
    ''' </summary>
    Public Sub UpdateScore(ByVal str As String)
        If str <> strGameNo Then Exit Sub
        UpdateResult(False)
    End Sub
    ''' <summary>
    ''' Expects SetPrevNode to have filled entry; resets both feeders' outgoing lines to black.
    ''' </summary>
    Sub SetLowerPackBorderBlack()
        If entry(0) IsNot Nothing AndAlso entry(0).MiddleHorizon IsNot Nothing Then entry(0).MiddleHorizon.BorderColor = Color.Black
        If entry(1) IsNot Nothing AndAlso entry(1).MiddleHorizon IsNot Nothing Then entry(1).MiddleHorizon.BorderColor = Color.Black
    End Sub
End Class
