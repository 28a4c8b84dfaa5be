<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsResultInput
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
        Me.txtKind = New System.Windows.Forms.TextBox
        Me.btnInput = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnVoice = New System.Windows.Forms.Button
        Me.txtTeam11 = New System.Windows.Forms.TextBox
        Me.txtPlayer11 = New System.Windows.Forms.TextBox
        Me.txtTeam12 = New System.Windows.Forms.TextBox
        Me.txtPlayer12 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.lbScore = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.txtPlayer21 = New System.Windows.Forms.TextBox
        Me.txtTeam21 = New System.Windows.Forms.TextBox
        Me.txtPlayer22 = New System.Windows.Forms.TextBox
        Me.txtTeam22 = New System.Windows.Forms.TextBox
        Me.btnLNextPrint = New System.Windows.Forms.Button
        Me.btnRNextPrint = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.TextBox1 = New EventManage.NumericTextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TextBox2 = New EventManage.NumericTextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TextBox3 = New EventManage.NumericTextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.lbLeft = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.lbRight = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtStart = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtEnd = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtShuttle = New EventManage.NumericTextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtUmpire1 = New System.Windows.Forms.TextBox
        Me.panel1 = New System.Windows.Forms.Panel
        Me.ToolTip1 = New EventManage.ToolTip(Me.components)
        Me.panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtGameNo
        '
        Me.txtGameNo.Location = New System.Drawing.Point(14, 12)
        Me.txtGameNo.Name = "txtGameNo"
        Me.txtGameNo.Size = New System.Drawing.Size(182, 19)
        Me.txtGameNo.TabIndex = 1
        Me.txtGameNo.ReadOnly = True
        '
        'txtKind
        '
        Me.txtKind.Location = New System.Drawing.Point(14, 44)
        Me.txtKind.Name = "txtKind"
        Me.txtKind.Size = New System.Drawing.Size(182, 19)
        Me.txtKind.TabIndex = 2
        Me.txtKind.ReadOnly = True
        '
        'btnInput
        '
        Me.btnInput.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnInput.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnInput.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInput.Location = New System.Drawing.Point(284, 12)
        Me.btnInput.Name = "btnInput"
        Me.btnInput.Size = New System.Drawing.Size(100, 26)
        Me.btnInput.TabIndex = 3
        Me.btnInput.Text = "保存して戻る"
        Me.btnInput.UseVisualStyleBackColor = False
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClear.Location = New System.Drawing.Point(441, 44)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(120, 26)
        Me.btnClear.TabIndex = 4
        Me.btnClear.Text = "入力内容をクリア"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'btnVoice
        '
        Me.btnVoice.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnVoice.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVoice.Location = New System.Drawing.Point(319, 46)
        Me.btnVoice.Name = "btnVoice"
        Me.btnVoice.Size = New System.Drawing.Size(65, 26)
        Me.btnVoice.TabIndex = 5
        Me.btnVoice.Text = "音声入力"
        Me.btnVoice.UseVisualStyleBackColor = False
        Me.btnVoice.TabStop = False
        '
        'txtTeam11
        '
        Me.txtTeam11.Location = New System.Drawing.Point(14, 100)
        Me.txtTeam11.Name = "txtTeam11"
        Me.txtTeam11.Size = New System.Drawing.Size(70, 19)
        Me.txtTeam11.TabIndex = 10
        Me.txtTeam11.ReadOnly = True
        '
        'txtPlayer11
        '
        Me.txtPlayer11.Location = New System.Drawing.Point(88, 100)
        Me.txtPlayer11.Name = "txtPlayer11"
        Me.txtPlayer11.Size = New System.Drawing.Size(110, 19)
        Me.txtPlayer11.TabIndex = 11
        Me.txtPlayer11.ReadOnly = True
        '
        'txtTeam12
        '
        Me.txtTeam12.Location = New System.Drawing.Point(14, 125)
        Me.txtTeam12.Name = "txtTeam12"
        Me.txtTeam12.Size = New System.Drawing.Size(70, 19)
        Me.txtTeam12.TabIndex = 12
        Me.txtTeam12.ReadOnly = True
        Me.txtTeam12.Visible = False
        '
        'txtPlayer12
        '
        Me.txtPlayer12.Location = New System.Drawing.Point(88, 125)
        Me.txtPlayer12.Name = "txtPlayer12"
        Me.txtPlayer12.Size = New System.Drawing.Size(110, 19)
        Me.txtPlayer12.TabIndex = 13
        Me.txtPlayer12.ReadOnly = True
        Me.txtPlayer12.Visible = False
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(206, 100)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(25, 19)
        Me.TextBox6.TabIndex = 14
        Me.TextBox6.ReadOnly = True
        Me.TextBox6.Text = "0"
        Me.TextBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbScore
        '
        Me.lbScore.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader4, Me.ColumnHeader11, Me.ColumnHeader12})
        Me.lbScore.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbScore.Scrollable = False
        Me.lbScore.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lbScore.HideSelection = False
        Me.lbScore.Location = New System.Drawing.Point(239, 100)
        Me.lbScore.MultiSelect = False
        Me.lbScore.Name = "lbScore"
        Me.lbScore.Size = New System.Drawing.Size(79, 44)
        Me.lbScore.TabIndex = 15
        Me.lbScore.UseCompatibleStateImageBehavior = False
        Me.lbScore.View = System.Windows.Forms.View.Details
        Me.ColumnHeader1.Width = 0
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(326, 100)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(25, 19)
        Me.TextBox7.TabIndex = 16
        Me.TextBox7.ReadOnly = True
        Me.TextBox7.Text = "0"
        Me.TextBox7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtPlayer21
        '
        Me.txtPlayer21.Location = New System.Drawing.Point(359, 100)
        Me.txtPlayer21.Name = "txtPlayer21"
        Me.txtPlayer21.Size = New System.Drawing.Size(110, 19)
        Me.txtPlayer21.TabIndex = 17
        Me.txtPlayer21.ReadOnly = True
        '
        'txtTeam21
        '
        Me.txtTeam21.Location = New System.Drawing.Point(473, 100)
        Me.txtTeam21.Name = "txtTeam21"
        Me.txtTeam21.Size = New System.Drawing.Size(70, 19)
        Me.txtTeam21.TabIndex = 18
        Me.txtTeam21.ReadOnly = True
        '
        'txtPlayer22
        '
        Me.txtPlayer22.Location = New System.Drawing.Point(359, 125)
        Me.txtPlayer22.Name = "txtPlayer22"
        Me.txtPlayer22.Size = New System.Drawing.Size(110, 19)
        Me.txtPlayer22.TabIndex = 19
        Me.txtPlayer22.ReadOnly = True
        Me.txtPlayer22.Visible = False
        '
        'txtTeam22
        '
        Me.txtTeam22.Location = New System.Drawing.Point(473, 125)
        Me.txtTeam22.Name = "txtTeam22"
        Me.txtTeam22.Size = New System.Drawing.Size(70, 19)
        Me.txtTeam22.TabIndex = 20
        Me.txtTeam22.ReadOnly = True
        Me.txtTeam22.Visible = False
        '
        'btnLNextPrint
        '
        Me.btnLNextPrint.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnLNextPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLNextPrint.Location = New System.Drawing.Point(88, 150)
        Me.btnLNextPrint.Name = "btnLNextPrint"
        Me.btnLNextPrint.Size = New System.Drawing.Size(110, 26)
        Me.btnLNextPrint.TabIndex = 21
        Me.btnLNextPrint.Text = "左の勝ちで次へ"
        Me.btnLNextPrint.UseVisualStyleBackColor = False
        Me.btnLNextPrint.Visible = False
        '
        'btnRNextPrint
        '
        Me.btnRNextPrint.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnRNextPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRNextPrint.Location = New System.Drawing.Point(359, 150)
        Me.btnRNextPrint.Name = "btnRNextPrint"
        Me.btnRNextPrint.Size = New System.Drawing.Size(110, 26)
        Me.btnRNextPrint.TabIndex = 22
        Me.btnRNextPrint.Text = "右の勝ちで次へ"
        Me.btnRNextPrint.UseVisualStyleBackColor = False
        Me.btnRNextPrint.Visible = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(7, 4)
        Me.Label16.Name = "Label16"
        Me.Label16.TabIndex = 30
        Me.Label16.Text = "ポイント、ゲーム数、および" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "打切りポイントを変更するには" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "下の値を変更してください"
        '
        'TextBox1
        '
        Me.TextBox1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBox1.Location = New System.Drawing.Point(12, 51)
        Me.TextBox1.Maximum = 999999
        Me.TextBox1.MaxLength = 2
        Me.TextBox1.Minimum = 0
        Me.TextBox1.MinusInput = False
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(38, 19)
        Me.TextBox1.TabIndex = 31
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(64, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "ポイント"
        '
        'TextBox2
        '
        Me.TextBox2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBox2.Location = New System.Drawing.Point(12, 76)
        Me.TextBox2.Maximum = 999999
        Me.TextBox2.MaxLength = 1
        Me.TextBox2.Minimum = 0
        Me.TextBox2.MinusInput = False
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(38, 19)
        Me.TextBox2.TabIndex = 33
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(64, 79)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "ゲーム"
        '
        'TextBox3
        '
        Me.TextBox3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBox3.Location = New System.Drawing.Point(12, 101)
        Me.TextBox3.Maximum = 999999
        Me.TextBox3.MaxLength = 2
        Me.TextBox3.Minimum = 0
        Me.TextBox3.MinusInput = False
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(38, 19)
        Me.TextBox3.TabIndex = 35
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox3.Text = "30"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(64, 104)
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 36
        Me.Label9.Text = "点で打ち切り"
        '
        'lbLeft
        '
        Me.lbLeft.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader5, Me.ColumnHeader7, Me.ColumnHeader8})
        Me.lbLeft.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbLeft.FullRowSelect = True
        Me.lbLeft.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lbLeft.HideSelection = False
        Me.lbLeft.Location = New System.Drawing.Point(190, 4)
        Me.lbLeft.MultiSelect = False
        Me.lbLeft.Name = "lbLeft"
        Me.lbLeft.Size = New System.Drawing.Size(77, 293)
        Me.lbLeft.TabIndex = 37
        Me.lbLeft.UseCompatibleStateImageBehavior = False
        Me.lbLeft.View = System.Windows.Forms.View.Details
        Me.ColumnHeader2.Width = 0
        Me.ColumnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbRight
        '
        Me.lbRight.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader6, Me.ColumnHeader9, Me.ColumnHeader10})
        Me.lbRight.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbRight.FullRowSelect = True
        Me.lbRight.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lbRight.HideSelection = False
        Me.lbRight.Location = New System.Drawing.Point(284, 4)
        Me.lbRight.MultiSelect = False
        Me.lbRight.Name = "lbRight"
        Me.lbRight.Size = New System.Drawing.Size(76, 293)
        Me.lbRight.TabIndex = 38
        Me.lbRight.UseCompatibleStateImageBehavior = False
        Me.lbRight.View = System.Windows.Forms.View.Details
        Me.ColumnHeader3.Width = 0
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(405, 4)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 39
        Me.Label11.Text = "開始時刻"
        '
        'txtStart
        '
        Me.txtStart.Location = New System.Drawing.Point(416, 19)
        Me.txtStart.Name = "txtStart"
        Me.txtStart.Size = New System.Drawing.Size(75, 19)
        Me.txtStart.TabIndex = 40
        Me.txtStart.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtStart.MaxLength = 5
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(405, 44)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 41
        Me.Label12.Text = "終了時刻"
        '
        'txtEnd
        '
        Me.txtEnd.Location = New System.Drawing.Point(416, 59)
        Me.txtEnd.Name = "txtEnd"
        Me.txtEnd.Size = New System.Drawing.Size(75, 19)
        Me.txtEnd.TabIndex = 42
        Me.txtEnd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtEnd.MaxLength = 5
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(405, 84)
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 43
        Me.Label13.Text = "シャトル数"
        '
        'txtShuttle
        '
        Me.txtShuttle.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtShuttle.Location = New System.Drawing.Point(416, 99)
        Me.txtShuttle.Maximum = 999999
        Me.txtShuttle.MaxLength = 2
        Me.txtShuttle.Minimum = 0
        Me.txtShuttle.MinusInput = False
        Me.txtShuttle.Name = "txtShuttle"
        Me.txtShuttle.Size = New System.Drawing.Size(35, 19)
        Me.txtShuttle.TabIndex = 44
        Me.txtShuttle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(405, 138)
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 45
        Me.Label10.Text = "主審"
        '
        'txtUmpire1
        '
        Me.txtUmpire1.Location = New System.Drawing.Point(416, 153)
        Me.txtUmpire1.Name = "txtUmpire1"
        Me.txtUmpire1.Size = New System.Drawing.Size(154, 19)
        Me.txtUmpire1.TabIndex = 46
        Me.txtUmpire1.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtUmpire1.MaxLength = 20
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'panel1
        '
        Me.panel1.Controls.Add(Me.Label16)
        Me.panel1.Controls.Add(Me.TextBox1)
        Me.panel1.Controls.Add(Me.Label7)
        Me.panel1.Controls.Add(Me.TextBox2)
        Me.panel1.Controls.Add(Me.Label8)
        Me.panel1.Controls.Add(Me.TextBox3)
        Me.panel1.Controls.Add(Me.Label9)
        Me.panel1.Controls.Add(Me.lbLeft)
        Me.panel1.Controls.Add(Me.lbRight)
        Me.panel1.Controls.Add(Me.Label11)
        Me.panel1.Controls.Add(Me.txtStart)
        Me.panel1.Controls.Add(Me.Label12)
        Me.panel1.Controls.Add(Me.txtEnd)
        Me.panel1.Controls.Add(Me.Label13)
        Me.panel1.Controls.Add(Me.txtShuttle)
        Me.panel1.Controls.Add(Me.Label10)
        Me.panel1.Controls.Add(Me.txtUmpire1)
        Me.panel1.Location = New System.Drawing.Point(0, 168)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(621, 335)
        Me.panel1.TabIndex = 29
        '
        'clsResultInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(621, 503)
        Me.Controls.Add(Me.txtGameNo)
        Me.Controls.Add(Me.txtKind)
        Me.Controls.Add(Me.btnInput)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnVoice)
        Me.Controls.Add(Me.txtTeam11)
        Me.Controls.Add(Me.txtPlayer11)
        Me.Controls.Add(Me.txtTeam12)
        Me.Controls.Add(Me.txtPlayer12)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.lbScore)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.txtPlayer21)
        Me.Controls.Add(Me.txtTeam21)
        Me.Controls.Add(Me.txtPlayer22)
        Me.Controls.Add(Me.txtTeam22)
        Me.Controls.Add(Me.btnLNextPrint)
        Me.Controls.Add(Me.btnRNextPrint)
        Me.Controls.Add(Me.panel1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "clsResultInput"
        Me.Text = "対戦結果入力"
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected WithEvents txtGameNo As System.Windows.Forms.TextBox
    Protected WithEvents txtKind As System.Windows.Forms.TextBox
    Protected WithEvents btnInput As System.Windows.Forms.Button
    Protected WithEvents btnClear As System.Windows.Forms.Button
    Protected WithEvents btnVoice As System.Windows.Forms.Button
    Protected WithEvents txtTeam11 As System.Windows.Forms.TextBox
    Protected WithEvents txtPlayer11 As System.Windows.Forms.TextBox
    Protected WithEvents txtTeam12 As System.Windows.Forms.TextBox
    Protected WithEvents txtPlayer12 As System.Windows.Forms.TextBox
    Protected WithEvents TextBox6 As System.Windows.Forms.TextBox
    Protected WithEvents lbScore As System.Windows.Forms.ListView
    Protected WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Protected WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Protected WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Protected WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Protected WithEvents TextBox7 As System.Windows.Forms.TextBox
    Protected WithEvents txtPlayer21 As System.Windows.Forms.TextBox
    Protected WithEvents txtTeam21 As System.Windows.Forms.TextBox
    Protected WithEvents txtPlayer22 As System.Windows.Forms.TextBox
    Protected WithEvents txtTeam22 As System.Windows.Forms.TextBox
    Protected WithEvents btnLNextPrint As System.Windows.Forms.Button
    Protected WithEvents btnRNextPrint As System.Windows.Forms.Button
    Protected WithEvents panel1 As System.Windows.Forms.Panel
    Protected WithEvents Label16 As System.Windows.Forms.Label
    Protected WithEvents TextBox1 As EventManage.NumericTextBox
    Protected WithEvents Label7 As System.Windows.Forms.Label
    Protected WithEvents TextBox2 As EventManage.NumericTextBox
    Protected WithEvents Label8 As System.Windows.Forms.Label
    Protected WithEvents TextBox3 As EventManage.NumericTextBox
    Protected WithEvents Label9 As System.Windows.Forms.Label
    Protected WithEvents lbLeft As System.Windows.Forms.ListView
    Protected WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Protected WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Protected WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Protected WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Protected WithEvents lbRight As System.Windows.Forms.ListView
    Protected WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Protected WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Protected WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Protected WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Protected WithEvents Label11 As System.Windows.Forms.Label
    Protected WithEvents txtStart As System.Windows.Forms.TextBox
    Protected WithEvents Label12 As System.Windows.Forms.Label
    Protected WithEvents txtEnd As System.Windows.Forms.TextBox
    Protected WithEvents Label13 As System.Windows.Forms.Label
    Protected WithEvents txtShuttle As EventManage.NumericTextBox
    Protected WithEvents Label10 As System.Windows.Forms.Label
    Protected WithEvents txtUmpire1 As System.Windows.Forms.TextBox
    Protected WithEvents ToolTip1 As EventManage.ToolTip

End Class
