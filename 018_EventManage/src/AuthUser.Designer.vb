<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuthUser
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
        Me.components = New System.ComponentModel.Container()
        Me.txtMail = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbCancel = New System.Windows.Forms.RadioButton()
        Me.rbExtension = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPass = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmbFile = New System.Windows.Forms.ComboBox()
        Me.rbMail = New System.Windows.Forms.RadioButton()
        Me.rbWeb = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtMail
        '
        Me.txtMail.Location = New System.Drawing.Point(120, 19)
        Me.txtMail.Name = "txtMail"
        Me.txtMail.Size = New System.Drawing.Size(216, 19)
        Me.txtMail.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "メールアドレス"
        '
        'btnOk
        '
        Me.btnOk.AutoSize = True
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOk.Location = New System.Drawing.Point(27, 234)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(79, 24)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "認証"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.AutoSize = True
        Me.GroupBox2.Controls.Add(Me.rbCancel)
        Me.GroupBox2.Controls.Add(Me.rbExtension)
        Me.GroupBox2.Location = New System.Drawing.Point(254, 86)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(129, 94)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "認証更新／取消"
        Me.GroupBox2.Visible = False
        '
        'rbCancel
        '
        Me.rbCancel.AutoSize = True
        Me.rbCancel.Location = New System.Drawing.Point(15, 57)
        Me.rbCancel.Name = "rbCancel"
        Me.rbCancel.Size = New System.Drawing.Size(80, 16)
        Me.rbCancel.TabIndex = 8
        Me.rbCancel.TabStop = True
        Me.rbCancel.Text = "解除を取消"
        Me.ToolTip1.SetToolTip(Me.rbCancel, "認証を解除し、他のＰＣで認証できるようにします")
        Me.rbCancel.UseVisualStyleBackColor = True
        '
        'rbExtension
        '
        Me.rbExtension.AutoSize = True
        Me.rbExtension.Location = New System.Drawing.Point(15, 26)
        Me.rbExtension.Name = "rbExtension"
        Me.rbExtension.Size = New System.Drawing.Size(80, 16)
        Me.rbExtension.TabIndex = 7
        Me.rbExtension.TabStop = True
        Me.rbExtension.Text = "期間を更新"
        Me.ToolTip1.SetToolTip(Me.rbExtension, "認証期間を更新（延長）します")
        Me.rbExtension.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "パスワード"
        '
        'txtPass
        '
        Me.txtPass.Location = New System.Drawing.Point(120, 49)
        Me.txtPass.Name = "txtPass"
        Me.txtPass.Size = New System.Drawing.Size(216, 19)
        Me.txtPass.TabIndex = 1
        '
        'GroupBox3
        '
        Me.GroupBox3.AutoSize = True
        Me.GroupBox3.Controls.Add(Me.cmbFile)
        Me.GroupBox3.Controls.Add(Me.rbMail)
        Me.GroupBox3.Controls.Add(Me.rbWeb)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 86)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(211, 133)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "認証方式"
        '
        'cmbFile
        '
        Me.cmbFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFile.FormattingEnabled = True
        Me.cmbFile.Items.AddRange(New Object() {"送信ファイル作成", "認証ファイル取込"})
        Me.cmbFile.Location = New System.Drawing.Point(29, 95)
        Me.cmbFile.Name = "cmbFile"
        Me.cmbFile.Size = New System.Drawing.Size(129, 20)
        Me.cmbFile.TabIndex = 6
        '
        'rbMail
        '
        Me.rbMail.AutoSize = True
        Me.rbMail.Location = New System.Drawing.Point(15, 64)
        Me.rbMail.Name = "rbMail"
        Me.rbMail.Size = New System.Drawing.Size(75, 16)
        Me.rbMail.TabIndex = 5
        Me.rbMail.Text = "メール認証"
        Me.ToolTip1.SetToolTip(Me.rbMail, "認証情報をメールでやり取りして認証します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "インターネットに接続できない時はメール認証を使用してください")
        Me.rbMail.UseVisualStyleBackColor = True
        '
        'rbWeb
        '
        Me.rbWeb.AutoSize = True
        Me.rbWeb.Location = New System.Drawing.Point(15, 32)
        Me.rbWeb.Name = "rbWeb"
        Me.rbWeb.Size = New System.Drawing.Size(77, 16)
        Me.rbWeb.TabIndex = 4
        Me.rbWeb.TabStop = True
        Me.rbWeb.Text = "ＷＥＢ認証"
        Me.ToolTip1.SetToolTip(Me.rbWeb, "インターネットにアクセスして認証します")
        Me.rbWeb.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.AutoSize = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Location = New System.Drawing.Point(174, 234)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(79, 24)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'AuthUser
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(419, 269)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.txtPass)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtMail)
        Me.Name = "AuthUser"
        Me.Text = "制限解除"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtMail As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbExtension As System.Windows.Forms.RadioButton
    Friend WithEvents rbCancel As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPass As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbMail As System.Windows.Forms.RadioButton
    Friend WithEvents rbWeb As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmbFile As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
