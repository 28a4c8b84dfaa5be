<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsOnGameQry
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
        Me.lvQry = New System.Windows.Forms.ListView()
        Me.clmName1 = New System.Windows.Forms.ColumnHeader()
        Me.clmGameNo = New System.Windows.Forms.ColumnHeader()
        Me.clmCourt = New System.Windows.Forms.ColumnHeader()
        Me.clmStatus = New System.Windows.Forms.ColumnHeader()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPlayer = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lvQry
        '
        Me.lvQry.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvQry.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmName1, Me.clmGameNo, Me.clmCourt, Me.clmStatus})
        Me.lvQry.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lvQry.GridLines = True
        Me.lvQry.Location = New System.Drawing.Point(0, 27)
        Me.lvQry.MultiSelect = False
        Me.lvQry.Name = "lvQry"
        Me.lvQry.Size = New System.Drawing.Size(407, 302)
        Me.lvQry.TabIndex = 2
        Me.lvQry.UseCompatibleStateImageBehavior = False
        Me.lvQry.View = System.Windows.Forms.View.Details
        '
        'clmName1
        '
        Me.clmName1.Text = "名前"
        Me.clmName1.Width = 141
        '
        'clmGameNo
        '
        Me.clmGameNo.Text = "試合番号"
        '
        'clmCourt
        '
        Me.clmCourt.Text = "コート"
        '
        'clmStatus
        '
        Me.clmStatus.Text = "状況"
        Me.clmStatus.Width = 84
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "選手検索"
        '
        'txtPlayer
        '
        Me.txtPlayer.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtPlayer.Location = New System.Drawing.Point(83, 2)
        Me.txtPlayer.Name = "txtPlayer"
        Me.txtPlayer.Size = New System.Drawing.Size(130, 19)
        Me.txtPlayer.TabIndex = 0
        '
        'clsOnGameQry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(407, 329)
        Me.Controls.Add(Me.txtPlayer)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lvQry)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "clsOnGameQry"
        Me.Text = "試合中選手一覧"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents clmName1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmCourt As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmGameNo As System.Windows.Forms.ColumnHeader
    Protected WithEvents lvQry As System.Windows.Forms.ListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPlayer As System.Windows.Forms.TextBox
End Class
