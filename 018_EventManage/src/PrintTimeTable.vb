' Produces a court timetable for an event, with one column per court and one row per start time,
' and sends it to a printer or to a spreadsheet. The click handler chooses the route. PrintDGV
' loads a grid for one arena and either prints it or passes it to ExcelOUT, which writes an .xlsx
' with the Open XML SDK and then opens it. ExcelOUT2 instead drives Excel through late-bound COM
' to put both arenas side by side on one sheet. Every route depends on the three collections that
' the Load handler fills, and every route reads match cells whose text before the first hyphen is
' an event key into a dictionary built from EventClasses.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class PrintTimeTable
    ''' <summary>
    ''' These numbers are Excel's own constants for alignment, border edges and line styles. Late
    ''' binding has no interop library to supply them, so the integers are passed straight to the
    ''' COM properties.
    ''' </summary>
    Private Enum XlConstants
        xlCenter = -4108
        xlLeft = -4131
        xlRight = -4152
        xlNone = -4142
        xlThin = 2
        xlThick = 4
        xlContinuous = 1
        xlDouble = -4119
        xlAutomatic = -4105
        xlDiagonalDown = 5
        xlDiagonalUp = 6
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
        xlInsideVertical = 11
        xlInsideHorizontal = 12
    End Enum

    ''' <summary>
    ''' Only the single-underline value is used, for the sheet title and the legend heading in
    ''' ExcelOUT2.
    ''' </summary>
    Private Enum XlUnderlineStyle
        xlUnderlineStyleDouble = -4119
        xlUnderlineStyleSingle = 2
    End Enum

    ''' <summary>
    ''' Entrants are looked up by the integer keys that MatchResults.GetPlayers returns, and the
    ''' output code treats 0 as no player on that side.
    ''' </summary>
    Private Entrants As EntrantCollection = New EntrantCollection
    ''' <summary>
    ''' Gives the court count per arena, the first start time, the game length in minutes and the
    ''' cell list per arena type (1 main, 2 sub). It is filled by ReadConfig in the Load handler.
    ''' </summary>
    Private TimeTableList As TimeTableCollection = New TimeTableCollection
    Private MatchResults As MatchResultCollection = New MatchResultCollection

    ''' <summary>
    ''' Both buttons share this handler, and sender.Tag converted to Boolean chooses Excel output
    ''' over printing. The combined COM sheet is built only for an export where both arenas are
    ''' ticked and both have courts. In every other case each ticked arena with at least one court
    ''' is handled on its own, so printing with both ticked gives two separate print runs.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnExcel.Click, btnPrint.Click
        Dim Excel As Boolean = sender.Tag


        If Excel AndAlso cbMain.Checked AndAlso TimeTableList.MainArenaCourt > 0 AndAlso cbSub.Checked AndAlso TimeTableList.SubArenaCourt > 0 Then
            ExcelOUT2()
            Exit Sub
        End If
        If cbMain.Checked AndAlso TimeTableList.MainArenaCourt > 0 Then
            PrintDGV(iType:=1, iCourt:=TimeTableList.MainArenaCourt, excel:=Excel)
        End If

        If cbSub.Checked AndAlso TimeTableList.SubArenaCourt > 0 Then
            PrintDGV(iType:=2, iCourt:=TimeTableList.SubArenaCourt, excel:=Excel)
        End If

    End Sub

    ''' <summary>
    ''' Builds a temporary grid for one arena. iType picks the TimeTableList cell list (1 main, 2
    ''' sub) and iCourt sets the number of columns. Blank rows are removed until RemoveBlankRow
    ''' reports that none are left, so the first row lines up with the first start time.
    ''' </summary>
    Private Sub PrintDGV(ByVal iType As Integer, ByVal iCourt As Integer, ByVal excel As Boolean)
        Dim ptt As New ListDataGridView
        For i As Integer = 0 To iCourt - 1
            ptt.Columns.Add(New DataGridViewTextBoxColumn() With {.SortMode = DataGridViewColumnSortMode.NotSortable})
        Next
        ptt.Rows.Add(1)

        With ptt
            '座標と内容の入ったArrayList
            .SetCellList(TimeTableList.List(iType))
            '開始時間を合わせる
            While .RemoveBlankRow()
            End While

            'ヘッダテキストの表示　（「開始時間」）
            Dim dtTime As DateTime = TimeTableList.dtTime
            ' Each row header is the previous one plus GameTerm minutes. For example, dtTime 9:00
            ' with GameTerm 25 gives 9:00, 9:25, 9:50.
            For Each Row As DataGridViewRow In .Rows
                Row.HeaderCell.Value = dtTime.ToShortTimeString()
                dtTime = dtTime.AddMinutes(TimeTableList.GameTerm)
            Next

            '種目名辞書作成
            Dim dic As New Dictionary(Of String, String)
            ' Dictionary.Add throws on a repeated key, so the event keys from
            ' EventClasses.Values(False, 0) must be distinct.
            For Each eventclass In EventClasses.Values(False, 0)
                dic.Add(eventclass.key, eventclass.EventName)
            Next

            If excel Then
                ExcelOUT(ptt, iType, dic)
            Else
                ' ComboBox1 holds KeyValuePair items, so .Key is the AnchorStyles value set up in
                ' Load (None, Right or Bottom), and it is passed to the grid's Print.
                .Print(PrintBigFont, iType, Me.Owner, ComboBox1.SelectedItem.Key, dic)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes one arena into the first sheet of a new workbook through late-bound Excel COM. The
    ''' title goes in merged A1:B1, start times run down column A from row 3, court numbers go
    ''' across row 2, the match grid is written as one block from B3, and an event legend sits to
    ''' the right of the courts. Excel is made visible at the end, or after an error, so the
    ''' workbook stays in front of the user.
    ''' </summary>
    Private Sub ExcelOUTbk(dgv As ListDataGridView, iType As Integer, dic As Dictionary(Of String, String))
        Dim i As Integer

        Dim excelFile As Type = Type.GetTypeFromProgID("Excel.Application")
        Dim excelObj As Object = Nothing
        Dim books As Object = Nothing
        Dim sheet As Object

        Try
            excelObj = Activator.CreateInstance(excelFile)
            books = excelObj.WorkBooks.Add()
            sheet = books.Sheets(1)

            '座標と内容の入ったArrayList→配列に移し変え
            Dim strCell(,) As String = ConvTbltoStr(dgv)

            'DataGridViewの内容をシートに転記
            sheet.Range("A1").Value = IIf(iType = 1, "メインアリーナ", "サブアリーナ")
            sheet.Range("A1:B1").MergeCells = True
            sheet.Range("A:A").EntireColumn.AutoFit

            Dim iRow As Integer = dgv.RowCount - 1
            For i = 0 To iRow
                ' Rows 1 and 2 hold the title and court numbers, so time slot i goes in row i+3.
                sheet.Range("A" & i + 3).Value = dgv.Rows(i).HeaderCell.Value
            Next

            sheet.Columns("A").AutoFit()

            Dim iColumn As Integer = dgv.ColumnCount
            For i = 1 To iColumn
                ' Chr(&H41 + i) turns court i into a column letter one to the right of A, so court
                ' 1 goes in B2 and court 3 in D2.
                sheet.Range(Chr(&H41 + i) & "2").Value = i
            Next

            Dim rng As Object
            ' The range must have the same shape as the array from ConvTbltoStr. For example, 4
            ' courts and 10 rows give B3:E12, and assigning the array to it writes the whole block
            ' in one COM call.
            Dim strRange As String = "B3:" & Chr(Asc("B") + dgv.ColumnCount - 1) & dgv.RowCount + 2
            sheet.Range(strRange) = strCell
            rng = sheet.Range(strRange)
            rng.ShrinkToFit = True

            'shukki
            Dim strMatch As New List(Of String)
            For Each row As DataGridViewRow In dgv.Rows
                For Each cell As DataGridViewCell In row.Cells
                    ' Collects each distinct event key, the text before the first hyphen, for the
                    ' legend. Every key found must exist in dic, or the lookup below throws.
                    If cell.Value.ToString <> "" AndAlso Not strMatch.Contains(cell.Value.ToString.Split("-")(0)) Then
                        strMatch.Add(cell.Value.ToString.Split("-")(0))
                    End If
                Next
            Next
            strMatch.Sort()
            i = 3
            ' Column ColumnCount+2 lies between the last court and the legend, and halving its
            ' width leaves a narrow gap.
            With sheet.Columns(dgv.ColumnCount + 2)
                .ColumnWidth = .ColumnWidth \ 2
            End With
            For Each strTemp In strMatch
                sheet.Range(Chr(&H43 + dgv.ColumnCount) & i).Value = strTemp
                sheet.Range(Chr(&H44 + dgv.ColumnCount) & i).Value = dic(strTemp)
                i += 1
            Next
            sheet.Columns(dgv.ColumnCount + 3).AutoFit()

            sheet = Nothing
            'エクセル表示
            excelObj.Visible = True

        Catch ex As Exception
            MsgBox(ex.Message)
            If excelObj IsNot Nothing Then
                excelObj.Visible = True
            End If
        End Try

        ' COMオブジェクトの参照カウントを解放する.
        If books IsNot Nothing Then
            Runtime.InteropServices.Marshal.ReleaseComObject(books)
        End If
        If excelObj IsNot Nothing Then
            Runtime.InteropServices.Marshal.ReleaseComObject(excelObj)
        End If
        books = Nothing
        excelObj = Nothing
    End Sub

    ''' <summary>
    ''' Writes one arena into EventDir\main.xlsx or EventDir\sub.xlsx with the Open XML SDK and then
    ''' opens the file. The sheet has a merged title, a row of court numbers, one to three sheet
    ''' rows per start time depending on ComboBox2, and an event legend beside the courts. Column
    ''' widths are estimated by CheckWidth from measured text and written as custom widths.
    ''' </summary>
    Private Sub ExcelOUT(dgv As DataGridView, iType As Integer, dic As Dictionary(Of String, String))
        Dim strFileName As String = EventDir & "\" & IIf(iType = 1, "main", "sub") & ".xlsx"
        Dim i As Integer

        Cursor = Cursors.WaitCursor
        'openxmlオブジェクト
        Dim spreadsheetDocument As SpreadsheetDocument
        ' If Create throws, for example because the file is locked, the cursor is restored, the
        ' message is shown and nothing is written.
        Try
            'ドキュメントの新規作成
            spreadsheetDocument = SpreadsheetDocument.Create(strFileName, SpreadsheetDocumentType.Workbook)
        Catch ex As Exception
            Cursor = Cursors.Default
            MsgBox(ex.Message)
            Exit Sub
        End Try
        'ワークブックの新規作成
        Dim workbookPart As WorkbookPart = spreadsheetDocument.AddWorkbookPart()
        workbookPart.Workbook = New Workbook()

        'シートの新規作成
        Dim worksheetPart As WorksheetPart = workbookPart.AddNewPart(Of WorksheetPart)()
        worksheetPart.Worksheet = New Worksheet()
        worksheetPart.Worksheet.SheetFormatProperties = New SheetFormatProperties() With {.DefaultRowHeight = 0, .DefaultColumnWidth = 7}

        'Sheetsを作成し、子要素にSheetを作成する
        Dim sheetCol As Columns = worksheetPart.Worksheet.AppendChild(New Columns())
        Dim sheetData As SheetData = worksheetPart.Worksheet.AppendChild(New SheetData())
        Dim mc As MergeCells = worksheetPart.Worksheet.AppendChild(New MergeCells())

        'styleを適用する
        Dim workbookStylesPart As WorkbookStylesPart = workbookPart.AddNewPart(Of WorkbookStylesPart)()
        ' The StyleIndex values used below refer to this stylesheet: 0 default, 1 centred, 3
        ' right-aligned, 5 wrapped and centred, 7 wrapped.
        workbookStylesPart.Stylesheet = CreateStyleSheet()
        workbookStylesPart.Stylesheet.Save()

        'シート一覧にシートの追加
        Dim sheet As New Sheet() With {.Id = spreadsheetDocument.WorkbookPart.GetIdOfPart(worksheetPart), .SheetId = 1, .Name = "Sheet1"}

        workbookPart.Workbook.AppendChild(New Sheets()).Append(sheet)

        Try
            'タイトル
            Dim titleCell As New Cell(New CellValue(IIf(iType = 1, "メインアリーナ", "サブアリーナ").ToString)) With {.DataType = CellValues.String}
            Dim sheetRow As Row
            mc.AppendChild(New MergeCell() With {.Reference = New StringValue("A1:B1")})

            ' Row 1 holds the title in A1 and an empty B1, which the A1:B1 merge entry joins. Row
            ' 2 starts with an empty A2, so the court numbers 1..n appended next fall in B2
            ' onward, centred by style 1.
            sheetRow = sheetData.AppendChild(New Row(titleCell, New Cell))
            sheetRow = sheetData.AppendChild(New Row(New Cell))

            '1行目：コート一覧行の作成
            For i = 1 To dgv.ColumnCount
                sheetRow.AppendChild(New Cell(New CellValue(i)) With {.StyleIndex = 1})
            Next

            'DataGridViewの内容をシートに転記
            Dim strCell(,) As String = ConvTbltoStr(dgv)

            'shukkiリスト
            Dim strMatch As New List(Of String)
            For Each row As DataGridViewRow In dgv.Rows
                For Each cell As DataGridViewCell In row.Cells
                    If cell.Value IsNot Nothing AndAlso cell.Value.ToString <> "" AndAlso Not strMatch.Contains(cell.Value.ToString.Split("-")(0)) Then
                        strMatch.Add(cell.Value.ToString.Split("-")(0))
                    End If
                Next
            Next
            strMatch.Sort()

            ' Maps each 1-based column index to the widest width estimated so far. Index 1 is the
            ' time column, index 2 stands for all court columns together, and ColumnCount+4 and
            ' ColumnCount+5 are the legend's key and name columns.
            Dim dicWidth As New Dictionary(Of Integer, Single) '列幅確認用

            'rowIndexが行数
            For rowIndex = 0 To IIf(dgv.RowCount > strMatch.Count, dgv.RowCount, strMatch.Count) - 1
                Dim strTime As String = ""

                If rowIndex < dgv.RowCount Then
                    strTime = dgv.Rows(rowIndex).HeaderCell.Value
                End If

                ' iIndex is declared without an initializer inside the loop, so VB keeps its value
                ' from one rowIndex pass to the next. It counts the legend entries already
                ' written, starting from 0.
                Dim iIndex As Integer
                ' ComboBox2 indexes 0 to 2 give index+1 sheet rows per time slot, and each sub-row
                ' shows its content in iMode order. Any higher index takes the Else branch, which
                ' always writes three rows.
                If ComboBox2.SelectedIndex < 3 Then
                    For iMode = 0 To ComboBox2.SelectedIndex 'comboBox2.selected;0=試合番号のみ、1=対戦者表示、2=対戦者＋審判表示

                        '時間セルの出力
                        sheetRow = sheetData.AppendChild(New Row(New Cell(New CellValue(strTime)) With {.DataType = CellValues.String, .StyleIndex = 3}))
                        CheckWidth(dicWidth, strTime, 1)
                        strTime = ""

                        '1行分出力
                        For cutnum = 0 To dgv.ColumnCount - 1
                            Dim newCell As String = ""
                            Dim CellStyle As UInt32 = 0
                            If rowIndex < dgv.RowCount Then
                                Select Case iMode
                                    Case 0
                                        'メモリに入ってるコート番号
                                        newCell = strCell(rowIndex, cutnum)
                                        CellStyle = 1
                                    Case 1 '対戦者表示
                                        '空コートの処理
                                        If strCell(rowIndex, cutnum) = "" Then
                                            '何も入っていない
                                            Exit Select
                                        End If
                                        '試合の情報が入っている
                                        Dim isSingle As Boolean = True
                                        ' isSingle stays True only if every side present has a
                                        ' TeamName, and then one line is enough (style 3). If any
                                        ' side is shown by player names, a second line lists
                                        ' affiliations, and style 5 wraps that text.
                                        Dim key As Integer
                                        For iVs = 0 To 1
                                            key = MatchResults.GetPlayers(strCell(rowIndex, cutnum), iVs, True)
                                            If key <> 0 Then
                                                If iVs = 1 Then
                                                    newCell &= " 対 "
                                                End If
                                                If Entrants(key).TeamName <> "" Then
                                                    '1行表示
                                                    newCell &= Entrants(key).TeamName
                                                Else
                                                    ' Only the first space-separated token of each name
                                                    ' is used, with a middle dot joining doubles
                                                    ' partners. For example, names "P Q" and "R S" give
                                                    ' "P・R".
                                                    newCell &= Entrants(key).name1.Split(" ")(0)
                                                    If Entrants(key).name2 <> "" Then
                                                        newCell &= "・" & Entrants(key).name2.Split(" ")(0)
                                                    End If
                                                    isSingle = False
                                                End If
                                            End If
                                        Next
                                        If isSingle Then
                                            CellStyle = 3
                                        Else
                                            ' The line break starts the affiliation line, in which
                                            ' each side's teams appear in brackets and a
                                            ' full-width space separates the two sides.
                                            newCell &= vbCrLf
                                            For iVs = 0 To 1
                                                Dim key2 As Integer = MatchResults.GetPlayers(strCell(rowIndex, cutnum), iVs, True)
                                                If key2 <> 0 Then
                                                    If iVs = 1 Then
                                                        newCell &= "　"
                                                    End If
                                                    newCell &= "(" & Entrants(key2).team1
                                                    ' The partner's team is added only when it is set
                                                    ' and differs from the first team, so partners from
                                                    ' the same team show that team once.
                                                    If Entrants(key2).team2 <> "" AndAlso Entrants(key2).team1 <> Entrants(key2).team2 Then
                                                        newCell &= "・" & Entrants(key2).team2
                                                    End If
                                                    newCell &= ")"
                                                End If
                                            Next
                                            CellStyle = 5
                                        End If
                                    Case 2
                                        '空コートの処理
                                        If strCell(rowIndex, cutnum) = "" Then
                                            '何も入っていない
                                            Exit Select
                                        End If
                                        '試合の情報が入っている
                                        Dim key As String = DivideUmpire(MatchResults.item(strCell(rowIndex, cutnum)).strUmpire)
                                        If key <> "" Then
                                            newCell = "主：" & key
                                        End If

                                        key = DivideUmpire(MatchResults.item(strCell(rowIndex, cutnum)).strLinesman)
                                        If key <> "" Then
                                            newCell &= vbCrLf & "線：" & key
                                            CellStyle = 7
                                        End If
                                End Select
                            End If

                            '1行分追加
                            sheetRow.AppendChild(New Cell(New CellValue(newCell)) With {.DataType = CellValues.String, .StyleIndex = CellStyle})
                            CheckWidth(dicWidth, newCell, 2)
                        Next

                        '種目一覧印刷
                        If iIndex < strMatch.Count Then
                            'コート数+2列あける
                            sheetRow.AppendChild(New Cell)
                            sheetRow.AppendChild(New Cell)
                            '種目印刷
                            sheetRow.AppendChild(New Cell(New CellValue(strMatch(iIndex))) With {.DataType = CellValues.String})
                            CheckWidth(dicWidth, strMatch(iIndex), dgv.ColumnCount + 4)
                            '名称印刷
                            sheetRow.AppendChild(New Cell(New CellValue(dic(strMatch(iIndex)))) With {.DataType = CellValues.String})
                            CheckWidth(dicWidth, dic(strMatch(iIndex)), dgv.ColumnCount + 5)
                            iIndex += 1
                        End If
                    Next
                Else
                    ' For ComboBox2 indexes above 2, every slot gets three rows: match numbers,
                    ' then the side-0 entrant, then the side-1 entrant. Each entrant is shown with
                    ' full names and bracketed teams on separate lines.
                    For iMode = 0 To 2 'comboBox2.selected;0=試合番号のみ、1=対戦者表示、2=対戦者＋審判表示

                        '時間セルの出力
                        sheetRow = sheetData.AppendChild(New Row(New Cell(New CellValue(strTime)) With {.DataType = CellValues.String, .StyleIndex = 3}))
                        CheckWidth(dicWidth, strTime, 1)
                        strTime = ""

                        '1行分出力
                        For cutnum = 0 To dgv.ColumnCount - 1
                            Dim newCell As String = ""
                            Dim CellStyle As UInt32 = 0
                            If rowIndex < dgv.RowCount Then
                                Select Case iMode
                                    Case 0
                                        'メモリに入ってるコート番号
                                        newCell = strCell(rowIndex, cutnum)
                                        CellStyle = 1
                                    Case 1 '対戦者表示
                                        '空コートの処理
                                        If strCell(rowIndex, cutnum) = "" Then
                                            '何も入っていない
                                            Exit Select
                                        End If
                                        '試合の情報が入っている
                                        Dim key As Integer = MatchResults.GetPlayers(strCell(rowIndex, cutnum), 0, True)
                                        ' When side 0 has no entrant key, the cell stays empty
                                        ' with the default style.
                                        If key = 0 Then
                                            Exit Select
                                        End If
                                        If Entrants(key).TeamName <> "" Then
                                            newCell &= Entrants(key).TeamName
                                            CellStyle = 3
                                        Else
                                            newCell &= Entrants(key).name1 & vbCrLf
                                            ' A team is shown only if it is not blank after
                                            ' trimming ASCII and full-width spaces.
                                            If Entrants(key).team1.Trim(" "c, "　"c) <> "" Then
                                                newCell &= "(" & Entrants(key).team1 & ")"
                                            End If

                                            If Entrants(key).name2 <> "" Then
                                                newCell &= vbCrLf & Entrants(key).name2 & vbCrLf
                                            End If

                                            If Entrants(key).team2.Trim(" "c, "　"c) <> "" Then
                                                newCell &= "(" & Entrants(key).team2 & ")"
                                            End If
                                            CellStyle = 5
                                        End If
                                    Case 2
                                        '空コートの処理
                                        If strCell(rowIndex, cutnum) = "" Then
                                            '何も入っていない
                                            Exit Select
                                        End If
                                        '試合の情報が入っている
                                        Dim key As Integer = MatchResults.GetPlayers(strCell(rowIndex, cutnum), 1, True)
                                        If key <> 0 Then
                                            If Entrants(key).TeamName <> "" Then
                                                newCell &= Entrants(key).TeamName
                                                CellStyle = 3
                                            Else
                                                newCell &= Entrants(key).name1 & vbCrLf
                                                If Entrants(key).team1.Trim(" "c, "　"c) <> "" Then
                                                    newCell &= "(" & Entrants(key).team1 & ")"
                                                End If

                                                If Entrants(key).name2 <> "" Then
                                                    newCell &= vbCrLf & Entrants(key).name2 & vbCrLf
                                                End If

                                                If Entrants(key).team2.Trim(" "c, "　"c) <> "" Then
                                                    newCell &= "(" & Entrants(key).team2 & ")"
                                                End If
                                                CellStyle = 5
                                            End If
                                        End If
                                End Select
                            End If

                            '1行分追加
                            sheetRow.AppendChild(New Cell(New CellValue(newCell)) With {.DataType = CellValues.String, .StyleIndex = CellStyle})
                            CheckWidth(dicWidth, newCell, 2)
                        Next

                        '種目一覧印刷
                        If iIndex < strMatch.Count Then
                            'コート数+2列あける
                            sheetRow.AppendChild(New Cell)
                            sheetRow.AppendChild(New Cell)
                            '種目印刷
                            sheetRow.AppendChild(New Cell(New CellValue(strMatch(iIndex))) With {.DataType = CellValues.String})
                            CheckWidth(dicWidth, strMatch(iIndex), dgv.ColumnCount + 4)
                            '名称印刷
                            sheetRow.AppendChild(New Cell(New CellValue(dic(strMatch(iIndex)))) With {.DataType = CellValues.String})
                            CheckWidth(dicWidth, dic(strMatch(iIndex)), dgv.ColumnCount + 5)
                            iIndex += 1
                        End If
                    Next
                End If
            Next
            ' Each measured index becomes one Column element. Index 2 spans columns 2 through
            ' ColumnCount+1, so every court column gets the width of the widest court text; 4
            ' courts, for example, give Min 2 and Max 5.
            For Each key As Integer In dicWidth.Keys
                Dim iEnd As Integer = IIf(key = 2, dgv.ColumnCount + 1, key)
                With sheetCol.AppendChild(New Column With {.Min = key, .Max = iEnd})
                    .CustomWidth = True
                    .Width = dicWidth(key)
                End With
            Next
            '保存
            workbookPart.Workbook.Save()

            'ドキュメントの保存（破棄）
            spreadsheetDocument.Dispose()

            '保存したファイルを開く
            ' Mono's shell opens no document (it throws, and on this thread that ends the program):
            ' there the file goes to xdg-open (xdg-utils).
            Dim th As New System.Threading.Thread(Sub() If Environment.OSVersion.Platform = PlatformID.Unix Then _
                Process.Start("xdg-open", """" & strFileName.Replace("\"c, "/"c) & """") Else _
                Process.Start(strFileName.Replace("\"c, IO.Path.DirectorySeparatorChar)))
            ' Opening the file runs on its own thread, so the form carries on to restore the
            ' cursor and show the message.
            th.Start()
            Cursor = Cursors.Default
            MsgBox(strFileName & " を作成しました")
        Catch ex As Exception
            Cursor = Cursors.Default
            ' On error the document is disposed so its file handle is released before the message
            ' is shown.
            spreadsheetDocument.Dispose()
            MsgBox(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' The measurement font and the width of "__" are computed once and shared by all CheckWidth
    ''' calls.
    ''' </summary>
    Private Shared ReadOnly WidthFont As New System.Drawing.Font("Ariel", 11)
    Private Shared ReadOnly WidthPad As Integer = TextRenderer.MeasureText("__", WidthFont).Width

    ''' <summary>
    ''' Keeps the largest estimate for each column index. The text is wrapped in underscores and the
    ''' width of "__" is subtracted, which gives the width of the text itself. Then 15 pixels of
    ''' margin are added and the sum is divided by 8 to get the value written as the column width.
    ''' For example, a padded measure of 85 with WidthPad 20 gives (85 - 20 + 15) / 8 = 10.
    ''' </summary>
    Private Sub CheckWidth(dic As Dictionary(Of Integer, Single), str As String, index As Integer)
        Dim font As System.Drawing.Font = WidthFont
        Dim k As Integer = WidthPad
        Dim width As Single = (TextRenderer.MeasureText("_" & str & "_", font).Width - k + 15) / 8
        If dic.ContainsKey(index) Then
            If dic.Item(index) < width Then
                dic.Item(index) = width
            End If
        Else
            dic.Add(index, width)
        End If
    End Sub

    ''' <summary>
    ''' Shortens two umpire entries, each read as a name optionally followed by a bracketed
    ''' substitute. From each entry it keeps the first space-separated token before "(" and the
    ''' trimmed text inside the brackets. With both names present the result is "A/C", and
    ''' substitutes are added once if equal: {"A B (X)","C D (X)"} gives "A/C(X)", and {"A B (X)","C
    ''' D (Y)"} gives "A/C(X/Y)". If only the first name is present, that entry is returned
    ''' unchanged, and an empty first entry gives "". Both entries must be non-null.
    ''' </summary>
    Private Function DivideUmpire(umpire() As String) As String
        Dim secondaries(1) As String
        Dim substitutes() As String = {"", ""}
        For i = 0 To 1
            Dim strUmpires As String() = umpire(i).Split("(")
            If strUmpires.Length > 1 Then
                substitutes(i) = strUmpires(1).Replace(")", "").Trim
            End If
            secondaries(i) = strUmpires(0).Trim.Split(" ")(0)
        Next

        If secondaries(0) <> "" AndAlso secondaries(1) <> "" Then
            Dim strTemp = secondaries(0) & "/" & secondaries(1)
            If substitutes(0) = "" AndAlso substitutes(1) = "" Then
                DivideUmpire = strTemp
            Else
                DivideUmpire = strTemp & "(" & substitutes(0) & IIf(substitutes(0) = substitutes(1), "", "/" & substitutes(1)) & ")"
            End If
        ElseIf secondaries(0) <> "" Then
            DivideUmpire = umpire(0)
        Else
            DivideUmpire = ""
        End If
    End Function

    ''' <summary>
    ''' Builds a minimal stylesheet with one font, one fill, one border and eight cell formats. The
    ''' formats are appended in pairs of a default and an aligned format, so the aligned ones sit at
    ''' the odd indexes 1, 3, 5 and 7 that ExcelOUT uses as StyleIndex. Each Count is set from the
    ''' actual number of children.
    ''' </summary>
    Private Function CreateStyleSheet() As Stylesheet
        Dim stylesheet1 As New Stylesheet
        Dim fonts1 As Fonts = stylesheet1.AppendChild(Of Fonts)(New Fonts())
        fonts1.Append(New Font() With {.FontName = New FontName With {.Val = "Ariel"}, .FontSize = New FontSize() With {.Val = 11}})
        fonts1.Count = CType(fonts1.ChildElements.Count, UInt32Value)

        Dim fills1 As Fills = stylesheet1.AppendChild(Of Fills)(New Fills())
        fills1.Append(New Fill())
        fills1.Count = CType(fills1.ChildElements.Count, UInt32Value)

        Dim borders1 As Borders = stylesheet1.AppendChild(Of Borders)(New Borders())
        borders1.Append(New Border())
        borders1.Count = CType(borders1.ChildElements.Count, UInt32Value)

        Dim cellFormats As CellFormats = stylesheet1.AppendChild(Of CellFormats)(New CellFormats())
        cellFormats.Append(New CellFormat, New CellFormat() With {.Alignment = New Alignment With {.Horizontal = HorizontalAlignmentValues.Center}})
        cellFormats.Append(New CellFormat, New CellFormat() With {.Alignment = New Alignment With {.Horizontal = HorizontalAlignmentValues.Right}})
        cellFormats.Append(New CellFormat, New CellFormat() With {.Alignment = New Alignment With {.WrapText = True, .Horizontal = HorizontalAlignmentValues.Center}})
        cellFormats.Append(New CellFormat, New CellFormat() With {.Alignment = New Alignment With {.WrapText = True}})
        cellFormats.Count = CType(cellFormats.ChildElements.Count, UInt32Value)

        Return stylesheet1
    End Function

    ''' <summary>
    ''' Loads the timetable, entrants and match results before the form is shown, and closes the
    ''' form at once if no timetable exists. The Excel button is disabled when GetExcelType finds no
    ''' Excel. ComboBox2 is enabled and set to index 0 only while that button stays enabled.
    ''' </summary>
    Private Sub PrintTimeTable_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not TimeTableList.ReadConfig(EventClasses, "") Then
            MsgBox("タイムテーブルが作成されていません", MsgBoxStyle.Exclamation, "エラー")
            Close()
            Exit Sub
        End If

        Entrants.ReadConfig("")
        MatchResults.ReadConfig(EventClasses)

        SetControlFont(Me, Nothing)

        ' Each item pairs an AnchorStyles value with its label. DisplayMember "Value" shows the
        ' label, while PrintDGV reads the Key.
        ComboBox1.Items.Add(New KeyValuePair(Of AnchorStyles, String)(AnchorStyles.None, "なし"))
        ComboBox1.Items.Add(New KeyValuePair(Of AnchorStyles, String)(AnchorStyles.Right, "右"))
        ComboBox1.Items.Add(New KeyValuePair(Of AnchorStyles, String)(AnchorStyles.Bottom, "下"))

        ComboBox1.DisplayMember = "Value"
        ComboBox1.SelectedIndex = 0

        If Not GetExcelType() Is Nothing Then

        Else
            btnExcel.Enabled = False
        End If

        If btnExcel.Enabled Then
            ComboBox2.Enabled = True
            ComboBox2.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Builds a single sheet through late-bound Excel COM with both arenas side by side. Column A
    ''' is kept narrow, times go in column B, main courts start at column C and sub courts follow
    ''' straight after, then a bordered legend of every event sits below. Each arena's grid is
    ''' loaded the same way as in PrintDGV, and the times come only from the main arena's rows.
    ''' </summary>
    Private Sub ExcelOUT2()
        Dim ptt(1) As ListDataGridView
        Dim iCourt() As Integer = {TimeTableList.MainArenaCourt, TimeTableList.SubArenaCourt}

        '1アリーナ毎の処理
        For iArena = 0 To IIf(iCourt(1) > 0, 1, 0)
            ptt(iArena) = New ListDataGridView
            With ptt(iArena)
                For i As Integer = 0 To iCourt(iArena) - 1
                    .Columns.Add(New DataGridViewTextBoxColumn() With {.SortMode = DataGridViewColumnSortMode.NotSortable})
                Next
                .Rows.Add(1)

                '座標と内容の入ったArrayList
                .SetCellList(TimeTableList.List(iArena + 1))
                '開始時間を合わせる
                While .RemoveBlankRow()
                End While

            End With
        Next

        '種目名辞書作成
        Dim dic As New Dictionary(Of String, String)
        For Each eventclass In EventClasses.Values(False, 0)
            dic.Add(eventclass.key, eventclass.EventName)
        Next

        'エクセルワーク
        Dim excelFile As Type = GetExcelType()
        Dim excelObj As Object = Nothing
        Dim books As Object = Nothing
        Dim sheet As Object

        ' The Excel instance and workbook are created before the Try, so an exception at this
        ' point leaves the method without the message box.
        excelObj = Activator.CreateInstance(excelFile)
        books = excelObj.WorkBooks.Add()
        Try

            sheet = books.Sheets(1)

            sheet.Range("A1").Value = "　タイムテーブル　"

            sheet.Columns(1).ColumnWidth = 3.25

            sheet.Range("A1:C1").MergeCells = True
            sheet.Range("A1").Font.Bold = True
            sheet.Range("A1").Font.Underline = XlUnderlineStyle.xlUnderlineStyleSingle
            sheet.Range("A1").Font.Size = 12

            sheet.Rows(1).RowHeight = 15

            'タイムテーブル作成

            Dim dtTime As DateTime = TimeTableList.dtTime
            For Each Row As DataGridViewRow In ptt(0).Rows
                ' Times are written as the hour and two-digit minutes, for example 9:05, one per
                ' main-arena row starting at row 3.
                sheet.Range("B" & Row.Index + 3).Value = dtTime.Hour & ":" & String.Format("{0:00}", dtTime.Minute)
                dtTime = dtTime.AddMinutes(TimeTableList.GameTerm)
            Next
            sheet.Columns("B").AutoFit()

            '「メインアリーナ」
            Dim coll As Integer
            ' Court coll goes in column Chr(&H42 + coll), so court 1 is in column C. When the loop
            ' ends, coll is iCourt(0)+1, and the lines below rely on this: Chr(&H41 + coll) is
            ' then the last main court column. For example, 6 courts give coll 7 and column H, so
            ' the title spans D1:H1.
            For coll = 1 To iCourt(0)
                sheet.Range(Chr(&H42 + coll) & "2").Value = coll
            Next
            sheet.Range("D1").Value = "メインアリーナ"
            sheet.Range("D1").Font.Bold = True
            sheet.Range("D1").Font.Size = 12
            sheet.Range("D1:" & Chr(&H41 + coll) & "1").MergeCells = True
            sheet.Range("D1").HorizontalAlignment = XlConstants.xlCenter

            sheet.Range("C2:" & Chr(&H41 + coll) & "2").HorizontalAlignment = XlConstants.xlCenter
            sheet.Columns("C:" & Chr(&H41 + coll)).ColumnWidth = 8.88F


            Dim coll2 As Integer
            ' Sub courts continue after the main ones: with 6 main courts, sub court 1 goes in
            ' Chr(&H41 + 1 + 7), which is column I. After the loop coll2 is iCourt(1)+1, so the
            ' end column Chr(&H41 + coll + coll2 - 1) for 4 sub courts is L.
            For coll2 = 1 To iCourt(1)
                sheet.Range(Chr(&H41 + coll2 + coll) & "2").Value = coll2
            Next

            Dim sub_main_index_s As String = IIf(iCourt(1) > 0, Chr(&H42 + coll), "") '副アリーナ開始列index
            Dim sub_main_index_e As String = IIf(iCourt(1) > 0, Chr(&H41 + coll + coll2 - 1), "") '副アリーナ終端列index
            If iCourt(1) > 0 Then
                sheet.Range(sub_main_index_s & "1").Value = "サブアリーナ"
                sheet.Range(sub_main_index_s & "1").Font.Bold = True
                sheet.Range(sub_main_index_s & "1").Font.Size = 12
                sheet.Range(sub_main_index_s & "1:" & sub_main_index_e & "1").MergeCells = True

                sheet.Range(sub_main_index_s & "1").HorizontalAlignment = XlConstants.xlCenter
                sheet.Range(sub_main_index_s & "2:" & sub_main_index_e & "2").HorizontalAlignment = XlConstants.xlCenter
                sheet.Columns(sub_main_index_s & ":" & sub_main_index_e).ColumnWidth = 8.88F
            End If

            '試合リストはメインアリーナから作る
            Dim Row_End As Integer = ptt(0).RowCount + 4

            ' The range must match the shape of ConvTbltoStr's array: 6 courts and 12 rows give
            ' C3:H14.
            Dim strRange As String = "C3:" & Chr(&H42 + iCourt(0)) & ptt(0).RowCount + 2

            sheet.Range(strRange) = ConvTbltoStr(ptt(0))
            Dim rng1 As Object = sheet.Range(strRange)
            rng1.ShrinkToFit = True

            With sheet.Range("B2:" & Chr(&H42 + iCourt(0)) & ptt(0).RowCount + 2)
                .Borders(XlConstants.xlEdgeLeft).LineStyle = XlConstants.xlContinuous
                .Borders(XlConstants.xlEdgeTop).LineStyle = XlConstants.xlContinuous
                .Borders(XlConstants.xlEdgeBottom).LineStyle = XlConstants.xlContinuous
                .Borders(XlConstants.xlEdgeRight).LineStyle = XlConstants.xlContinuous

                .Borders(XlConstants.xlInsideVertical).LineStyle = XlConstants.xlContinuous
                .Borders(XlConstants.xlInsideHorizontal).LineStyle = XlConstants.xlContinuous
            End With

            If iCourt(1) > 0 Then
                strRange = sub_main_index_s & "3:" & sub_main_index_e & ptt(1).RowCount + 2
                sheet.Range(strRange) = ConvTbltoStr(ptt(1))
                sheet.Range(strRange).ShrinkToFit = True

                If ptt(0).RowCount < ptt(1).RowCount Then
                    Row_End = ptt(1).RowCount + 4
                End If

                ' The sub-arena box reaches Row_End-2, the last time row of the longer arena, and
                ' its double left edge separates it from the main arena.
                With sheet.Range(sub_main_index_s & "2:" & sub_main_index_e & Row_End - 2)
                    .Borders(XlConstants.xlEdgeLeft).LineStyle = XlConstants.xlDouble
                    .Borders(XlConstants.xlEdgeTop).LineStyle = XlConstants.xlContinuous
                    .Borders(XlConstants.xlEdgeBottom).LineStyle = XlConstants.xlContinuous
                    .Borders(XlConstants.xlEdgeRight).LineStyle = XlConstants.xlContinuous

                    .Borders(XlConstants.xlInsideVertical).LineStyle = XlConstants.xlContinuous
                    .Borders(XlConstants.xlInsideHorizontal).LineStyle = XlConstants.xlContinuous
                End With
            End If

            '********略記号の凡例**********
            Dim cIndex = "K"
            Dim cIndex2 = cIndex
            sheet.Range(cIndex & Row_End).Value = "略記号の見方"
            sheet.Range(cIndex & Row_End).Font.Underline = XlUnderlineStyle.xlUnderlineStyleSingle
            sheet.Range(cIndex & Row_End).Font.Bold = True
            sheet.Range(cIndex & Row_End).Font.Size = 12
            sheet.Rows(CStr(Row_End)).RowHeight = 32.25

            Dim line_index As Integer = 1
            Dim line_No As Integer

            ' Legend entries fill groups of 8 rows, starting in column K. After 8 entries the
            ' group moves three columns right: one column for the key and two merged columns for
            ' the name. For example, 10 events put 8 keys in K with names in L:M and 2 keys in N
            ' with names in O:P.
            For Each ec In EventClasses.Values(False, 0)
                If line_index > 8 Then
                    cIndex = Chr(Asc(cIndex) + 3)
                    line_index = 1
                End If
                line_No = Row_End + line_index
                sheet.Range(cIndex & line_No).Value = ec.key
                sheet.Range(cIndex & line_No).HorizontalAlignment = XlConstants.xlCenter
                sheet.Range(Chr(Asc(cIndex) + 1) & line_No).Value = ec.EventName
                sheet.Range(Chr(Asc(cIndex) + 1) & line_No & ":" & Chr(Asc(cIndex) + 2) & line_No).MergeCells = True
                sheet.Range(Chr(Asc(cIndex) + 1) & line_No & ":" & Chr(Asc(cIndex) + 2) & line_No).ShrinkToFit = True

                line_index += 1
            Next

            ' The border box spans from the first group to the last group's name column and always
            ' covers 8 rows, however many entries the last group holds.
            With sheet.Range(cIndex2 & Row_End + 1 & ":" & Chr(Asc(cIndex) + 2) & Row_End + 8)
                .Borders(XlConstants.xlEdgeLeft).LineStyle = XlConstants.xlContinuous
                .Borders(XlConstants.xlEdgeTop).LineStyle = XlConstants.xlContinuous
                .Borders(XlConstants.xlEdgeBottom).LineStyle = XlConstants.xlContinuous
                .Borders(XlConstants.xlEdgeRight).LineStyle = XlConstants.xlContinuous

                .Borders(XlConstants.xlInsideVertical).LineStyle = XlConstants.xlContinuous
                .Borders(XlConstants.xlInsideHorizontal).LineStyle = XlConstants.xlContinuous
            End With

            sheet.Range(cIndex2 & Row_End + 9).Value = "種目の後の英字はブロック、数字は試合番号を表します"
            With sheet.PageSetup
                ' In Excel's enumeration, 2 means landscape, and the margins are given in points.
                .Orientation = 2
                .LeftMargin = 15.12
                .RightMargin = 15.12
                .TopMargin = 41.76
                .BottomMargin = 15.12
                .HeaderMargin = 27.36
                .FooterMargin = 15.12
            End With

            sheet = Nothing
            'エクセル表示
            excelObj.Visible = True
        Catch ex As Exception
            MsgBox(ex.Message)
            If excelObj IsNot Nothing Then
                excelObj.Visible = True
            End If
        End Try

        ' COMオブジェクトの参照カウントを解放する.
        If books IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(books) Then
            Runtime.InteropServices.Marshal.ReleaseComObject(books)
        End If
        If excelObj IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(excelObj) Then
            Runtime.InteropServices.Marshal.ReleaseComObject(excelObj)
        End If
        books = Nothing
        excelObj = Nothing
    End Sub

    ''' <summary>
    ''' Excel's type, or Nothing where Excel is missing. Mono has no COM registry, so
    ''' GetTypeFromProgID throws there: then the class of the program that carries the ProgId
    ''' stands in, as CreateObject finds it.
    ''' </summary>
    Private Function GetExcelType() As Type
        Try
            Return Type.GetTypeFromProgID("Excel.Application")
        Catch ex As NotImplementedException
            Try
                Return CreateObject("Excel.Application").GetType()
            Catch
                Return Nothing
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Copies the grid into a String(row, column) array so it can be written to a sheet as one
    ''' block. Cells whose value is Nothing become "", and a missing grid gives Nothing.
    ''' </summary>
    Private Function ConvTbltoStr(dgv As ListDataGridView) As String(,)
        If dgv Is Nothing Then
            Return Nothing
        End If
        '座標と内容の入ったArrayList→配列に移し変え
        Dim strCell(dgv.RowCount - 1, dgv.ColumnCount - 1) As String
        For rowi = 0 To dgv.RowCount - 1
            For colmi = 0 To dgv.ColumnCount - 1
                Dim str As String = ""
                If dgv.Rows(rowi).Cells(colmi).Value IsNot Nothing Then
                    str = dgv.Rows(rowi).Cells(colmi).Value.ToString
                End If
                strCell(rowi, colmi) = str
            Next
        Next
        'DataGridViewの内容をシートに転記
        ConvTbltoStr = strCell
    End Function

End Class
