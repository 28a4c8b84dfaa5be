' Reads a key=value settings file named on the command line into a list of games, then either
' writes the first game to an Excel workbook or prints every game on A4 paper. ReadConfig,
' ReadGameDetail and ReadPointDetail share one StreamReader and hand control to each other by
' returning the value of the next "Gameno" or "No" line they meet. For printing, pd_PrintPage
' takes games from the front of Game, one per page or, in mode 1, a 3×3 grid per page, and
' PrintGame lays out each game sheet through DrawLeftAlign and DrawJustify. Mode, the header
' strings, the fonts and Game are module-level state, so ReadConfig must run first and the fonts
' are shrunk before Print is called.
Imports EventClass.Common
Imports System.Drawing.Printing
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Module PrintMain
    ''' <summary>
    ''' Div is both the number of grid rows and columns in mode 1 (Div ^ 2 = 9 games per page) and
    ''' the font size divisor, e.g. 21 \ 3 = 7.
    ''' </summary>
    Const Div = 3 'ページごとの分割

    ''' <summary>
    ''' Height kept free below each single-game sheet, where the two signature lines are drawn.
    ''' </summary>
    Const SignHeight = 50

    ''' <summary>
    ''' These fonts are read by PrintGame on every page; in mode 1 Main replaces them with sizes 7,
    ''' 7, 8 and 9 before printing starts.
    ''' </summary>
    Dim Normal As New Font("ＭＳ 明朝", 21)
    Dim NormalBold As New Font("ＭＳ 明朝", 21, FontStyle.Bold)

    Dim Big As New Font("ＭＳ 明朝", 24)
    Dim BigBold As New Font("ＭＳ 明朝", 27, FontStyle.Bold)

    ''' <summary>
    ''' Set from the "Mode" key: 2 exports to Excel, 1 prints the grid with a header and page
    ''' numbers, and any other value prints one game per page.
    ''' </summary>
    Dim Mode As Integer = 0
    Dim EventName As String = ""
    Dim EventDate As String = ""
    Dim ClassName As String = ""
    ''' <summary>
    ''' Filled in file order by ReadGameDetail; pd_PrintPage removes each game once drawn, so the
    ''' list is empty after a full print, while ExcelOut reads only Game(0).
    ''' </summary>
    Dim Game As New List(Of GameDetail)

    'メイン関数
    Sub Main()
        Dim args() As String = System.Environment.GetCommandLineArgs()
        ' Exactly one argument (the settings file path) is expected besides the program path; any
        ' other count does nothing.
        If args.Length <> 2 Then

        Else
            Dim FileName As String = args(1)

            Try

                '設定ファイル読込
                If ReadConfig(FileName) = False Then
                    Exit Sub
                End If

                ' GetConfig is called only after a successful read and before setting.PrintMargin
                ' and the print rates are used.
                Common.GetConfig()

                If Mode = 2 Then
                    ExcelOut()
                    Exit Sub
                End If

                Dim pd As New PrintDocument
                pd.PrintController = New StandardPrintController()

                '用紙サイズ検出・設定
                Dim ps As PaperSize = Nothing
                ' The first paper size whose name contains "A4" is used; if none matches, the
                ' printer's default size stays.
                With pd.PrinterSettings
                    For Each p As PaperSize In .PaperSizes
                        If p.PaperName Like "*A4*" Then
                            ps = p
                            Exit For
                        End If
                    Next
                End With
                If Not ps Is Nothing Then pd.DefaultPageSettings.PaperSize = ps

                '印刷向き、マージン設定
                pd.DefaultPageSettings.Landscape = False
                pd.DefaultPageSettings.Margins = Common.setting.PrintMargin

                AddHandler pd.PrintPage, MonoPrint.PageHandler(AddressOf pd_PrintPage)

                If Mode = 1 Then
                    ' Integer division truncates, e.g. 24 \ 3 = 8; this must happen before
                    ' pd.Print because pages are drawn during Print.
                    Normal = New Font("ＭＳ 明朝", Normal.Size \ Div)
                    NormalBold = New Font("ＭＳ 明朝", NormalBold.Size \ Div, FontStyle.Bold)
                    Big = New Font("ＭＳ 明朝", Big.Size \ Div)
                    BigBold = New Font("ＭＳ 明朝", BigBold.Size \ Div, FontStyle.Bold)
                End If


                Dim pr As New PrintDialog
                pr.Document = pd
                pr.UseEXDialog = True

                ' Games are printed only on OK; cancelling leaves Game untouched.
                If pr.ShowDialog = Windows.Forms.DialogResult.OK Then
                    pd.Print()
                End If

            Catch ex As Exception
                ' ReadConfig and ExcelOut handle their own errors, so this mainly reports failures
                ' in printer setup and printing.
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "エラー")
            End Try
        End If
    End Sub

    '印刷メソッド
    Private Sub pd_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        ' Count numbers the games drawn on this page; Sx and Sy are the top-left corner of the
        ' current grid cell, starting at the margin corner.
        Dim Count As Integer = 1
        Dim Sx As Single = e.MarginBounds.X
        Dim Sy As Single = e.MarginBounds.Y
        ' Static, so the page number survives between PrintPage calls.
        Static PageNo As Integer = 1

        ' The configured offset is divided by the rate percentage and the scale is applied to
        ' drawing before that shift, e.g. X 20 at rate 80 shifts by 25 and draws everything at
        ' 80%.
        e.Graphics.TranslateTransform(setting.PrintPosTeamGame.X * 100 / setting.PrintRateTeamGame, setting.PrintPosTeamGame.Y * 100 / setting.PrintRateTeamGame)
        e.Graphics.ScaleTransform(setting.PrintRateTeamGame / 100, setting.PrintRateTeamGame / 100)

        If Mode = 1 Then
            Dim name As String = EventDate & "  " & EventName & "  " & ClassName
            ' The header is placed one text height (plus 1) above the top margin, outside the
            ' grid.
            Dim Height As Integer = e.Graphics.MeasureString(name, PrintNormalFont).Height + 1
            e.Graphics.DrawString(name, PrintNormalFont, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top - Height)
        End If

        ' Stops when no games are left or the page is full: 9 games in mode 1, otherwise 1.
        Do While (Game.Count > 0 AndAlso Count <= If(Mode = 1, Div ^ 2, 1))

            If Mode = 1 Then
                Dim Margin As RectangleF = e.MarginBounds

                '開始位置を計算
                Margin.X = Sx + e.MarginBounds.X / Div
                Margin.Y = Sy + e.MarginBounds.Y / Div
                '幅と高さを計算
                Margin.Width = Margin.Width / Div - e.MarginBounds.X / Div * 2
                Margin.Height = Margin.Height / Div - e.MarginBounds.Y / Div * 2

                ' The border covers the whole cell, while the game is drawn inside the inset
                ' rectangle.
                e.Graphics.DrawRectangle(Pens.Black, Sx, Sy, CSng(e.MarginBounds.Width / Div), CSng(e.MarginBounds.Height / Div))

                PrintGame(e.Graphics, Margin, Game(0))

                ' After every third game the next cell starts a new row at the left margin, e.g.
                ' Count 3 moves to row two.
                If Count Mod Div = 0 Then
                    Sy += e.MarginBounds.Height / Div
                    Sx = e.MarginBounds.X
                Else
                    Sx += e.MarginBounds.Width / Div
                End If
            Else
                Dim Margin As Rectangle = e.MarginBounds
                ' PrintGame returns its side-column width, which is then used as the length of the
                ' left and right signature lines drawn SignHeight below the sheet.
                Margin.Height -= SignHeight
                Dim w As Single = PrintGame(e.Graphics, Margin, Game(0))
                e.Graphics.DrawLine(Pens.Black, Margin.Left, Margin.Bottom + SignHeight, Margin.Left + w, Margin.Bottom + SignHeight)
                e.Graphics.DrawLine(Pens.Black, Margin.Right - w, Margin.Bottom + SignHeight, Margin.Right, Margin.Bottom + SignHeight)
            End If

            Count += 1
            ' Removing the drawn game is what moves printing forward; HasMorePages depends on the
            ' list shrinking.
            Game.RemoveAt(0)

        Loop

        If Mode = 1 Then
            'ページ番号
            e.Graphics.DrawString("- " & PageNo & " -", PrintNormalFont, Brushes.Black, e.MarginBounds.Width / 2 + 10, e.MarginBounds.Bottom)
        End If

        ' Incremented on every page in all modes, although it is only printed in mode 1.
        PageNo += 1

        e.Graphics.ResetTransform()

        e.HasMorePages = (Game.Count > 0)
    End Sub

    '印刷処理
    Private Function PrintGame(ByVal g As Graphics, Margin As RectangleF, ByVal gd As GameDetail) As Single
        ' With a width of 600: SevenWidth 200, SideWidth 200, NumWidth 66 and CenterWidth 68,
        ' since \ rounds the Singles to integers before dividing.
        Dim SevenWidth As Single = Margin.Width \ 3 'No. ABC部分の幅
        Dim SideWidth As Single = Margin.Width - SevenWidth * 2 'Player0,1の幅
        Dim NumWidth As Single = SideWidth \ 3 'Player0,1の名前とポイントの幅
        Dim CenterWidth As Single = SideWidth - NumWidth * 2 'Player0,1の名前とポイントの幅

        ' X positions of the left and right bracket lines, inset NumWidth \ 5 (66 \ 5 = 13) from
        ' the inner column edges.
        Dim NameSideEdge As Single = Margin.Left + SevenWidth + NumWidth \ 5
        Dim RightSideEdge As Single = Margin.Left + SevenWidth + SideWidth - NumWidth \ 5

        '試合番号
        Dim Height As Single = g.MeasureString("あ", Big).Height
        DrawLeftAlign(g, Big, " 試合番号 " & gd.GameNo, Margin.Left + SevenWidth \ 2, Margin.Top + Height, Margin.Width)

        'Team名
        DrawJustify(g, Big, gd.Team0, Margin.Left, Margin.Top + Height * 2.5, SevenWidth + NumWidth, False)
        DrawJustify(g, Big, gd.Team1, Margin.Right - SevenWidth - NumWidth, Margin.Top + Height * 2.5, SevenWidth + NumWidth, False)

        '合計ポイント
        If gd.Dropout Then
            DrawLeftAlign(g, BigBold, "両チーム棄権", NameSideEdge - NumWidth \ 3, Margin.Top + Height * 4, Nothing)
        Else
            ' A total of -1 or below is left blank; the negative width makes DrawLeftAlign end the
            ' left total at x, so it sits right-aligned against the centre column.
            If gd(0) > -1 Then DrawLeftAlign(g, BigBold, String.Format("{0,2:#0}", gd(0)), Margin.Left + SevenWidth + NumWidth, Margin.Top + Height * 4, -NumWidth)
            DrawJustify(g, Big, "－", Margin.Left + SevenWidth + NumWidth, Margin.Top + Height * 4, CenterWidth)
            If gd(1) > -1 Then DrawLeftAlign(g, BigBold, String.Format("{0,2:#0}", gd(1)), Margin.Right - SevenWidth - NumWidth, Margin.Top + Height * 4, NumWidth)
        End If

        '個人リスト高さ
        Dim PlayerHeight As Single = (Margin.Height - Height * 5) \ Math.Max(gd.Point.Count, 1)

        Dim Top As Single = Margin.Top + Height * 5
        For i As Integer = 0 To gd.Point.Count - 1
            Dim y As Single = Top + PlayerHeight * i

            ' Two names split the row into thirds (names at 1/3 and 2/3), one name into halves;
            ' Player1 must have a second name whenever Player0 does.
            Height = PlayerHeight \ IIf(gd.Point(i).Player0.Length > 1, 3, 2)

            '選手名
            DrawJustify(g, NormalBold, gd.Point(i).Player0(0), Margin.Left, y + Height, SevenWidth, True)
            DrawJustify(g, NormalBold, gd.Point(i).Player1(0), Margin.Right - SevenWidth, y + Height, SevenWidth, True)

            If gd.Point(i).Player0.Length > 1 Then
                DrawJustify(g, NormalBold, gd.Point(i).Player0(1), Margin.Left, y + Height * 2, SevenWidth, True)
                DrawJustify(g, NormalBold, gd.Point(i).Player1(1), Margin.Right - SevenWidth, y + Height * 2, SevenWidth, True)
            End If

            '試合線
            Height = PlayerHeight \ (gd.Point(i).Point.GetLength(0) + 1)
            Dim Center As Single = Height / 3
            ' Each bracket runs diagonally from the centre column out to the edge, down, and back
            ' diagonally; the right side mirrors it.
            g.DrawLine(Pens.Black, Margin.Left + SevenWidth + CenterWidth \ 2, y + Center, NameSideEdge, y + Center * 2)
            g.DrawLine(Pens.Black, NameSideEdge, y + Center * 2, NameSideEdge, y + PlayerHeight - Center * 2)
            g.DrawLine(Pens.Black, NameSideEdge, y + PlayerHeight - Center * 2, Margin.Left + SevenWidth + CenterWidth \ 2, y + PlayerHeight - Center)

            g.DrawLine(Pens.Black, Margin.Left + SevenWidth + SideWidth - CenterWidth \ 2, y + Center, RightSideEdge, y + Center * 2)
            g.DrawLine(Pens.Black, RightSideEdge, y + Center * 2, RightSideEdge, y + PlayerHeight - Center * 2)
            g.DrawLine(Pens.Black, RightSideEdge, y + PlayerHeight - Center * 2, Margin.Left + SevenWidth + SideWidth - CenterWidth \ 2, y + PlayerHeight - Center)

            ' Set scores start one set row below the top of the entry.
            y += Height
            For j As Integer = 0 To gd.Point(i).Point.GetLength(0) - 1
                ' A blank set (Nothing) skips both scores, but the dash is still drawn.
                If Not gd.Point(i).Point(j) Is Nothing Then
                    Dim sz As SizeF = g.MeasureString("00", BigBold)
                    DrawLeftAlign(g, BigBold, GetPointString(gd.Point(i).Point(j)(0)), Margin.Left + SevenWidth + NumWidth - sz.Width, y + (Height * j), NumWidth)
                    DrawLeftAlign(g, BigBold, GetPointString(gd.Point(i).Point(j)(1)), Margin.Right - SevenWidth - NumWidth - sz.Width \ 3, y + (Height * j), NumWidth)
                End If
                DrawJustify(g, Normal, " － ", Margin.Left + SevenWidth + NumWidth, y + (Height * j), CenterWidth, False)
            Next
        Next

        Return SevenWidth
    End Function

    Function GetPointString(ByVal point As Integer) As String
        ' DropoutPoint prints as " X"; other values print as two right-aligned digits with "X"
        ' added when negative, e.g. -5 gives " 5X" and 11 gives "11".
        If point = MatchResult.DropoutPoint Then
            Return " X"
        Else
            Return String.Format("{0,2:#0}", Math.Abs(point)) & IIf(point < 0, "X", "")
        End If
    End Function

    'フォント描画(左寄せ)
    Private Function DrawLeftAlign(g As Graphics, ft As Font, str As String, x As Single, y As Single, width As Single) As Integer
        Dim sz As SizeF = g.MeasureString(str, ft)
        ' y is taken as the vertical centre of the text.
        y -= sz.Height / 2

        ' A negative width means the text should end at x; its absolute value is the limit.
        If width < 0 Then
            width = -width
            x -= sz.Width
        End If

        ' Text wider than a positive limit is squeezed horizontally. x2 is multiplied by the
        ' inverse scale so it lands back near x after scaling, e.g. text 120 wide in a limit of 80
        ' scales by 0.667 and x2 by 1.5. A width of 0 (or Nothing) means no limit.
        If sz.Width > width AndAlso width > 0 Then
            Dim x2 As Single = x - g.MeasureString("あ", ft).Width * 0.17
            Dim g_state As System.Drawing.Drawing2D.GraphicsState = g.Save()

            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality

            g.ScaleTransform(width / sz.Width, 1)
            x2 *= sz.Width / width
            g.DrawString(str, ft, Brushes.Black, x2, y)

            g.Restore(g_state)
        Else
            g.DrawString(str, ft, Brushes.Black, x, y)
        End If

        ' Returns the bottom of the text, converted to Integer.
        Return y + sz.Height

    End Function

    'フォント描画
    Private Function DrawJustify(g As Graphics, ft As Font, str As String, ByVal x As Single, y As Single, width As Single, Optional ByVal SideSpace As Boolean = False) As Integer
        Dim sz As SizeF = g.MeasureString(str, ft)
        Dim r As Rectangle

        r.X = x
        ' The box is one text-height tall and centred on y; a width of 0 uses the measured text
        ' width.
        r.Y = y - sz.Height / 2
        r.Height = sz.Height

        r.Width = IIf(width = 0, sz.Width, width)

        Dim g_state As System.Drawing.Drawing2D.GraphicsState = Nothing
        Dim st As Utility.TextAlignmentStyleInfo

        ' SideSpace selects Utility's Justify style instead of JustifyHeightOnly.
        st.Style = IIf(SideSpace, Utility.TextAlignmentStyle.Justify, Utility.TextAlignmentStyle.JustifyHeightOnly)

        If sz.Width > width AndAlso width > 0 Then
            r.X -= g.MeasureString("あ", ft).Width * 0.17
            g_state = g.Save()

            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality

            ' As in DrawLeftAlign: the X position is rescaled, and the box gets the unscaled text
            ' width so that it fits the limit after scaling. The Rectangle truncates X to an
            ' integer.
            g.ScaleTransform(width / sz.Width, 1)
            r.X *= sz.Width / width
            r.Width = sz.Width


        End If

        Utility.DrawJapaneseString(g, str, ft, Color.Black, r, st)

        ' Restore only when the same condition saved the state above.
        If sz.Width > width AndAlso width > 0 Then
            g.Restore(g_state)
        End If
        Return y + sz.Height

    End Function

    Private Sub ExcelOut()
        ' Excel is created late-bound through its ProgID, so every call below is resolved at run
        ' time.
        Dim excelType As System.Type = System.Type.GetTypeFromProgID("Excel.Application")
        Dim ExcelApp As Object = Nothing
        Dim objBook As Object = Nothing

        Try
            ExcelApp = Activator.CreateInstance(excelType)
            objBook = ExcelApp.WorkBooks.Add

            ' Only Game(0) is exported. A1 holds the game number and A2/F2 the teams. Each point
            ' entry takes three rows from row 3: names in A and F, set scores in D, and the values
            ' of Point(i)(0) and (1) in C and E.
            With objBook.Sheets(1)
                .Name = Game(0).GameNo
                .Range("A1").Value = Game(0).GameNo
                .Range("A2").Value = Game(0).Team0
                .Range("F2").Value = Game(0).Team1

                ' Column D is set to text format so the score strings are stored as typed.
                .Columns("D:D").NumberFormatLocal = "@"

                Dim R As Integer = 3
                For i As Integer = 0 To Game(0).Point.Count - 1
                    Dim r2 As Integer = i * 3 + R
                    For j As Integer = 0 To Game(0).Point(i).Player0.Length - 1
                        .Range("A" & (r2 + j)).Value = Game(0).Point(i).Player0(j)
                    Next
                    For j As Integer = 0 To Game(0).Point(i).Player1.Length - 1
                        .Range("F" & (r2 + j)).Value = Game(0).Point(i).Player1(j)
                    Next
                    For j As Integer = 0 To Game(0).Point(i).Point.Length - 1
                        If Not Game(0).Point(i).Point(j) Is Nothing Then
                            .Range("D" & (r2 + j)).Value = GetPointString(Game(0).Point(i).Point(j)(0)) & "-" & GetPointString(Game(0).Point(i).Point(j)(1))
                        End If
                    Next
                    .Range("C" & r2).Value = Game(0).Point(i)(0)
                    .Range("E" & r2).Value = Game(0).Point(i)(1)
                Next
            End With

            ' Suppresses Excel prompts, such as overwrite confirmation, during SaveAs.
            ExcelApp.DisplayAlerts = False

            Dim Folder As String = Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
            If Not Folder.EndsWith("\") Then Folder &= "\"
            Try
                ' The name is the part of the game number before the first "-" plus the team
                ' names; if that save throws, the game number alone is used. This also overwrites
                ' the module-level ClassName.
                ClassName = Game(0).GameNo.Split("-")(0)
                objBook.SaveAs(Folder & ClassName & "-" & Game(0).Team0 & " vs " & Game(0).Team1)
            Catch
                objBook.SaveAs(Folder & Game(0).GameNo)
            End Try

            ExcelApp.Quit()
        Catch ex As Exception
            MsgBox(ex.Message)
            ' On failure Excel is shown instead of being quit, which leaves the workbook open for
            ' the user.
            ExcelApp.Visible = True
        End Try

        ' The COM wrappers are released on both the success and failure paths.
        If Not objBook Is Nothing Then
            ' Runtime Callable Wrapper 解放
            Marshal.ReleaseComObject(objBook)
        End If
        If Not ExcelApp Is Nothing Then
            ' Runtime Callable Wrapper 解放
            Marshal.ReleaseComObject(ExcelApp)
        End If
        objBook = Nothing
        ExcelApp = Nothing
    End Sub

    Private Function ReadConfig(ByVal FileName As String) As Boolean
        ' A missing file returns False without a log entry; any parse error is logged and also
        ' returns False.
        If File.Exists(FileName) = False Then Return False
        Dim fs As StreamReader = Nothing
        Dim ret As Boolean = True

        Try

            fs = New StreamReader(FileName, ste)

            Do While fs.EndOfStream = False
                ' Only the text between the first and second "=" is used as the value.
                Dim Line() As String = fs.ReadLine.Split("=")

                If CheckCommentLine(Line) Then Continue Do

                Select Case Line(0).ToLower
                    Case "Mode".ToLower
                        ' The value is converted implicitly; a non-numeric Mode throws and makes
                        ' the read fail.
                        Mode = Line(1)

                    Case "EventDate".ToLower
                        EventDate = Line(1)

                    Case "EventName".ToLower
                        EventName = Line(1)

                    Case "ClassName".ToLower
                        ClassName = Line(1)

                    Case "Gameno".ToLower
                        Dim GameNo As String = Line(1)
                        ' Each ReadGameDetail call returns the next game number, or "" at end of
                        ' file, which ends the chain.
                        Do While GameNo <> ""
                            GameNo = ReadGameDetail(GameNo, fs)
                        Loop
                End Select
            Loop

        Catch ex As Exception
            Log("設定ファイルに誤りがあります: " & ex.Message, FileName, True, ex)
            ret = False
        End Try

        If Not fs Is Nothing Then fs.Close()

        Return ret
    End Function

    Private Function ReadGameDetail(GameNo As String, ByVal fs As StreamReader) As String
        ' The game is added before its lines are read, so it is listed even if it has no entries.
        Dim g As New GameDetail(GameNo)
        Game.Add(g)
        Try
            Do While fs.EndOfStream = False

                Dim Line() As String = fs.ReadLine.Split("=")

                If CheckCommentLine(Line) Then Continue Do

                Select Case Line(0).ToLower
                    Case "Team0".ToLower
                        g.Team0 = Line(1)
                    Case "Team1".ToLower
                        g.Team1 = Line(1)
                    Case "No".ToLower
                        Dim No As String = Line(1)
                        ' A numeric return is the next point entry's number; a non-numeric one is
                        ' a following game number, which is handed back up. For this reason game
                        ' numbers must not be numeric.
                        Do While No <> ""
                            No = ReadPointDetail(g, fs)
                            If No <> "" AndAlso Not IsNumeric(No) Then
                                Return No
                            End If
                        Loop
                    Case "Gameno".ToLower
                        Return Line(1)
                    Case "Dropout".ToLower
                        g.Dropout = (Line(1).Equals("1"))
                End Select
            Loop
        Catch ex As Exception
            Throw ex
        End Try

        ' Reached only at end of file.
        Return ""
    End Function

    Private Function ReadPointDetail(gd As GameDetail, ByVal fs As StreamReader) As String
        Dim p As New PointDetail
        gd.Add(p)
        Try
            Do While fs.EndOfStream = False

                Dim Line() As String = fs.ReadLine.Split("=")

                If CheckCommentLine(Line) Then Continue Do

                Dim sp() As String

                Select Case Line(0).ToLower
                    Case "Player0".ToLower
                        p.Player0 = Line(1).Split(",")
                    Case "Player1".ToLower
                        p.Player1 = Line(1).Split(",")
                    Case "Point".ToLower
                        ' E.g. "11:5,,9:11" gives three sets with the middle one Nothing; each
                        ' side is converted implicitly to Integer, and a pair without ":" throws.
                        Dim Point() As String = Line(1).Split(",")

                        Dim t(Point.Length - 1)() As Integer

                        For i As Integer = 0 To Point.Length - 1
                            t(i) = Nothing
                            If Point(i) <> "" Then
                                sp = Point(i).Split(":")
                                t(i) = {sp(0), sp(1)}
                            End If
                        Next

                        p.Point = t

                    ' A new "No" or "Gameno" line ends this entry; its value is returned so the
                    ' caller can decide which kind of record follows.
                    Case "No".ToLower, "Gameno".ToLower
                        Return Line(1)

                End Select
            Loop
        Catch ex As Exception
            Throw ex
        End Try
        Return ""
    End Function


End Module
