Imports System.IO
Imports EventClassResult

''' <summary>
''' ResultInputWeb.exe: the sub arena's timetable and result entry on a PC that exchanges data
''' with the main PC through the result web server. Argument 1 is the folder that keeps the event
''' on this PC, inside the data folder (UploadFile.exe reads pass.cfg beside it). After the login
''' the event's settings are fetched (UploadFile.exe 21, and 23 for the Excel score sheet); each
''' result entered is sent back with UploadFile.exe 22.
''' </summary>
Module ResultMain
    Public ResltInputOn As Boolean = False
    ''' <summary>
    ''' True when the event's settings could not be fetched: the event stored on this PC is shown
    ''' and results are sent only by 再送信.
    ''' </summary>
    Public Offline As Boolean = False

    <STAThread>
    Sub Main()
        If Environment.GetCommandLineArgs.Length < 2 Then Exit Sub
        GetConfig()
        EventDir = Environment.GetCommandLineArgs(1)
        Directory.CreateDirectory(EventDir)

        Dim lg As New Login
        If lg.ShowDialog() <> DialogResult.OK Then Exit Sub
        If OpenEvent() Then Application.Run(New ResultTimeTableWeb)
    End Sub

    ''' <summary>
    ''' Fetches the event's settings into EventDir (Offline when that fails) and reads the event as
    ''' ResultInput does. False when there is no event to show.
    ''' </summary>
    Function OpenEvent() As Boolean
        ' A positive code is a failed download; -1 still saved the settings.
        Offline = EventClassResult.EventClassResult.CallUpload(21) > 0
        If Not Offline AndAlso setting.PrintScorebyExcel Then EventClassResult.EventClassResult.CallUpload(23)

        ' event.cfg (written by the main PC's upload) names the event folder there: date_name.
        Dim name As String = PathToName(EventDir, False)
        If File.Exists(EventDir & "\event.cfg") Then
            For Each line As String In File.ReadAllLines(EventDir & "\event.cfg", ste)
                If line.StartsWith("eventdir=") Then name = line.Substring("eventdir=".Length)
            Next
        End If
        Dim dres() As String = (name & "_").Split("_"c)
        EventDate = dres(0)
        EventName = dres(1)

        EventClasses = New EventClassCollection
        Entrants = New EntrantCollection
        GamePair = New GamePairList
        MatchResults = New MatchResultCollection
        TimeTableList = New TimeTableCollection
        GetLeagueOrder()
        If Not (Entrants.ReadConfig("") AndAlso EventClasses.ReadConfig(Entrants, "")) Then
            MsgBox(IIf(Offline, "大会の設定を取得できませんでした" & vbCrLf & Message, "大会の設定がありません"), MsgBoxStyle.Exclamation, "結果入力WEB")
            Return False
        End If
        GamePair.ReadConfig()
        MatchResults.ReadConfig(EventClasses)
        TimeTableList.ReadConfig(EventClasses, "")
        Return True
    End Function

    ''' <summary>
    ''' Thread procedure: sends the result files of one game ("" sends all) to the result web server
    ''' through UploadFile.exe 22, the game number being the prefix of the file names.
    ''' </summary>
    Public Sub UploadResult(ByVal gameno As Object)
        Dim ps As New Process
        ps.StartInfo.UseShellExecute = False
        ps.StartInfo.FileName = Path.Combine(AppDir, "UploadFile.exe")
        ps.StartInfo.Arguments = """" & EventDir & """ 22" & IIf(CStr(gameno) = "", "", " """ & CStr(gameno) & """")
        ps.Start()
        ps.WaitForExit()
        If ps.ExitCode <> 0 Then ToastMessage("結果入力WEB", "結果を送信できませんでした" & vbCrLf & "「インターネットへ再送信」で送り直してください", False)
        ps.Close()
    End Sub
End Module
