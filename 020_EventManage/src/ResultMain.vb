' Starts result entry for one event folder named on the command line and loads its entrants,
' classes, pairings, results and timetable into shared globals. With a second argument it prints
' one game's content and exits; otherwise it checks the timetable, may prepare a temporary Excel
' score-sheet workbook, and runs the ResultManage form until it closes. PrintTornament and
' PrintLeague draw brackets and round-robin grids onto a Graphics, placing names through
' PrintEntName and DrawJustify. DummyTimeTableCreate writes a placeholder timetable so results can
' be entered without a real one, and ExecGateway launches the gateway process for this event.
Imports System.IO
Imports EventClass
Imports EventClassResult.EventClassResult


Module ResultMain
    ''' <summary>
    ''' Assigned in Main in both the print-only path and the interactive path, before it is used.
    ''' </summary>
    Public Mainform As ResultManage

    Public Net As New Network
    Public ResltInputOn As Boolean = False

    ''' <summary>
    ''' File name only; ExecGateway resolves it under AppDir.
    ''' </summary>
    Public Const ResultGateway As String = "ResultGateway.exe"

    ''' <summary>
    ''' Stays Nothing unless Main creates it, so the Finish call after the form closes is guarded by
    ''' a null check.
    ''' </summary>
    Public tmInternetAccess As UploadTimer = Nothing

    ''' <summary>
    ''' Holds NormalFont's value from before print-only mode replaces NormalFont with a larger font.
    ''' </summary>
    Public OriginNormalFont As Font
    Public PrintBiggerFont As Font
    Sub Main()
        ' With no argument nothing runs; argument 1 is the event folder, and argument 2 switches
        ' to print-only mode.
        If Environment.GetCommandLineArgs.Length > 1 Then
            EventDir = Environment.GetCommandLineArgs(1)
            If Directory.Exists(EventDir) Then
                GetConfig()
                ' The startup message appears only in interactive mode, when exactly one argument
                ' was given.
                If Environment.GetCommandLineArgs.Length = 2 Then MessageDialog.Show(Nothing, "試合結果入力を起動しています...")
                ' The folder name is split on underscores: "X_Y" gives EventDate "X" and EventName
                ' "Y", and for "X_Y_Z" anything after the second part is ignored.
                Dim dres() As String = PathToName(EventDir, True).Split(CChar("_"))
                EventDate = dres(0)
                EventName = dres(1)
                ' Fresh, empty collections are created before any ReadConfig call fills them.
                EventClasses = New EventClassCollection
                Entrants = New EntrantCollection
                GamePair = New GamePairList
                MatchResults = New MatchResultCollection
                TimeTableList = New TimeTableCollection

                GetLeagueOrder()
                ' AndAlso keeps the class config from loading unless entrants loaded, because
                ' classes are read against Entrants; if either read fails, Main ends without a
                ' message.
                If Entrants.ReadConfig("") AndAlso EventClasses.ReadConfig(Entrants, "") Then
                    GamePair.ReadConfig()
                    MatchResults.ReadConfig(EventClasses)

                    ' Print-only mode returns before the timetable checks and before
                    ' Application.Run, so no main window or upload timer is created.
                    If Environment.GetCommandLineArgs.Length > 2 Then
                        Try
                            ' NormalFont is enlarged to one point above PrintBiggerFont, so 12
                            ' becomes 13.
                            OriginNormalFont = NormalFont
                            PrintBiggerFont = New System.Drawing.Font("ＭＳ ゴシック", 12, System.Drawing.FontStyle.Regular)
                            NormalFont = New System.Drawing.Font("ＭＳ ゴシック", PrintBiggerFont.Size + 1, System.Drawing.FontStyle.Regular)
                            Mainform = New ResultManage
                            Mainform.PrintGameContent(Environment.GetCommandLineArgs(2))
                        Catch ex As Exception
                            Log("組合せが正しく作成されていません", "エラー", True, ex)
                        End Try
                        Return
                    End If

                    ' LeftGame is read as follows: -1 means no timetable exists, 0 means the
                    ' timetable is complete, and any other value stops startup.
                    TimeTableList.ReadConfig(EventClasses, "")
                    If TimeTableList.LeftGame = -1 Then
                        ' Answering No exits. Answering Yes builds a placeholder timetable, and if
                        ' that fails, Main returns.
                        If MsgBox("タイムテーブルが作成されていません" & vbCrLf & "タイムテーブルを使用しないで結果入力を行いますか？" & vbCrLf & _
                                    "（他のＰＣからの入力ができなくなり、個人戦はスコアシートの印刷ができません" & vbCrLf & _
                                    "　組合せのインターネットアップロードもできません。）" & vbCrLf & _
                                    "「はい」を選択後、タイムテーブルを使用する場合はタイムテーブル編集にてタイムテーブルを作成してください", MsgBoxStyle.YesNo, "注意") = vbNo Then Return
                        If Not DummyTimeTableCreate() Then Return
                    Else
                        If TimeTableList.LeftGame <> 0 Then
                            MsgBox("タイムテーブルが正しく作成されていません", , "ガイダンス")
                            Return
                        ElseIf GamePair.isGamePairLock() Then
                            MsgBox("組み合わせ編集後にタイムテーブルが編集されていません", , "ガイダンス")
                            Return
                        End If
                    End If

                    ' Declared outside the Try so the Finally block can close and release whatever
                    ' was opened.
                    Dim objExcel As Object = Nothing
                    Dim objBook As Object = Nothing
                    Try
                        Entrants.Backup()

                        'スコアシート用Excelデータを作成する
                        If setting.PrintScorebyExcel AndAlso File.Exists(setting.DataDir & "\ScoreSheet.xlsx") Then
                            Dim sws As Object
                            Try
                                objExcel = CreateObject("Excel.Application")
                                objBook = objExcel.Workbooks.Open(setting.DataDir & "\ScoreSheet.xlsx")
                                ' Alerts are turned off so that deleting sheets and SaveAs run
                                ' without confirmation prompts.
                                objExcel.Application.DisplayAlerts = False

                                'シート（ＷｏｒｋＳｈｅｅｔ）をループ
                                Dim isSingleSheet As Boolean = False
                                Dim isDoubleSheet As Boolean = False
                                ' Keeps the two sheets named for doubles and singles and deletes
                                ' every other sheet in the open copy.
                                For Each sws In objBook.WorkSheets
                                    If sws.Name = "ダブルス" Then
                                        isDoubleSheet = True
                                    ElseIf sws.Name = "シングルス" Then
                                        isSingleSheet = True
                                    Else
                                        sws.Delete()
                                    End If
                                Next sws
                                ' If either sheet is missing, Excel is closed and released here,
                                ' and both variables are set to Nothing so the Finally skips them;
                                ' startup still continues.
                                If Not isDoubleSheet OrElse Not isSingleSheet Then
                                    objBook.Close()
                                    objExcel.Quit()
                                    If Runtime.InteropServices.Marshal.IsComObject(objBook) Then Runtime.InteropServices.Marshal.ReleaseComObject(objBook)
                                    If Runtime.InteropServices.Marshal.IsComObject(objExcel) Then Runtime.InteropServices.Marshal.ReleaseComObject(objExcel)
                                    objBook = Nothing
                                    objExcel = Nothing
                                    MsgBox("スコアシートの形式が正しくありません", MsgBoxStyle.Critical, "結果入力")
                                Else
                                    ' The trimmed workbook is saved to the temp folder, leaving
                                    ' the template file unchanged; the Finally deletes this copy.
                                    objBook.SaveAs(Path.GetTempPath & "ScoreSheet.xlsx")
                                End If
                            Catch ex As Exception
                                MsgBox("スコアシートの印刷にExcelを使用できません", MsgBoxStyle.Critical, "結果入力")
                                Log("Error: " & ex.Message, PathToName(Application.ExecutablePath, True), False, Nothing)
                            End Try
                        End If

                        ' The upload timer is created only outside trial mode and only when web or
                        ' timetable upload is enabled.
                        If Not setting.InTrial Then
                            If setting.NetworkWeb OrElse setting.TimetableUpload Then
                                tmInternetAccess = New UploadTimer
                            End If
                        End If

                        Mainform = New ResultManage
                        Application.Run(Mainform)
                        ' Application.Run blocks until the main form closes, so Finish runs at
                        ' shutdown.
                        If tmInternetAccess IsNot Nothing Then tmInternetAccess.Finish()
                    Catch ex As Exception
                        Log("Error: " & ex.Message, PathToName(Application.ExecutablePath, True), True, ex)
                    Finally
                        ' The temp copy is deleted only while objExcel is still set. If the delete
                        ' throws, for example because the file is still open, the user is told to
                        ' restart the PC.
                        If objBook IsNot Nothing Then
                            objBook.Close()
                            If Runtime.InteropServices.Marshal.IsComObject(objBook) Then Runtime.InteropServices.Marshal.ReleaseComObject(objBook)
                        End If
                        If objExcel IsNot Nothing Then
                            objExcel.Quit()
                            If Runtime.InteropServices.Marshal.IsComObject(objExcel) Then Runtime.InteropServices.Marshal.ReleaseComObject(objExcel)
                            Try
                                If File.Exists(Path.GetTempPath & "ScoreSheet.xlsx") Then File.Delete(Path.GetTempPath & "ScoreSheet.xlsx")
                            Catch
                                MsgBox("スコアシートの印刷にExcelを使用するにはPCを再起動してください", MsgBoxStyle.Critical, "結果入力")
                            End Try
                        End If
                        objBook = Nothing
                        objExcel = Nothing
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the tournament bracket for class key inside the box (x, y, width, height) and returns
    ''' an array. Element 0 is the bottom y reached, or 0 when the bracket did not fit; in that case
    ''' element 1 is the height needed, and for four or more slots element 2 is the largest name
    ''' height that would fit.
    ''' </summary>
    Function PrintTornament(ByVal g As System.Drawing.Graphics, ByVal key As String, _
         ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, _
         ByVal NewPage As Boolean, ByVal NameSize As SizeF) As Integer()
        ' Counts bracket slots: a seeded pack adds one slot and any other pack adds two. Packs
        ' [seed, pair, pair] give TotalCnt 5 and SeedList [1,0,0,0,0].
        Dim TotalCnt As Integer = 0
        Dim EntList As New List(Of String)
        Dim SeedList As New List(Of Integer)
        Dim palList As New List(Of Single)
        Dim palList_New As New List(Of Single)

        For Each gp As GamePairTornamentPack In GamePair.GetList(key, EventClass.PMType.Tornament).Items
            If gp.seed Then
                TotalCnt += 1
                SeedList.Add(1)
                EntList.Add(CStr(gp.ent(0)))
            Else
                TotalCnt += 2
                SeedList.Add(0)
                SeedList.Add(0)
                EntList.Add(CStr(gp.ent(0)))
                EntList.Add(CStr(gp.ent(1)))
            End If
        Next

        ' Row spacing is a multiple of the name height: 1.5 for team classes, 2.5 for type 1, and
        ' 4.5 otherwise.
        Dim szm As Single = CSng(IIf(EventClasses(key).type = EventClass.TYPE_TEAM, 1.5, IIf(EventClasses(key).type = 1, 2.5, 4.5)))
        Dim fKey As New Font(PrintTitleFont, FontStyle.Bold Or FontStyle.Underline)
        Dim fNorm As Font = PrintNormalFont
        Dim Title As String = EventClasses(key).EventName & IIf(EventClasses(key).PlayMethod = EventClass.PMType.LeageTornament, " 決勝トーナメント", "")
        Dim size As SizeF = g.MeasureString(Title, fKey, 500)
        Dim margin As Integer = 10
        Dim roundsize As Double = 4

        ' ax is where the left lines start, just past the name column; bx is the x of the
        ' right-side name column.
        Dim ax As Single = x + NameSize.Width + 5
        Dim bx As Single = x + width - NameSize.Width
        ' ay is the vertical center of the first row, below the title.
        Dim ay As Single = y + size.Height + margin + (NameSize.Height * szm) / 2

        Dim startW As Integer = 0
        Dim endW As Integer = 0
        Dim round As Integer = 1

        ' Fewer than four slots are drawn as a single bracket growing rightward from one name
        ' column.
        If TotalCnt < 4 Then
            Dim cs As Single = NameSize.Height * szm
            ' If it does not fit, nothing is drawn and the height needed is returned as element 1.
            If size.Height + margin + (cs * TotalCnt) > height Then
                fKey.Dispose()
                Return {0, CInt(size.Height + margin + (cs * TotalCnt))}
            End If

            g.DrawString(Title, fKey, Brushes.Black, x, y)
            For i As Integer = 0 To TotalCnt - 1
                PrintEntName(g, fNorm, EntList(i), x, CInt(ay + i * cs), NameSize)
                g.DrawLine(Pens.Black, ax, ay + i * cs, ax + NameSize.Width, ay + i * cs)
                palList.Add(ay + i * cs)
            Next

            ' Each pass merges adjacent line ends pairwise into their midpoint and numbers the
            ' game. With SeedList [1,0,0], pass 2 extends slot 0 and merges slots 1 and 2 as game
            ' 1; pass 3 then merges those two results as game 2.
            For k As Integer = 2 To TotalCnt
                ax += NameSize.Width

                For i As Integer = 0 To palList.Count - 1
                    If k = 2 AndAlso SeedList(i) <> 0 Then
                        g.DrawLine(Pens.Black, ax, palList.Item(i), ax + NameSize.Width, palList.Item(i))
                        palList_New.Add(palList.Item(i))
                    Else
                        ay = CSng((palList(i) + palList(i + 1)) / 2)

                        g.DrawLine(Pens.Black, ax, ay, ax + NameSize.Width, ay)
                        Dim fsize As SizeF = g.MeasureString(round.ToString, fNorm, 50)
                        g.DrawString(round.ToString, fNorm, Brushes.Black, ax - fsize.Width - roundsize, ay - roundsize)
                        round += 1

                        g.DrawLine(Pens.Black, ax, palList.Item(i), ax, palList.Item(i + 1))
                        palList_New.Add(ay)

                        ' Skips the partner entry that was just merged.
                        i += 1
                    End If
                Next
                palList.Clear()
                palList = palList_New
            Next
            fKey.Dispose()
            Return {CInt(y + size.Height + margin + (cs * TotalCnt)), 0}
        Else
            ' Splits slots between the two halves; an odd count gives the extra slot to the left
            ' when Mod 4 is 1 and to the right when Mod 4 is 3. So 5 becomes 3+2, 7 becomes 3+4,
            ' and 8 becomes 4+4.
            Dim lft As Integer = CInt(TotalCnt \ 2 + IIf(TotalCnt Mod 2 = 1, IIf(TotalCnt Mod 4 = 1, 1, 0), 0))
            Dim rgt As Integer = CInt(TotalCnt \ 2 + IIf(TotalCnt Mod 2 = 1, IIf(TotalCnt Mod 4 = 3, 1, 0), 0))
            height = CInt(height - (size.Height + margin))
            Dim blQuana As Boolean = False

            ' For league-then-tournament classes the tournament settings are in pm(0); a Bronze
            ' type adds a third-place match below the bracket.
            If EventClasses(key).PlayMethod = EventClass.PMType.LeageTornament Then
                If EventClasses(key).pm(0).type = PM_Tornament.TornamentType.Bronze Then
                    blQuana = True
                End If
            Else
                If EventClasses(key).pm.type = PM_Tornament.TornamentType.Bronze Then
                    blQuana = True
                End If
            End If

            If blQuana Then
                ' Reserves a margin plus four name heights below the bracket for the third-place
                ' match.
                height = CInt(height - (margin + (NameSize.Height * 4)))
            End If
            ' If the taller half does not fit, the function returns before drawing; element 2 is
            ' height / (rows × szm), the name height at which it would fit.
            If lft * NameSize.Height * szm > height OrElse rgt * NameSize.Height * szm > height Then
                fKey.Dispose()
                Return {0, CInt(Math.Ceiling(IIf(lft > rgt, lft, rgt) * NameSize.Height * szm + size.Height + margin)), CInt(Math.Floor(height / (IIf(lft > rgt, lft, rgt) * szm)))}
            End If

            ' Without a new page, the bracket takes only the height its rows need; on a new page,
            ' rows spread over the whole remaining height.
            If NewPage = False Then
                height = CInt(IIf(lft > rgt, lft, rgt) * NameSize.Height * szm)
            End If
            ' TotalCnt now becomes the number of rounds, ceil(log2(slots)): 5 or 8 slots give 3
            ' rounds, and 9 slots give 4.
            TotalCnt = CInt(Math.Ceiling(Math.Log(TotalCnt, 2)))
            ' The space between the two name columns is split into one horizontal step per round
            ' on each side.
            Dim dsx As Single = CSng((width - NameSize.Width * 2 - 5) / (TotalCnt * 2))
            ' Row pitch is chosen so that the first and last rows span the height minus one row.
            Dim dsl As Single = CSng((height - (NameSize.Height * szm)) / (lft - 1))
            Dim dsr As Single = CSng((height - (NameSize.Height * szm)) / (rgt - 1))

            g.DrawString(Title, fKey, Brushes.Black, x, y)

            For i As Integer = 0 To lft - 1
                PrintEntName(g, fNorm, EntList(i), x, CInt(ay + i * dsl), NameSize)
                g.DrawLine(Pens.Black, ax, ay + i * dsl, ax + dsx, ay + i * dsl)
                palList.Add(ay + i * dsl)
            Next
            ' startW is the index in palList where right-side entries begin.
            startW = palList.Count

            ' ay is reset so the right half starts at the same top row as the left.
            ay = CSng(y + size.Height + margin + (NameSize.Height * szm) / 2)
            For i As Integer = 0 To rgt - 1
                PrintEntName(g, fNorm, EntList(lft + i), CInt(bx), CInt(ay + i * dsr), NameSize)
                g.DrawLine(Pens.Black, bx - dsx, ay + i * dsr, bx, ay + i * dsr)
                palList.Add(ay + i * dsr)
            Next

            Dim rx As Single
            Dim fnLx, fnLy, fnRy As Single
            ' Each pass moves the left side inward by dsx and the right side inward by -dsx,
            ' merging pairs on each side separately.
            For k As Integer = 2 To TotalCnt
                ax += dsx
                bx -= dsx
                For i As Integer = 0 To palList.Count - 1
                    ' An index below startW belongs to the left half and uses ax with a rightward
                    ' step; any other index uses bx with a leftward step.
                    rx = CSng(IIf(i < startW, ax, bx))
                    Dim tax As Single = rx + CSng(IIf(i < startW, dsx, -dsx))

                    If k = 2 AndAlso SeedList(i) <> 0 Then
                        g.DrawLine(Pens.Black, rx, palList(i), tax, palList.Item(i))
                        palList_New.Add(palList(i))
                    Else
                        ay = CSng((palList(i) + palList(i + 1)) / 2)
                        ' On the last pass the two semifinal merge points are only recorded, with
                        ' no horizontal line; the final is drawn between them afterwards.
                        If k = TotalCnt Then
                            If i < startW Then
                                fnLx = rx
                                fnLy = ay
                            Else
                                fnRy = ay
                            End If
                        Else
                            g.DrawLine(Pens.Black, rx, ay, tax, ay)

                            If i < startW Then
                                Dim fsize As SizeF = g.MeasureString(round.ToString, fNorm, 50)
                                g.DrawString(round.ToString, fNorm, Brushes.Black, rx - fsize.Width - roundsize, ay - roundsize)
                            Else
                                g.DrawString(round.ToString, fNorm, Brushes.Black, rx + roundsize, ay - roundsize)
                            End If

                            round += 1
                        End If
                        g.DrawLine(Pens.Black, rx, palList.Item(i), rx, palList.Item(i + 1))
                        palList_New.Add(ay)

                        i += 1
                    End If
                    ' When the last left-side index is reached, endW records how many merged
                    ' points belong to the left, which becomes startW for the next pass.
                    If i = startW - 1 Then endW = palList_New.Count
                Next
                palList.Clear()
                ' palList gets a copy of the new points and palList_New is emptied, so the next
                ' pass reads and writes separate lists.
                palList = New List(Of Single)(palList_New)
                palList_New.Clear()
                startW = endW
            Next

            palList.Clear()
            Dim fsz As SizeF = g.MeasureString(round.ToString, fNorm, 50)
            ' Numbers the two semifinals beside their points at the height of the final; rx still
            ' holds the right side's x from the last pass.
            g.DrawString(round.ToString, fNorm, Brushes.Black, fnLx - fsz.Width - roundsize, (fnLy + fnRy) / 2 - roundsize)
            round += 1
            g.DrawString(round.ToString, fNorm, Brushes.Black, rx + roundsize, (fnLy + fnRy) / 2 - roundsize)
            round += 1
            ' The third-place box feeds lines labeled as losers of the two previous game numbers
            ' into one game, which leads to the third-place label.
            If blQuana Then
                rx = x + NameSize.Width
                ay = y + size.Height + margin + height + margin + NameSize.Height
                fsz = g.MeasureString(round.ToString, fNorm, 50)
                g.DrawLine(Pens.Black, rx, ay, rx + (dsx * 2), ay)
                g.DrawLine(Pens.Black, rx + (dsx * 2), ay, rx + (dsx * 2), ay + (NameSize.Height * 2))
                g.DrawLine(Pens.Black, rx, ay + (NameSize.Height * 2), rx + (dsx * 2), ay + (NameSize.Height * 2))
                g.DrawLine(Pens.Black, rx + (dsx * 2), ay + NameSize.Height, rx + (dsx * 4), ay + NameSize.Height)
                g.DrawString((round - 2) & " の敗者", fNorm, Brushes.Black, x, ay - CType(NameSize.Height, Double) \ 2)
                g.DrawString((round - 1) & " の敗者", fNorm, Brushes.Black, x, ay + NameSize.Height * 1.5)

                g.DrawString(round.ToString, fNorm, Brushes.Black, rx + (dsx * 2) - fsz.Width - roundsize, ay + CInt(NameSize.Height) \ 2)
                g.DrawString("３位", fNorm, Brushes.Black, rx + (dsx * 4) + roundsize, ay + CInt(NameSize.Height) \ 2)
                round += 1
            End If
            ' The final is a horizontal line between the semifinal points with a short upward
            ' stub, and the final's number sits at the top of the stub.
            ay = (fnLy + fnRy) / 2
            g.DrawLine(Pens.Black, fnLx, ay, fnLx + (dsx * 2), ay)
            g.DrawLine(Pens.Black, fnLx + dsx, ay, fnLx + dsx, ay - NameSize.Height * 2)

            fsz = g.MeasureString(round.ToString, fNorm, 50)
            g.DrawString(round.ToString, fNorm, Brushes.Black, fnLx + dsx - fsz.Width * 1.3, ay - NameSize.Height * 2)

            fKey.Dispose()

            ay = y + size.Height + margin + height
            ' The bottom includes the third-place area when it was reserved.
            Return {CInt(ay + IIf(blQuana, margin + NameSize.Height * 4, 0)), 0}
        End If
    End Function

    ''' <summary>
    ''' Draws the round-robin grid of one block and returns its bottom y, or 0 if it does not fit.
    ''' When blPrint is False it only measures; block "@" is the final league, whose pair list key
    ''' ends in "-@".
    ''' </summary>
    Function PrintLeague(ByVal g As Graphics, ByVal blPrint As Boolean, ByVal key As String, ByVal block As String, ByVal x As Integer, ByVal y As Integer, _
                                    ByVal width As Integer, ByVal height As Integer, ByVal Title As Boolean) As Integer
        Dim gpl As GamePairLeague = DirectCast(GamePair.GetList(key & CStr(IIf(block = "@", "-@", "")), EventClass.PMType.League), GamePairLeague)
        Dim load As List(Of Object) = gpl.Item(block).Items
        ' Game numbers in upper-triangle cell order, consumed one by one through cnt below.
        Dim lo() As Long = gpl.GetLeagueOrder(block)
        Dim fKey As New Font(PrintTitleFont, FontStyle.Bold Or FontStyle.Underline)
        Dim fKeyNx As Font = PrintTitleFont
        Dim fNorm As Font = PrintNormalFont
        Dim ch As String = CStr(IIf(block = "@", "決勝リーグ", block & " ブロック"))
        ' The width of seven full-width characters sets the name column size.
        Dim NameSize As SizeF = New SizeF(g.MeasureString("あああああああ", fNorm, 500))
        Dim size As SizeF = g.MeasureString(EventClasses(key).EventName, fKey, 500)
        size.Height += 5
        Dim h1st As Single = CSng(NameSize.Height * 2.5)
        Dim w1st As Single = CSng(NameSize.Width * 1.5)
        Dim cellHe As Single = CSng(NameSize.Height * 4.5)
        ' Width after the name column is split evenly, one column per entry.
        Dim cellWi As Single = CSng((width - w1st) / (load.Count))

        ' The fit check includes the title height only when Title is set.
        If height < h1st + cellHe * load.Count + IIf(Title, size.Height, 0) Then
            fKey.Dispose()
            Return 0
        End If
        ' Height is reset to exactly the grid's height, whatever space was offered.
        height = CInt(h1st + cellHe * load.Count)
        If blPrint = False Then
            fKey.Dispose()
            Return y + height + IIf(Title, size.Height, 0)
        End If

        If Title Then
            g.DrawString(EventClasses(key).EventName, fKey, Brushes.Black, x, y)
            y = CInt(y + size.Height)
        End If
        fKey.Dispose()
        g.DrawLine(Pens.Black, x, y, x, y + height)
        Dim cellX As Single = x + w1st

        ' load.Count + 1 vertical lines: one before each entry column plus the right edge.
        For i As Integer = 0 To load.Count
            g.DrawLine(Pens.Black, cellX, y, cellX, y + height)
            cellX += cellWi
        Next
        g.DrawLine(Pens.Black, x, y, x + width, y)
        Dim cellY As Single = y + h1st

        For i As Integer = 0 To load.Count
            g.DrawLine(Pens.Black, x, cellY, x + width, cellY)
            cellY += cellHe
        Next
        ' One diagonal runs through the whole cell area, crossing out the cells where an entry
        ' meets itself.
        g.DrawLine(Pens.Black, x + w1st, y + h1st, x + width, y + height)

        If block = "@" OrElse Not EventClasses.IsNeedGamenoChanged(key, block) Then
            DrawJustify(g, ch, fKeyNx, x + NameSize.Width / 4, y + NameSize.Height * 3 / 4, NameSize.Width, NameSize.Height)
        End If

        cellY = y + h1st + cellHe / 2
        For i As Integer = 0 To load.Count - 1
            PrintEntName(g, fNorm, CStr(load(i)), CInt(x + NameSize.Width / 4), CInt(cellY), NameSize)
            cellY += cellHe
        Next

        ' Column headers show a team name, one or two player names, or a "block/rank" placeholder;
        ' for example, "A/1" prints as block A, rank 1.
        cellX = x + w1st + cellWi / 10
        For i As Integer = 0 To load.Count - 1
            If IsNumeric(load(i)) Then
                Dim ent As Entrant = Entrants(CLng(load(i)))
                If ent.TeamName <> "" Then
                    DrawJustify(g, ent.TeamName, fNorm, cellX, y + NameSize.Height * 3 / 4, cellWi * 4 / 5, NameSize.Height)
                Else
                    If ent.name2 = "" Then
                        g.DrawString(ent.name1, fNorm, Brushes.Black, cellX, y + NameSize.Height * 3 / 4)
                    Else
                        g.DrawString(ent.name1, fNorm, Brushes.Black, cellX, y + NameSize.Height / 4)
                        g.DrawString(ent.name2, fNorm, Brushes.Black, cellX, y + NameSize.Height * 5 / 4)
                    End If
                End If
            Else
                Dim blockRank() As String = load(i).ToString.Split(CChar("/"))
                g.DrawString(blockRank(0) & " ブロック" & blockRank(1) & " 位", fNorm, Brushes.Black, cellX, y + NameSize.Height * 3 / 4)
            End If
            cellX += cellWi
        Next

        Dim cnt As Integer = 0
        cellX = x + w1st + cellWi / 3
        cellY = y + h1st + cellHe / 3

        ' Walks the upper triangle row by row. Four entries give six cells, (0,1) (0,2) (0,3)
        ' (1,2) (1,3) (2,3), taking lo(0) to lo(5); games that are not held are struck through
        ' instead of numbered.
        For row As Long = 0 To load.Count - 2
            Dim col As Long = row + 1
            While col <= load.Count - 1
                If gpl.NoHeldContains(block, CInt(lo(cnt))) Then
                    g.DrawLine(Pens.Black, x + w1st + cellWi * col, y + h1st + cellHe * row, x + w1st + cellWi * (col + 1), y + h1st + cellHe * (row + 1))
                Else
                    g.DrawString(CStr(lo(cnt)), fKeyNx, Brushes.Black, CSng(cellX + cellWi * col), CSng(cellY + cellHe * row))
                End If
                cnt += 1
                col += 1
            End While
        Next

        Return y + height
    End Function

    ''' <summary>
    ''' Draws one entry vertically centered on y: a numeric string is an entrant ID, and any other
    ''' string is a "block/rank" placeholder. Nothing is drawn for Nothing.
    ''' </summary>
    Private Sub PrintEntName(ByVal g As Graphics, ByVal f As Font, ByVal str As String, ByVal x As Integer, ByVal y As Integer, ByVal NameSize As SizeF)
        If str Is Nothing Then Return
        If IsNumeric(str) Then
            Dim ent As Entrant = Entrants(CLng(str))
            If ent.TeamName <> "" Then
                DrawJustify(g, ent.TeamName, f, x, y - NameSize.Height / 2, NameSize.Width, NameSize.Height)
                Return
            End If

            If ent.name2 = "" Then
                ' A single player with a team prints the team under the name, so the name moves up
                ' a full row instead of half a row.
                Dim h As Integer = CInt(IIf(ent.team1 = "", NameSize.Height \ 2, NameSize.Height))
                DrawJustify(g, ent.name1, f, x, y - h, NameSize.Width, NameSize.Height)
                If ent.team1 <> "" Then DrawJustify(g, "(" & ent.team1 & ")", f, x, y, NameSize.Width, NameSize.Height)
            Else
                ' A pair stacks name1, (team1), name2 and (team2), with the block shifted up so it
                ' stays centered on y.
                Dim h As Integer = CInt(IIf(ent.team1 = "", NameSize.Height, NameSize.Height * 2))
                DrawJustify(g, ent.name1, f, x, y - h, NameSize.Width, NameSize.Height)
                If ent.team1 <> "" Then DrawJustify(g, "(" & ent.team1 & ")", f, x, y - NameSize.Height, NameSize.Width, NameSize.Height)
                DrawJustify(g, ent.name2, f, x, y, NameSize.Width, NameSize.Height)
                If ent.team2 <> "" Then DrawJustify(g, "(" & ent.team2 & ")", f, x, y + NameSize.Height, NameSize.Width, NameSize.Height)
            End If
        Else
            Dim blockRank() As String = str.Split(CChar("/"))
            DrawJustify(g, blockRank(0) & " ブロック" & blockRank(1) & " 位", f, x, y - NameSize.Height / 2, NameSize.Width, NameSize.Height)
        End If
    End Sub

    ''' <summary>
    ''' Draws text start-aligned in a box offset 4 to the right; text larger than the box is shrunk
    ''' by scaling g rather than being clipped.
    ''' </summary>
    Sub DrawJustify(ByVal g As Graphics, ByVal str As String, ByVal ft As Font, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single)
        Dim ms As SizeF = g.MeasureString(str, ft)
        Dim rc As New RectangleF(x + 4, y, width, height)

        Dim tat As New Utility.TextAlignmentStyleInfo
        tat.Style = Utility.TextAlignmentStyle.StartAlignment

        ' Oversized text is fitted by scaling g. Rendering hint and pixel offset mode changes are
        ' left on g afterwards; the transform is put back as it was (a printed page may have its own).
        Dim tf As Drawing2D.Matrix = g.Transform
        If ms.Width > width OrElse ms.Height > height Then
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality

            Dim zx As Single = 1
            Dim zy As Single = 1
            If ms.Width > width Then
                zx = width / ms.Width
                ' The box origin is divided by the zoom so it lands back in place after scaling:
                ' with text 200 wide, a box 100 wide and X 50, the zoom is 0.5 and X becomes 100,
                ' which draws at 50.
                rc.X = rc.X * (ms.Width / width)
                rc.Width = ms.Width
            End If
            If ms.Height > height Then
                zy = height / ms.Height
                rc.Y = rc.Y * (ms.Height / height)
                rc.Height = ms.Height
            End If
            g.ScaleTransform(zx, zy)
        End If

        Utility.DrawJapaneseString(g, str, ft, Color.Black, rc, tat)
        If ms.Width > width OrElse ms.Height > height Then g.Transform = tf
    End Sub

    ''' <summary>
    ''' Builds pairings and match results for every class and writes a placeholder timetable marked
    ''' complete. It returns False, after naming the class, as soon as one class's pairings cannot
    ''' be set.
    ''' </summary>
    Private Function DummyTimeTableCreate()
        Dim list As New List(Of KeyValuePair(Of String, Integer))
        ' Results are cleared first so that they are rebuilt only from the current pairings.
        MatchResults.Clear()
        Dim f As Boolean = False
        For Each cls As EventClass In EventClasses.Values(False, 0)
            If cls.PlayMethod = EventClass.PMType.League Then
                ' Each play method fills MatchResults its own way: a league sets league pairs, and
                ' a league-then-tournament class sets the league from pm(1) before building the
                ' tournament from it.
                f = GamePair.SetLeague(MatchResults, cls.key, DirectCast(cls.pm, PM_League), False)
            ElseIf cls.PlayMethod = EventClass.PMType.Tornament Then
                Dim trns As New TornamentResult(cls)
                f = trns.SetTornament()
                If f Then trns.CreateMatchResult()
            ElseIf cls.PlayMethod = EventClass.PMType.LeageTornament Then
                f = GamePair.SetLeague(MatchResults, cls.key, DirectCast(cls.pm(1), PM_League), False)
                If f Then
                    Dim trns As New TornamentResult(cls, DirectCast(cls.pm(1), PM_League))
                    f = trns.SetTornament()
                    If f Then trns.CreateMatchResult()
                End If
            ElseIf cls.PlayMethod = EventClass.PMType.LeagueLeague Then
                ' For league-league classes, pm(1) is set first and pm(0) only after it succeeds,
                ' with the last argument True.
                f = GamePair.SetLeague(MatchResults, cls.key, DirectCast(cls.pm(1), PM_League), False)
                If f Then
                    f = GamePair.SetLeague(MatchResults, cls.key, DirectCast(cls.pm(0), PM_League), True)
                End If
            End If
            If Not f Then
                MsgBox(cls.EventName & "の組合せが決まっていません")
                Return False
            End If
            ' Each match key is collected with its floor, in class order, to form the placeholder
            ' timetable's main list.
            For Each pair As KeyValuePair(Of String, MatchResult) In MatchResults.MatchResultInClass(cls.key, 0, False)
                list.Add(New KeyValuePair(Of String, Integer)(pair.Key, pair.Value.floor))
            Next
        Next

        TimeTableList.MainList = list.ToArray
        TimeTableList.NoTimeTable = True
        ' LeftGame 0 is the value Main accepts as a completed timetable; the start time, game term
        ' and court count are fixed values.
        TimeTableList.LeftGame = 0
        TimeTableList.SetTime(9, 0)
        TimeTableList.GameTerm = 30
        TimeTableList.MainArenaCourt = 12
        TimeTableList.WriteConfig("")
        MatchResults.WriteConfig()
        ' Clearing the pairing lock keeps Main's lock check from stopping later starts.
        GamePair.DeleteGamePairLock()

        Return True
    End Function

    ''' <summary>
    ''' Starts the gateway from AppDir with two quoted arguments: this process's ID and the event
    ''' folder.
    ''' </summary>
    Sub ExecGateway()
        Process.Start(IO.Path.Combine(AppDir, ResultGateway), """" & Process.GetCurrentProcess.Id & """ """ & EventDir & """")
    End Sub
End Module
