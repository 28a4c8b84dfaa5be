<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VoiceIcon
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.niMenu = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.cmsMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiControl = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiEnd = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'niMenu
        '
        Me.niMenu.ContextMenuStrip = Me.cmsMain
        Me.niMenu.Icon = My.Resources.Resources.disconnect
        Me.niMenu.Text = "停止中"
        Me.niMenu.Visible = True
        '
        'cmsMain
        '
        Me.cmsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiControl, Me.tsmiSetting, Me.tsmiEnd})
        Me.cmsMain.Name = "ContextMenuStrip1"
        Me.cmsMain.Size = New System.Drawing.Size(133, 70)
        Me.cmsMain.Tag = "2"
        '
        'tsmiControl
        '
        Me.tsmiControl.Name = "tsmiControl"
        Me.tsmiControl.Size = New System.Drawing.Size(132, 22)
        Me.tsmiControl.Text = "開始"
        '
        'tsmiSetting
        '
        Me.tsmiSetting.Name = "tsmiSetting"
        Me.tsmiSetting.Size = New System.Drawing.Size(132, 22)
        Me.tsmiSetting.Text = "音量の設定"
        '
        'tsmiEnd
        '
        Me.tsmiEnd.Name = "tsmiEnd"
        Me.tsmiEnd.Size = New System.Drawing.Size(132, 22)
        Me.tsmiEnd.Text = "終了"
        '
        'VoiceIcon
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(120, 0)
        Me.Name = "VoiceIcon"
        Me.Text = "めざせ！全自動－チャット"
        Me.cmsMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents niMenu As System.Windows.Forms.NotifyIcon
    Friend WithEvents cmsMain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSetting As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmiControl As System.Windows.Forms.ToolStripMenuItem
End Class
