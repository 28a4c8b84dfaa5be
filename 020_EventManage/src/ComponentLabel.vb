' A hidden label that launches three helper programs from the application directory and takes
' window messages back from the barcode helper. ExecPGM starts the chosen program, passing this
' process id, or for the barcode helper this label's window handle. The first voice chat launch is
' kept and watched by a background thread that relaunches it whenever it exits while the main form
' exists. WndProc treats the barcode message as a scan: it reads the label's own window text as
' the number, raises GetMessage and shows a ResultInput dialog.
Imports System.Runtime.InteropServices
Imports System.Threading

Public Class ComponentLabel
    Inherits Label

    Public Enum PGM
        Gateway
        VoiceChat
        Barcode
    End Enum


    Private Const BarcodPGM As String = "AutoBar.exe"
    Private Const WM_BARCORD_MSG As Integer = &H403
    Private Const WM_BARCORD_OPEN As Integer = &H404

    Private Const ResultGateway As String = "ResultGateway.exe"
    Private Const VoiceChat As String = "VoiceChat.exe"
    Private prVoiceChat As Process = Nothing

    Private Declare Function PostMessageA Lib "user32" _
           (ByVal hwd As Long, ByVal Msg As Long, _
            ByVal wpara As Long, ByVal lpara As Long) As Long
    Private Declare Function GetWindowTextA Lib "user32" _
            (ByVal hwd As Integer, ByVal lpString As String, _
            ByVal cch As Integer) As Integer


    Private Const WM_DESTROY As Integer = &H2

    ''' <summary>
    ''' Starts True and is cleared by the first successful launch; nothing sets it back, so later
    ''' failures show only in ExecPGM's return value.
    ''' </summary>
    Private _error As Boolean = True
    Public ReadOnly Property PgmError As Boolean
        Get
            Return _error
        End Get
    End Property

    Private PGMHwnd As New Dictionary(Of Integer, Integer)

    Public Function ExecPGM(ByVal p As PGM, Optional parm As String = "") As Boolean
        Try
            Select Case p
                Case PGM.Gateway
                    Process.Start("""" & Common.AppDir & "\" & ResultGateway & """", """" & CStr(Process.GetCurrentProcess.Id) & """ """ & Common.EventDir & """")
                Case PGM.VoiceChat
                    Dim Pr As Process = Process.Start("""" & Common.AppDir & "\" & VoiceChat & """", CStr(Process.GetCurrentProcess.Id) & " " & parm)
                    ' Only the first voice chat process is monitored. Later launches copy their
                    ' arguments into its StartInfo so the next restart uses the newest parm.
                    If prVoiceChat Is Nothing Then
                        prVoiceChat = Pr
                        Dim pT As Thread = New Thread(AddressOf CheckProcess)
                        pT.Start()
                    Else
                        prVoiceChat.StartInfo.Arguments = Pr.StartInfo.Arguments
                    End If
                Case PGM.Barcode
                    ' Reading Handle creates the window if needed, so the helper always receives a
                    ' valid handle to post messages to.
                    Process.Start("""" & Common.AppDir & "\" & BarcodPGM & """", "-h " & Handle.ToString)
            End Select
        Catch ex As Exception
            Return False
        End Try
        _error = False
        Return True
    End Function

    Private Sub CheckProcess()
        Try
            Do While ResultMain.Mainform.Created
                ' The five-second timeout makes the loop recheck the main form regularly; the
                ' thread ends once that form is gone or the loop itself throws.
                If prVoiceChat IsNot Nothing AndAlso prVoiceChat.WaitForExit(5000) Then
                    Try
                        ' Start reuses the stored StartInfo; after a failed start the thread waits
                        ' five seconds before trying again.
                        prVoiceChat.Start()
                        Common.Log("VoiceChat restart", "ResultInput", False, Nothing)
                    Catch exStart As Exception
                        Common.Log("VoiceChat restart failed: " & exStart.Message, "ResultInput", False, Nothing)
                        Thread.Sleep(5000)
                    End Try
                End If
            Loop
        Catch ex As Exception
            Common.Log("VoiceChat monitor stopped: " & ex.Message, "ResultInput", False, Nothing)
        End Try
    End Sub

    Public Event GetMessage(ByVal message As String)
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_BARCORD_MSG Then
            If Not ResultMain.ResltInputOn Then
                ' Starting six seconds in the past lets the first scan pass the check. ts is set
                ' after the dialog closes, so a scan 3 seconds after closing is ignored and one 6
                ' seconds after is handled.
                Static ts As Date = Now.AddSeconds(-6)
                If Now.Subtract(ts).TotalSeconds > 5 Then
                    Try
                        Dim BarWakuBP As String = New String(" "c, 20)    'BP番号
                        ' At most 19 characters are copied; leftover nulls and padding spaces are
                        ' then stripped.
                        GetWindowTextA(Handle.ToInt32, BarWakuBP, BarWakuBP.Length - 1)
                        BarWakuBP = Trim(BarWakuBP.Replace(vbNullChar, ""))
                        RaiseEvent GetMessage(BarWakuBP)

                        Using frmInput As ResultInput = New ResultInput(BarWakuBP)
                            ' The Using block disposes the form whether or not it was shown.
                            If Not frmInput.error_ Then
                                frmInput.ShowDialog()
                            End If
                        End Using
                        ts = Now
                    Catch ex As Exception
                        Common.Log("Barcode input error: " & ex.Message, "ResultInput", False, Nothing)
                    End Try
                End If
            End If
        ElseIf m.Msg = WM_BARCORD_OPEN Then
            ' Dictionary.Add throws if the same WParam arrives twice.
            PGMHwnd.Add(m.WParam.ToInt32, 2)
        Else
            ' Only unhandled messages reach the base Label; the two custom messages stop here.
            MyBase.WndProc(m)
        End If
    End Sub

    Public Sub New()
        Visible = False
        Top = 0
        Left = 0
    End Sub
End Class
