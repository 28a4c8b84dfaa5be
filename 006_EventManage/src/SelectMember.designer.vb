<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectMember
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvMember = New System.Windows.Forms.ListView()
        Me.clmName1 = New System.Windows.Forms.ColumnHeader()
        Me.clmTeam1 = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        '
        'lvMember
        '
        Me.lvMember.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmName1, Me.clmTeam1})
        Me.lvMember.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvMember.FullRowSelect = True
        Me.lvMember.GridLines = True
        Me.lvMember.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvMember.Location = New System.Drawing.Point(0, 0)
        Me.lvMember.MultiSelect = False
        Me.lvMember.Name = "lvMember"
        Me.lvMember.ShowGroups = False
        Me.lvMember.Size = New System.Drawing.Size(416, 262)
        Me.lvMember.TabIndex = 0
        Me.lvMember.UseCompatibleStateImageBehavior = False
        Me.lvMember.View = System.Windows.Forms.View.Details
        '
        'clmName1
        '
        Me.clmName1.Text = "名前"
        '
        'clmTeam1
        '
        Me.clmTeam1.Text = "チーム"
        '
        'SelectMember
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 262)
        Me.Controls.Add(Me.lvMember)
        Me.Name = "SelectMember"
        Me.Text = "出場者選択"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents clmName1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmTeam1 As System.Windows.Forms.ColumnHeader
    Private WithEvents lvMember As System.Windows.Forms.ListView
End Class
