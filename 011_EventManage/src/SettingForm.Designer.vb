<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pbLevel = New System.Windows.Forms.ProgressBar()
        Me.lblLevel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nudVolume = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.nudOntime = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.nudOfftime = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.nudVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudOntime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudOfftime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "マイクの音量"
        '
        'pbLevel
        '
        Me.pbLevel.Location = New System.Drawing.Point(140, 12)
        Me.pbLevel.Name = "pbLevel"
        Me.pbLevel.Size = New System.Drawing.Size(160, 18)
        '
        'lblLevel
        '
        Me.lblLevel.AutoSize = True
        Me.lblLevel.Location = New System.Drawing.Point(306, 15)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.Text = "0 dB"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "通話する音量(dB)"
        '
        'nudVolume
        '
        Me.nudVolume.Location = New System.Drawing.Point(140, 44)
        Me.nudVolume.Name = "nudVolume"
        Me.nudVolume.Size = New System.Drawing.Size(60, 19)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "開始までの時間(秒)"
        '
        'nudOntime
        '
        Me.nudOntime.Location = New System.Drawing.Point(140, 72)
        Me.nudOntime.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nudOntime.Name = "nudOntime"
        Me.nudOntime.Size = New System.Drawing.Size(60, 19)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 103)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "終了までの時間(秒)"
        '
        'nudOfftime
        '
        Me.nudOfftime.Location = New System.Drawing.Point(140, 100)
        Me.nudOfftime.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nudOfftime.Name = "nudOfftime"
        Me.nudOfftime.Size = New System.Drawing.Size(60, 19)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 130)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "時間を0にすると音量による通話の開始・終了はしません"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(144, 156)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(225, 156)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "キャンセル"
        '
        'SettingForm
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(360, 191)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.pbLevel, Me.lblLevel, Me.Label2, Me.nudVolume,
            Me.Label3, Me.nudOntime, Me.Label4, Me.nudOfftime, Me.Label5, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SettingForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "音量の設定"
        CType(Me.nudVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudOntime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudOfftime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pbLevel As System.Windows.Forms.ProgressBar
    Friend WithEvents lblLevel As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nudVolume As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nudOntime As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents nudOfftime As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
