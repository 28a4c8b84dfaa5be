<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AutoCond
    Inherits System.Windows.Forms.Form

    'Form 処理をクリーンアップするために dispose をオーバーライドします。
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.dgvCourt = New System.Windows.Forms.DataGridView()
        Me.lstPrior = New System.Windows.Forms.ListBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rbC1 = New System.Windows.Forms.RadioButton()
        Me.rbCS = New System.Windows.Forms.RadioButton()
        Me.rbTime = New System.Windows.Forms.RadioButton()
        Me.lstKind = New System.Windows.Forms.ListBox()
        Me.lstKind2 = New System.Windows.Forms.ListBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.btnL = New System.Windows.Forms.Button()
        Me.btnR = New System.Windows.Forms.Button()
        Me.btnU = New System.Windows.Forms.Button()
        Me.btnD = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rb5decideL = New System.Windows.Forms.RadioButton()
        Me.rb5decide2 = New System.Windows.Forms.RadioButton()
        Me.rb5game = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        CType(Me.dgvCourt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.lstKind2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.AutoSize = True
        Me.btnCancel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Location = New System.Drawing.Point(180, 584)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(87, 32)
        Me.btnCancel.TabIndex = 29
        Me.btnCancel.Text = "取消"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOK.AutoSize = True
        Me.btnOK.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Location = New System.Drawing.Point(37, 584)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(65, 32)
        Me.btnOK.TabIndex = 30
        Me.btnOK.Text = "ＯＫ"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'dgvCourt
        '
        Me.dgvCourt.AllowUserToAddRows = False
        Me.dgvCourt.AllowUserToDeleteRows = False
        Me.dgvCourt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvCourt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCourt.Location = New System.Drawing.Point(15, 48)
        Me.dgvCourt.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvCourt.Name = "dgvCourt"
        Me.dgvCourt.RowHeadersVisible = False
        Me.dgvCourt.RowTemplate.Height = 21
        Me.dgvCourt.Size = New System.Drawing.Size(371, 61)
        Me.dgvCourt.TabIndex = 32
        '
        'lstPrior
        '
        Me.lstPrior.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstPrior.FormattingEnabled = True
        Me.lstPrior.ItemHeight = 15
        Me.lstPrior.Location = New System.Drawing.Point(15, 29)
        Me.lstPrior.Margin = New System.Windows.Forms.Padding(4)
        Me.lstPrior.Name = "lstPrior"
        Me.lstPrior.Size = New System.Drawing.Size(132, 79)
        Me.lstPrior.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.lstPrior, "右にある矢印で優先順位を変更します")
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.rbC1)
        Me.GroupBox4.Controls.Add(Me.rbCS)
        Me.GroupBox4.Controls.Add(Me.rbTime)
        Me.GroupBox4.Location = New System.Drawing.Point(16, 438)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(300, 129)
        Me.GroupBox4.TabIndex = 35
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "リーグの設定方式"
        '
        'rbC1
        '
        Me.rbC1.AutoSize = True
        Me.rbC1.Location = New System.Drawing.Point(21, 93)
        Me.rbC1.Margin = New System.Windows.Forms.Padding(4)
        Me.rbC1.Name = "rbC1"
        Me.rbC1.Size = New System.Drawing.Size(201, 19)
        Me.rbC1.TabIndex = 2
        Me.rbC1.Text = "コート固定（１ブロック１コート）"
        Me.ToolTip1.SetToolTip(Me.rbC1, "各リーグブロックに固定で１コート割り当てます")
        Me.rbC1.UseVisualStyleBackColor = True
        '
        'rbCS
        '
        Me.rbCS.AutoSize = True
        Me.rbCS.Checked = True
        Me.rbCS.Location = New System.Drawing.Point(21, 61)
        Me.rbCS.Margin = New System.Windows.Forms.Padding(4)
        Me.rbCS.Name = "rbCS"
        Me.rbCS.Size = New System.Drawing.Size(220, 19)
        Me.rbCS.TabIndex = 1
        Me.rbCS.TabStop = True
        Me.rbCS.Text = "コート固定（試合時間を最短に）"
        Me.ToolTip1.SetToolTip(Me.rbCS, "各リーグブロックに固定のコートを割り当てます（２コート以上割り当てることもあります）")
        Me.rbCS.UseVisualStyleBackColor = True
        '
        'rbTime
        '
        Me.rbTime.AutoSize = True
        Me.rbTime.Location = New System.Drawing.Point(21, 29)
        Me.rbTime.Margin = New System.Windows.Forms.Padding(4)
        Me.rbTime.Name = "rbTime"
        Me.rbTime.Size = New System.Drawing.Size(122, 19)
        Me.rbTime.TabIndex = 0
        Me.rbTime.Text = "タイムテーブル順"
        Me.ToolTip1.SetToolTip(Me.rbTime, "左上から右方向に順に設定します")
        Me.rbTime.UseVisualStyleBackColor = True
        '
        'lstKind
        '
        Me.lstKind.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstKind.DisplayMember = "Value"
        Me.lstKind.FormattingEnabled = True
        Me.lstKind.ItemHeight = 15
        Me.lstKind.Location = New System.Drawing.Point(25, 19)
        Me.lstKind.Margin = New System.Windows.Forms.Padding(4)
        Me.lstKind.Name = "lstKind"
        Me.lstKind.Size = New System.Drawing.Size(255, 154)
        Me.lstKind.TabIndex = 37
        Me.lstKind.ValueMember = "Key"
        '
        'lstKind2
        '
        Me.lstKind2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstKind2.Controls.Add(Me.Label4)
        Me.lstKind2.DisplayMember = "Value"
        Me.lstKind2.FormattingEnabled = True
        Me.lstKind2.ItemHeight = 15
        Me.lstKind2.Location = New System.Drawing.Point(380, 19)
        Me.lstKind2.Margin = New System.Windows.Forms.Padding(4)
        Me.lstKind2.Name = "lstKind2"
        Me.lstKind2.Size = New System.Drawing.Size(267, 154)
        Me.lstKind2.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.lstKind2, "一括設定の対象となる種目です")
        Me.lstKind2.ValueMember = "Key"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(263, 150)
        Me.Label4.TabIndex = 42
        Me.Label4.Text = "実施する" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "種目"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label4, "一括設定の対象となる種目です")
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.btnAll)
        Me.GroupBox3.Controls.Add(Me.btnL)
        Me.GroupBox3.Controls.Add(Me.btnR)
        Me.GroupBox3.Controls.Add(Me.lstKind)
        Me.GroupBox3.Controls.Add(Me.lstKind2)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 220)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(677, 191)
        Me.GroupBox3.TabIndex = 39
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "種目の選択"
        '
        'btnAll
        '
        Me.btnAll.AutoSize = True
        Me.btnAll.Location = New System.Drawing.Point(305, 118)
        Me.btnAll.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(63, 31)
        Me.btnAll.TabIndex = 41
        Me.btnAll.Text = "全部"
        Me.btnAll.UseVisualStyleBackColor = True
        '
        'btnL
        '
        Me.btnL.AutoSize = True
        Me.btnL.Location = New System.Drawing.Point(305, 76)
        Me.btnL.Margin = New System.Windows.Forms.Padding(4)
        Me.btnL.Name = "btnL"
        Me.btnL.Size = New System.Drawing.Size(53, 31)
        Me.btnL.TabIndex = 40
        Me.btnL.Text = "<="
        Me.btnL.UseVisualStyleBackColor = True
        '
        'btnR
        '
        Me.btnR.AutoSize = True
        Me.btnR.Location = New System.Drawing.Point(305, 36)
        Me.btnR.Margin = New System.Windows.Forms.Padding(4)
        Me.btnR.Name = "btnR"
        Me.btnR.Size = New System.Drawing.Size(53, 31)
        Me.btnR.TabIndex = 39
        Me.btnR.Text = "=>"
        Me.btnR.UseVisualStyleBackColor = True
        '
        'btnU
        '
        Me.btnU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnU.AutoSize = True
        Me.btnU.Location = New System.Drawing.Point(192, 29)
        Me.btnU.Margin = New System.Windows.Forms.Padding(4)
        Me.btnU.Name = "btnU"
        Me.btnU.Size = New System.Drawing.Size(53, 31)
        Me.btnU.TabIndex = 40
        Me.btnU.Text = "▲"
        Me.btnU.UseVisualStyleBackColor = True
        '
        'btnD
        '
        Me.btnD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnD.AutoSize = True
        Me.btnD.Location = New System.Drawing.Point(192, 80)
        Me.btnD.Margin = New System.Windows.Forms.Padding(4)
        Me.btnD.Name = "btnD"
        Me.btnD.Size = New System.Drawing.Size(53, 31)
        Me.btnD.TabIndex = 41
        Me.btnD.Text = "▼"
        Me.btnD.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.AutoSize = True
        Me.Button1.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.Location = New System.Drawing.Point(153, 18)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(79, 30)
        Me.Button1.TabIndex = 42
        Me.Button1.Text = "全選択"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.AutoSize = True
        Me.Button2.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button2.Location = New System.Drawing.Point(264, 18)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(79, 30)
        Me.Button2.TabIndex = 43
        Me.Button2.Text = "全解除"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 11)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(492, 45)
        Me.Label3.TabIndex = 44
        Me.Label3.Text = "設定先のアリーナに優先順位の上から残試合数の多い順に試合を設定します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "組み合わせ編集で実施" & _
            "しない試合を設定しているとうまく設定されないことがあります" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "団体戦は設定できません"
        '
        'rb5decideL
        '
        Me.rb5decideL.AutoSize = True
        Me.rb5decideL.Location = New System.Drawing.Point(21, 93)
        Me.rb5decideL.Margin = New System.Windows.Forms.Padding(4)
        Me.rb5decideL.Name = "rb5decideL"
        Me.rb5decideL.Size = New System.Drawing.Size(148, 19)
        Me.rb5decideL.TabIndex = 2
        Me.rb5decideL.Text = "対戦者決定済優先"
        Me.ToolTip1.SetToolTip(Me.rb5decideL, "タイムテーブルの最後まで対戦相手が決定している試合を未決定の試合より先に行う")
        Me.rb5decideL.UseVisualStyleBackColor = True
        '
        'rb5decide2
        '
        Me.rb5decide2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rb5decide2.Location = New System.Drawing.Point(21, 61)
        Me.rb5decide2.Margin = New System.Windows.Forms.Padding(4)
        Me.rb5decide2.Name = "rb5decide2"
        Me.rb5decide2.Size = New System.Drawing.Size(221, 19)
        Me.rb5decide2.TabIndex = 1
        Me.rb5decide2.Text = "対戦者決定済優先(２巡目まで)"
        Me.ToolTip1.SetToolTip(Me.rb5decide2, "タイムテーブル２巡目まで対戦相手が決定している試合を未決定の試合より先に行う")
        Me.rb5decide2.UseVisualStyleBackColor = True
        '
        'rb5game
        '
        Me.rb5game.AutoSize = True
        Me.rb5game.Checked = True
        Me.rb5game.Location = New System.Drawing.Point(21, 29)
        Me.rb5game.Margin = New System.Windows.Forms.Padding(4)
        Me.rb5game.Name = "rb5game"
        Me.rb5game.Size = New System.Drawing.Size(103, 19)
        Me.rb5game.TabIndex = 0
        Me.rb5game.TabStop = True
        Me.rb5game.Text = "試合番号順"
        Me.ToolTip1.SetToolTip(Me.rb5game, "対戦相手が決定しているかどうかに関係なく試合番号順に行う")
        Me.rb5game.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dgvCourt)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 76)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(396, 125)
        Me.GroupBox1.TabIndex = 45
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "使用するコート"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.lstPrior)
        Me.GroupBox2.Controls.Add(Me.btnU)
        Me.GroupBox2.Controls.Add(Me.btnD)
        Me.GroupBox2.Location = New System.Drawing.Point(426, 76)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(267, 125)
        Me.GroupBox2.TabIndex = 46
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "種目の優先順位"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(161, 40)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 60)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "高" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "↑" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "↓" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "低"
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.rb5decideL)
        Me.GroupBox5.Controls.Add(Me.rb5decide2)
        Me.GroupBox5.Controls.Add(Me.rb5game)
        Me.GroupBox5.Location = New System.Drawing.Point(331, 438)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox5.Size = New System.Drawing.Size(362, 129)
        Me.GroupBox5.TabIndex = 47
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "タイムテーブル順の対戦者決定済の試合の扱い"
        '
        'AutoCond
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(709, 624)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "AutoCond"
        Me.Text = "一括設定　確認"
        CType(Me.dgvCourt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.lstKind2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents dgvCourt As System.Windows.Forms.DataGridView
    Friend WithEvents lstPrior As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rbTime As System.Windows.Forms.RadioButton
    Friend WithEvents rbC1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCS As System.Windows.Forms.RadioButton
    Friend WithEvents lstKind As System.Windows.Forms.ListBox
    Friend WithEvents lstKind2 As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnL As System.Windows.Forms.Button
    Friend WithEvents btnR As System.Windows.Forms.Button
    Friend WithEvents btnU As System.Windows.Forms.Button
    Friend WithEvents btnD As System.Windows.Forms.Button
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents rb5decideL As System.Windows.Forms.RadioButton
    Friend WithEvents rb5decide2 As System.Windows.Forms.RadioButton
    Friend WithEvents rb5game As System.Windows.Forms.RadioButton
End Class
