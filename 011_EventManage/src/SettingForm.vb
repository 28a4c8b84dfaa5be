''' <summary>
''' 音量の設定: shows the microphone's level while open and sets the level and the seconds that start
''' and end a call by voice (setting.VoiceChat_*, main.cfg).
''' </summary>
Public Class SettingForm
    Private WithEvents chat As VoiceChat

    Public Sub New(ByVal chat As VoiceChat)
        InitializeComponent()
        Me.chat = chat
        nudVolume.Value = Math.Max(nudVolume.Minimum, Math.Min(nudVolume.Maximum, Common.setting.VoiceChat_Volume))
        nudOntime.Value = Math.Max(nudOntime.Minimum, Math.Min(nudOntime.Maximum, Common.setting.VoiceChat_Ontime))
        nudOfftime.Value = Math.Max(nudOfftime.Minimum, Math.Min(nudOfftime.Maximum, Common.setting.VoiceChat_Offtime))
        chat.AddVolumeGetHandler(True)
    End Sub

    Private Sub chat_VolumeGet(ByVal Record As Boolean, ByVal decibel As Double) Handles chat.VolumeGet
        ' Only the microphone is shown. Silence gives -Infinity, shown as 0.
        If Not Record Then Return
        Dim db As Integer = CInt(If(Double.IsNaN(decibel), 0, Math.Max(0, Math.Min(pbLevel.Maximum, decibel))))
        pbLevel.Value = db
        lblLevel.Text = db.ToString & " dB"
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Common.setting.VoiceChat_Volume = Number(nudVolume)
        Common.setting.VoiceChat_Ontime = Number(nudOntime)
        Common.setting.VoiceChat_Offtime = Number(nudOfftime)
        Common.SetConfig()
        chat.UpdateNoticeLevel()
        Close()
    End Sub

    Private Function Number(ByVal box As NumericUpDown) As Integer
        ' The typed text counts even where the box has not yet taken it as its value (Mono does so
        ' only when the focus leaves it).
        Return CInt(Math.Max(box.Minimum, Math.Min(box.Maximum, CDec(Val(box.Text)))))
    End Function

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub SettingForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        chat.AddVolumeGetHandler(False)
    End Sub
End Class
