' Reads an event folder from the command line, loads its settings, entrants and event classes,
' then opens the MatchMain dialog.
Imports EventClassSetting

Module MatchSettingMain
    <STAThread>
    Sub Main()
        If Environment.GetCommandLineArgs().Length > 1 Then
            EventDir = Environment.GetCommandLineArgs(1)
        Else
            Exit Sub
        End If

        If IO.Directory.Exists(EventDir) = False Then Exit Sub

        GetConfig()

        GetLeagueOrder()

        ' Entrants load first because event class reading takes them; either failing ends the
        ' program silently.
        If Not SettingCommon.Entrants.ReadConfig("") Then Exit Sub

        If Not SettingCommon.EventClasses.ReadConfig(SettingCommon.Entrants, "") Then Exit Sub

        SettingCommon.OriginalForm = "MatchSetting"

        Try
            Dim f As New MatchMain

            f.ShowDialog()
        Catch ex As Exception
            ' Exceptions from the dialog are logged with the executable's name, not rethrown.
            Call Log("Error: " & ex.Message, PathToName(Application.ExecutablePath, True), True, ex)
        End Try
    End Sub
End Module
