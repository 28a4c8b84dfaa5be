<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DropOutInput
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
        Me.lbLeft = New System.Windows.Forms.Label()
        Me.lbRight = New System.Windows.Forms.Label()
        Me.txtLeft = New EventManage.NumericTextBox()
        Me.txtRight = New EventManage.NumericTextBox()
        Me.lbDropL = New System.Windows.Forms.Label()
        Me.lbDropR = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lbLeft
        '
        Me.lbLeft.AutoSize = True
        Me.lbLeft.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbLeft.Location = New System.Drawing.Point(28, 68)
        Me.lbLeft.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbLeft.Name = "lbLeft"
        Me.lbLeft.Size = New System.Drawing.Size(0, 12)
        Me.lbLeft.TabIndex = 1
        '
        'lbRight
        '
        Me.lbRight.AutoSize = True
        Me.lbRight.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbRight.Location = New System.Drawing.Point(227, 68)
        Me.lbRight.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbRight.Name = "lbRight"
        Me.lbRight.Size = New System.Drawing.Size(0, 12)
        Me.lbRight.TabIndex = 2
        '
        'txtLeft
        '
        Me.txtLeft.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtLeft.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtLeft.Location = New System.Drawing.Point(30, 115)
        Me.txtLeft.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtLeft.MaxLength = 2
        Me.txtLeft.MinusInput = False
        Me.txtLeft.Name = "txtLeft"
        Me.txtLeft.Size = New System.Drawing.Size(27, 19)
        Me.txtLeft.TabIndex = 1
        '
        'txtRight
        '
        Me.txtRight.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRight.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtRight.Location = New System.Drawing.Point(229, 115)
        Me.txtRight.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtRight.MaxLength = 2
        Me.txtRight.MinusInput = False
        Me.txtRight.Name = "txtRight"
        Me.txtRight.Size = New System.Drawing.Size(29, 19)
        Me.txtRight.TabIndex = 2
        '
        'lbDropL
        '
        Me.lbDropL.AutoSize = True
        Me.lbDropL.ForeColor = System.Drawing.Color.Red
        Me.lbDropL.Location = New System.Drawing.Point(28, 44)
        Me.lbDropL.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbDropL.Name = "lbDropL"
        Me.lbDropL.Size = New System.Drawing.Size(31, 12)
        Me.lbDropL.TabIndex = 5
        Me.lbDropL.Text = "棄権"
        Me.lbDropL.Visible = False
        '
        'lbDropR
        '
        Me.lbDropR.AutoSize = True
        Me.lbDropR.ForeColor = System.Drawing.Color.Red
        Me.lbDropR.Location = New System.Drawing.Point(227, 44)
        Me.lbDropR.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbDropR.Name = "lbDropR"
        Me.lbDropR.Size = New System.Drawing.Size(31, 12)
        Me.lbDropR.TabIndex = 6
        Me.lbDropR.Text = "棄権"
        Me.lbDropR.Visible = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.AutoSize = True
        Me.btnOK.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnOK.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Location = New System.Drawing.Point(166, 162)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(60, 26)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.AutoSize = True
        Me.btnCancel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Location = New System.Drawing.Point(252, 162)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(83, 26)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(19, 17)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(190, 12)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "点数を指定する場合は入力してください"
        '
        'DropOutInput
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(354, 202)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lbDropR)
        Me.Controls.Add(Me.lbDropL)
        Me.Controls.Add(Me.txtRight)
        Me.Controls.Add(Me.txtLeft)
        Me.Controls.Add(Me.lbRight)
        Me.Controls.Add(Me.lbLeft)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DropOutInput"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "棄権詳細入力"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbLeft As System.Windows.Forms.Label
    Friend WithEvents lbRight As System.Windows.Forms.Label
    Friend WithEvents txtLeft As EventManage.NumericTextBox
    Friend WithEvents txtRight As EventManage.NumericTextBox
    Friend WithEvents lbDropL As System.Windows.Forms.Label
    Friend WithEvents lbDropR As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
