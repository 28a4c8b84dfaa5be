Imports System.Web
Imports System.Management
Imports System.Net
Imports System.IO

Public Class AuthUser
    Dim client As WebClient
    Dim onAuth As Form = Nothing
    Dim onSend As Boolean = False

    Private Sub AuthUser_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetControlFont(Me, Nothing)
        rbWeb.Checked = True
        rbExtension.Checked = True
        If IO.File.Exists(ConfigDir + "\pass.cfg") Then
            Dim sr As StreamReader = Nothing
            Try
                sr = New IO.StreamReader(ConfigDir + "\pass.cfg", ste)
                While sr.EndOfStream = False
                    Dim tmp() As String = sr.ReadLine().Split("="c)
                    If tmp.Length = 2 Then
                        If tmp(0) = "mail" Then
                            txtMail.Text = tmp(1)
                        End If
                        If tmp(0) = "pass" Then
                            txtPass.Text = tmp(1)
                        End If
                        If tmp(0) = "temp" Then
                            onSend = True
                        End If
                    End If
                End While
            Catch ex As Exception
                Log("Read: " + ex.Message, "パスワードファイル", True, ex)
            End Try
            If sr IsNot Nothing Then
                sr.Close()
            End If
        Else
            cmbFile.Enabled = False
        End If
        cmbFile.SelectedIndex = 0
    End Sub

    Private Sub rbWeb_CheckedChanged(sender As Object, e As EventArgs) Handles rbWeb.CheckedChanged, rbMail.CheckedChanged
        Dim ok = onSend AndAlso rbMail.Checked()
        If Not ok Then
            cmbFile.SelectedIndex = 0
        End If
        cmbFile.Enabled = ok
        GroupBox2.Visible = (cmbFile.SelectedIndex = 0) AndAlso (Not setting.InTrial OrElse onSend)
    End Sub

    Private Sub cmbFile_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFile.SelectedIndexChanged
        GroupBox2.Visible = cmbFile.SelectedIndex = 0 AndAlso (Not setting.InTrial OrElse onSend)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        If client IsNot Nothing Then
            client.CancelAsync()
        End If
        Close()
    End Sub


    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim errorMsg As String = ""
        Dim sw As StreamWriter = Nothing
        If txtMail.Text.Trim() = "" OrElse txtPass.Text.Trim() = "" Then
            MsgBox("メールアドレスとパスワードを入力してください", MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End If
        If rbCancel.Checked AndAlso MsgBox("制限の解除を取り消すとめざせ！全自動の機能に制限が付きます。" + ControlChars.NewLine +
                                    "処理を進めてもよろしいですか？", MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.No Then
            Exit Sub
        End If
        Dim pcinfo As String = ""
        Dim pcid As String = ""
        Try
            Dim mo As New ManagementObjectSearcher
            mo.Query.QueryString = "SELECT * FROM win32_computersystem"
            Dim machine As ManagementObject = mo.Get().Cast(Of Object)().First()
            pcinfo = machine("Manufacturer").ToString() + " " + machine("Model").ToString()
            mo.Query.QueryString = "SELECT * FROM SoftwareLicensingService"
            machine = mo.Get().Cast(Of Object)().First()
            pcid = machine("OA3xOriginalProductKey").ToString()
        Catch ex As NotImplementedException
            ' Mono has no WMI: the request is sent without the PC's maker, model and key.
        End Try
        Dim send As String = "type=" & IIf(rbExtension.Checked, "a", "d") &
                                            "&mail=" & txtMail.Text &
                                            "&pass=" & txtPass.Text &
                                            "&pcid=" & pcid &
                                            "&info=" & HttpUtility.UrlEncode(pcinfo) &
                                            "&ver=" & SystemVersion.ToString()
        If rbWeb.Checked Then
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
            client = New WebClient() With {
                .Encoding = System.Text.Encoding.UTF8
            }
            AddHandler client.DownloadStringCompleted, AddressOf client_DownloadStringCompleted
            onAuth = MessageDialog.Show(Me, "認証中です...")
            ' The server address is the AuthServer setting of the program's .config file.
            client.DownloadStringAsync(New Uri(System.Configuration.ConfigurationManager.AppSettings("AuthServer") + "?" + send))
        ElseIf cmbFile.SelectedIndex = 0 Then
            Dim sendPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) + "\send.ath"
            Try
                sw = New StreamWriter(sendPath, False, ste)
                sw.Write(Convert.ToBase64String(ste.GetBytes(send)))
                MsgBox("デスクトップに作成されたファイル(send.ath)をメールで送ってください", MsgBoxStyle.Information, Me.Text)
            Catch ex As Exception
                errorMsg = "送信するファイルを作成できませんでした" + ControlChars.NewLine + ex.Message
            End Try
            If sw IsNot Nothing Then
                sw.Close()
            End If
            If rbCancel.Checked Then
                setting.CheckTrial("")
            End If
            onSend = True
        ElseIf cmbFile.SelectedIndex = 1 Then
            Dim sdlg As New OpenFileDialog With {
                .Title = "メールで送られてきた認証ファイルを選択してください",
                .Filter = "認証ファイル|*.ath",
                .DefaultExt = "ath",
                .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            }
            If sdlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            Dim data As String = ""
            Dim sr As StreamReader = Nothing
            Try
                sr = New StreamReader(sdlg.FileName, ste)
                data = sr.ReadToEnd()
            Catch ex As Exception
                errorMsg = "認証ファイルを読み込めませんでした" + ControlChars.NewLine + ex.Message
            End Try
            If sr IsNot Nothing Then
                sr.Close()
            End If
            If errorMsg = "" Then
                If data = "Eteled" Then
                    Try
                        IO.File.Delete(ConfigDir + "\pass.cfg")
                    Catch
                    End Try
                    MsgBox("このＰＣの認証を取り消しました", MsgBoxStyle.Information, Me.Text)
                    Me.Close()
                    Exit Sub
                Else
                    If setting.CheckTrial(data) Then
                        onSend = False
                        MsgBox("認証が完了しました" + ControlChars.NewLine + setting.UserLimitDate + "まで制限なしでご利用いただけます",
                               MsgBoxStyle.Information, Me.Text)
                    Else
                        errorMsg = "認証ファイルの形式が間違っています"
                    End If
                End If
            End If
        End If
        Try
            sw = New StreamWriter(ConfigDir + "\pass.cfg", False, ste)
            sw.WriteLine("mail=" + txtMail.Text)
            sw.WriteLine("pass=" + txtPass.Text)
            If rbMail.Checked AndAlso onSend Then
                sw.WriteLine("temp=1")
            End If
        Catch ex As Exception
            Log("Write: " + ex.Message, "パスワードファイル", True, ex)
        End Try
        If sw IsNot Nothing Then
            sw.Close()
        End If
        If errorMsg <> "" Then
            MsgBox(errorMsg, MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End If
        If rbMail.Checked Then
            Me.Close()
        End If
    End Sub

    Private Sub client_DownloadStringCompleted(sender As Object, e As DownloadStringCompletedEventArgs)
        Dim errorMsg As String = ""
        client = Nothing
        If e.Cancelled = False AndAlso e.Error Is Nothing Then
            Dim msg() As String = e.Result.Split(vbLf)
            Dim infoMsg As String = ""
            If msg.Length < 2 Then
                errorMsg = "認証に失敗しました"
            ElseIf msg(0) = "OK" Then
                If msg(1) = "" Then
                    Try
                        IO.File.Delete(ConfigDir + "\pass.cfg")
                    Catch
                    End Try
                    setting.CheckTrial("")
                    infoMsg = "このＰＣの認証を取り消しました"
                Else
                    If setting.CheckTrial(msg(1)) Then
                        infoMsg = "認証が完了しました" + ControlChars.NewLine + setting.UserLimitDate + "まで制限なしでご利用いただけます"
                    Else
                        errorMsg = "認証サーバーから受信したデータが正しくありません"
                        Log("Receive Data error: " + e.Result, Me.Text, False, Nothing)
                    End If
                End If
                If errorMsg = "" Then
                    onAuth.Close()
                    MsgBox(infoMsg, MsgBoxStyle.Information, Me.Text)
                    Me.Close()
                    Exit Sub
                End If
            ElseIf msg(1) = "0" Then
                errorMsg = "認証サーバーへ送信したデータが正しくありません"
                Dim sendData As String = ""
                For Each key As String In DirectCast(sender, WebClient).QueryString.AllKeys()
                    sendData += key + "=" + DirectCast(sender, WebClient).QueryString.Item(key) + "&"
                Next
                Log("Send Data error: " + sendData, Me.Text, False, Nothing)
            ElseIf msg(1) = "1" OrElse msg(1) = "2" Then
                errorMsg = IIf(msg(1) = "1", "メールアドレスが登録されていません", "パスワードが間違っています")
            ElseIf msg(1) = "3" Then
                errorMsg = "ＰＣの認証台数が最大です" + ControlChars.NewLine + "他のＰＣで認証を取り消してから再度認証してください"
            End If
        ElseIf e.Error IsNot Nothing Then
            errorMsg = "認証中にエラーが発生しました"
            Log("DownloadStringCompleted: " + e.Error.Message, Me.Text, False, e.Error)
        End If
        onAuth.Close()
        If errorMsg <> "" Then
            MsgBox(errorMsg, MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End If
    End Sub
End Class
