<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Menu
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
		Me.btnMemberEdit = New System.Windows.Forms.Button()
		Me.btnGamePair = New System.Windows.Forms.Button()
		Me.btnTimeTable = New System.Windows.Forms.Button()
		Me.btnResultInput = New System.Windows.Forms.Button()
		Me.btnEnd = New System.Windows.Forms.Button()
		Me.btnEventSelect = New System.Windows.Forms.Button()
		Me.btnPrintGamePair = New System.Windows.Forms.Button()
		Me.btnClear = New System.Windows.Forms.Button()
		Me.btnOption = New System.Windows.Forms.Button()
		Me.btnResult = New System.Windows.Forms.Button()
		Me.btnPrintTimeTable = New System.Windows.Forms.Button()
		Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
		Me.tssl = New System.Windows.Forms.ToolStripStatusLabel()
		Me.btnUmpire = New System.Windows.Forms.Button()
		Me.btnClassEdit = New System.Windows.Forms.Button()
		Me.btnTeamMember = New System.Windows.Forms.Button()
		Me.btnUmpList = New System.Windows.Forms.Button()
		Me.btnMemList = New System.Windows.Forms.Button()
		Me.StatusStrip1.SuspendLayout()
		Me.SuspendLayout()
		'
		'btnMemberEdit
		'
		Me.btnMemberEdit.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnMemberEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnMemberEdit.Location = New System.Drawing.Point(12, 120)
		Me.btnMemberEdit.Name = "btnMemberEdit"
		Me.btnMemberEdit.Size = New System.Drawing.Size(136, 28)
		Me.btnMemberEdit.TabIndex = 3
		Me.btnMemberEdit.Tag = "種目ごとに参加者を編集します"
		Me.btnMemberEdit.Text = "参加者編集"
		Me.btnMemberEdit.UseVisualStyleBackColor = False
		'
		'btnGamePair
		'
		Me.btnGamePair.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnGamePair.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnGamePair.Location = New System.Drawing.Point(12, 168)
		Me.btnGamePair.Name = "btnGamePair"
		Me.btnGamePair.Size = New System.Drawing.Size(136, 28)
		Me.btnGamePair.TabIndex = 5
		Me.btnGamePair.Tag = "試合方法の設定・組み合わせの作成を行います"
		Me.btnGamePair.Text = "組み合わせ編集"
		Me.btnGamePair.UseVisualStyleBackColor = False
		'
		'btnTimeTable
		'
		Me.btnTimeTable.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnTimeTable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnTimeTable.Location = New System.Drawing.Point(12, 216)
		Me.btnTimeTable.Name = "btnTimeTable"
		Me.btnTimeTable.Size = New System.Drawing.Size(136, 28)
		Me.btnTimeTable.TabIndex = 7
		Me.btnTimeTable.Tag = "タイムテーブルを作成します"
		Me.btnTimeTable.Text = "タイムテーブル編集"
		Me.btnTimeTable.UseVisualStyleBackColor = False
		'
		'btnResultInput
		'
		Me.btnResultInput.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnResultInput.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnResultInput.Location = New System.Drawing.Point(12, 311)
		Me.btnResultInput.Name = "btnResultInput"
		Me.btnResultInput.Size = New System.Drawing.Size(136, 28)
		Me.btnResultInput.TabIndex = 17
		Me.btnResultInput.Tag = "試合の結果を入力します"
		Me.btnResultInput.Text = "試合結果入力"
		Me.btnResultInput.UseVisualStyleBackColor = False
		'
		'btnEnd
		'
		Me.btnEnd.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnEnd.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnEnd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnEnd.Location = New System.Drawing.Point(210, 24)
		Me.btnEnd.Name = "btnEnd"
		Me.btnEnd.Size = New System.Drawing.Size(102, 28)
		Me.btnEnd.TabIndex = 21
		Me.btnEnd.TabStop = False
		Me.btnEnd.Tag = "めざせ！全自動を終了します"
		Me.btnEnd.Text = "終了"
		Me.btnEnd.UseVisualStyleBackColor = False
		'
		'btnEventSelect
		'
		Me.btnEventSelect.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnEventSelect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnEventSelect.Location = New System.Drawing.Point(12, 24)
		Me.btnEventSelect.Name = "btnEventSelect"
		Me.btnEventSelect.Size = New System.Drawing.Size(136, 28)
		Me.btnEventSelect.TabIndex = 0
		Me.btnEventSelect.Tag = "大会を選択しなおします"
		Me.btnEventSelect.Text = "大会選択"
		Me.btnEventSelect.UseVisualStyleBackColor = False
		'
		'btnPrintGamePair
		'
		Me.btnPrintGamePair.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnPrintGamePair.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnPrintGamePair.Location = New System.Drawing.Point(187, 168)
		Me.btnPrintGamePair.Name = "btnPrintGamePair"
		Me.btnPrintGamePair.Size = New System.Drawing.Size(161, 28)
		Me.btnPrintGamePair.TabIndex = 11
		Me.btnPrintGamePair.Tag = "組み合わせの印刷、試合結果詳細の印刷を行います"
		Me.btnPrintGamePair.Text = "組み合わせ印刷"
		Me.btnPrintGamePair.UseVisualStyleBackColor = False
		'
		'btnClear
		'
		Me.btnClear.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnClear.Location = New System.Drawing.Point(187, 358)
		Me.btnClear.Name = "btnClear"
		Me.btnClear.Size = New System.Drawing.Size(161, 28)
		Me.btnClear.TabIndex = 27
		Me.btnClear.TabStop = False
		Me.btnClear.Tag = "おかしくなった設定を削除します"
		Me.btnClear.Text = "設定を選択してクリア"
		Me.btnClear.UseVisualStyleBackColor = False
		'
		'btnOption
		'
		Me.btnOption.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnOption.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnOption.Location = New System.Drawing.Point(187, 72)
		Me.btnOption.Name = "btnOption"
		Me.btnOption.Size = New System.Drawing.Size(161, 28)
		Me.btnOption.TabIndex = 23
		Me.btnOption.TabStop = False
		Me.btnOption.Tag = "システムの設定を行います"
		Me.btnOption.Text = "オプション"
		Me.btnOption.UseVisualStyleBackColor = False
		'
		'btnResult
		'
		Me.btnResult.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnResult.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnResult.Location = New System.Drawing.Point(12, 358)
		Me.btnResult.Name = "btnResult"
		Me.btnResult.Size = New System.Drawing.Size(136, 28)
		Me.btnResult.TabIndex = 19
		Me.btnResult.Tag = "試合の結果を表示します。賞状の印刷、結果の作成も行えます"
		Me.btnResult.Text = "結果表示"
		Me.btnResult.UseVisualStyleBackColor = False
		'
		'btnPrintTimeTable
		'
		Me.btnPrintTimeTable.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnPrintTimeTable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnPrintTimeTable.Location = New System.Drawing.Point(187, 216)
		Me.btnPrintTimeTable.Name = "btnPrintTimeTable"
		Me.btnPrintTimeTable.Size = New System.Drawing.Size(161, 28)
		Me.btnPrintTimeTable.TabIndex = 13
		Me.btnPrintTimeTable.Tag = "タイムテーブルを印刷します"
		Me.btnPrintTimeTable.Text = "タイムテーブル印刷"
		Me.btnPrintTimeTable.UseVisualStyleBackColor = False
		'
		'StatusStrip1
		'
		Me.StatusStrip1.AllowMerge = False
		Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssl})
		Me.StatusStrip1.Location = New System.Drawing.Point(0, 402)
		Me.StatusStrip1.Name = "StatusStrip1"
		Me.StatusStrip1.Size = New System.Drawing.Size(377, 22)
		Me.StatusStrip1.SizingGrip = False
		Me.StatusStrip1.TabIndex = 12
		Me.StatusStrip1.Text = "StatusStrip1"
		'
		'tssl
		'
		Me.tssl.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
		Me.tssl.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		Me.tssl.Name = "tssl"
		Me.tssl.Size = New System.Drawing.Size(362, 17)
		Me.tssl.Spring = True
		Me.tssl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'btnUmpire
		'
		Me.btnUmpire.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnUmpire.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnUmpire.Location = New System.Drawing.Point(12, 264)
		Me.btnUmpire.Name = "btnUmpire"
		Me.btnUmpire.Size = New System.Drawing.Size(136, 28)
		Me.btnUmpire.TabIndex = 9
		Me.btnUmpire.Tag = "初回審判の設定等を行います"
		Me.btnUmpire.Text = "大会直前作業"
		Me.btnUmpire.UseVisualStyleBackColor = False
		'
		'btnClassEdit
		'
		Me.btnClassEdit.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnClassEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnClassEdit.Location = New System.Drawing.Point(12, 72)
		Me.btnClassEdit.Name = "btnClassEdit"
		Me.btnClassEdit.Size = New System.Drawing.Size(136, 28)
		Me.btnClassEdit.TabIndex = 1
		Me.btnClassEdit.Tag = "大会種目の編集を行います"
		Me.btnClassEdit.Text = "種目編集"
		Me.btnClassEdit.UseVisualStyleBackColor = False
		'
		'btnTeamMember
		'
		Me.btnTeamMember.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnTeamMember.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnTeamMember.Location = New System.Drawing.Point(187, 264)
		Me.btnTeamMember.Name = "btnTeamMember"
		Me.btnTeamMember.Size = New System.Drawing.Size(161, 28)
		Me.btnTeamMember.TabIndex = 15
		Me.btnTeamMember.TabStop = False
		Me.btnTeamMember.Tag = "団体戦の結果入力で使用するメンバー表とオーダー用紙を印刷します"
		Me.btnTeamMember.Text = "団体戦　用紙印刷"
		Me.btnTeamMember.UseVisualStyleBackColor = False
		'
		'btnUmpList
		'
		Me.btnUmpList.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnUmpList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnUmpList.Location = New System.Drawing.Point(187, 311)
		Me.btnUmpList.Name = "btnUmpList"
		Me.btnUmpList.Size = New System.Drawing.Size(161, 28)
		Me.btnUmpList.TabIndex = 15
		Me.btnUmpList.Tag = "めざせ全自動フォルダをエクスプローラーで開きます"
		Me.btnUmpList.Text = "めざせ全自動フォルダ"
		Me.btnUmpList.UseVisualStyleBackColor = False
		'
		'btnMemList
		'
		Me.btnMemList.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnMemList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnMemList.Location = New System.Drawing.Point(187, 120)
		Me.btnMemList.Name = "btnMemList"
		Me.btnMemList.Size = New System.Drawing.Size(161, 28)
		Me.btnMemList.TabIndex = 25
		Me.btnMemList.Tag = "参加者の一覧をCSV(Excel)ファイルで作成します"
		Me.btnMemList.Text = "参加者一覧表"
		Me.btnMemList.UseVisualStyleBackColor = False
		'
		'Menu
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.btnEnd
		Me.ClientSize = New System.Drawing.Size(377, 424)
		Me.Controls.Add(Me.btnMemList)
		Me.Controls.Add(Me.btnUmpList)
		Me.Controls.Add(Me.btnTeamMember)
		Me.Controls.Add(Me.btnClassEdit)
		Me.Controls.Add(Me.btnUmpire)
		Me.Controls.Add(Me.StatusStrip1)
		Me.Controls.Add(Me.btnPrintTimeTable)
		Me.Controls.Add(Me.btnResult)
		Me.Controls.Add(Me.btnOption)
		Me.Controls.Add(Me.btnClear)
		Me.Controls.Add(Me.btnPrintGamePair)
		Me.Controls.Add(Me.btnEventSelect)
		Me.Controls.Add(Me.btnEnd)
		Me.Controls.Add(Me.btnResultInput)
		Me.Controls.Add(Me.btnTimeTable)
		Me.Controls.Add(Me.btnGamePair)
		Me.Controls.Add(Me.btnMemberEdit)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.Name = "Menu"
		Me.Text = "大会運営システム"
		Me.StatusStrip1.ResumeLayout(False)
		Me.StatusStrip1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents btnMemberEdit As System.Windows.Forms.Button
	Friend WithEvents btnGamePair As System.Windows.Forms.Button
	Friend WithEvents btnTimeTable As System.Windows.Forms.Button
	Friend WithEvents btnResultInput As System.Windows.Forms.Button
	Friend WithEvents btnEnd As System.Windows.Forms.Button
	Friend WithEvents btnEventSelect As System.Windows.Forms.Button
	Friend WithEvents btnPrintGamePair As System.Windows.Forms.Button
	Friend WithEvents btnClear As System.Windows.Forms.Button
	Friend WithEvents btnOption As System.Windows.Forms.Button
	Friend WithEvents btnResult As System.Windows.Forms.Button
	Friend WithEvents btnPrintTimeTable As System.Windows.Forms.Button
	Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
	Friend WithEvents tssl As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents btnUmpire As System.Windows.Forms.Button
	Friend WithEvents btnClassEdit As System.Windows.Forms.Button
	Friend WithEvents btnTeamMember As System.Windows.Forms.Button
	Friend WithEvents btnUmpList As System.Windows.Forms.Button
	Friend WithEvents btnMemList As System.Windows.Forms.Button
End Class
