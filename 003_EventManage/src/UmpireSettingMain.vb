' Starts the umpire input tool for the event folder given as the first command-line argument. The
' folder name supplies the event date and name, and then entrants, classes, timetable, game pairs
' and match results are loaded in dependency order. Court settings are read for the main arena
' and, when it is in use, the sub arena. If score sheets are printed through Excel and the
' template exists, the template is cut down to its doubles and singles sheets and saved as a temp
' copy before the input dialog opens. The Finally block closes Excel, releases its COM objects and
' deletes the temp copy.
Imports System.IO
Imports System.Runtime.InteropServices
Imports EventClassResult

''' <summary>The arena's index in TimeTableCollection.List (1 is the main arena).</summary>
Public Enum ArenaLevel
    ''' <summary>
    ''' Used as an index into TimeTableCollection.List when checking whether the sub arena has any
    ''' timetable entries.
    ''' </summary>
    Sub_Arena = 2
End Enum

Module UmpireSettingMain
    Public CourtMain As List(Of EventClassResult.CourtInfo) = Nothing
    ''' <summary>
    ''' Stays Nothing unless the sub arena has courts and at least one timetable entry.
    ''' </summary>
    Public CourtSub As List(Of EventClassResult.CourtInfo) = Nothing

    <STAThread>
    Public Sub Main()
        If Environment.GetCommandLineArgs.Length > 1 Then

            EventDir = Environment.GetCommandLineArgs(1)
            If Directory.Exists(EventDir) Then

                ' The folder name is split at underscores: the first part becomes the date and the
                ' second the event name, and any further parts are ignored.
                Dim sp() As String = PathToName(EventDir, True).Split("_"c)
                EventDate = sp(0)
                EventName = sp(1)
                EventClasses = New EventClassCollection
                Entrants = New EntrantCollection
                GamePair = New GamePairList
                MatchResults = New MatchResultCollection
                TimeTableList = New TimeTableCollection

                'データ読み込み
                GetConfig()
                ' The order matters because classes are read against entrants, and the timetable
                ' and match results against classes; a False result from either check ends Main
                ' with no message.
                If Entrants.ReadConfig("") Then
                    If EventClasses.ReadConfig(Entrants, "") Then
                        TimeTableList.ReadConfig(EventClasses, "")
                        'タイムテーブルの登録チェック
                        If TimeTableList.LeftGame <> 0 OrElse TimeTableList.NoTimeTable Then
                            MsgBox("タイムテーブルが正しく作成されていません", vbExclamation, "エラー")
                            Exit Sub
                        End If
                        GamePair.ReadConfig()
                        MatchResults.ReadConfig(EventClasses)

                        ' Each arena's settings are read just before its GetCourtSetting call.
                        ReadConfig("メイン")
                        CourtMain = GetCourtSetting()
                        If TimeTableList.SubArenaCourt > 0 AndAlso TimeTableList.List(ArenaLevel.Sub_Arena).Count > 0 Then
                            ReadConfig("サブ")
                            CourtSub = GetCourtSetting()
                        End If

                        Dim xls As Object = Nothing
                        Dim book As Object = Nothing
                        Try
                            If setting.PrintScorebyExcel AndAlso File.Exists($"{setting.DataDir}\ScoreSheet.xlsx") Then
                                Try
                                    'スコアシート用ファイル設定
                                    xls = CreateObject("Excel.Application")
                                    book = xls.Workbooks.Open($"{setting.DataDir}\ScoreSheet.xlsx")
                                    ' Turning alerts off lets the sheet deletions and SaveAs run
                                    ' without Excel prompts.
                                    xls.Application.DisplayAlerts = False
                                    Dim [Single] As Boolean = False
                                    Dim Dbls As Boolean = False
                                    ' Every sheet other than the doubles and singles sheets is
                                    ' deleted, and both must be present for the template to be
                                    ' used.
                                    For Each sheet In book.WorkSheets
                                        If sheet.Name = "ダブルス" Then
                                            Dbls = True
                                        ElseIf sheet.Name = "シングルス" Then
                                            [Single] = True
                                        Else
                                            sheet.Delete
                                        End If
                                    Next
                                    ' When a sheet is missing, Excel is shut down and released
                                    ' here, so the Finally block finds nothing to close, and the
                                    ' dialog still opens.
                                    If Dbls = False OrElse [Single] = False Then
                                        book.Close
                                        xls.Quit
                                        If Marshal.IsComObject(book) Then Marshal.ReleaseComObject(book)
                                        If Marshal.IsComObject(xls) Then Marshal.ReleaseComObject(xls)
                                        book = Nothing
                                        xls = Nothing
                                        MsgBox("スコアシートの形式が正しくありません", vbCritical, "直前作業")
                                    Else
                                        ' Only the temp copy holds the trimmed workbook.
                                        book.SaveAs($"{Path.GetTempPath}ScoreSheet.xlsx")
                                    End If
                                Catch ex As Exception
                                    ' An Excel failure is logged without the exception, and the
                                    ' input dialog still opens.
                                    MsgBox("スコアシートの印刷にExcelを使用できません", vbCritical, "直前作業")
                                    Log("Error: " & ex.Message, PathToName(Application.ExecutablePath, True), False, Nothing)
                                End Try
                            End If

                            Dim UmpireInput As New UmpireInput
                            UmpireInput.ShowDialog()
                        Catch ex As Exception
                            Log("Error: " & ex.Message, PathToName(Application.ExecutablePath, True), True, ex)
                        Finally
                            If book IsNot Nothing Then
                                book.Close
                                If Marshal.IsComObject(book) Then Marshal.ReleaseComObject(book)
                            End If
                            If xls IsNot Nothing Then
                                xls.Quit
                                If Marshal.IsComObject(xls) Then Marshal.ReleaseComObject(xls)
                                ' The temp copy is deleted only after Excel has quit; if it is
                                ' still locked, the user is asked to restart the PC.
                                Try
                                    If File.Exists($"{Path.GetTempPath}ScoreSheet.xlsx") Then
                                        File.Delete($"{Path.GetTempPath}ScoreSheet.xlsx")
                                    End If
                                Catch
                                    MsgBox("スコアシートの印刷にExcelを使用するにはPCを再起動してください", vbCritical, "直前作業")
                                End Try
                            End If
                            book = Nothing
                            xls = Nothing
                        End Try
                    End If
                End If
            End If
        End If
    End Sub

End Module
