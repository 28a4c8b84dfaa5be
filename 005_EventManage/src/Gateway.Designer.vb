<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Gateway
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If tcUdp IsNot Nothing Then
                tcUdp.Close()
            End If
            If disposing AndAlso (components IsNot Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナに必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナに必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Gateway))
        Me.niMenu = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.cmsMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiManage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiEnd = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'niMenu
        '
        Me.niMenu.ContextMenuStrip = Me.cmsMain
        Me.niMenu.Icon = CType(resources.GetObject("niMenu.Icon"), System.Drawing.Icon)
        Me.niMenu.Text = "めざせ全自動！端末管理画面"
        Me.niMenu.Visible = True
        '
        'cmsMain
        '
        Me.cmsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiManage, Me.tsmiEnd})
        Me.cmsMain.Name = "ContextMenuStrip1"
        Me.cmsMain.Size = New System.Drawing.Size(125, 48)
        '
        'tsmiManage
        '
        Me.tsmiManage.Name = "tsmiManage"
        Me.tsmiManage.Size = New System.Drawing.Size(124, 22)
        Me.tsmiManage.Text = "管理画面"
        Me.tsmiManage.Visible = False
        '
        'tsmiEnd
        '
        Me.tsmiEnd.Name = "tsmiEnd"
        Me.tsmiEnd.Size = New System.Drawing.Size(124, 22)
        Me.tsmiEnd.Text = "終了"
        Me.tsmiEnd.Visible = False
        '
        'Gateway
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(116, 0)
        Me.Name = "Gateway"
        Me.Text = Me.niMenu.Text
        Me.cmsMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents niMenu As System.Windows.Forms.NotifyIcon
    Friend WithEvents cmsMain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiManage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiEnd As System.Windows.Forms.ToolStripMenuItem

End Class
