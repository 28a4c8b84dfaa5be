' Prints team sheets for an event whose folder is given on the command line. Main reads the event,
' entrant and match data, sets up an A4 landscape page and then hooks one of three page handlers,
' chosen in a dialog. The handlers take teams from lstPrint (and lstPrint2 for member sheets),
' removing each one as it is drawn. They ask for another page while entries remain, so the print
' job ends when the queues are empty.
Imports System.IO
Imports System.Drawing.Printing

Module PrintMain
	Public EventClasses As New EventClassCollection
	Public Entrants As New EntrantCollection
    Public MatchResults As New MatchResultCollection
    Public EventName As String
    Public EventDate As String

    ''' <summary>
    ''' Holds one queued team. The number is the entrant key that PrintOrder passes to
    ''' GamenoFromEntrant.
    ''' </summary>
    Structure TeamNamePair
        Public name As String
        Public number As Long
        Public [class] As String
        Public Sub New(n As String, num As Long, c As String)
            name = n
            number = num
            [class] = c
        End Sub
    End Structure

    Friend lstPrint As New List(Of TeamNamePair)
    Friend lstPrint2 As New List(Of TeamNamePair)
    ''' <summary>
    ''' Sets the column count: member sheets get four teams across, and order sheets get four game
    ''' columns.
    ''' </summary>
    Const TeamsInPage = 4
    ''' <summary>
    ''' Holds the page insets: index 0 is horizontal and index 1 is vertical.
    ''' </summary>
    Dim margin() As Integer = {10, 20}

    Public Sub Main()
		Try
			' Argument 1 is the event folder. Without it, or if the folder does not exist, Main
			' quits silently.
			If Environment.GetCommandLineArgs.Length <= 1 Then Exit Sub
			EventDir = Environment.GetCommandLineArgs(1)
			If Directory.Exists(EventDir) = False Then Exit Sub
            ' The folder name splits on underscores. The first part becomes EventDate and the
            ' second becomes EventName, so "A_B" gives date "A" and name "B". A name with no
            ' underscore leaves dname(1) out of range, and the Catch logs it.
            Dim dname() = PathToName(EventDir, True).Split("_"c)
            EventDate = dname(0)
            EventName = dname(1)
            GetConfig()
			' Entrants load first because EventClasses.ReadConfig takes them. A False result from
			' either call stops Main before anything is printed.
			If Entrants.ReadConfig("") = False Then Exit Sub
			If EventClasses.ReadConfig(Entrants, "") = False Then Exit Sub
            MatchResults.ReadConfig(EventClasses)

            If EventClasses.Values(False, 1).Length = 0 Then
                MsgBox("団体戦の設定がありません", MsgBoxStyle.Exclamation, "エラー")
                Exit Sub
            End If
            Dim pd As New PrintDocument
            ' The standard controller prints without the default progress dialog.
            pd.PrintController = New StandardPrintController()
            Dim ps As PaperSize = Nothing
            With pd.PrinterSettings
                ' The first paper whose name contains "A4" is used. If none matches, the printer's
                ' default size stays.
                For Each p As PaperSize In .PaperSizes
                    If p.PaperName Like "*A4*" Then
                        ps = p
                        Exit For
                    End If
                Next
            End With
            If ps IsNot Nothing Then pd.DefaultPageSettings.PaperSize = ps
            pd.DefaultPageSettings.Landscape = True
            pd.DefaultPageSettings.Margins = setting.PrintMargin

            Dim print_type As String = ""
            ' An optional argument 2 is handed to the selection dialog through its Tag.
            If Environment.GetCommandLineArgs.Length > 2 Then
                print_type = Environment.GetCommandLineArgs(2)
            End If
            Dim sc As New SelectClass With {
                .Tag = print_type
            }
            If sc.ShowDialog = DialogResult.Cancel Then Exit Sub
            If sc.rbMember.Checked Then
                AddHandler pd.PrintPage, MonoPrint.PageHandler(AddressOf PrintMember)
            ElseIf sc.rbOrder.Checked Then
                AddHandler pd.PrintPage, MonoPrint.PageHandler(AddressOf PrintOrder)
            ElseIf sc.rbOrderWhite.Checked Then
                AddHandler pd.PrintPage, MonoPrint.PageHandler(AddressOf PrintOrderWhite)
            End If

            Dim pdialog As New PrintDialog
            pdialog.UseEXDialog = True
            pdialog.Document = pd
            If pdialog.ShowDialog = DialogResult.OK Then
                pd.Print()
            End If
        Catch ex As Exception
            Log("Error: " & ex.Message, PathToName(Application.ExecutablePath, True), True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills one page with up to four teams from lstPrint, and a second row below if the first row
    ''' is short enough. Only when lstPrint is empty does it draw teams from lstPrint2, and then
    ''' only one row per page.
    ''' </summary>
    Private Sub PrintMember(sender As Object, e As PrintPageEventArgs)
        Try
            ' Shifts the origin by the configured position divided by the rate, then scales by the
            ' rate as a percentage. A rate of 80 with X of 8 gives a shift of 10 and a scale of
            ' 0.8.
            e.Graphics.TranslateTransform(setting.PrintPosTeam.X * 100 / setting.PrintRateTeam, setting.PrintPosTeam.Y * 100 / setting.PrintRateTeam)
            e.Graphics.ScaleTransform(setting.PrintRateTeam / 100, setting.PrintRateTeam / 100)
            ' Splits the page into four equal columns. A page 1169 wide gives (1169 − 20) / 4 =
            ' 287.25 per column.
            Dim pos_x As Single = margin(0), pos_y As Single = margin(1), width As Single = (e.PageBounds.Width - margin(0) * 2) / TeamsInPage
            If lstPrint.Count > 0 Then
                Dim maxy As Single = 0
                For i = 0 To TeamsInPage - 1
                    Dim y = PrintTeam(e, lstPrint(0), pos_x, pos_y, width)
                    If i < TeamsInPage - 1 Then DrawLine(e, pos_x + width, 1, True)
                    lstPrint.RemoveAt(0)
                    If y > maxy Then maxy = y
                    If lstPrint.Count <= 0 Then Exit For
                    pos_x += width
                Next
                If lstPrint.Count > 0 Then
                    ' A second row is drawn only if the tallest team in the first row ends above
                    ' the middle less the margin. On a page 827 high, that limit is 413.5 − 20 =
                    ' 393.5.
                    If maxy < e.PageBounds.Height / 2 - margin(1) Then
                        pos_y = e.PageBounds.Height / 2 + margin(1)
                        pos_x = margin(0)
                        DrawLine(e, 1, e.PageBounds.Height / 2, False)
                        For i = 0 To TeamsInPage - 1
                            Dim y = PrintTeam(e, lstPrint(0), pos_x, pos_y, width)
                            lstPrint.RemoveAt(0)
                            If lstPrint.Count <= 0 Then Exit For
                            pos_x += width
                        Next
                    End If
                End If
            ElseIf lstPrint2.Count > 0 Then
                For i = 0 To TeamsInPage - 1
                    Dim y = PrintTeam(e, lstPrint2(0), pos_x, pos_y, width)
                    If i < TeamsInPage - 1 Then DrawLine(e, pos_x + width, 1, True)
                    lstPrint2.RemoveAt(0)
                    If lstPrint2.Count <= 0 Then Exit For
                    pos_x += width
                Next
            End If
        Catch ex As Exception
            Log("Error: " & ex.Message, PathToName(Application.ExecutablePath, True), True, ex)
            ' Drops the team that failed. Without this, the same entry would stay first and every
            ' later page would fail on it again.
            If lstPrint.Count > 0 Then
                lstPrint.RemoveAt(0)
            ElseIf lstPrint2.Count > 0 Then
                lstPrint2.RemoveAt(0)
            End If
        End Try
        e.Graphics.ResetTransform()
        ' Another page is requested while either queue still holds teams.
        e.HasMorePages = lstPrint.Count > 0 OrElse lstPrint2.Count <> 0
    End Sub

    ''' <summary>
    ''' Prints one team per page. The team header runs across the top, and below it are four order
    ''' columns, each labelled with one of the team's game numbers.
    ''' </summary>
    Private Sub PrintOrder(sender As Object, e As PrintPageEventArgs)
        Try
            e.Graphics.TranslateTransform(setting.PrintPosTeam.X * 100 / setting.PrintRateTeam, setting.PrintPosTeam.Y * 100 / setting.PrintRateTeam)
            e.Graphics.ScaleTransform(setting.PrintRateTeam / 100, setting.PrintRateTeam / 100)
            Dim pos_x As Single = margin(0), pos_y As Single = margin(1), width As Single = (e.PageBounds.Width - margin(0) * 2)
            ' The header is inset two extra margins on each side, starting at x = 30 with 40 less
            ' width.
            pos_y = PrintTeamHorizon(e, lstPrint(0), pos_x + margin(0) * 2, pos_y, width - margin(0) * 4)
            DrawLine(e, 1, pos_y + margin(1) / 2, False)
            pos_y = pos_y + margin(1) * 1.5
            width = width / TeamsInPage

            Dim gamenos = MatchResults.GamenoFromEntrant(lstPrint(0).number)
            For i = 0 To TeamsInPage - 1
                Dim gameno = ""
                ' A team with fewer than four games gets blank game numbers in the remaining
                ' columns.
                If gamenos.Count > i Then gameno = gamenos(i)
                PrintOrderFormat(e, lstPrint(0), gameno, pos_x, pos_y, width)
                If i < TeamsInPage - 1 Then DrawLine(e, pos_x + width, pos_y, True)
                pos_x += width
            Next
        Catch ex As Exception
            Log("Error: " & ex.Message, PathToName(Application.ExecutablePath, True), True, ex)
        End Try
        ' The team is removed outside the Try, so it is used up even when drawing fails.
        lstPrint.RemoveAt(0)
        e.Graphics.ResetTransform()
        e.HasMorePages = lstPrint.Count > 0
    End Sub
    ''' <summary>
    ''' Prints the same order form four times across the page for the next team, with no game
    ''' numbers. It starts lower, at twice the vertical margin (40).
    ''' </summary>
    Private Sub PrintOrderWhite(sender As Object, e As PrintPageEventArgs)
        Try
            e.Graphics.TranslateTransform(setting.PrintPosTeam.X * 100 / setting.PrintRateTeam, setting.PrintPosTeam.Y * 100 / setting.PrintRateTeam)
            e.Graphics.ScaleTransform(setting.PrintRateTeam / 100, setting.PrintRateTeam / 100)
            Dim pos_x As Single = margin(0), pos_y As Single = margin(1) * 2, width As Single = (e.PageBounds.Width - margin(0) * 2) / TeamsInPage
            For i = 0 To TeamsInPage - 1
                PrintOrderFormat(e, lstPrint(0), "", pos_x, pos_y, width)
                If i < TeamsInPage - 1 Then DrawLine(e, pos_x + width, 1, True)
                pos_x += width
            Next
        Catch ex As Exception
            Log("Error: " & ex.Message, PathToName(Application.ExecutablePath, True), True, ex)
        End Try
        lstPrint.RemoveAt(0)
        e.Graphics.ResetTransform()
        e.HasMorePages = lstPrint.Count > 0
    End Sub

End Module
