' Starts the client as a single instance, runs the connection dialog, and opens the result client
' window only when the connection succeeds. Module fields hold the court number, the remote
' connection and shared status data for other forms. rcRemote is closed on exit whenever it was
' set.
Imports System.Threading


Module ResultClientMain
    Public CourtNum As Integer
    Public rcRemote As RemoteClient = Nothing

    Public GameStatusList As New Dictionary(Of String, Integer)
    Public PrintScoresheetStr As String

    <STAThread>
    Public Sub Main()
        Dim appMutex As Mutex = New Mutex(False, "EventManageClinet")

        ' WaitOne(0) tests the named mutex without waiting, so a second running copy exits at
        ' once.
        If appMutex.WaitOne(0, False) = False Then
            Exit Sub
        End If
        Try
            EventClassResult.TimeTableList = New TimeTableCollection
            Dim cs As New CommunicateServer
            ' cs.Open runs on a background thread while the dialog is shown modally; afterwards,
            ' cs.result selects which message, if any, is shown.
            Dim updateThread As New Thread(AddressOf cs.Open) With {.IsBackground = True}
            updateThread.Start()
            cs.ShowDialog()
            Dim msg As String = ""
            Select Case cs.result
                Case DialogResult.OK
                    Dim rc As New ResultClient
                    rc.ShowDialog()
                Case DialogResult.Yes
                    msg = "サブアリーナで行う試合がありません"
                Case DialogResult.None
                    msg = "大会運営システムとの通信でエラー発生しました"
                Case DialogResult.No
                    msg = "大会運営システムに接続できません。メインアリーナで結果入力が起動しているか確認してください"
            End Select
            If msg <> "" Then
                MsgBox(msg, MsgBoxStyle.OkOnly, "エラー")
            End If
        Catch ex As Exception
            ClientLog("Error: " & ex.Message, PathToName(Application.ExecutablePath, True), True, ex)
        Finally
            If rcRemote IsNot Nothing Then
                rcRemote.Close()
            End If
            appMutex.ReleaseMutex()
        End Try
    End Sub
End Module
