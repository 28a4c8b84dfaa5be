' Entry point that reads an event directory from the command line, loads entrants, event classes
' and game pairs into shared module fields, then shows the MemberTeamEdit dialog.
Imports Microsoft.VisualBasic
Imports EventClass

Module MemberTeamEditMain

    Public Entrants As New EntrantCollection()
    Public EventClasses As New EventClassCollection()
    Public GamePair As New GamePairList

    <STAThread>
    Public Function Main() As Integer
        Dim X As MemberTeamEdit

        If Environment.GetCommandLineArgs.Length <= 1 Then Return 0
        EventDir = Environment.GetCommandLineArgs(1)
        If Not IO.Directory.Exists(EventDir) Then Return 0

        GetConfig()

        If Not Entrants.ReadConfig("") Then Return 0
        ' Entrants are read first because the event class read is given the entrant collection.
        If Not EventClasses.ReadConfig(Entrants, "") Then Return 0
        GamePair.ReadConfig()

        Try
            X = New MemberTeamEdit
            ' Returns 1 when blInz is false; every other path ends with 0.
            If Not X.blInz Then Return 1
            X.ShowDialog()

        Catch ex As Exception
            Log("Error: " & ex.Message, PathToName(Application.ExecutablePath, True), True, ex)

        End Try

    End Function

End Module
