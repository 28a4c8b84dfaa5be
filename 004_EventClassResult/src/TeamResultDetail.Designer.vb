<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TeamResultDetail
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
        Me.components = New System.ComponentModel.Container
        Me.txtGameNo = New System.Windows.Forms.TextBox
        Me.btnInput = New System.Windows.Forms.Button
        Me.lblTeam1 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.txtPlayer11 = New System.Windows.Forms.TextBox
        Me.txtPlayer21 = New System.Windows.Forms.TextBox
        Me.lblTeam2 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtPlayer12 = New System.Windows.Forms.TextBox
        Me.btnClear = New System.Windows.Forms.Button
        Me.txtPlayer22 = New System.Windows.Forms.TextBox
        Me.lbScore = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.lbLeft = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.lbRight = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtStart = New System.Windows.Forms.TextBox
        Me.txtEnd = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.txtShuttle = New EventManage.NumericTextBox
        Me.TextBox3 = New EventManage.NumericTextBox
        Me.TextBox2 = New EventManage.NumericTextBox
        Me.TextBox1 = New EventManage.NumericTextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.btnInputNext = New System.Windows.Forms.Button
        Me.btnVoice = New System.Windows.Forms.Button
        Me.ToolTip1 = New EventManage.ToolTip(Me.components)
        Me.btnHelp = New System.Windows.Forms.Button
        Me.Label14 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtGameNo
        '
        Me.txtGameNo.Location = New System.Drawing.Point(14, 9)
        Me.txtGameNo.Name = "txtGameNo"
        Me.txtGameNo.ReadOnly = True
        Me.txtGameNo.Size = New System.Drawing.Size(182, 19)
        Me.txtGameNo.TabIndex = 1
        '
        'btnInput
        '
        Me.btnInput.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnInput.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnInput.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnInput.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnInput.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInput.Location = New System.Drawing.Point(238, 9)
        Me.btnInput.Name = "btnInput"
        Me.btnInput.Size = New System.Drawing.Size(100, 26)
        Me.btnInput.TabIndex = 6
        Me.btnInput.Text = "保存して戻る"
        Me.btnInput.UseVisualStyleBackColor = False
        '
        'lblTeam1
        '
        Me.lblTeam1.AutoSize = True
        Me.lblTeam1.Location = New System.Drawing.Point(49, 82)
        Me.lblTeam1.Name = "lblTeam1"
        Me.lblTeam1.Size = New System.Drawing.Size(49, 12)
        Me.lblTeam1.TabIndex = 7
        Me.lblTeam1.Text = "対戦者１"
        '
        'TextBox6
        '
        Me.TextBox6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox6.Location = New System.Drawing.Point(220, 100)
        Me.TextBox6.MaxLength = 1
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.ReadOnly = True
        Me.TextBox6.Size = New System.Drawing.Size(25, 19)
        Me.TextBox6.TabIndex = 12
        Me.TextBox6.Text = "0"
        Me.TextBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox7
        '
        Me.TextBox7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox7.Location = New System.Drawing.Point(336, 100)
        Me.TextBox7.MaxLength = 1
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        Me.TextBox7.Size = New System.Drawing.Size(25, 19)
        Me.TextBox7.TabIndex = 13
        Me.TextBox7.Text = "0"
        Me.TextBox7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtPlayer11
        '
        Me.txtPlayer11.Location = New System.Drawing.Point(39, 100)
        Me.txtPlayer11.Name = "txtPlayer11"
        Me.txtPlayer11.ReadOnly = True
        Me.txtPlayer11.Size = New System.Drawing.Size(172, 19)
        Me.txtPlayer11.TabIndex = 14
        '
        'txtPlayer21
        '
        Me.txtPlayer21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPlayer21.Location = New System.Drawing.Point(367, 100)
        Me.txtPlayer21.Name = "txtPlayer21"
        Me.txtPlayer21.ReadOnly = True
        Me.txtPlayer21.Size = New System.Drawing.Size(172, 19)
        Me.txtPlayer21.TabIndex = 18
        '
        'lblTeam2
        '
        Me.lblTeam2.AutoSize = True
        Me.lblTeam2.Location = New System.Drawing.Point(368, 82)
        Me.lblTeam2.Name = "lblTeam2"
        Me.lblTeam2.Size = New System.Drawing.Size(49, 12)
        Me.lblTeam2.TabIndex = 16
        Me.lblTeam2.Text = "対戦者２"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(64, 222)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 12)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "ポイント"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(64, 247)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 12)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "ゲーム"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(64, 272)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(68, 12)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "点で打ち切り"
        '
        'txtPlayer12
        '
        Me.txtPlayer12.Location = New System.Drawing.Point(39, 125)
        Me.txtPlayer12.Name = "txtPlayer12"
        Me.txtPlayer12.ReadOnly = True
        Me.txtPlayer12.Size = New System.Drawing.Size(172, 19)
        Me.txtPlayer12.TabIndex = 29
        Me.txtPlayer12.Visible = False
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnClear.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnClear.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClear.Location = New System.Drawing.Point(482, 9)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(120, 26)
        Me.btnClear.TabIndex = 31
        Me.btnClear.Text = "入力内容をクリア"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'txtPlayer22
        '
        Me.txtPlayer22.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPlayer22.Location = New System.Drawing.Point(367, 125)
        Me.txtPlayer22.Name = "txtPlayer22"
        Me.txtPlayer22.ReadOnly = True
        Me.txtPlayer22.Size = New System.Drawing.Size(172, 19)
        Me.txtPlayer22.TabIndex = 32
        Me.txtPlayer22.Visible = False
        '
        'lbScore
        '
        Me.lbScore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbScore.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader4, Me.ColumnHeader11, Me.ColumnHeader12})
        Me.lbScore.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbScore.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lbScore.Location = New System.Drawing.Point(251, 100)
        Me.lbScore.MultiSelect = False
        Me.lbScore.Name = "lbScore"
        Me.lbScore.Scrollable = False
        Me.lbScore.Size = New System.Drawing.Size(79, 44)
        Me.lbScore.TabIndex = 34
        Me.lbScore.UseCompatibleStateImageBehavior = False
        Me.lbScore.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 0
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = ""
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbLeft
        '
        Me.lbLeft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbLeft.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader5, Me.ColumnHeader7, Me.ColumnHeader8})
        Me.lbLeft.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbLeft.FullRowSelect = True
        Me.lbLeft.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lbLeft.Location = New System.Drawing.Point(190, 172)
        Me.lbLeft.MultiSelect = False
        Me.lbLeft.Name = "lbLeft"
        Me.lbLeft.Size = New System.Drawing.Size(77, 293)
        Me.lbLeft.TabIndex = 35
        Me.lbLeft.UseCompatibleStateImageBehavior = False
        Me.lbLeft.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = ""
        Me.ColumnHeader2.Width = 0
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = ""
        Me.ColumnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbRight
        '
        Me.lbRight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbRight.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader6, Me.ColumnHeader9, Me.ColumnHeader10})
        Me.lbRight.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbRight.FullRowSelect = True
        Me.lbRight.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lbRight.Location = New System.Drawing.Point(284, 172)
        Me.lbRight.MultiSelect = False
        Me.lbRight.Name = "lbRight"
        Me.lbRight.Size = New System.Drawing.Size(76, 293)
        Me.lbRight.TabIndex = 36
        Me.lbRight.UseCompatibleStateImageBehavior = False
        Me.lbRight.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = ""
        Me.ColumnHeader3.Width = 0
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = ""
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(405, 165)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 12)
        Me.Label10.TabIndex = 37
        Me.Label10.Text = "開始時刻"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(405, 207)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 12)
        Me.Label11.TabIndex = 38
        Me.Label11.Text = "終了時刻"
        '
        'txtStart
        '
        Me.txtStart.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtStart.Location = New System.Drawing.Point(416, 180)
        Me.txtStart.MaxLength = 5
        Me.txtStart.Name = "txtStart"
        Me.txtStart.ShortcutsEnabled = False
        Me.txtStart.Size = New System.Drawing.Size(75, 19)
        Me.txtStart.TabIndex = 39
        '
        'txtEnd
        '
        Me.txtEnd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtEnd.Location = New System.Drawing.Point(416, 222)
        Me.txtEnd.MaxLength = 5
        Me.txtEnd.Name = "txtEnd"
        Me.txtEnd.ShortcutsEnabled = False
        Me.txtEnd.Size = New System.Drawing.Size(75, 19)
        Me.txtEnd.TabIndex = 40
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(405, 249)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 12)
        Me.Label12.TabIndex = 41
        Me.Label12.Text = "シャトル数"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(162, 153)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(171, 12)
        Me.Label15.TabIndex = 49
        Me.Label15.Text = "得点をダブルクリックして結果を入力"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Location = New System.Drawing.Point(361, 9)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 26)
        Me.btnCancel.TabIndex = 52
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'txtShuttle
        '
        Me.txtShuttle.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtShuttle.Location = New System.Drawing.Point(416, 264)
        Me.txtShuttle.Maximum = 999999
        Me.txtShuttle.MaxLength = 2
        Me.txtShuttle.Minimum = 0
        Me.txtShuttle.MinusInput = False
        Me.txtShuttle.Name = "txtShuttle"
        Me.txtShuttle.Size = New System.Drawing.Size(35, 19)
        Me.txtShuttle.TabIndex = 42
        '
        'TextBox3
        '
        Me.TextBox3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBox3.Location = New System.Drawing.Point(14, 269)
        Me.TextBox3.Maximum = 999999
        Me.TextBox3.MaxLength = 2
        Me.TextBox3.Minimum = 0
        Me.TextBox3.MinusInput = False
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(36, 19)
        Me.TextBox3.TabIndex = 23
        Me.TextBox3.Text = "30"
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox2
        '
        Me.TextBox2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBox2.Location = New System.Drawing.Point(12, 244)
        Me.TextBox2.Maximum = 999999
        Me.TextBox2.MaxLength = 1
        Me.TextBox2.Minimum = 0
        Me.TextBox2.MinusInput = False
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(38, 19)
        Me.TextBox2.TabIndex = 22
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox1
        '
        Me.TextBox1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBox1.Location = New System.Drawing.Point(12, 219)
        Me.TextBox1.Maximum = 999999
        Me.TextBox1.MaxLength = 2
        Me.TextBox1.Minimum = 0
        Me.TextBox1.MinusInput = False
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(38, 19)
        Me.TextBox1.TabIndex = 20
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(482, 41)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(120, 26)
        Me.Button1.TabIndex = 53
        Me.Button1.Text = "スコアシート印刷"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'btnInputNext
        '
        Me.btnInputNext.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnInputNext.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btnInputNext.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnInputNext.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnInputNext.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInputNext.Location = New System.Drawing.Point(238, 41)
        Me.btnInputNext.Name = "btnInputNext"
        Me.btnInputNext.Size = New System.Drawing.Size(100, 26)
        Me.btnInputNext.TabIndex = 54
        Me.btnInputNext.Text = "保存して次へ"
        Me.btnInputNext.UseVisualStyleBackColor = False
        '
        'btnVoice
        '
        Me.btnVoice.AutoSize = True
        Me.btnVoice.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnVoice.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnVoice.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnVoice.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVoice.Location = New System.Drawing.Point(361, 42)
        Me.btnVoice.Name = "btnVoice"
        Me.btnVoice.Size = New System.Drawing.Size(65, 24)
        Me.btnVoice.TabIndex = 55
        Me.btnVoice.TabStop = False
        Me.btnVoice.Text = "音声入力"
        Me.ToolTip1.SetToolTip(Me.btnVoice, "音声コマンドで得点を入力します")
        Me.btnVoice.UseVisualStyleBackColor = False
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Control
        Me.btnHelp.FlatAppearance.BorderSize = 0
        Me.btnHelp.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Highlight
        Me.btnHelp.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHelp.Location = New System.Drawing.Point(434, 41)
        Me.btnHelp.Margin = New System.Windows.Forms.Padding(1, 3, 3, 3)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(24, 24)
        Me.btnHelp.TabIndex = 54
        Me.btnHelp.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnHelp, "クリックでヒントを表示")
        Me.btnHelp.UseVisualStyleBackColor = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(7, 172)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(144, 36)
        Me.Label14.TabIndex = 56
        Me.Label14.Text = "ポイント、ゲーム数、および" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "打切りポイントを変更するには" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "下の値を変更してください"
        '
        'TeamResultDetail
        '
        Me.AcceptButton = Me.btnInput
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(621, 477)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnVoice)
        Me.Controls.Add(Me.btnInputNext)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtShuttle)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtEnd)
        Me.Controls.Add(Me.txtStart)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lbRight)
        Me.Controls.Add(Me.lbLeft)
        Me.Controls.Add(Me.lbScore)
        Me.Controls.Add(Me.txtPlayer22)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.txtPlayer12)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.txtPlayer21)
        Me.Controls.Add(Me.lblTeam2)
        Me.Controls.Add(Me.txtPlayer11)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.lblTeam1)
        Me.Controls.Add(Me.btnInput)
        Me.Controls.Add(Me.txtGameNo)
        Me.Controls.Add(Me.Label14)
        Me.MaximizeBox = False
        Me.Name = "TeamResultDetail"
        Me.Text = "対戦結果詳細入力"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtGameNo As System.Windows.Forms.TextBox
    Friend WithEvents btnInput As System.Windows.Forms.Button
    Friend WithEvents lblTeam1 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents txtPlayer11 As System.Windows.Forms.TextBox
    Friend WithEvents txtPlayer21 As System.Windows.Forms.TextBox
    Friend WithEvents lblTeam2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As EventManage.NumericTextBox
    Friend WithEvents TextBox2 As EventManage.NumericTextBox
    Friend WithEvents TextBox3 As EventManage.NumericTextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtPlayer12 As System.Windows.Forms.TextBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents txtPlayer22 As System.Windows.Forms.TextBox
    Friend WithEvents lbScore As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lbLeft As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lbRight As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtStart As System.Windows.Forms.TextBox
    Friend WithEvents txtEnd As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtShuttle As EventManage.NumericTextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnInputNext As System.Windows.Forms.Button
    Protected WithEvents btnVoice As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As EventManage.ToolTip
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label

End Class
