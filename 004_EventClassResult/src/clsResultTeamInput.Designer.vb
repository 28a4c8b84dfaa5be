<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsResultTeamInput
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtUmpire = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnScore = New System.Windows.Forms.Button()
        Me.lbTeam1 = New System.Windows.Forms.Label()
        Me.lbTeam2 = New System.Windows.Forms.Label()
        Me.lblNo1 = New System.Windows.Forms.Label()
        Me.lblName1 = New System.Windows.Forms.Label()
        Me.lblName2 = New System.Windows.Forms.Label()
        Me.lblNo2 = New System.Windows.Forms.Label()
        Me.lblPoint = New System.Windows.Forms.Label()
        Me.lblPointL = New System.Windows.Forms.Label()
        Me.lblPointR = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblLMC = New System.Windows.Forms.Label()
        Me.lblRMC = New System.Windows.Forms.Label()
        Me.btnTaisen = New System.Windows.Forms.Button()
        Me.btnForceClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Location = New System.Drawing.Point(29, 194)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(529, 105)
        Me.Panel1.TabIndex = 0
        '
        'txtUmpire
        '
        Me.txtUmpire.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtUmpire.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtUmpire.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtUmpire.Location = New System.Drawing.Point(404, 97)
        Me.txtUmpire.MaxLength = 20
        Me.txtUmpire.Name = "txtUmpire"
        Me.txtUmpire.Size = New System.Drawing.Size(154, 19)
        Me.txtUmpire.TabIndex = 46
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(402, 80)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 12)
        Me.Label13.TabIndex = 45
        Me.Label13.Text = "審判"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Location = New System.Drawing.Point(29, 19)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(100, 26)
        Me.btnClose.TabIndex = 47
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(308, 12)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "１．番号を入力するか名前をクリックして対戦者を設定してください"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(222, 12)
        Me.Label2.TabIndex = 49
        Me.Label2.Text = "３．点数欄をクリックして結果を入力してください"
        '
        'btnScore
        '
        Me.btnScore.AutoSize = True
        Me.btnScore.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnScore.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnScore.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnScore.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnScore.Location = New System.Drawing.Point(283, 19)
        Me.btnScore.Name = "btnScore"
        Me.btnScore.Size = New System.Drawing.Size(100, 26)
        Me.btnScore.TabIndex = 52
        Me.btnScore.Text = "スコアシート印刷"
        Me.btnScore.UseVisualStyleBackColor = False
        '
        'lbTeam1
        '
        Me.lbTeam1.AutoSize = True
        Me.lbTeam1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbTeam1.Location = New System.Drawing.Point(34, 142)
        Me.lbTeam1.Name = "lbTeam1"
        Me.lbTeam1.Size = New System.Drawing.Size(59, 12)
        Me.lbTeam1.TabIndex = 53
        Me.lbTeam1.Text = "チーム名１"
        '
        'lbTeam2
        '
        Me.lbTeam2.AutoSize = True
        Me.lbTeam2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbTeam2.Location = New System.Drawing.Point(371, 142)
        Me.lbTeam2.Name = "lbTeam2"
        Me.lbTeam2.Size = New System.Drawing.Size(57, 12)
        Me.lbTeam2.TabIndex = 54
        Me.lbTeam2.Text = "チーム名2"
        '
        'lblNo1
        '
        Me.lblNo1.AutoSize = True
        Me.lblNo1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNo1.Location = New System.Drawing.Point(37, 163)
        Me.lblNo1.Name = "lblNo1"
        Me.lblNo1.Size = New System.Drawing.Size(29, 12)
        Me.lblNo1.TabIndex = 55
        Me.lblNo1.Text = "番号"
        '
        'lblName1
        '
        Me.lblName1.AutoSize = True
        Me.lblName1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName1.Location = New System.Drawing.Point(100, 163)
        Me.lblName1.Name = "lblName1"
        Me.lblName1.Size = New System.Drawing.Size(29, 12)
        Me.lblName1.TabIndex = 56
        Me.lblName1.Text = "名前"
        '
        'lblName2
        '
        Me.lblName2.AutoSize = True
        Me.lblName2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName2.Location = New System.Drawing.Point(433, 163)
        Me.lblName2.Name = "lblName2"
        Me.lblName2.Size = New System.Drawing.Size(29, 12)
        Me.lblName2.TabIndex = 58
        Me.lblName2.Text = "名前"
        '
        'lblNo2
        '
        Me.lblNo2.AutoSize = True
        Me.lblNo2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNo2.Location = New System.Drawing.Point(371, 163)
        Me.lblNo2.Name = "lblNo2"
        Me.lblNo2.Size = New System.Drawing.Size(29, 12)
        Me.lblNo2.TabIndex = 57
        Me.lblNo2.Text = "番号"
        '
        'lblPoint
        '
        Me.lblPoint.AutoSize = True
        Me.lblPoint.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPoint.Location = New System.Drawing.Point(228, 163)
        Me.lblPoint.Name = "lblPoint"
        Me.lblPoint.Size = New System.Drawing.Size(29, 12)
        Me.lblPoint.TabIndex = 59
        Me.lblPoint.Text = "点数"
        '
        'lblPointL
        '
        Me.lblPointL.BackColor = System.Drawing.Color.Aqua
        Me.lblPointL.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPointL.Location = New System.Drawing.Point(160, 149)
        Me.lblPointL.Name = "lblPointL"
        Me.lblPointL.Size = New System.Drawing.Size(29, 12)
        Me.lblPointL.TabIndex = 60
        Me.lblPointL.Text = "0"
        Me.lblPointL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPointR
        '
        Me.lblPointR.BackColor = System.Drawing.Color.Aqua
        Me.lblPointR.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPointR.Location = New System.Drawing.Point(301, 149)
        Me.lblPointR.Name = "lblPointR"
        Me.lblPointR.Size = New System.Drawing.Size(29, 12)
        Me.lblPointR.TabIndex = 61
        Me.lblPointR.Text = "0"
        Me.lblPointR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(27, 99)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(347, 12)
        Me.Label3.TabIndex = 62
        Me.Label3.Text = "２．スコアシートを個別に印刷する場合は各結果入力から印刷してください"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(43, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(211, 12)
        Me.Label4.TabIndex = 63
        Me.Label4.Text = "番号は入力後リターンを押すと次に進みます"
        '
        'lblLMC
        '
        Me.lblLMC.AutoSize = True
        Me.lblLMC.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLMC.Location = New System.Drawing.Point(144, 163)
        Me.lblLMC.Name = "lblLMC"
        Me.lblLMC.Size = New System.Drawing.Size(22, 12)
        Me.lblLMC.TabIndex = 64
        Me.lblLMC.Text = "MC"
        '
        'lblRMC
        '
        Me.lblRMC.AutoSize = True
        Me.lblRMC.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRMC.Location = New System.Drawing.Point(514, 163)
        Me.lblRMC.Name = "lblRMC"
        Me.lblRMC.Size = New System.Drawing.Size(22, 12)
        Me.lblRMC.TabIndex = 65
        Me.lblRMC.Text = "MC"
        '
        'btnTaisen
        '
        Me.btnTaisen.AutoSize = True
        Me.btnTaisen.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnTaisen.Enabled = False
        Me.btnTaisen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnTaisen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnTaisen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTaisen.Location = New System.Drawing.Point(417, 19)
        Me.btnTaisen.Name = "btnTaisen"
        Me.btnTaisen.Size = New System.Drawing.Size(83, 26)
        Me.btnTaisen.TabIndex = 66
        Me.btnTaisen.Text = "対戦表"
        Me.btnTaisen.UseVisualStyleBackColor = False
        Me.btnTaisen.Visible = False
        '
        'btnForceClose
        '
        Me.btnForceClose.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnForceClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnForceClose.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnForceClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnForceClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnForceClose.Location = New System.Drawing.Point(154, 19)
        Me.btnForceClose.Name = "btnForceClose"
        Me.btnForceClose.Size = New System.Drawing.Size(100, 26)
        Me.btnForceClose.TabIndex = 67
        Me.btnForceClose.TabStop = False
        Me.btnForceClose.Text = "打ち切り"
        Me.btnForceClose.UseVisualStyleBackColor = False
        '
        'clsResultTeamInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(585, 497)
        Me.Controls.Add(Me.btnForceClose)
        Me.Controls.Add(Me.btnTaisen)
        Me.Controls.Add(Me.lblRMC)
        Me.Controls.Add(Me.lblLMC)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblPointR)
        Me.Controls.Add(Me.lblPointL)
        Me.Controls.Add(Me.lblPoint)
        Me.Controls.Add(Me.lblName2)
        Me.Controls.Add(Me.lblNo2)
        Me.Controls.Add(Me.lblName1)
        Me.Controls.Add(Me.lblNo1)
        Me.Controls.Add(Me.lbTeam2)
        Me.Controls.Add(Me.lbTeam1)
        Me.Controls.Add(Me.btnScore)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.txtUmpire)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "clsResultTeamInput"
        Me.Text = "団体戦結果入力"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblNo1 As System.Windows.Forms.Label
    Friend WithEvents lblName1 As System.Windows.Forms.Label
    Friend WithEvents lblName2 As System.Windows.Forms.Label
    Friend WithEvents lblNo2 As System.Windows.Forms.Label
    Friend WithEvents lblPoint As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Protected WithEvents btnClose As System.Windows.Forms.Button
    Protected WithEvents btnScore As System.Windows.Forms.Button
    Protected WithEvents txtUmpire As System.Windows.Forms.TextBox
    Protected WithEvents lblPointL As System.Windows.Forms.Label
    Protected WithEvents lblPointR As System.Windows.Forms.Label
    Protected WithEvents lbTeam1 As System.Windows.Forms.Label
    Protected WithEvents lbTeam2 As System.Windows.Forms.Label
    Protected WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblLMC As System.Windows.Forms.Label
    Friend WithEvents lblRMC As System.Windows.Forms.Label
    Protected WithEvents btnTaisen As Button
    Protected WithEvents btnForceClose As Button
End Class
