' Runs a single gateway instance. A named mutex stops a second copy from starting. It then loads
' configuration, opens a remote client, and reads optional command-line arguments for a number
' passed to Gateway and for the event directory. The Gateway is kept in ComObj, and unless it
' reports Finish at once, a message loop runs until the application exits. Any error is logged,
' and the mutex is released on every path once it has been acquired.
Option Explicit On

Module GatewayMain

    Public ComObj As Gateway

    <STAThread()>
    Public Sub Main()
        Dim mu As New System.Threading.Mutex(False, "EventManageGateway")
        ' WaitOne with a zero timeout returns at once, so if another process holds the mutex, Main
        ' exits doing nothing.
        If mu.WaitOne(0, False) Then
            Try
                GetConfig()
                Dim client As New RemoteClient(clsRemoteClient.ClientType.Gateway)
                If client.Open(0) Then
                    Dim ka As Integer = 0
                    ' The first argument is used only when numeric; otherwise ka stays 0.
                    If System.Environment.GetCommandLineArgs.Length > 1 AndAlso IsNumeric(System.Environment.GetCommandLineArgs(1)) Then
                        ka = CInt(System.Environment.GetCommandLineArgs(1))
                    End If

                    If System.Environment.GetCommandLineArgs.Length > 2 Then

                        EventDir = System.Environment.GetCommandLineArgs(2)
                        ' A missing directory is blanked so the check below falls back to the
                        ' configured data directory.
                        If Not IO.Directory.Exists(EventDir) Then
                            EventDir = ""
                        End If
                    End If
                    If EventDir = "" Then
                        EventDir = setting.DataDir
                    End If


                    ComObj = New Gateway(client, ka)

                    If (Not ComObj.Finish) Then
                        Application.Run()
                    End If
                    client.Close()
                End If
            Catch ex As Exception
                Log("Error: " & ex.Message, PathToName(Application.ExecutablePath, True), True, ex)
            Finally
                mu.ReleaseMutex()
            End Try
        End If
    End Sub

End Module
