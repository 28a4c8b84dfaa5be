<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultInput
    Inherits EventClassResult.clsResultInput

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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtUmpire2 = New System.Windows.Forms.TextBox()
        Me.txtLine2 = New System.Windows.Forms.TextBox()
        Me.txtLine1 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.panel1.SuspendLayout
        Me.SuspendLayout
        '
        'btnInput
        '
        Me.btnInput.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnInput.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.btnInput.Location = New System.Drawing.Point(284, 12)
        Me.btnInput.Size = New System.Drawing.Size(100, 26)
        Me.btnInput.Text = "保存して戻る"
        '
        'btnClear
        '
        Me.btnClear.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnClear.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.btnClear.Location = New System.Drawing.Point(441, 44)
        '
        'txtUmpire1
        '
        Me.txtUmpire1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtUmpire1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        '
        'btnVoice
        '
        Me.btnVoice.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnVoice.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.btnVoice.Location = New System.Drawing.Point(319, 46)
        '
        'ToolTip1
        '
        Me.ToolTip1.SetToolTip(Me.btnVoice, "音声コマンドで得点を入力します")
        '
        'panel1
        '
        Me.panel1.Controls.Add(Me.Button2)
        Me.panel1.Controls.Add(Me.Button1)
        Me.panel1.Controls.Add(Me.txtLine2)
        Me.panel1.Controls.Add(Me.txtLine1)
        Me.panel1.Controls.Add(Me.Label14)
        Me.panel1.Controls.Add(Me.txtUmpire2)
        Me.panel1.Controls.SetChildIndex(Me.txtUmpire2, 0)
        Me.panel1.Controls.SetChildIndex(Me.Label14, 0)
        Me.panel1.Controls.SetChildIndex(Me.txtLine1, 0)
        Me.panel1.Controls.SetChildIndex(Me.txtLine2, 0)
        Me.panel1.Controls.SetChildIndex(Me.Button1, 0)
        Me.panel1.Controls.SetChildIndex(Me.Button2, 0)
        Me.panel1.Controls.SetChildIndex(Me.lbRight, 0)
        Me.panel1.Controls.SetChildIndex(Me.lbLeft, 0)
        Me.panel1.Controls.SetChildIndex(Me.Label10, 0)
        Me.panel1.Controls.SetChildIndex(Me.txtUmpire1, 0)
        Me.panel1.Controls.SetChildIndex(Me.txtShuttle, 0)
        Me.panel1.Controls.SetChildIndex(Me.txtEnd, 0)
        Me.panel1.Controls.SetChildIndex(Me.txtStart, 0)
        Me.panel1.Controls.SetChildIndex(Me.TextBox3, 0)
        Me.panel1.Controls.SetChildIndex(Me.TextBox2, 0)
        Me.panel1.Controls.SetChildIndex(Me.TextBox1, 0)
        '
        'btnLNextPrint
        '
        Me.btnLNextPrint.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnLNextPrint.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer))
        '
        'btnRNextPrint
        '
        Me.btnRNextPrint.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnRNextPrint.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer))
        '
        'txtUmpire2
        '
        Me.txtUmpire2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtUmpire2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtUmpire2.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtUmpire2.Location = New System.Drawing.Point(416, 178)
        Me.txtUmpire2.MaxLength = 20
        Me.txtUmpire2.Name = "txtUmpire2"
        Me.txtUmpire2.Size = New System.Drawing.Size(154, 19)
        Me.txtUmpire2.TabIndex = 45
        '
        'txtLine2
        '
        Me.txtLine2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtLine2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtLine2.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtLine2.Location = New System.Drawing.Point(416, 258)
        Me.txtLine2.MaxLength = 20
        Me.txtLine2.Name = "txtLine2"
        Me.txtLine2.Size = New System.Drawing.Size(154, 19)
        Me.txtLine2.TabIndex = 48
        '
        'txtLine1
        '
        Me.txtLine1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtLine1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtLine1.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtLine1.Location = New System.Drawing.Point(416, 233)
        Me.txtLine1.MaxLength = 20
        Me.txtLine1.Name = "txtLine1"
        Me.txtLine1.Size = New System.Drawing.Size(154, 19)
        Me.txtLine1.TabIndex = 47
        '
        'Label14
        '
        Me.Label14.AutoSize = true
        Me.Label14.Location = New System.Drawing.Point(405, 213)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 12)
        Me.Label14.TabIndex = 46
        Me.Label14.Text = "線審"
        '
        'Label15
        '
        Me.Label15.AutoSize = true
        Me.Label15.Location = New System.Drawing.Point(162, 153)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(226, 12)
        Me.Label15.TabIndex = 49
        Me.Label15.Text = "得点をクリックで選択、ダブルクリックで結果入力"
        '
        'Button1
        '
        Me.Button1.AutoSize = true
        Me.Button1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(461, 121)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 26)
        Me.Button1.TabIndex = 50
        Me.Button1.Text = "主審をクリア"
        Me.Button1.UseVisualStyleBackColor = false
        '
        'Button2
        '
        Me.Button2.AutoSize = true
        Me.Button2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Button2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.Button2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Location = New System.Drawing.Point(461, 204)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 26)
        Me.Button2.TabIndex = 51
        Me.Button2.Text = "線審をクリア"
        Me.Button2.UseVisualStyleBackColor = false
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Location = New System.Drawing.Point(441, 12)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 26)
        Me.btnCancel.TabIndex = 52
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = false
        '
        'ResultInput
        '
        Me.AcceptButton = Me.btnInput
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 12!)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(621, 503)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label15)
        Me.Name = "ResultInput"
        Me.Controls.SetChildIndex(Me.Label15, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.panel1, 0)
        Me.Controls.SetChildIndex(Me.txtGameNo, 0)
        Me.Controls.SetChildIndex(Me.txtKind, 0)
        Me.Controls.SetChildIndex(Me.btnInput, 0)
        Me.Controls.SetChildIndex(Me.TextBox6, 0)
        Me.Controls.SetChildIndex(Me.TextBox7, 0)
        Me.Controls.SetChildIndex(Me.txtPlayer11, 0)
        Me.Controls.SetChildIndex(Me.txtTeam11, 0)
        Me.Controls.SetChildIndex(Me.txtPlayer21, 0)
        Me.Controls.SetChildIndex(Me.txtTeam21, 0)
        Me.Controls.SetChildIndex(Me.txtPlayer12, 0)
        Me.Controls.SetChildIndex(Me.txtTeam12, 0)
        Me.Controls.SetChildIndex(Me.btnClear, 0)
        Me.Controls.SetChildIndex(Me.txtPlayer22, 0)
        Me.Controls.SetChildIndex(Me.txtTeam22, 0)
        Me.Controls.SetChildIndex(Me.lbScore, 0)
        Me.Controls.SetChildIndex(Me.btnVoice, 0)
        Me.Controls.SetChildIndex(Me.btnLNextPrint, 0)
        Me.Controls.SetChildIndex(Me.btnRNextPrint, 0)
        Me.panel1.ResumeLayout(false)
        Me.panel1.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents txtUmpire2 As System.Windows.Forms.TextBox
    Friend WithEvents txtLine2 As System.Windows.Forms.TextBox
    Friend WithEvents txtLine1 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents btnCancel As Button
End Class
