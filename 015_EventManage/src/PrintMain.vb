' Prints match score sheets, either one sheet from command-line fields or a batch from a
' tab-separated file whose first line names the printer and whose later lines are one match each.
' Each record is parsed by SetParameter into module-level fields. Those fields feed one of two
' renderers: a spreadsheet template filled by AddWorkSheet and SetWorkSheet, used when that output
' mode is set and the template copy exists, or GDI+ drawing in pd_PrintPage, called once per page.
' The shared StreamReader fs is the batch cursor: each page or worksheet block consumes one line,
' and its end of stream decides whether more pages follow. Main owns the named mutex, the batch
' file (deleted afterwards) and the fonts, which it disposes at the end.
Imports EventClass

Module PrintMain
    ''' <summary>
    ''' Fields of the current record, set by SetParameter and read by both renderers; in batch mode
    ''' they are overwritten record by record.
    ''' </summary>
    Private AssociateName As String = ""
    Private TornamentName As String = ""
    Private GameNumber As String = ""
    Private CourtNumber As String = ""
    Private TornametDate As String = ""
    Private GameType As String = ""

    Private PlayerL1 As String = ""
    Private PlayerL1Kana As String = ""
    Private PlayerL2 As String = ""
    Private PlayerL2Kana As String = ""
    Private PlayerR1 As String = ""
    Private PlayerR1Kana As String = ""
    Private PlayerR2 As String = ""
    Private PlayerR2Kana As String = ""

    Private TeamL As String = ""
    Private TeamR As String = ""
    Private Umpire As String = ""
    Private LineUmpire As String = ""
    Private GameSymbol As String = ""
    ''' <summary>
    ''' Points, point cap and number of games, parsed from an "a/b/c" field; Nothing when that field
    ''' is empty, which leaves the rule text off the sheet.
    ''' </summary>
    Private games As Integer() = Nothing
    Private blBarcode As Boolean = False
    ''' <summary>
    ''' Print offset X, offset Y and scale factor (the percent divided by 100), applied as the page
    ''' transform in pd_PrintPage.
    ''' </summary>
    Private PrintPos(2) As Double
    ''' <summary>
    ''' Batch file path, kept so Main can delete the file after printing.
    ''' </summary>
    Private FileName As String = ""

    ''' <summary>
    ''' Shared fonts chosen through FontType by GetFont; they are created once for the run and
    ''' disposed at the end of Main.
    ''' </summary>
    Private Normal As Font = New Font("ＭＳ 明朝", 10.5)
    Private NormalBold As Font = New Font("ＭＳ ゴシック", 10.5, FontStyle.Bold)
    Private Big As Font = New Font("ＭＳ ゴシック", 16)
    Private BigBold As Font = New Font("ＭＳ ゴシック", 15, FontStyle.Bold)
    Private Middle As Font = New Font("ＭＳ ゴシック", 14)
    Private MiddleBold As Font = New Font("ＭＳ ゴシック", 12, FontStyle.Bold)
    Private Small As Font = New Font("ＭＳ ゴシック", 8)

    ''' <summary>
    ''' Reader over the batch file, positioned after the printer-name line; it is Nothing in
    ''' single-record mode, and pd_PrintPage and AddWorkSheet use that to tell the modes apart.
    ''' </summary>
    Private fs As System.IO.StreamReader = Nothing

    ''' <summary>
    ''' Font selector passed to DrawStr and DrawTitle; Normal is the default parameter value and
    ''' also the fallback in GetFont.
    ''' </summary>
    Private Enum FontType
        Normal = 1
        NormalBold
        Big
        BigBold
        Small
        Middle
        MiddleBold
    End Enum

    <STAThread>
    Public Sub Main()
        ' Settings must be loaded first because both the output-mode choice and SetParameter's
        ' default print position read them.
        GetConfig()
        ' The named mutex is shared across processes; WaitOne below makes a second launch wait
        ' until this one releases it rather than run alongside it.
        Dim mtx As New System.Threading.Mutex(False, "EventManageScoreSheet")
        Try
            Dim Args As String() = Environment.GetCommandLineArgs()
            ' 複数回起動防止
            mtx.WaitOne()
            Dim PrinterName As String = ""
            ' GetCommandLineArgs puts the executable path at index 0, so exactly two entries means
            ' a single argument, which is treated as a batch file path.
            If (Args.Length = 2) Then
                FileName = Args(1)
                If (Not System.IO.File.Exists(FileName)) Then
                    Return
                End If
                ToastMessage("スコアシートをまとめ印刷しています", "印刷されるまで時間がかかることがあります", False)
                ' ste is the encoding used to read the batch file; the first line is the printer
                ' name and every later line is one tab-separated record.
                fs = New System.IO.StreamReader(FileName, ste)
                PrinterName = fs.ReadLine()

            Else
                ' Otherwise Args(1) is the printer name and Args(2) onward are the record fields
                ' in SetParameter order; with no arguments Args(1) throws, the exception is
                ' swallowed and PrinterName stays empty, so no installed printer matches it later.
                Try
                    PrinterName = Args(1)
                    ' Args.Length - 3 is the upper bound, giving Args.Length - 2 elements, i.e.
                    ' everything after the printer name; for example, 5 arguments give 3 fields.
                    Dim fld(Args.Length - 3) As String
                    Array.Copy(Args, 2, fld, 0, fld.Length)
                    SetParameter(fld)
                Catch
                End Try
            End If
            ' The name as ResultInput and UmpireSetting save it (file names have case on Linux).
            Dim CopyFile As String = System.IO.Path.GetTempPath() & "ScoreSheet.xlsx"
            ' Spreadsheet output needs both the setting and the template copy in the temp folder;
            ' otherwise the GDI+ path below is used.
            If (setting.PrintScorebyExcel AndAlso System.IO.File.Exists(CopyFile)) Then
                Dim ObjExcel As Object
                ' Mono has no COM: the workbook is opened through Excel.Application (GetObject throws there).
                ObjExcel = CreateObject("Excel.Application").Workbooks.Open(CopyFile)
                Dim xlApp As Object = ObjExcel.Application
                Try
                    ' Alerts are turned off so that deleting printed sheets does not stop on a
                    ' confirmation prompt.
                    xlApp.Application.DisplayAlerts = False
                    Dim blNext As Boolean = False
                    ' Each AddWorkSheet call fills at most one singles and one doubles sheet,
                    ' which are printed and then deleted so the next call starts from new template
                    ' copies; blNext is set when a page break could not be added and batch records
                    ' remain.
                    Do
                        For Each ws As Object In AddWorkSheet(ObjExcel, blNext)
                            ws.PrintOut()
                            ws.Delete()
                        Next
                    Loop While (blNext)
                Catch ex As Exception

                End Try

                ' The workbook and its application object are released separately, and IsComObject
                ' guards each release.
                If System.Runtime.InteropServices.Marshal.IsComObject(ObjExcel) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(ObjExcel)
                If System.Runtime.InteropServices.Marshal.IsComObject(xlApp) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)

            Else
                Dim pd As New System.Drawing.Printing.PrintDocument
                ' StandardPrintController prints without the progress dialog that the default
                ' Windows Forms controller shows.
                pd.PrintController = New System.Drawing.Printing.StandardPrintController()
                pd.DefaultPageSettings.Landscape = True

                ' pd_PrintPage is wrapped by MonoPrint.PageHandler before being attached; each
                ' PrintPage event draws one sheet.
                AddHandler pd.PrintPage, MonoPrint.PageHandler(AddressOf pd_PrintPage)
                ' Only an exact name match among the installed printers prints directly; the GoTo
                ' then skips the dialog and goes straight to cleanup.
                For Each printer As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                    If (printer = PrinterName) Then
                        pd.PrinterSettings.PrinterName = PrinterName
                        pd.Print()
                        GoTo PrintEnd
                    End If
                Next

                ' With no match, including an empty name, the print dialog is shown instead;
                ' cancelling it prints nothing.
                Dim dlg As New PrintDialog()
                dlg.Document = pd
                dlg.UseEXDialog = True
                If (dlg.ShowDialog() = DialogResult.OK) Then
                    pd.Print()
                End If
            End If
        Catch ex As Exception
            Log("Error: " & ex.Message, PathToName(System.Windows.Forms.Application.ExecutablePath, True), True, ex)
        End Try
PrintEnd:
        ' fs is set only in batch mode, so only then is the batch file closed and deleted.
        If fs IsNot Nothing Then
            fs.Close()
            System.IO.File.Delete(FileName)
        End If
        ' Reached both after printing and after a logged exception, releasing the mutex so a
        ' waiting launch can proceed.
        mtx.ReleaseMutex()
        Normal.Dispose()
        NormalBold.Dispose()
        Big.Dispose()
        BigBold.Dispose()
        Small.Dispose()
        Middle.Dispose()
        MiddleBold.Dispose()
    End Sub

    ''' <summary>
    ''' Draws one score sheet per call. In batch mode it first consumes the next record from fs, and
    ''' a line with fewer than two tab fields ends printing without drawing. Coordinates below are
    ''' page units before the PrintPos transform.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim X As Integer
        ' Added to every Y position so the whole sheet can be shifted vertically by changing one
        ' number.
        Dim intTopMargin As Integer = 5
        If (fs IsNot Nothing) Then
            Dim fld As String() = fs.ReadLine.Split(CChar(vbTab))
            If (fld.Length < 2) Then
                e.HasMorePages = False
                Return
            End If
            SetParameter(fld)
        End If
        ' Drop of 18 units for a lone singles player, so the name sits near the middle of the
        ' 76-high box instead of in its upper half.
        Dim yShift As Integer = 7 + 5 + 6

        Try
            ' The translation is set first and the scale is then prepended, so drawing is scaled
            ' about the origin before the offset is added; the offset is therefore divided by the
            ' rate. Example: PrintPos 10, 20, 0.9 shifts the page by about 11.1 and 22.2 and draws
            ' everything at 90%.
            e.Graphics.TranslateTransform(PrintPos(0) / PrintPos(2), PrintPos(1) / PrintPos(2))
            e.Graphics.ScaleTransform(PrintPos(2), PrintPos(2))


            ' タイトル
            DrawStr(e, "ス　コ　ア　シ　ー　ト", 450, intTopMargin + 18, FontType.Big)

            ' DrawTitle fits each label into an 85-wide box, compressing it when it is wider, and
            ' the colons line up at x 120.
            DrawTitle(e, "大会名称", 35, intTopMargin + 30, 85, 20)
            DrawStr(e, ":", 120, intTopMargin + 30)

            DrawTitle(e, "試合番号", 35, intTopMargin + 53, 85, 20)
            DrawStr(e, ":", 120, intTopMargin + 54)

            DrawTitle(e, "コート番号", 35, intTopMargin + 78, 85, 20)
            DrawStr(e, ":", 120, intTopMargin + 78)

            DrawTitle(e, "試合略号", 35, intTopMargin + 101, 85, 20)
            DrawStr(e, ":", 120, intTopMargin + 102)

            DrawTitle(e, "日付", 35, intTopMargin + 125, 85, 20)
            DrawStr(e, ":", 120, intTopMargin + 126)

            DrawTitle(e, "予定開始時刻", 35, intTopMargin + 149, 85, 20)
            DrawStr(e, ":", 120, intTopMargin + 150)

            ' Underlines for the six values start at 130, just right of the colons, and run 165
            ' units.
            DrawLine(e, 130, intTopMargin + 48, 165)
            DrawLine(e, 130, intTopMargin + 73, 165)
            DrawLine(e, 130, intTopMargin + 96, 165)
            DrawLine(e, 130, intTopMargin + 120, 165)
            DrawLine(e, 130, intTopMargin + 143, 165)
            DrawLine(e, 130, intTopMargin + 167, 165)

            DrawStr(e, TornamentName, 131, intTopMargin + 30, FontType.NormalBold)
            DrawStr(e, GameNumber, 131, intTopMargin + 53, FontType.NormalBold)
            DrawStr(e, CourtNumber, 131, intTopMargin + 78, FontType.NormalBold)

            DrawStr(e, GameSymbol, 131, intTopMargin + 99, FontType.Middle)

            DrawStr(e, TornametDate, 131, intTopMargin + 125, FontType.NormalBold)

            ' The event name is fitted into a 250 by 30 box at the top right and compressed if too
            ' long.
            DrawTitle(e, GameType, 876, intTopMargin + 5, 250, 30, FontType.BigBold)

            ' 左側
            e.Graphics.DrawRectangle(Pens.Black, 307, intTopMargin + 60, 182, 76)
            ' Vertical divider 31 units in from the left edge of the 182-wide player box, forming
            ' a narrow column on its left side.
            DrawLine(e, 338, intTopMargin + 60, 76, False)
            ' DrawStr returns the right edge of what it drew, so X lands 5 units past the opening
            ' parenthesis and the team name is fitted into the 480 - X gap before the closing one.
            X = DrawStr(e, "(", 300, intTopMargin + 148) + 5
            DrawStr(e, ")", 480, intTopMargin + 148)
            ' An empty second player means singles and one centred name; otherwise two names are
            ' split by a line at 98 that runs from the divider to the box's right edge (338 + 151
            ' = 489).
            If (PlayerL2 = "") Then
                DrawTitle(e, PlayerL1Kana, 343, intTopMargin + 63 + yShift, 135, 10, FontType.Small)
                DrawTitle(e, PlayerL1, 343, intTopMargin + 74 + yShift, 135, 25, FontType.BigBold)
            Else
                DrawTitle(e, PlayerL1Kana, 343, intTopMargin + 63, 135, 10, FontType.Small)
                DrawTitle(e, PlayerL1, 343, intTopMargin + 74, 135, 25, FontType.BigBold)
                DrawTitle(e, PlayerL2Kana, 343, intTopMargin + 101, 135, 10, FontType.Small)
                DrawTitle(e, PlayerL2, 343, intTopMargin + 112, 135, 25, FontType.BigBold)
                DrawLine(e, 338, intTopMargin + 98, 151)
            End If
            DrawTitle(e, TeamL, X, intTopMargin + 148, 480 - X, 20, FontType.NormalBold)

            ' 中央スコア罫線
            e.Graphics.DrawRectangle(Pens.Black, 510, intTopMargin + 45, 142, 91)
            e.Graphics.DrawRectangle(Pens.Black, 541, intTopMargin + 45, 80, 91)
            e.Graphics.DrawRectangle(Pens.Black, 541, intTopMargin + 75, 80, 30)
            ' The short 9-unit ticks sit near the middle of each of the three 30-high bands of the
            ' inner 80-wide column.
            DrawLine(e, 576, intTopMargin + 59, 9)
            DrawLine(e, 576, intTopMargin + 89, 9)
            DrawLine(e, 576, intTopMargin + 118, 9)
            ' The rules appear only when SetParameter parsed the "a/b/c" field; games(0), (1) and
            ' (2) are the points, the cap and the number of games, as labelled.
            If (games IsNot Nothing) Then
                DrawStr(e, games(0).ToString() & " ポイント", 535, intTopMargin + 140, FontType.Small)
                DrawStr(e, "(" & games(1).ToString() & " ポイント打切)", 530, intTopMargin + 152, FontType.Small)
                DrawStr(e, " " & games(2).ToString() & " ゲームマッチ", 535, intTopMargin + 164, FontType.Small)
            End If

            ' 右側
            e.Graphics.DrawRectangle(Pens.Black, 674, intTopMargin + 60, 180, 76)
            ' The right-hand divider at 822 is 32 units from the right edge of the 180-wide box,
            ' mirroring the left layout; the doubles split line (674 + 148) stops at that divider.
            DrawLine(e, 822, intTopMargin + 60, 76, False)
            X = DrawStr(e, "(", 667, intTopMargin + 148) + 5
            DrawStr(e, ")", 847, intTopMargin + 148)
            If (PlayerR2 = "") Then
                DrawTitle(e, PlayerR1Kana, 679, intTopMargin + 63 + yShift, 135, 10, FontType.Small)
                DrawTitle(e, PlayerR1, 679, intTopMargin + 74 + yShift, 135, 25, FontType.BigBold)
            Else
                DrawTitle(e, PlayerR1Kana, 679, intTopMargin + 63, 135, 10, FontType.Small)
                DrawTitle(e, PlayerR1, 679, intTopMargin + 74, 135, 25, FontType.BigBold)
                DrawTitle(e, PlayerR2Kana, 679, intTopMargin + 101, 135, 10, FontType.Small)
                DrawTitle(e, PlayerR2, 679, intTopMargin + 112, 135, 25, FontType.BigBold)
                DrawLine(e, 674, intTopMargin + 98, 148)
            End If
            DrawTitle(e, TeamR, X, intTopMargin + 148, 847 - X, 20, FontType.NormalBold)

            ' 時間・シャトル数
            DrawTitle(e, "開始時刻", 876, intTopMargin + 30, 82, 20)
            DrawStr(e, ":", 962, intTopMargin + 30)
            DrawTitle(e, "終了時刻", 876, intTopMargin + 53, 82, 20)
            DrawStr(e, ":", 962, intTopMargin + 54)
            DrawTitle(e, "試合時間", 876, intTopMargin + 78, 82, 20)
            DrawStr(e, ":", 962, intTopMargin + 78)
            DrawTitle(e, "シャトル数", 876, intTopMargin + 101, 82, 20)
            DrawStr(e, ":", 962, intTopMargin + 102)

            ' The umpire and line-umpire names share the X taken from the width of the first
            ' label; the two lower underlines start there and end at 1121, the same right end as
            ' the lines above (973 + 148).
            X = DrawStr(e, "主審:", 876, intTopMargin + 125) + 2
            DrawStr(e, Umpire, X, intTopMargin + 127, FontType.Small)
            DrawStr(e, "線審:", 876, intTopMargin + 148)
            DrawStr(e, LineUmpire, X, intTopMargin + 150, FontType.Small)

            DrawLine(e, 973, intTopMargin + 48, 148)
            DrawLine(e, 973, intTopMargin + 73, 148)
            DrawLine(e, 973, intTopMargin + 96, 148)
            DrawLine(e, 973, intTopMargin + 120, 148)
            DrawLine(e, X, intTopMargin + 143, 1121 - X)
            DrawLine(e, X, intTopMargin + 167, 1121 - X)

            ' スコア
            DrawScoreRect(e, intTopMargin + 180, (PlayerL2 = ""))
            ' With the grid above, three identical 176-high grids are stacked 180 units apart; the
            ' singles layout is decided from the left pair only.
            DrawScoreRect(e, intTopMargin + 360, (PlayerL2 = ""))
            DrawScoreRect(e, intTopMargin + 540, (PlayerL2 = ""))

            ' 承認欄
            DrawTitle(e, "勝者署名:", 57, intTopMargin + 730, 70, 20)
            DrawLine(e, 135, intTopMargin + 747, 190)

            DrawStr(e, AssociateName, 57, intTopMargin + 755, FontType.MiddleBold)

            DrawTitle(e, "主審署名:", 457, intTopMargin + 730, 70, 20)
            DrawLine(e, 535, intTopMargin + 747, 190)

            DrawTitle(e, "レフェリー署名:", 820, intTopMargin + 730, 110, 20)
            DrawLine(e, 935, intTopMargin + 747, 190)

            DrawStr(e, "(凡例) Ｗ:警告　Ｆ:フォルト　Ｄ:失格　Ｓ:中断　Ｉ:ケガ　Ｒ:棄権　レ:レフェリー", 445, intTopMargin + 755)
        Catch ex As Exception
            Log("Error: " & ex.Message, PathToName(System.Windows.Forms.Application.ExecutablePath, True), True, ex)
        End Try
        ' The transform is reset so that the next page starts from identity before the PrintPos
        ' transform is applied again.
        e.Graphics.ResetTransform()
        e.HasMorePages = False
        ' More pages are requested only in batch mode while unread lines remain; a single-record
        ' run prints one page.
        If fs IsNot Nothing AndAlso Not (fs.EndOfStream) Then
            e.HasMorePages = True
        End If

    End Sub

    ''' <summary>
    ''' Maps FontType to the module's shared Font objects; any unlisted value falls back to Normal.
    ''' </summary>
    Private Function GetFont(ByVal ft As FontType) As Font
        Select Case ft
            Case FontType.NormalBold
                Return NormalBold
            Case FontType.Big
                Return Big
            Case FontType.BigBold
                Return BigBold
            Case FontType.Small
                Return Small
            Case FontType.MiddleBold
                Return MiddleBold
            Case FontType.Middle
                Return Middle
            Case Else
                Return Normal
        End Select

    End Function

    ''' <summary>
    ''' Draws with (x, y) as the top-left point and returns x plus the rounded-up width from
    ''' GetPrintWidth, i.e. the right edge; callers use it to place text after a label. Example: "("
    ''' at 300 measuring 7.2 returns 308.
    ''' </summary>
    Private Function DrawStr(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal str As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal fnt As FontType = FontType.Normal) As Integer
        e.Graphics.DrawString(str, GetFont(fnt), Brushes.Black, x, y)
        Return CInt(Math.Ceiling(GetPrintWidth(e.Graphics, str, GetFont(fnt))) + x)
    End Function

    ''' <summary>
    ''' Packs position and size into a Rectangle and hands it to DrawJustify, which keeps the text
    ''' within the given width.
    ''' </summary>
    Private Sub DrawTitle(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal str As String, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, Optional ByVal fnt As FontType = FontType.Normal)
        Dim rect As Rectangle
        rect.X = x
        rect.Y = y
        rect.Height = h
        rect.Width = w
        DrawJustify(e.Graphics, GetFont(fnt), str, rect)
    End Sub

    ''' <summary>
    ''' Text that fits is drawn left-justified in rect by DrawJapaneseString; wider text is squeezed
    ''' horizontally to exactly rect.Width, keeping its height and ignoring rect.Height.
    ''' </summary>
    Private Sub DrawJustify(ByVal g As Graphics, ByVal ft As Font, ByVal str As String, ByVal rect As Rectangle)
        Dim w As Integer = CInt(Math.Ceiling(GetPrintWidth(g, str, ft)))
        If (rect.Width < w) Then
            ' Saving the state lets Restore undo both the squeeze and the rendering hints, leaving
            ' the page transform from pd_PrintPage in place.
            Dim state As Drawing2D.GraphicsState = g.Save()
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            ' The horizontal scale is prepended, so X is multiplied by the inverse ratio to keep
            ' the text's start where it was. Example: width 200 in a 100-wide box at X 343 scales
            ' by 0.5 and draws at 686, which lands at 343.
            g.ScaleTransform(rect.Width / w, 1)
            rect.X = CInt(rect.X * (w / rect.Width))
            g.DrawString(str, ft, Brushes.Black, rect.X, rect.Y)
            g.Restore(state)
        Else
            Dim stype As New TextAlignmentStyleInfo
            stype.Style = TextAlignmentStyle.LeftJustify
            DrawJapaneseString(g, str, ft, Color.Black, rect, stype)
        End If
    End Sub

    ''' <summary>
    ''' Draws a line of length leng from (x, y), rightward when yoko is True and downward otherwise.
    ''' </summary>
    Private Sub DrawLine(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal x As Integer, ByVal y As Integer, ByVal leng As Integer, Optional ByVal yoko As Boolean = True)
        Dim dx As Integer
        Dim dy As Integer
        If (yoko) Then
            dx = x + leng
            dy = y
        Else
            dy = y + leng
            dx = x
        End If
        e.Graphics.DrawLine(Pens.Black, x, y, dx, dy)
    End Sub

    ''' <summary>
    ''' Draws one game grid, 1080 by 176 at left 43, made of eight 22-high rows and 30-wide cells;
    ''' the upper four rows hold the player names in a 150-wide column at the left.
    ''' </summary>
    Private Sub DrawScoreRect(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal top As Integer, ByVal blSingles As Boolean)
        Dim left As Integer = 43
        Dim w As Integer = 1080
        Dim h As Integer = 176
        Dim cellW As Integer = 30
        ' 176 / 8 = 22, the height of one row.
        Dim detail As Integer = CInt(h / 8)
        Dim p As Pen = New Pen(Color.Black, 2)
        Dim pThin As Pen = New Pen(Color.Black, 1.5)

        e.Graphics.DrawRectangle(p, left, top, w, h)

        For x As Integer = 0 To 40 - 5
            Dim xh As Integer = IIf((x < 6), detail * 4, h)
            Dim ty As Integer = IIf((x < 6), top + detail * 4, top)

            DrawLine(e, left + x * cellW, ty, xh, False)
        Next
        Dim ry As Integer = top + detail * 4
        ' A thick line closes the name column in the upper half.
        e.Graphics.DrawLine(p, left + 5 * cellW, top, left + 5 * cellW, ry)

        ' In singles the odd rows are skipped, so each player gets a 44-high row. Row 4 is the
        ' thick split between the halves. In doubles the pair boundaries (rows 2 and 6) use the
        ' 1.5 pen and the other rows the 1-unit pen.
        For y As Integer = 1 To 7
            If blSingles AndAlso y Mod 2 = 1 Then
                Continue For
            End If
            Dim xw As Integer = w
            If (y = 4) Then
                e.Graphics.DrawLine(p, left, top + y * detail, left + xw, top + y * detail)
            Else
                If Not blSingles AndAlso y Mod 2 = 0 Then
                    e.Graphics.DrawLine(pThin, left, top + y * detail, left + xw, top + y * detail)
                Else
                    DrawLine(e, left, top + y * detail, xw)
                End If
            End If
        Next
        p.Dispose()

        ' Names are fitted into 135 by 12 boxes; a missing partner moves the single name down by
        ' detail \ 4 = 5 within its merged row.
        DrawTitle(e, PlayerL1, left + 5, top + 5 + IIf(PlayerL2 = "", detail \ 4, 0), cellW * 5 - 15, detail - 10, FontType.NormalBold)
        DrawTitle(e, PlayerL2, left + 5, top + detail + 5, cellW * 5 - 15, detail - 10, FontType.NormalBold)
        DrawTitle(e, PlayerR1, left + 5, top + detail * 2 + 5 + IIf(PlayerR2 = "", detail \ 4, 0), cellW * 5 - 15, detail - 10, FontType.NormalBold)
        DrawTitle(e, PlayerR2, left + 5, top + detail * 3 + 5, cellW * 5 - 15, detail - 10, FontType.NormalBold)
    End Sub

    Private Sub DrawImage(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal top As Integer)
        Dim bmp As Image = Image.FromFile("d:\sample.bmp")
        e.Graphics.DrawImage(bmp, New Rectangle(100, 100, 100, 100))
    End Sub

    ''' <summary>
    ''' Fills the workbook for one print pass. Each record becomes a copy of the singles or doubles
    ''' template, stacked below earlier records of the same kind on one sheet per kind, so a pass
    ''' yields at most two sheets. A pass stops at end of file, on a line with fewer than two
    ''' fields, after one record in single mode, or when a page break cannot be added, which sets
    ''' HasMorePages so that Main calls again.
    ''' </summary>
    Private Function AddWorkSheet(ByVal WorkBook As Object, ByRef HasMorePages As Boolean) As List(Of Object)
        Dim xlSingles As Object = Nothing
        Dim xlDoubles As Object = Nothing
        ' Next free row on each kind's sheet; both restart at row 1 on every pass.
        Dim RowSingles As Integer = 1
        Dim RowDoubles As Integer = 1
        HasMorePages = False
        Do
            Dim xlWork As Object
            If (fs IsNot Nothing) Then
                If (fs.EndOfStream) Then
                    Exit Do
                End If
                Dim fld As String() = fs.ReadLine.Split(CChar(vbTab))
                If (fld.Length < 2) Then
                    Exit Do
                End If
                SetParameter(fld)
            End If

            ' テンプレートをコピー
            xlWork = IIf(PlayerL2 = "", xlSingles, xlDoubles)
            Dim TopRow As Integer = IIf(PlayerL2 = "", RowSingles, RowDoubles)
            ' IIf evaluates both arguments, so both the シングルス and ダブルス template sheets are looked
            ' up on every record and must both exist.
            Dim PreRngs As Object = IIf(PlayerL2 = "", WorkBook.WorkSheets("シングルス").UsedRange, WorkBook.WorkSheets("ダブルス").UsedRange)
            Dim rng As Object
            ' For the first record of a kind in this pass, copying the template sheet before
            ' itself leaves the new copy active, and that copy becomes the working sheet. The
            ' print area comes from the template's used-range address: for example, $A$1:$K$40
            ' splits on $ into A and K, giving whole columns A:K.
            If (xlWork Is Nothing) Then
                rng = IIf(PlayerL2 = "", WorkBook.WorkSheets("シングルス"), WorkBook.WorkSheets("ダブルス"))
                rng.Copy(rng)
                xlWork = WorkBook.ActiveSheet
                Dim RngAddr As String() = PreRngs.Address.ToString().Split("$"c)
                xlWork.PageSetup.PrintArea = RngAddr(1) & ":" & RngAddr(3)
            Else
                ' Later records paste the template's used range at the next free row; row heights
                ' are copied one by one because the paste does not carry them.
                PreRngs.Copy()

                xlWork.Paste(xlWork.Range("A" & CStr(TopRow)))
                For i As Integer = 1 To PreRngs.Rows.Count
                    xlWork.Rows(TopRow + i - 1).RowHeight = PreRngs.Rows(i).RowHeight
                Next
            End If
            ' Rows is the first row after this block. Example: a 40-row template placed at row 1
            ' gives 41, and the next record of the same kind is pasted at 41 and gives 81.
            ' Placeholders are replaced only in this block, up to the last print-area column, so
            ' earlier blocks keep their values.
            Dim Rows As Integer = TopRow + PreRngs.Rows.Count
            SetWorkSheet(xlWork.Range("A" & CStr(TopRow) & ":" & xlWork.PageSetup.PrintArea.Split(":")(1) & Rows))
            If (PlayerL2 = "") Then
                RowSingles = Rows
                If (xlSingles Is Nothing) Then
                    xlSingles = xlWork
                End If
            Else
                RowDoubles = Rows
                If (xlDoubles Is Nothing) Then
                    xlDoubles = xlWork
                End If
            End If

            If (fs Is Nothing) Then
                Exit Do
            End If
            ' Each record gets a manual page break below it so it prints on its own page; if
            ' adding one throws, the pass ends with HasMorePages set, and the record just written
            ' is still printed in this pass.
            Try
                xlWork.HPageBreaks.Add(xlWork.Range("A" & CStr(Rows)))
            Catch
                HasMorePages = True
                Exit Do
            End Try
        Loop
        ' Singles come first in the list; a kind with no records in this pass is left out.
        Dim list As New List(Of Object)
        If (xlSingles IsNot Nothing) Then
            list.Add(xlSingles)
        End If
        If (xlDoubles IsNot Nothing) Then
            list.Add(xlDoubles)
        End If
        Return list
    End Function

    ''' <summary>
    ''' Replaces the template's placeholder texts inside range with the current record's fields;
    ''' team names go through InsSpc first, and the three rule placeholders become empty when games
    ''' is Nothing.
    ''' </summary>
    Private Sub SetWorkSheet(ByVal range As Object)
        range.Replace("&協会名", AssociateName)
        range.Replace("&大会名称", TornamentName)
        range.Replace("&試合番短", GameNumber)
        range.Replace("&コート", CourtNumber)
        range.Replace("&日付", TornametDate)
        range.Replace("&種目名", GameType)
        range.Replace("&選手カナ左１", PlayerL1Kana)
        range.Replace("&選手左１", PlayerL1)
        range.Replace("&選手カナ左２", PlayerL2Kana)
        range.Replace("&選手左２", PlayerL2)
        range.Replace("&選手カナ右１", PlayerR1Kana)
        range.Replace("&選手右１", PlayerR1)
        range.Replace("&選手カナ右２", PlayerR2Kana)
        range.Replace("&選手右２", PlayerR2)

        range.Replace("&所属左", InsSpc(TeamL))
        range.Replace("&所属右", InsSpc(TeamR))

        range.Replace("&主審", Umpire)
        range.Replace("&線審", LineUmpire)
        range.Replace("&試合番号", GameSymbol)
        If (games Is Nothing) Then
            range.Replace("&点数", "")
            range.Replace("&最大", "")
            range.Replace("&セット", "")
        Else
            range.Replace("&点数", games(0))
            range.Replace("&最大", games(1))
            range.Replace("&セット", games(2))
        End If
    End Sub

    ''' <summary>
    ''' Appends a space after each character that encodes to one byte in Shift_JIS, such as ASCII
    ''' letters and digits, and leaves double-byte characters as they are. Example: "AB高校" becomes
    ''' "A B 高校".
    ''' </summary>
    Private Function InsSpc(ByVal str As String) As String
        Dim sb As String = ""
        For i As Integer = 0 To str.Length - 1
            Dim c As String = str.Substring(i, 1)
            sb &= c

            If (System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(c) = 1) Then
                sb &= " "
            End If
        Next
        Return sb
    End Function

    ''' <summary>
    ''' Maps positional record fields onto the module fields: 0 to 20 are required and 21 is
    ''' optional. A missing index or a non-numeric number throws, and the empty Catch keeps the
    ''' fields assigned before the failure while the rest keep the previous record's values.
    ''' </summary>
    Private Sub SetParameter(ByVal fld As String())
        Try
            AssociateName = fld(0)
            TornamentName = fld(1)
            GameNumber = fld(2)
            CourtNumber = fld(3)
            TornametDate = fld(4)
            GameType = fld(5)

            PlayerL1Kana = fld(6)
            PlayerL1 = fld(7)
            PlayerL2Kana = fld(8)
            PlayerL2 = fld(9)
            PlayerR1Kana = fld(10)
            PlayerR1 = fld(11)
            PlayerR2Kana = fld(12)
            PlayerR2 = fld(13)

            TeamL = fld(14)
            TeamR = fld(15)

            Umpire = fld(16)
            GameSymbol = fld(17)
            LineUmpire = fld(18)
            ' 第３コートならサブアリーナと末尾に追加
            If (CourtNumber <> "" AndAlso fld(19) = "1") Then
                CourtNumber &= "　(サブアリーナ)"
            End If
            ' Field 20 is "points/cap/games"; for example, "21/30/3" gives games = {21, 30, 3},
            ' and an empty field clears games.
            If (fld(20) <> "") Then
                Dim nums As String() = fld(20).Split(CChar("/"))
                games = New Integer() {CInt(nums(0)), CInt(nums(1)), CInt(nums(2))}
            Else
                games = Nothing
            End If
            ' Optional field 21 "x/y/percent" overrides the configured position; for example,
            ' "10/-5/95" gives offsets 10 and -5 with scale 0.95, and without a slash the settings
            ' values are used.
            If (fld.Length > 21 AndAlso fld(21).Contains("/")) Then
                Dim nums As String() = fld(21).Split(CChar("/"))
                PrintPos(0) = CInt(nums(0))
                PrintPos(1) = CInt(nums(1))
                PrintPos(2) = CInt(nums(2)) / 100.0
            Else
                PrintPos(0) = setting.PrintPosScore.X
                PrintPos(1) = setting.PrintPosScore.Y
                PrintPos(2) = setting.PrintRateScore / 100.0
            End If
        Catch
        End Try
    End Sub


End Module
