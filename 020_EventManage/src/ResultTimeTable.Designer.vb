Partial Class ResultTimeTable
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New EventManage.ListDataGridView()
        Me.cbDragEdit = New System.Windows.Forms.CheckBox()
        Me.gbUmpireCheck = New System.Windows.Forms.GroupBox()
        Me.rbUmpireandLinesman = New System.Windows.Forms.RadioButton()
        Me.rbOnlyUmpire = New System.Windows.Forms.RadioButton()
        Me.rbNoCheck = New System.Windows.Forms.RadioButton()
        Me.cbAuto = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.cbPrintPossible = New System.Windows.Forms.CheckBox()
        Me.txtTerm = New EventManage.NumericTextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.スコアシート印刷ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPrintPossible = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPrint1Game = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiBlankScoreSheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiGoway = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAutoway = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCourt = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOrder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiLeagueCourt = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAutoumpire = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiUumpireLoserWinner = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiUumpireLoserMain = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiUumpireLoserSub = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiUumpireNothing = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPlayerList = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOnGameQry = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDropout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiNameChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiUnuseCourt = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPrinterSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiResultOutpu = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiResultWrite = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiResultRead = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiNetwork = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiNetworkReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiUploadTimetable = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiReceiveResult = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiHelpforAuto = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiHelpforManipulate = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiGameno = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiUmpireLinesman = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiUmpire = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiLinesman = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbUmpireCheck.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(559, 41)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(55, 26)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "閉じる"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.HotPink
        Me.Label1.Location = New System.Drawing.Point(6, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "■入力可"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label2.Location = New System.Drawing.Point(75, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "■入力済"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Orange
        Me.Label3.Location = New System.Drawing.Point(148, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "■試合中"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoCheck = False
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(440, 18)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(60, 16)
        Me.CheckBox1.TabIndex = 13
        Me.CheckBox1.Text = "印刷済"
        Me.ToolTip1.SetToolTip(Me.CheckBox1, "スコアシート印刷済")
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(2, 84)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(305, 12)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "■入力可と■試合中は選択してクリックで変更できます"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowDrop = True
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeaderSelect = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.ControlDark
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView1.Location = New System.Drawing.Point(1, 126)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.NullValue = Nothing
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView1.RowTemplate.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.DataGridView1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(774, 213)
        Me.DataGridView1.TabIndex = 0
        Me.DataGridView1.VirtualMode = True
        '
        'cbDragEdit
        '
        Me.cbDragEdit.AutoSize = True
        Me.cbDragEdit.Location = New System.Drawing.Point(315, 104)
        Me.cbDragEdit.Name = "cbDragEdit"
        Me.cbDragEdit.Size = New System.Drawing.Size(242, 16)
        Me.cbDragEdit.TabIndex = 17
        Me.cbDragEdit.Text = "試合番号のドラッグでタイムテーブルを編集する"
        Me.ToolTip1.SetToolTip(Me.cbDragEdit, "タイムテーブルを編集できるようにします")
        Me.cbDragEdit.UseVisualStyleBackColor = True
        '
        'gbUmpireCheck
        '
        Me.gbUmpireCheck.Controls.Add(Me.rbUmpireandLinesman)
        Me.gbUmpireCheck.Controls.Add(Me.rbOnlyUmpire)
        Me.gbUmpireCheck.Controls.Add(Me.rbNoCheck)
        Me.gbUmpireCheck.Enabled = False
        Me.gbUmpireCheck.Location = New System.Drawing.Point(645, 30)
        Me.gbUmpireCheck.Name = "gbUmpireCheck"
        Me.gbUmpireCheck.Size = New System.Drawing.Size(118, 90)
        Me.gbUmpireCheck.TabIndex = 22
        Me.gbUmpireCheck.TabStop = False
        Me.gbUmpireCheck.Text = "審判のチェック"
        Me.ToolTip1.SetToolTip(Me.gbUmpireCheck, "対戦者が審判をしている場合試合を飛ばして別の試合をいれるかどうかを設定します")
        '
        'rbUmpireandLinesman
        '
        Me.rbUmpireandLinesman.AutoSize = True
        Me.rbUmpireandLinesman.Location = New System.Drawing.Point(15, 63)
        Me.rbUmpireandLinesman.Name = "rbUmpireandLinesman"
        Me.rbUmpireandLinesman.Size = New System.Drawing.Size(79, 16)
        Me.rbUmpireandLinesman.TabIndex = 21
        Me.rbUmpireandLinesman.Text = "主審と線審"
        Me.ToolTip1.SetToolTip(Me.rbUmpireandLinesman, "主審か線審をしている人は試合に入れません")
        Me.rbUmpireandLinesman.UseVisualStyleBackColor = True
        '
        'rbOnlyUmpire
        '
        Me.rbOnlyUmpire.AutoSize = True
        Me.rbOnlyUmpire.Location = New System.Drawing.Point(15, 39)
        Me.rbOnlyUmpire.Name = "rbOnlyUmpire"
        Me.rbOnlyUmpire.Size = New System.Drawing.Size(68, 16)
        Me.rbOnlyUmpire.TabIndex = 19
        Me.rbOnlyUmpire.Text = "主審のみ"
        Me.ToolTip1.SetToolTip(Me.rbOnlyUmpire, "主審をしている人は試合に入れません")
        Me.rbOnlyUmpire.UseVisualStyleBackColor = True
        '
        'rbNoCheck
        '
        Me.rbNoCheck.AutoSize = True
        Me.rbNoCheck.Checked = True
        Me.rbNoCheck.Location = New System.Drawing.Point(15, 18)
        Me.rbNoCheck.Name = "rbNoCheck"
        Me.rbNoCheck.Size = New System.Drawing.Size(42, 16)
        Me.rbNoCheck.TabIndex = 20
        Me.rbNoCheck.TabStop = True
        Me.rbNoCheck.Text = "なし"
        Me.ToolTip1.SetToolTip(Me.rbNoCheck, "試合中の審判をチェックしません")
        Me.rbNoCheck.UseVisualStyleBackColor = True
        '
        'cbAuto
        '
        Me.cbAuto.AutoSize = True
        Me.cbAuto.Location = New System.Drawing.Point(4, 104)
        Me.cbAuto.Name = "cbAuto"
        Me.cbAuto.Size = New System.Drawing.Size(96, 16)
        Me.cbAuto.TabIndex = 23
        Me.cbAuto.Text = "試合自動進行"
        Me.ToolTip1.SetToolTip(Me.cbAuto, "試合結果を入力すると自動で次の試合のスコアシートを印刷します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "また次の試合のコート番号も自動で変更します（試合番号順に流し込む場合のみ）")
        Me.cbAuto.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'cbPrintPossible
        '
        Me.cbPrintPossible.AutoSize = True
        Me.cbPrintPossible.Location = New System.Drawing.Point(143, 104)
        Me.cbPrintPossible.Name = "cbPrintPossible"
        Me.cbPrintPossible.Size = New System.Drawing.Size(121, 16)
        Me.cbPrintPossible.TabIndex = 24
        Me.cbPrintPossible.Text = "可能分はすぐに印刷"
        Me.ToolTip1.SetToolTip(Me.cbPrintPossible, "試合結果を入力すると印刷できるスコアシートを自動で印刷します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.cbPrintPossible.UseVisualStyleBackColor = True
        '
        'txtTerm
        '
        Me.txtTerm.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTerm.Location = New System.Drawing.Point(559, 81)
        Me.txtTerm.Maximum = 999999
        Me.txtTerm.MaxLength = 2
        Me.txtTerm.Minimum = 0
        Me.txtTerm.MinusInput = False
        Me.txtTerm.Name = "txtTerm"
        Me.txtTerm.Size = New System.Drawing.Size(28, 19)
        Me.txtTerm.TabIndex = 30
        Me.txtTerm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtTerm, "自動進行時に試合と試合の間隔を何分あけるか")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.スコアシート印刷ToolStripMenuItem, Me.tsmiGoway, Me.tsmiPlayerList, Me.tsmiPrinterSetting, Me.tsmiResultOutpu, Me.tsmiNetwork, Me.tsmiHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(778, 24)
        Me.MenuStrip1.TabIndex = 27
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'スコアシート印刷ToolStripMenuItem
        '
        Me.スコアシート印刷ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPrintPossible, Me.tsmiPrint1Game, Me.tsmiBlankScoreSheet})
        Me.スコアシート印刷ToolStripMenuItem.Name = "スコアシート印刷ToolStripMenuItem"
        Me.スコアシート印刷ToolStripMenuItem.Size = New System.Drawing.Size(95, 20)
        Me.スコアシート印刷ToolStripMenuItem.Text = "スコアシート印刷"
        '
        'tsmiPrintPossible
        '
        Me.tsmiPrintPossible.Name = "tsmiPrintPossible"
        Me.tsmiPrintPossible.Size = New System.Drawing.Size(218, 22)
        Me.tsmiPrintPossible.Text = "可能分を全て印刷"
        '
        'tsmiPrint1Game
        '
        Me.tsmiPrint1Game.Name = "tsmiPrint1Game"
        Me.tsmiPrint1Game.Size = New System.Drawing.Size(218, 22)
        Me.tsmiPrint1Game.Text = "１列目印刷（自動進行用）"
        '
        'tsmiBlankScoreSheet
        '
        Me.tsmiBlankScoreSheet.Name = "tsmiBlankScoreSheet"
        Me.tsmiBlankScoreSheet.Size = New System.Drawing.Size(218, 22)
        Me.tsmiBlankScoreSheet.Text = "枠線のみ"
        '
        'tsmiGoway
        '
        Me.tsmiGoway.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiAutoway, Me.tsmiAutoumpire})
        Me.tsmiGoway.Name = "tsmiGoway"
        Me.tsmiGoway.Size = New System.Drawing.Size(91, 20)
        Me.tsmiGoway.Text = "試合進行設定"
        '
        'tsmiAutoway
        '
        Me.tsmiAutoway.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiCourt, Me.tsmiOrder, Me.tsmiLeagueCourt})
        Me.tsmiAutoway.Enabled = False
        Me.tsmiAutoway.Name = "tsmiAutoway"
        Me.tsmiAutoway.Size = New System.Drawing.Size(146, 22)
        Me.tsmiAutoway.Text = "自動進行方式"
        '
        'tsmiCourt
        '
        Me.tsmiCourt.Name = "tsmiCourt"
        Me.tsmiCourt.Size = New System.Drawing.Size(294, 22)
        Me.tsmiCourt.Text = "コートごとに試合実施"
        '
        'tsmiOrder
        '
        Me.tsmiOrder.Name = "tsmiOrder"
        Me.tsmiOrder.Size = New System.Drawing.Size(294, 22)
        Me.tsmiOrder.Text = "タイムテーブル順に流し込み"
        '
        'tsmiLeagueCourt
        '
        Me.tsmiLeagueCourt.Name = "tsmiLeagueCourt"
        Me.tsmiLeagueCourt.Size = New System.Drawing.Size(294, 22)
        Me.tsmiLeagueCourt.Text = "リーグはコートごと、トーナメントはタイムテーブル順"
        '
        'tsmiAutoumpire
        '
        Me.tsmiAutoumpire.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiUumpireLoserWinner, Me.tsmiUumpireLoserMain, Me.tsmiUumpireLoserSub, Me.tsmiUumpireNothing})
        Me.tsmiAutoumpire.Name = "tsmiAutoumpire"
        Me.tsmiAutoumpire.Size = New System.Drawing.Size(146, 22)
        Me.tsmiAutoumpire.Text = "審判設定"
        Me.tsmiAutoumpire.ToolTipText = "自動進行時およびコート番号変更時に有効になります"
        '
        'tsmiUumpireLoserWinner
        '
        Me.tsmiUumpireLoserWinner.Name = "tsmiUumpireLoserWinner"
        Me.tsmiUumpireLoserWinner.Size = New System.Drawing.Size(196, 22)
        Me.tsmiUumpireLoserWinner.Text = "敗者が主審・勝者が線審"
        Me.tsmiUumpireLoserWinner.ToolTipText = "自動進行時およびコート番号変更時に有効になります"
        '
        'tsmiUumpireLoserMain
        '
        Me.tsmiUumpireLoserMain.Name = "tsmiUumpireLoserMain"
        Me.tsmiUumpireLoserMain.Size = New System.Drawing.Size(196, 22)
        Me.tsmiUumpireLoserMain.Text = "敗者が主審"
        Me.tsmiUumpireLoserMain.ToolTipText = "自動進行時およびコート番号変更時に有効になります"
        '
        'tsmiUumpireLoserSub
        '
        Me.tsmiUumpireLoserSub.Name = "tsmiUumpireLoserSub"
        Me.tsmiUumpireLoserSub.Size = New System.Drawing.Size(196, 22)
        Me.tsmiUumpireLoserSub.Text = "敗者が線審"
        Me.tsmiUumpireLoserSub.ToolTipText = "自動進行時およびコート番号変更時に有効になります"
        '
        'tsmiUumpireNothing
        '
        Me.tsmiUumpireNothing.Name = "tsmiUumpireNothing"
        Me.tsmiUumpireNothing.Size = New System.Drawing.Size(196, 22)
        Me.tsmiUumpireNothing.Text = "審判設定しない"
        Me.tsmiUumpireNothing.ToolTipText = "自動進行時およびコート番号変更時に有効になります"
        '
        'tsmiPlayerList
        '
        Me.tsmiPlayerList.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiOnGameQry, Me.tsmiDropout, Me.tsmiNameChange, Me.tsmiUnuseCourt})
        Me.tsmiPlayerList.Name = "tsmiPlayerList"
        Me.tsmiPlayerList.Size = New System.Drawing.Size(67, 20)
        Me.tsmiPlayerList.Text = "各種一覧"
        '
        'tsmiOnGameQry
        '
        Me.tsmiOnGameQry.Name = "tsmiOnGameQry"
        Me.tsmiOnGameQry.Size = New System.Drawing.Size(218, 22)
        Me.tsmiOnGameQry.Text = "試合中選手一覧"
        '
        'tsmiDropout
        '
        Me.tsmiDropout.Name = "tsmiDropout"
        Me.tsmiDropout.Size = New System.Drawing.Size(218, 22)
        Me.tsmiDropout.Text = "棄権者一覧"
        '
        'tsmiNameChange
        '
        Me.tsmiNameChange.Name = "tsmiNameChange"
        Me.tsmiNameChange.Size = New System.Drawing.Size(218, 22)
        Me.tsmiNameChange.Text = "参加者一覧（参加者変更）"
        '
        'tsmiUnuseCourt
        '
        Me.tsmiUnuseCourt.Name = "tsmiUnuseCourt"
        Me.tsmiUnuseCourt.Size = New System.Drawing.Size(218, 22)
        Me.tsmiUnuseCourt.Text = "コート一覧"
        '
        'tsmiPrinterSetting
        '
        Me.tsmiPrinterSetting.Name = "tsmiPrinterSetting"
        Me.tsmiPrinterSetting.Size = New System.Drawing.Size(88, 20)
        Me.tsmiPrinterSetting.Text = "プリンタの設定"
        '
        'tsmiResultOutpu
        '
        Me.tsmiResultOutpu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiResultWrite, Me.tsmiResultRead})
        Me.tsmiResultOutpu.Name = "tsmiResultOutpu"
        Me.tsmiResultOutpu.Size = New System.Drawing.Size(107, 20)
        Me.tsmiResultOutpu.Text = "結果の書出・読込"
        '
        'tsmiResultWrite
        '
        Me.tsmiResultWrite.Name = "tsmiResultWrite"
        Me.tsmiResultWrite.Size = New System.Drawing.Size(132, 22)
        Me.tsmiResultWrite.Text = "結果の書出"
        Me.tsmiResultWrite.ToolTipText = "完了している試合の結果を書き出します"
        '
        'tsmiResultRead
        '
        Me.tsmiResultRead.Name = "tsmiResultRead"
        Me.tsmiResultRead.Size = New System.Drawing.Size(132, 22)
        Me.tsmiResultRead.Text = "結果の読込"
        Me.tsmiResultRead.ToolTipText = "完了している試合の結果を読み込みます"
        '
        'tsmiNetwork
        '
        Me.tsmiNetwork.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiNetworkReset, Me.tsmiUploadTimetable, Me.tsmiReceiveResult})
        Me.tsmiNetwork.Name = "tsmiNetwork"
        Me.tsmiNetwork.ShowShortcutKeys = False
        Me.tsmiNetwork.Size = New System.Drawing.Size(71, 20)
        Me.tsmiNetwork.Text = "ネットワーク"
        '
        'tsmiNetworkReset
        '
        Me.tsmiNetworkReset.Name = "tsmiNetworkReset"
        Me.tsmiNetworkReset.Size = New System.Drawing.Size(253, 22)
        Me.tsmiNetworkReset.Text = "通信を再起動"
        '
        'tsmiUploadTimetable
        '
        Me.tsmiUploadTimetable.Name = "tsmiUploadTimetable"
        Me.tsmiUploadTimetable.Size = New System.Drawing.Size(253, 22)
        Me.tsmiUploadTimetable.Text = "途中経過をインターネットへアップロード"
        '
        'tsmiReceiveResult
        '
        Me.tsmiReceiveResult.Name = "tsmiReceiveResult"
        Me.tsmiReceiveResult.Size = New System.Drawing.Size(253, 22)
        Me.tsmiReceiveResult.Text = "インターネットから結果を受信"
        '
        'tsmiHelp
        '
        Me.tsmiHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiHelpforAuto, Me.tsmiHelpforManipulate})
        Me.tsmiHelp.Name = "tsmiHelp"
        Me.tsmiHelp.Size = New System.Drawing.Size(48, 20)
        Me.tsmiHelp.Text = "ヘルプ"
        '
        'tsmiHelpforAuto
        '
        Me.tsmiHelpforAuto.Name = "tsmiHelpforAuto"
        Me.tsmiHelpforAuto.Size = New System.Drawing.Size(180, 22)
        Me.tsmiHelpforAuto.Tag = "1"
        Me.tsmiHelpforAuto.Text = "試合自動進行の説明"
        '
        'tsmiHelpforManipulate
        '
        Me.tsmiHelpforManipulate.Name = "tsmiHelpforManipulate"
        Me.tsmiHelpforManipulate.Size = New System.Drawing.Size(180, 22)
        Me.tsmiHelpforManipulate.Tag = "2"
        Me.tsmiHelpforManipulate.Text = "操作方法"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 29)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(529, 43)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "凡例"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Location = New System.Drawing.Point(358, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "■要入力"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.OrangeRed
        Me.Label8.Location = New System.Drawing.Point(226, 19)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 12)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "■保留"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.LimeGreen
        Me.Label7.Location = New System.Drawing.Point(292, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 12)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "■棄権"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(482, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "試合間隔"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(606, 84)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 12)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "分"
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiGameno, Me.ToolStripSeparator1, Me.tsmiUmpireLinesman, Me.tsmiUmpire, Me.tsmiLinesman})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.ShowImageMargin = False
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(214, 120)
        '
        'tsmiGameno
        '
        Me.tsmiGameno.Enabled = False
        Me.tsmiGameno.Name = "tsmiGameno"
        Me.tsmiGameno.ShowShortcutKeys = False
        Me.tsmiGameno.Size = New System.Drawing.Size(213, 22)
        Me.tsmiGameno.Text = "試合番号"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(210, 6)
        '
        'tsmiUmpireLinesman
        '
        Me.tsmiUmpireLinesman.Name = "tsmiUmpireLinesman"
        Me.tsmiUmpireLinesman.Size = New System.Drawing.Size(213, 22)
        Me.tsmiUmpireLinesman.Text = "敗者を主審に、勝者を線審に設定"
        '
        'tsmiUmpire
        '
        Me.tsmiUmpire.Name = "tsmiUmpire"
        Me.tsmiUmpire.Size = New System.Drawing.Size(213, 22)
        Me.tsmiUmpire.Text = "敗者を主審に設定"
        '
        'tsmiLinesman
        '
        Me.tsmiLinesman.Name = "tsmiLinesman"
        Me.tsmiLinesman.Size = New System.Drawing.Size(213, 22)
        Me.tsmiLinesman.Text = "敗者を線審に設定"
        '
        'ResultTimeTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(778, 343)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtTerm)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gbUmpireCheck)
        Me.Controls.Add(Me.cbPrintPossible)
        Me.Controls.Add(Me.cbAuto)
        Me.Controls.Add(Me.cbDragEdit)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Button1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "ResultTimeTable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "タイムテーブル"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbUmpireCheck.ResumeLayout(False)
        Me.gbUmpireCheck.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

Partial Public Class ResultTimeTable
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridView1 As ListDataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbDragEdit As System.Windows.Forms.CheckBox
    Friend WithEvents gbUmpireCheck As System.Windows.Forms.GroupBox
    Friend WithEvents rbOnlyUmpire As System.Windows.Forms.RadioButton
    Friend WithEvents rbNoCheck As System.Windows.Forms.RadioButton
    Friend WithEvents cbAuto As System.Windows.Forms.CheckBox
    Friend WithEvents cbPrintPossible As System.Windows.Forms.CheckBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmiPrintPossible As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPrint1Game As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiGoway As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAutoway As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAutoumpire As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOrder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCourt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiUumpireLoserWinner As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiUumpireLoserMain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiUumpireLoserSub As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiUumpireNothing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbUmpireandLinesman As System.Windows.Forms.RadioButton
    Friend WithEvents tsmiHelpforAuto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiNetwork As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents スコアシート印刷ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tsmiPlayerList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDropout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOnGameQry As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiNameChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPrinterSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiBlankScoreSheet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tsmiLeagueCourt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiHelpforManipulate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiUnuseCourt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtTerm As EventManage.NumericTextBox
End Class
