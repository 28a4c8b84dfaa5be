''' <summary>
''' Draws printable team sheets onto a print page with GDI+: an order form with a grid of games, a
''' vertical member list and a horizontal member list, plus a dashed guide line. Each Print function
''' starts at the y it is given, draws downward and returns a y so the caller can stack blocks on
''' the page. Team data comes from shared PrintMain state: Entrants keyed by tnp.Number,
''' EventClasses keyed by tnp.Class, MatchResults, and the lstPrint and lstPrint2 lists. DrawLeft
''' returns the x just past the text it drew, so callers chain pieces along one line, and DrawCenter
''' wraps a label by characters to fit a cell.
''' </summary>
Module PrintModule
    ''' <summary>
    ''' Inset on both sides in PrintOrderFormat and PrintTeam, so a width of 500 becomes 460 there.
    ''' </summary>
    Dim margin As Integer = 20

    Friend Function PrintOrderFormat(ByVal e As Drawing.Printing.PrintPageEventArgs, tnp As PrintMain.TeamNamePair _
        , gameno As String, ByVal x As Single, ByVal y As Single, ByVal width As Single) As Single
        Dim name As String = tnp.Name
        Dim entry As Entrant = PrintMain.Entrants(tnp.Number)
        Dim _x As Integer = x + margin
        width -= margin * 2
        ' The row unit is 1.2 times the height of one full-width character in PrintBigFont, and
        ' the vertical steps and indents below are multiples of it.
        Dim height As Single = e.Graphics.MeasureString("あ", Common.PrintBigFont).Height * 1.2
        Dim option1 As New Utility.TextAlignmentStyleInfo
        option1.Style = Utility.TextAlignmentStyle.HorizontalCenter
        Utility.DrawJapaneseString(e.Graphics, "オーダー用紙", Common.PrintTitleFont, System.Drawing.Color.Black, New Rectangle(_x, y, width, height), option1)
        y += height * 1.3

        DrawLeft(e.Graphics, PrintMain.EventName, _x + height / 4, y, width, True)
        y += height
        DrawLeft(e.Graphics, name, _x + height / 4, y, width, False)
        y += height
        ' tmp is the x just after the label, so the team name starts there, and its width is
        ' reduced by the label's width.
        Dim tmp As Single = DrawLeft(e.Graphics, "チーム:", _x + height / 4, y, width, False)
        If Not entry Is Nothing Then
            DrawLeft(e.Graphics, entry.TeamName, tmp, y, width - (tmp - _x - height / 4), True)
        End If
        y += height * 1.3

        Dim gameNostr As String = "試合番号："
        ' gameno is split on dashes, with the second field as the game number and the third as the
        ' block, so "A-3-2" prints number 3 and block 2; without a dash only the label is printed.
        Dim arr() As String = gameno.Split("-")
        If arr.Length > 1 Then
            gameNostr &= arr(1)
            If arr.Length > 2 Then
                gameNostr &= " ブロック " & arr(2)
            End If
        End If
        DrawLeft(e.Graphics, gameNostr, _x + height / 2, y, width, False)
        y += height

        Dim oppoteam As String = ""
        ' Both player slots of the game are checked, and a slot holding neither this team nor 0
        ' supplies the opposing team name; if no slot qualifies, the name stays empty.
        For p As Integer = 0 To 1
            Dim number As Long = PrintMain.MatchResults.GetPlayers(gameno, p)
            If number <> tnp.Number AndAlso number <> 0 Then
                oppoteam = PrintMain.Entrants(number).TeamName
            End If
        Next
        DrawLeft(e.Graphics, "対戦チーム：" & oppoteam, _x + height / 2, y, width, False)
        y += height

        Dim top As Integer = y
        Dim left As Integer = _x - 5
        Dim right As Integer = _x + width + 5
        ' die, the measured width of a three-character label, is the width of the first column;
        ' the number column runs from die to 5/3 die, and names fill the rest.
        Dim die As Single = e.Graphics.MeasureString("種目１", Common.PrintBigFont).Width
        e.Graphics.DrawLine(Pens.Black, left, top, right, top)
        y += 5
        e.Graphics.DrawString("種目", Common.PrintNormalFont, Brushes.Black, left + die / 5, y)
        e.Graphics.DrawString("番号", Common.PrintNormalFont, Brushes.Black, left + die + 2.5, y)
        e.Graphics.DrawString("名前", Common.PrintNormalFont, Brushes.Black, left + die * 7 / 4, y)
        y += height * 4 / 5
        e.Graphics.DrawLine(Pens.Black, left, y, right, y)

        ' Game rows are twice the text row height from here on.
        height = height * 2
        Dim tg As TeamGameFormat = PrintMain.EventClasses(tnp.[Class]).TeamGame
        Dim members As New Generic.Dictionary(Of String, Integer)

        For p As Integer = 0 To tg.Count - 1
            ' GameType 1 gets one row; any other type gets a double-height label cell plus a line
            ' across only the number and name columns, which splits it into two entry rows.
            If tg.GameType(p) = 1 Then
                DrawCenter(e.Graphics, tg.GameName(p), left, y, die, height)
            Else
                DrawCenter(e.Graphics, tg.GameName(p), left, y, die, height * 2)
                y += height
                e.Graphics.DrawLine(Pens.Black, left + die, y, right, y)
            End If

            y += height
            e.Graphics.DrawLine(Pens.Black, left, y, right, y)

            y += 5
        Next
        ' Removes the last 5-unit gap so that the vertical column lines end exactly on the final
        ' horizontal line.
        y -= 5
        e.Graphics.DrawLine(Pens.Black, left, top, left, y)
        e.Graphics.DrawLine(Pens.Black, left + die, top, left + die, y)
        e.Graphics.DrawLine(Pens.Black, left + die * 5 / 3, top, left + die * 5 / 3, y)
        e.Graphics.DrawLine(Pens.Black, right, top, right, y)

        Return y
    End Function

    Friend Function PrintTeam(ByVal e As Drawing.Printing.PrintPageEventArgs, tnp As PrintMain.TeamNamePair, ByVal x As Single, ByVal y As Single, ByVal width As Single) As Single
        Dim name As String = tnp.Name
        Dim entry As Entrant = PrintMain.Entrants(tnp.Number)
        Dim _x As Integer = x + margin
        width -= margin * 2
        Dim height As Single = e.Graphics.MeasureString("あ", Common.PrintBigFont).Height * 1.2
        Dim option1 As New Utility.TextAlignmentStyleInfo
        option1.Style = Utility.TextAlignmentStyle.HorizontalCenter
        Utility.DrawJapaneseString(e.Graphics, "メンバー順序表", Common.PrintTitleFont, System.Drawing.Color.Black, New Rectangle(_x, y, width, height), option1)
        y += height
        DrawLeft(e.Graphics, PrintMain.EventName, _x, y, width, False)
        y += height
        DrawLeft(e.Graphics, name, _x, y, width, False)
        y += height
        DrawLeft(e.Graphics, entry.TeamName, _x, y, width, False)
        y += height * 1.5

        DrawLeft(e.Graphics, "ｵｰﾀﾞｰ用紙には氏名と番号を記入して下さい", _x - 5, y, width + 10, False)
        y += height
        For Each member As KeyValuePair(Of Integer, String()) In entry.Values
            ' Checked before each member is drawn: once y passes the page bottom, the rest of the
            ' members are skipped, and the team is queued in lstPrint2 only while lstPrint still
            ' has items.
            If y > e.PageBounds.Bottom Then
                If PrintMain.lstPrint.Count > 0 Then
                    PrintMain.lstPrint2.Add(tnp)
                    Exit For
                Else
                    Exit For
                End If
            End If
            DrawLeft(e.Graphics, String.Format("{0,2}. ", member.Key) & member.Value(0), _x, y, width)
            y += height
        Next
        ' Returns the y of the last row drawn, not the next free row.
        Return y - height

    End Function

    Friend Function PrintTeamHorizon(ByVal e As Drawing.Printing.PrintPageEventArgs, tnp As PrintMain.TeamNamePair, ByVal x As Single, ByVal y As Single, ByVal width As Single) As Single
        Dim name As String = tnp.Name
        Dim entry As Entrant = PrintMain.Entrants(tnp.Number)
        Dim _x As Integer = x
        Dim height As Single = e.Graphics.MeasureString("あ", Common.PrintBigFont).Height * 1.2
        e.Graphics.DrawString("メンバー順序表", Common.PrintTitleFont, Brushes.Black, width / 11, y)
        e.Graphics.DrawString("ｵｰﾀﾞｰ用紙には氏名と番号を記入して下さい", Common.PrintNormalFont, Brushes.Black, width / 4, y + 5)
        y += height * 1.2
        Dim tmp As Single = DrawLeft(e.Graphics, PrintMain.EventName & "  " & name, _x, y, width, False)
        Using boldFont As New System.Drawing.Font(Common.PrintTitleFont, System.Drawing.FontStyle.Bold)
            e.Graphics.DrawString(entry.TeamName, boldFont, Brushes.Black, tmp + 20, y - height * 0.1)
        End Using
        y += height
        tmp = _x
        For Each member As KeyValuePair(Of Integer, String()) In entry.Values
            Dim template As String = String.Format("{0,2}. ", member.Key) & member.Value(0)
            ' Starts a new line when the next member entry would cross x + width.
            If tmp + e.Graphics.MeasureString(template, Common.PrintBigFont).Width > x + width Then
                tmp = _x
                y += height
            End If
            tmp = DrawLeft(e.Graphics, template, tmp, y, width, False)
            ' The separator is added only if it still fits before the right edge, so a line never
            ' ends with a clipped separator.
            If tmp + e.Graphics.MeasureString("　／　", Common.PrintBigFont).Width < x + width Then
                tmp = DrawLeft(e.Graphics, "　／　", tmp, y, width, False)
            End If
        Next

        ' Unlike PrintTeam, returns the y of the row below the last one.
        Return y + height

    End Function

    Private Function DrawLeft(ByVal g As Graphics, ByVal str As String, ByVal x As Single, ByVal y As Single, ByVal width As Single, Optional ByVal BigFont As Boolean = False) As Single
        ' BigFont True selects the title font, otherwise PrintBigFont, and the same choice is used
        ' for the measuring and for both drawing branches.
        Dim sz As SizeF = g.MeasureString(str, IIf(BigFont, Common.PrintTitleFont, Common.PrintBigFont))
        Dim ret As Single = sz.Width + x
        ' Text that fits is drawn plainly, and the result is x plus its measured width; wider text
        ' is squeezed horizontally to fit width instead.
        If sz.Width < width Then
            g.DrawString(str, IIf(BigFont, Common.PrintTitleFont, Common.PrintBigFont), Brushes.Black, x, y)
        Else
            Dim rect As New Rectangle()
            ' The transform below scales x by width / sz.Width, so X is pre-divided to land back
            ' on x: with x 100, text 600 wide and width 300, the scale is 0.5 and rect.X 200 maps
            ' to 100.
            rect.X = x * sz.Width / width
            rect.Y = y
            rect.Height = sz.Height
            rect.Width = sz.Width
            ' Saving and restoring the state keeps the scale and rendering hints from affecting
            ' later drawing on the same page.
            Dim gs As Drawing2D.GraphicsState = g.Save
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            g.ScaleTransform(width / sz.Width, 1)
            Dim option1 As New Utility.TextAlignmentStyleInfo
            option1.Style = Utility.TextAlignmentStyle.HorizontalCenter
            Utility.DrawJapaneseString(g, str, IIf(BigFont, Common.PrintTitleFont, Common.PrintBigFont), System.Drawing.Color.Black, rect, option1)
            g.Restore(gs)
            ' Squeezed text fills the whole width, so the next piece starts at x + width.
            ret = x + width
        End If
        Return ret
    End Function
    Private Sub DrawCenter(ByVal g As Graphics, ByVal OrgStr As String, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single)
        Dim str As String = OrgStr
        Dim arr As New List(Of String)
        Dim sz As SizeF = g.MeasureString(str, Common.PrintBigFont)
        ' Wraps by characters: the longest prefix that fits is found by trimming the last
        ' character until it does, that prefix becomes a line, and the remainder is processed the
        ' same way.
        If sz.Width > width Then
            While str <> ""
                Dim tmp2nd As String = str
                sz = g.MeasureString(tmp2nd, Common.PrintBigFont)
                While sz.Width > width
                    tmp2nd = tmp2nd.Substring(0, tmp2nd.Length - 1)
                    sz = g.MeasureString(tmp2nd, Common.PrintBigFont)
                End While
                arr.Add(tmp2nd)
                str = str.Substring(tmp2nd.Length)
            End While
            str = String.Join(vbCrLf, arr.ToArray)
            sz = g.MeasureString(str, Common.PrintBigFont)
        End If
        ' Centers the text vertically in the cell, clamped at 0 so that wrapped text taller than
        ' the cell starts at its top.
        Dim rev As Single = (height - sz.Height) / 2
        If rev < 0 Then
            rev = 0
        End If
        g.DrawString(str, Common.PrintBigFont, Brushes.Black, x, y + rev)
    End Sub

    ''' <summary>
    ''' Draws a dashed line from (x, y) to the bottom or right page edge, with 20-unit dashes and
    ''' 10-unit gaps and the last dash clipped at the edge, so y 0 with a bottom of 45 gives dashes
    ''' 0–20 and 30–45.
    ''' </summary>
    Friend Sub DrawLine(ByVal e As Drawing.Printing.PrintPageEventArgs, ByVal x As Single, ByVal y As Single, ByVal Vertical As Boolean)
        Dim bunkai As Single = 20
        Dim bunkai2 As Single = 10
        If Vertical Then
            While y < e.PageBounds.Bottom
                Dim bunkaisaki As Integer = IIf(y + bunkai < e.PageBounds.Bottom, y + bunkai, e.PageBounds.Bottom)
                e.Graphics.DrawLine(Pens.Black, x, y, x, bunkaisaki)
                y = bunkaisaki + bunkai2
            End While

        Else

            While x < e.PageBounds.Right
                Dim bunkaisaki As Integer = IIf(x + bunkai < e.PageBounds.Right, x + bunkai, e.PageBounds.Right)
                e.Graphics.DrawLine(Pens.Black, x, y, bunkaisaki, y)
                x = bunkaisaki + bunkai2
            End While
        End If
    End Sub

End Module
