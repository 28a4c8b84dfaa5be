Partial Class OptionInput
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionInput))
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnPrinter = New System.Windows.Forms.Button()
        Me.rbPrinterSub = New System.Windows.Forms.RadioButton()
        Me.rbPrinterMain = New System.Windows.Forms.RadioButton()
        Me.txtAssociation = New System.Windows.Forms.TextBox()
        Me.txtLeader = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cbKindsFinishMain = New System.Windows.Forms.CheckBox()
        Me.rbAutoLeagueCourtMain = New System.Windows.Forms.RadioButton()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtAutoTermMain = New EventManage.NumericTextBox()
        Me.rbAutoCourtMain = New System.Windows.Forms.RadioButton()
        Me.rbAutoTimetableMain = New System.Windows.Forms.RadioButton()
        Me.rbAutoPossibleMain = New System.Windows.Forms.RadioButton()
        Me.rbAutoHandMain = New System.Windows.Forms.RadioButton()
        Me.cbNetwork = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.rbAutoLeagueCourtSub = New System.Windows.Forms.RadioButton()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.rbAutoCourtSub = New System.Windows.Forms.RadioButton()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtAutoTermSub = New EventManage.NumericTextBox()
        Me.rbAutoTimetableSub = New System.Windows.Forms.RadioButton()
        Me.rbAutoPossibleSub = New System.Windows.Forms.RadioButton()
        Me.rbAutoHandSub = New System.Windows.Forms.RadioButton()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cbNetworkGamepair = New System.Windows.Forms.CheckBox()
        Me.cbTablet = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btnRefAt = New System.Windows.Forms.Button()
        Me.txtTempElravanTeam = New System.Windows.Forms.TextBox()
        Me.rbWord = New System.Windows.Forms.RadioButton()
        Me.rbElravan = New System.Windows.Forms.RadioButton()
        Me.btnRefT = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtTempTeam = New System.Windows.Forms.TextBox()
        Me.chkWord = New System.Windows.Forms.CheckBox()
        Me.btnRefA = New System.Windows.Forms.Button()
        Me.txtTempElravan = New System.Windows.Forms.TextBox()
        Me.btnRefD = New System.Windows.Forms.Button()
        Me.btnRefS = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtTempSingle = New System.Windows.Forms.TextBox()
        Me.txtTempDouble = New System.Windows.Forms.TextBox()
        Me.cbKindsFinishSub = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ofdTemplate = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabBase = New System.Windows.Forms.TabPage()
        Me.txtFontSize = New EventManage.NumericTextBox()
        Me.txtMaxPoint = New EventManage.NumericTextBox()
        Me.txtPoint = New EventManage.NumericTextBox()
        Me.txtSet = New EventManage.NumericTextBox()
        Me.tabPrint = New System.Windows.Forms.TabPage()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.cbPrintScoreExcel = New System.Windows.Forms.CheckBox()
        Me.cbPrintScoreCourt = New System.Windows.Forms.CheckBox()
        Me.cbPrintScore = New System.Windows.Forms.CheckBox()
        Me.TabPrint2 = New System.Windows.Forms.TabPage()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtMatchPosX = New EventManage.NumericTextBox()
        Me.txtMatchPosY = New EventManage.NumericTextBox()
        Me.txtMatchRate = New EventManage.NumericTextBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtOrderPosX = New EventManage.NumericTextBox()
        Me.txtOrderPosY = New EventManage.NumericTextBox()
        Me.txtOrderRate = New EventManage.NumericTextBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtTimetablePosX = New EventManage.NumericTextBox()
        Me.txtTimetablePosY = New EventManage.NumericTextBox()
        Me.txtTimetableRate = New EventManage.NumericTextBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txtScoreSubPosX = New EventManage.NumericTextBox()
        Me.txtScoreSubPosY = New EventManage.NumericTextBox()
        Me.txtScoreSubRate = New EventManage.NumericTextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtScorePosX = New EventManage.NumericTextBox()
        Me.txtScorePosY = New EventManage.NumericTextBox()
        Me.txtScoreRate = New EventManage.NumericTextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtMarginLeft = New EventManage.NumericTextBox()
        Me.txtMarginTop = New EventManage.NumericTextBox()
        Me.txtMarginRight = New EventManage.NumericTextBox()
        Me.txtMarginBottom = New EventManage.NumericTextBox()
        Me.tabResult = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.cbTimetableUpload = New System.Windows.Forms.CheckBox()
        Me.cbClientWeb = New System.Windows.Forms.CheckBox()
        Me.gbNetwork = New System.Windows.Forms.GroupBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtTabPass = New System.Windows.Forms.TextBox()
        Me.tabResult2 = New System.Windows.Forms.TabPage()
        Me.cbLog = New System.Windows.Forms.CheckBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.rbUmpireCheckLineSub = New System.Windows.Forms.RadioButton()
        Me.rbUmpireCheckChiefSub = New System.Windows.Forms.RadioButton()
        Me.rbUmpireCheckNoneSub = New System.Windows.Forms.RadioButton()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.rbUmpireSetLoserChiefSub = New System.Windows.Forms.RadioButton()
        Me.rbUmpireSetLoserLineSub = New System.Windows.Forms.RadioButton()
        Me.rbUmpireSetLoserWinnerSub = New System.Windows.Forms.RadioButton()
        Me.rbUmpireSetNoneSub = New System.Windows.Forms.RadioButton()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.rbUmpireCheckLineMain = New System.Windows.Forms.RadioButton()
        Me.rbUmpireCheckChiefMain = New System.Windows.Forms.RadioButton()
        Me.rbUmpireCheckNoneMain = New System.Windows.Forms.RadioButton()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.rbUmpireSetLoserChiefMain = New System.Windows.Forms.RadioButton()
        Me.rbUmpireSetLoserLineMain = New System.Windows.Forms.RadioButton()
        Me.rbUmpireSetLoserWinnerMain = New System.Windows.Forms.RadioButton()
        Me.rbUmpireSetNoneMain = New System.Windows.Forms.RadioButton()
        Me.tabGym = New System.Windows.Forms.TabPage()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.btnAddGym = New System.Windows.Forms.Button()
        Me.txtGymName = New System.Windows.Forms.TextBox()
        Me.numSub = New EventManage.NumericTextBox()
        Me.numMain = New EventManage.NumericTextBox()
        Me.lvGym = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tabVersion = New System.Windows.Forms.TabPage()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblText = New System.Windows.Forms.Label()
        Me.btnProduct = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblAppliName = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ttHint = New EventManage.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabBase.SuspendLayout()
        Me.tabPrint.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.TabPrint2.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tabResult.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.gbNetwork.SuspendLayout()
        Me.tabResult2.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.tabGym.SuspendLayout()
        Me.tabVersion.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnEnd
        '
        Me.btnEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEnd.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnEnd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEnd.Location = New System.Drawing.Point(556, 15)
        Me.btnEnd.Margin = New System.Windows.Forms.Padding(4)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(73, 29)
        Me.btnEnd.TabIndex = 1
        Me.btnEnd.Text = "戻る"
        Me.btnEnd.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOk.Location = New System.Drawing.Point(461, 15)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(73, 29)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnPrinter
        '
        Me.btnPrinter.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnPrinter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrinter.Location = New System.Drawing.Point(53, 21)
        Me.btnPrinter.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrinter.Name = "btnPrinter"
        Me.btnPrinter.Size = New System.Drawing.Size(173, 35)
        Me.btnPrinter.TabIndex = 8
        Me.btnPrinter.Text = "プリンターの設定"
        Me.ttHint.SetToolTip(Me.btnPrinter, "メインアリーナ／サブアリーナで使用するプリンターを指定します")
        Me.btnPrinter.UseVisualStyleBackColor = False
        '
        'rbPrinterSub
        '
        Me.rbPrinterSub.AutoSize = True
        Me.rbPrinterSub.Location = New System.Drawing.Point(247, 36)
        Me.rbPrinterSub.Margin = New System.Windows.Forms.Padding(4)
        Me.rbPrinterSub.Name = "rbPrinterSub"
        Me.rbPrinterSub.Size = New System.Drawing.Size(189, 19)
        Me.rbPrinterSub.TabIndex = 1
        Me.rbPrinterSub.Text = "めざせ！全自動クライアント"
        Me.ttHint.SetToolTip(Me.rbPrinterSub, "結果入力クライアント(web版も含む)のプリンターを設定します")
        Me.rbPrinterSub.UseVisualStyleBackColor = True
        '
        'rbPrinterMain
        '
        Me.rbPrinterMain.AutoSize = True
        Me.rbPrinterMain.Checked = True
        Me.rbPrinterMain.Location = New System.Drawing.Point(15, 36)
        Me.rbPrinterMain.Margin = New System.Windows.Forms.Padding(4)
        Me.rbPrinterMain.Name = "rbPrinterMain"
        Me.rbPrinterMain.Size = New System.Drawing.Size(125, 19)
        Me.rbPrinterMain.TabIndex = 0
        Me.rbPrinterMain.TabStop = True
        Me.rbPrinterMain.Text = "めざせ！全自動"
        Me.rbPrinterMain.UseVisualStyleBackColor = True
        '
        'txtAssociation
        '
        Me.txtAssociation.Location = New System.Drawing.Point(116, 20)
        Me.txtAssociation.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAssociation.Name = "txtAssociation"
        Me.txtAssociation.Size = New System.Drawing.Size(199, 22)
        Me.txtAssociation.TabIndex = 12
        '
        'txtLeader
        '
        Me.txtLeader.Location = New System.Drawing.Point(116, 58)
        Me.txtLeader.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLeader.Name = "txtLeader"
        Me.txtLeader.Size = New System.Drawing.Size(199, 22)
        Me.txtLeader.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(36, 24)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 15)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "協会名"
        Me.ttHint.SetToolTip(Me.Label1, "スコアシート・賞状に印刷します")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(36, 101)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 15)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "標準の点数"
        Me.ttHint.SetToolTip(Me.Label6, "通常使用する１セットの点数です")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(224, 101)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 15)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "標準のセット数"
        Me.ttHint.SetToolTip(Me.Label7, "通常使用する１試合のセット数です")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(36, 61)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 15)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "会長名"
        Me.ttHint.SetToolTip(Me.Label8, "賞状に印刷します")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbPrinterSub)
        Me.GroupBox1.Controls.Add(Me.rbPrinterMain)
        Me.GroupBox1.Location = New System.Drawing.Point(39, 30)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(505, 78)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbKindsFinishMain)
        Me.GroupBox2.Controls.Add(Me.rbAutoLeagueCourtMain)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.txtAutoTermMain)
        Me.GroupBox2.Controls.Add(Me.rbAutoCourtMain)
        Me.GroupBox2.Controls.Add(Me.rbAutoTimetableMain)
        Me.GroupBox2.Controls.Add(Me.rbAutoPossibleMain)
        Me.GroupBox2.Controls.Add(Me.rbAutoHandMain)
        Me.GroupBox2.Location = New System.Drawing.Point(21, 22)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(563, 181)
        Me.GroupBox2.TabIndex = 20
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "試合結果入力のタイムテーブルの自動進行方法(メインアリーナ)"
        Me.ttHint.SetToolTip(Me.GroupBox2, "試合結果入力のタイムテーブルの自動進行方法の初期値を設定します")
        '
        'cbKindsFinishMain
        '
        Me.cbKindsFinishMain.AutoSize = True
        Me.cbKindsFinishMain.Location = New System.Drawing.Point(15, 138)
        Me.cbKindsFinishMain.Margin = New System.Windows.Forms.Padding(4)
        Me.cbKindsFinishMain.Name = "cbKindsFinishMain"
        Me.cbKindsFinishMain.Size = New System.Drawing.Size(387, 19)
        Me.cbKindsFinishMain.TabIndex = 40
        Me.cbKindsFinishMain.Text = "複数種目出場時、１つの種目終了後に別の種目を開始する"
        Me.ttHint.SetToolTip(Me.cbKindsFinishMain, "選手が複数種目に出場している場合、１つの種目が終了しないとその選手は別の種目の試合を開" &
        "始しません")
        Me.cbKindsFinishMain.UseVisualStyleBackColor = True
        '
        'rbAutoLeagueCourtMain
        '
        Me.rbAutoLeagueCourtMain.AutoSize = True
        Me.rbAutoLeagueCourtMain.Location = New System.Drawing.Point(313, 59)
        Me.rbAutoLeagueCourtMain.Margin = New System.Windows.Forms.Padding(4)
        Me.rbAutoLeagueCourtMain.Name = "rbAutoLeagueCourtMain"
        Me.rbAutoLeagueCourtMain.Size = New System.Drawing.Size(126, 34)
        Me.rbAutoLeagueCourtMain.TabIndex = 8
        Me.rbAutoLeagueCourtMain.Text = "リーグはコート" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "トーナメントはＴＴ"
        Me.ttHint.SetToolTip(Me.rbAutoLeagueCourtMain, "リーグはコートごと、トーナメントはタイムテーブル順に試合を進めます")
        Me.rbAutoLeagueCourtMain.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(283, 106)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(22, 15)
        Me.Label18.TabIndex = 7
        Me.Label18.Text = "分"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 106)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(154, 15)
        Me.Label17.TabIndex = 6
        Me.Label17.Text = "自動時の最低試合間隔"
        '
        'txtAutoTermMain
        '
        Me.txtAutoTermMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtAutoTermMain.Location = New System.Drawing.Point(207, 101)
        Me.txtAutoTermMain.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAutoTermMain.Maximum = 999999
        Me.txtAutoTermMain.MaxLength = 2
        Me.txtAutoTermMain.Minimum = 0
        Me.txtAutoTermMain.MinusInput = False
        Me.txtAutoTermMain.Name = "txtAutoTermMain"
        Me.txtAutoTermMain.Size = New System.Drawing.Size(43, 22)
        Me.txtAutoTermMain.TabIndex = 5
        Me.ttHint.SetToolTip(Me.txtAutoTermMain, "自動進行時に前回の試合からこの時間が経過しないと次の試合を入れません")
        '
        'rbAutoCourtMain
        '
        Me.rbAutoCourtMain.AutoSize = True
        Me.rbAutoCourtMain.Location = New System.Drawing.Point(15, 66)
        Me.rbAutoCourtMain.Margin = New System.Windows.Forms.Padding(4)
        Me.rbAutoCourtMain.Name = "rbAutoCourtMain"
        Me.rbAutoCourtMain.Size = New System.Drawing.Size(82, 19)
        Me.rbAutoCourtMain.TabIndex = 4
        Me.rbAutoCourtMain.Text = "コートごと"
        Me.ttHint.SetToolTip(Me.rbAutoCourtMain, "コートごとに試合を進めます")
        Me.rbAutoCourtMain.UseVisualStyleBackColor = True
        '
        'rbAutoTimetableMain
        '
        Me.rbAutoTimetableMain.AutoSize = True
        Me.rbAutoTimetableMain.Location = New System.Drawing.Point(147, 66)
        Me.rbAutoTimetableMain.Margin = New System.Windows.Forms.Padding(4)
        Me.rbAutoTimetableMain.Name = "rbAutoTimetableMain"
        Me.rbAutoTimetableMain.Size = New System.Drawing.Size(122, 19)
        Me.rbAutoTimetableMain.TabIndex = 3
        Me.rbAutoTimetableMain.Text = "タイムテーブル順"
        Me.ttHint.SetToolTip(Me.rbAutoTimetableMain, "タイムテーブルの順番どおりに試合を進めます")
        Me.rbAutoTimetableMain.UseVisualStyleBackColor = True
        '
        'rbAutoPossibleMain
        '
        Me.rbAutoPossibleMain.AutoSize = True
        Me.rbAutoPossibleMain.Location = New System.Drawing.Point(147, 32)
        Me.rbAutoPossibleMain.Margin = New System.Windows.Forms.Padding(4)
        Me.rbAutoPossibleMain.Name = "rbAutoPossibleMain"
        Me.rbAutoPossibleMain.Size = New System.Drawing.Size(129, 19)
        Me.rbAutoPossibleMain.TabIndex = 2
        Me.rbAutoPossibleMain.Text = "可能分を即印刷"
        Me.ttHint.SetToolTip(Me.rbAutoPossibleMain, "対戦相手が決定した試合のスコアシートを自動で印刷します")
        Me.rbAutoPossibleMain.UseVisualStyleBackColor = True
        '
        'rbAutoHandMain
        '
        Me.rbAutoHandMain.AutoSize = True
        Me.rbAutoHandMain.Checked = True
        Me.rbAutoHandMain.Location = New System.Drawing.Point(15, 32)
        Me.rbAutoHandMain.Margin = New System.Windows.Forms.Padding(4)
        Me.rbAutoHandMain.Name = "rbAutoHandMain"
        Me.rbAutoHandMain.Size = New System.Drawing.Size(58, 19)
        Me.rbAutoHandMain.TabIndex = 1
        Me.rbAutoHandMain.TabStop = True
        Me.rbAutoHandMain.Text = "手動"
        Me.ttHint.SetToolTip(Me.rbAutoHandMain, "自動進行しません")
        Me.rbAutoHandMain.UseVisualStyleBackColor = True
        '
        'cbNetwork
        '
        Me.cbNetwork.AutoSize = True
        Me.cbNetwork.BackColor = System.Drawing.SystemColors.Control
        Me.cbNetwork.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbNetwork.Location = New System.Drawing.Point(15, -1)
        Me.cbNetwork.Margin = New System.Windows.Forms.Padding(4)
        Me.cbNetwork.Name = "cbNetwork"
        Me.cbNetwork.Size = New System.Drawing.Size(170, 19)
        Me.cbNetwork.TabIndex = 30
        Me.cbNetwork.Text = "ローカルネットワーク通信"
        Me.ttHint.SetToolTip(Me.cbNetwork, "結果入力クライアントやTablet PCを使用するときにチェックします")
        Me.cbNetwork.UseVisualStyleBackColor = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.rbAutoLeagueCourtSub)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.rbAutoCourtSub)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Controls.Add(Me.txtAutoTermSub)
        Me.GroupBox5.Controls.Add(Me.rbAutoTimetableSub)
        Me.GroupBox5.Controls.Add(Me.rbAutoPossibleSub)
        Me.GroupBox5.Controls.Add(Me.rbAutoHandSub)
        Me.GroupBox5.Location = New System.Drawing.Point(21, 224)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox5.Size = New System.Drawing.Size(563, 181)
        Me.GroupBox5.TabIndex = 31
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "試合結果入力のタイムテーブルの自動進行方法(サブアリーナ)"
        Me.ttHint.SetToolTip(Me.GroupBox5, "試合結果入力のタイムテーブルの自動進行方法の初期値を設定します")
        '
        'rbAutoLeagueCourtSub
        '
        Me.rbAutoLeagueCourtSub.AutoSize = True
        Me.rbAutoLeagueCourtSub.Location = New System.Drawing.Point(313, 59)
        Me.rbAutoLeagueCourtSub.Margin = New System.Windows.Forms.Padding(4)
        Me.rbAutoLeagueCourtSub.Name = "rbAutoLeagueCourtSub"
        Me.rbAutoLeagueCourtSub.Size = New System.Drawing.Size(126, 34)
        Me.rbAutoLeagueCourtSub.TabIndex = 9
        Me.rbAutoLeagueCourtSub.Text = "リーグはコート" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "トーナメントはＴＴ"
        Me.ttHint.SetToolTip(Me.rbAutoLeagueCourtSub, "リーグはコートごと、トーナメントはタイムテーブル順に試合を進めます")
        Me.rbAutoLeagueCourtSub.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(283, 104)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(22, 15)
        Me.Label19.TabIndex = 35
        Me.Label19.Text = "分"
        '
        'rbAutoCourtSub
        '
        Me.rbAutoCourtSub.AutoSize = True
        Me.rbAutoCourtSub.Location = New System.Drawing.Point(15, 66)
        Me.rbAutoCourtSub.Margin = New System.Windows.Forms.Padding(4)
        Me.rbAutoCourtSub.Name = "rbAutoCourtSub"
        Me.rbAutoCourtSub.Size = New System.Drawing.Size(82, 19)
        Me.rbAutoCourtSub.TabIndex = 4
        Me.rbAutoCourtSub.Text = "コートごと"
        Me.ttHint.SetToolTip(Me.rbAutoCourtSub, "タイムテーブルの順番どおりに試合を進めます")
        Me.rbAutoCourtSub.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(12, 104)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(154, 15)
        Me.Label20.TabIndex = 34
        Me.Label20.Text = "自動時の最低試合間隔"
        '
        'txtAutoTermSub
        '
        Me.txtAutoTermSub.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtAutoTermSub.Location = New System.Drawing.Point(207, 99)
        Me.txtAutoTermSub.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAutoTermSub.Maximum = 999999
        Me.txtAutoTermSub.MaxLength = 2
        Me.txtAutoTermSub.Minimum = 0
        Me.txtAutoTermSub.MinusInput = False
        Me.txtAutoTermSub.Name = "txtAutoTermSub"
        Me.txtAutoTermSub.Size = New System.Drawing.Size(43, 22)
        Me.txtAutoTermSub.TabIndex = 33
        Me.ttHint.SetToolTip(Me.txtAutoTermSub, "自動進行時に前回の試合からこの時間が経過しないと次の試合を入れません")
        '
        'rbAutoTimetableSub
        '
        Me.rbAutoTimetableSub.AutoSize = True
        Me.rbAutoTimetableSub.Location = New System.Drawing.Point(147, 66)
        Me.rbAutoTimetableSub.Margin = New System.Windows.Forms.Padding(4)
        Me.rbAutoTimetableSub.Name = "rbAutoTimetableSub"
        Me.rbAutoTimetableSub.Size = New System.Drawing.Size(122, 19)
        Me.rbAutoTimetableSub.TabIndex = 3
        Me.rbAutoTimetableSub.Text = "タイムテーブル順"
        Me.ttHint.SetToolTip(Me.rbAutoTimetableSub, "タイムテーブルの順番どおりに試合を進めます")
        Me.rbAutoTimetableSub.UseVisualStyleBackColor = True
        '
        'rbAutoPossibleSub
        '
        Me.rbAutoPossibleSub.AutoSize = True
        Me.rbAutoPossibleSub.Location = New System.Drawing.Point(147, 32)
        Me.rbAutoPossibleSub.Margin = New System.Windows.Forms.Padding(4)
        Me.rbAutoPossibleSub.Name = "rbAutoPossibleSub"
        Me.rbAutoPossibleSub.Size = New System.Drawing.Size(129, 19)
        Me.rbAutoPossibleSub.TabIndex = 2
        Me.rbAutoPossibleSub.Text = "可能分を即印刷"
        Me.ttHint.SetToolTip(Me.rbAutoPossibleSub, "対戦相手が決定した試合のスコアシートを自動で印刷します")
        Me.rbAutoPossibleSub.UseVisualStyleBackColor = True
        '
        'rbAutoHandSub
        '
        Me.rbAutoHandSub.AutoSize = True
        Me.rbAutoHandSub.Checked = True
        Me.rbAutoHandSub.Location = New System.Drawing.Point(15, 32)
        Me.rbAutoHandSub.Margin = New System.Windows.Forms.Padding(4)
        Me.rbAutoHandSub.Name = "rbAutoHandSub"
        Me.rbAutoHandSub.Size = New System.Drawing.Size(58, 19)
        Me.rbAutoHandSub.TabIndex = 1
        Me.rbAutoHandSub.TabStop = True
        Me.rbAutoHandSub.Text = "手動"
        Me.ttHint.SetToolTip(Me.rbAutoHandSub, "自動進行しません")
        Me.rbAutoHandSub.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(408, 101)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(109, 15)
        Me.Label12.TabIndex = 30
        Me.Label12.Text = "標準の打切点数"
        Me.ttHint.SetToolTip(Me.Label12, "セッティングでもこの点数までいくとセット終了になります")
        '
        'cbNetworkGamepair
        '
        Me.cbNetworkGamepair.AutoSize = True
        Me.cbNetworkGamepair.Location = New System.Drawing.Point(39, 202)
        Me.cbNetworkGamepair.Margin = New System.Windows.Forms.Padding(4)
        Me.cbNetworkGamepair.Name = "cbNetworkGamepair"
        Me.cbNetworkGamepair.Size = New System.Drawing.Size(235, 19)
        Me.cbNetworkGamepair.TabIndex = 31
        Me.cbNetworkGamepair.Text = "他のＰＣでも組み合わせ編集を行う"
        Me.ttHint.SetToolTip(Me.cbNetworkGamepair, "組み合わせ編集クライアントを使用するときにチェックします")
        Me.cbNetworkGamepair.UseVisualStyleBackColor = True
        '
        'cbTablet
        '
        Me.cbTablet.AutoSize = True
        Me.cbTablet.Enabled = False
        Me.cbTablet.Location = New System.Drawing.Point(15, 26)
        Me.cbTablet.Margin = New System.Windows.Forms.Padding(4)
        Me.cbTablet.Name = "cbTablet"
        Me.cbTablet.Size = New System.Drawing.Size(190, 19)
        Me.cbTablet.TabIndex = 32
        Me.cbTablet.Text = "タブレットＰＣから入力を行う"
        Me.ttHint.SetToolTip(Me.cbTablet, "タブレットPCを使用するときにチェックします(団体戦では使えません)")
        Me.cbTablet.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(36, 145)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(102, 15)
        Me.Label14.TabIndex = 33
        Me.Label14.Text = "表示文字サイズ"
        Me.ttHint.SetToolTip(Me.Label14, "画面の表示文字サイズです")
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.btnRefAt)
        Me.GroupBox4.Controls.Add(Me.txtTempElravanTeam)
        Me.GroupBox4.Controls.Add(Me.rbWord)
        Me.GroupBox4.Controls.Add(Me.rbElravan)
        Me.GroupBox4.Controls.Add(Me.btnRefT)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.txtTempTeam)
        Me.GroupBox4.Controls.Add(Me.chkWord)
        Me.GroupBox4.Controls.Add(Me.btnRefA)
        Me.GroupBox4.Controls.Add(Me.txtTempElravan)
        Me.GroupBox4.Controls.Add(Me.btnRefD)
        Me.GroupBox4.Controls.Add(Me.btnRefS)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.txtTempSingle)
        Me.GroupBox4.Controls.Add(Me.txtTempDouble)
        Me.GroupBox4.Location = New System.Drawing.Point(39, 144)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(505, 292)
        Me.GroupBox4.TabIndex = 18
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "賞状印刷"
        Me.ttHint.SetToolTip(Me.GroupBox4, "賞状の印刷に使用する設定ファイルを指定します")
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 218)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(52, 15)
        Me.Label16.TabIndex = 43
        Me.Label16.Text = "個人戦"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 258)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(52, 15)
        Me.Label15.TabIndex = 42
        Me.Label15.Text = "団体戦"
        '
        'btnRefAt
        '
        Me.btnRefAt.Enabled = False
        Me.btnRefAt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefAt.Location = New System.Drawing.Point(399, 250)
        Me.btnRefAt.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRefAt.Name = "btnRefAt"
        Me.btnRefAt.Size = New System.Drawing.Size(73, 29)
        Me.btnRefAt.TabIndex = 41
        Me.btnRefAt.Text = "検索"
        Me.btnRefAt.UseVisualStyleBackColor = True
        '
        'txtTempElravanTeam
        '
        Me.txtTempElravanTeam.Enabled = False
        Me.txtTempElravanTeam.Location = New System.Drawing.Point(108, 254)
        Me.txtTempElravanTeam.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTempElravanTeam.Name = "txtTempElravanTeam"
        Me.txtTempElravanTeam.Size = New System.Drawing.Size(260, 22)
        Me.txtTempElravanTeam.TabIndex = 40
        '
        'rbWord
        '
        Me.rbWord.AutoSize = True
        Me.rbWord.Location = New System.Drawing.Point(15, 28)
        Me.rbWord.Margin = New System.Windows.Forms.Padding(4)
        Me.rbWord.Name = "rbWord"
        Me.rbWord.Size = New System.Drawing.Size(329, 19)
        Me.rbWord.TabIndex = 19
        Me.rbWord.TabStop = True
        Me.rbWord.Text = "Microsoft Word(R)のテンプレートファイルを使用する"
        Me.ttHint.SetToolTip(Me.rbWord, "賞状印刷時に「アサミの大会運営システム」の設定ファイルに基づいて印刷します")
        Me.rbWord.UseVisualStyleBackColor = True
        '
        'rbElravan
        '
        Me.rbElravan.AutoSize = True
        Me.rbElravan.Location = New System.Drawing.Point(15, 186)
        Me.rbElravan.Margin = New System.Windows.Forms.Padding(4)
        Me.rbElravan.Name = "rbElravan"
        Me.rbElravan.Size = New System.Drawing.Size(165, 19)
        Me.rbElravan.TabIndex = 20
        Me.rbElravan.Text = "設定ファイルを使用する"
        Me.ttHint.SetToolTip(Me.rbElravan, "賞状印刷時に設定ファイルに基づいて印刷します")
        Me.rbElravan.UseVisualStyleBackColor = True
        '
        'btnRefT
        '
        Me.btnRefT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefT.Location = New System.Drawing.Point(399, 119)
        Me.btnRefT.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRefT.Name = "btnRefT"
        Me.btnRefT.Size = New System.Drawing.Size(73, 29)
        Me.btnRefT.TabIndex = 26
        Me.btnRefT.Text = "検索"
        Me.btnRefT.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 125)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(52, 15)
        Me.Label13.TabIndex = 36
        Me.Label13.Text = "団体戦"
        '
        'txtTempTeam
        '
        Me.txtTempTeam.Location = New System.Drawing.Point(108, 121)
        Me.txtTempTeam.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTempTeam.Name = "txtTempTeam"
        Me.txtTempTeam.Size = New System.Drawing.Size(260, 22)
        Me.txtTempTeam.TabIndex = 25
        Me.ttHint.SetToolTip(Me.txtTempTeam, "Microsoft(R) Wordで作成したテンプレートを指定してください")
        '
        'chkWord
        '
        Me.chkWord.AutoSize = True
        Me.chkWord.Checked = True
        Me.chkWord.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWord.Location = New System.Drawing.Point(108, 155)
        Me.chkWord.Margin = New System.Windows.Forms.Padding(4)
        Me.chkWord.Name = "chkWord"
        Me.chkWord.Size = New System.Drawing.Size(228, 19)
        Me.chkWord.TabIndex = 28
        Me.chkWord.Text = "すぐに印刷せずにWordで編集する"
        Me.chkWord.UseVisualStyleBackColor = True
        '
        'btnRefA
        '
        Me.btnRefA.Enabled = False
        Me.btnRefA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefA.Location = New System.Drawing.Point(399, 210)
        Me.btnRefA.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRefA.Name = "btnRefA"
        Me.btnRefA.Size = New System.Drawing.Size(73, 29)
        Me.btnRefA.TabIndex = 33
        Me.btnRefA.Text = "検索"
        Me.btnRefA.UseVisualStyleBackColor = True
        '
        'txtTempElravan
        '
        Me.txtTempElravan.Enabled = False
        Me.txtTempElravan.Location = New System.Drawing.Point(108, 214)
        Me.txtTempElravan.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTempElravan.Name = "txtTempElravan"
        Me.txtTempElravan.Size = New System.Drawing.Size(260, 22)
        Me.txtTempElravan.TabIndex = 31
        '
        'btnRefD
        '
        Me.btnRefD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefD.Location = New System.Drawing.Point(399, 86)
        Me.btnRefD.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRefD.Name = "btnRefD"
        Me.btnRefD.Size = New System.Drawing.Size(73, 29)
        Me.btnRefD.TabIndex = 24
        Me.btnRefD.Text = "検索"
        Me.btnRefD.UseVisualStyleBackColor = True
        '
        'btnRefS
        '
        Me.btnRefS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefS.Location = New System.Drawing.Point(399, 55)
        Me.btnRefS.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRefS.Name = "btnRefS"
        Me.btnRefS.Size = New System.Drawing.Size(73, 29)
        Me.btnRefS.TabIndex = 22
        Me.btnRefS.Text = "検索"
        Me.btnRefS.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 61)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(65, 15)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "シングルス"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 92)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 15)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "ダブルス"
        '
        'txtTempSingle
        '
        Me.txtTempSingle.Location = New System.Drawing.Point(108, 58)
        Me.txtTempSingle.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTempSingle.Name = "txtTempSingle"
        Me.txtTempSingle.Size = New System.Drawing.Size(260, 22)
        Me.txtTempSingle.TabIndex = 21
        Me.ttHint.SetToolTip(Me.txtTempSingle, "Microsoft(R) Wordで作成したテンプレートを指定してください")
        '
        'txtTempDouble
        '
        Me.txtTempDouble.Location = New System.Drawing.Point(108, 89)
        Me.txtTempDouble.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTempDouble.Name = "txtTempDouble"
        Me.txtTempDouble.Size = New System.Drawing.Size(260, 22)
        Me.txtTempDouble.TabIndex = 23
        Me.ttHint.SetToolTip(Me.txtTempDouble, "Microsoft(R) Wordで作成したテンプレートを指定してください")
        '
        'cbKindsFinishSub
        '
        Me.cbKindsFinishSub.AutoSize = True
        Me.cbKindsFinishSub.Location = New System.Drawing.Point(36, 361)
        Me.cbKindsFinishSub.Margin = New System.Windows.Forms.Padding(4)
        Me.cbKindsFinishSub.Name = "cbKindsFinishSub"
        Me.cbKindsFinishSub.Size = New System.Drawing.Size(387, 19)
        Me.cbKindsFinishSub.TabIndex = 41
        Me.cbKindsFinishSub.Text = "複数種目出場時、１つの種目終了後に別の種目を開始する"
        Me.ttHint.SetToolTip(Me.cbKindsFinishSub, "選手が複数種目に出場している場合、１つの種目が終了しないとその選手は別の種目の試合を開" &
        "始しません")
        Me.cbKindsFinishSub.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(16, 20)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(319, 15)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "項目にマウスカーソルを合わせると説明が表示されます"
        '
        'ofdTemplate
        '
        Me.ofdTemplate.DefaultExt = "doc"
        Me.ofdTemplate.Filter = "Wordドキュメント|*.doc"
        Me.ofdTemplate.ReadOnlyChecked = True
        Me.ofdTemplate.Title = "ファイル選択"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tabBase)
        Me.TabControl1.Controls.Add(Me.tabPrint)
        Me.TabControl1.Controls.Add(Me.TabPrint2)
        Me.TabControl1.Controls.Add(Me.tabResult)
        Me.TabControl1.Controls.Add(Me.tabResult2)
        Me.TabControl1.Controls.Add(Me.tabGym)
        Me.TabControl1.Controls.Add(Me.tabVersion)
        Me.TabControl1.Location = New System.Drawing.Point(11, 51)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(619, 669)
        Me.TabControl1.TabIndex = 32
        '
        'tabBase
        '
        Me.tabBase.Controls.Add(Me.Label14)
        Me.tabBase.Controls.Add(Me.txtFontSize)
        Me.tabBase.Controls.Add(Me.cbNetworkGamepair)
        Me.tabBase.Controls.Add(Me.Label12)
        Me.tabBase.Controls.Add(Me.txtMaxPoint)
        Me.tabBase.Controls.Add(Me.Label6)
        Me.tabBase.Controls.Add(Me.txtPoint)
        Me.tabBase.Controls.Add(Me.Label8)
        Me.tabBase.Controls.Add(Me.txtSet)
        Me.tabBase.Controls.Add(Me.Label1)
        Me.tabBase.Controls.Add(Me.Label7)
        Me.tabBase.Controls.Add(Me.txtLeader)
        Me.tabBase.Controls.Add(Me.txtAssociation)
        Me.tabBase.Location = New System.Drawing.Point(4, 25)
        Me.tabBase.Margin = New System.Windows.Forms.Padding(4)
        Me.tabBase.Name = "tabBase"
        Me.tabBase.Padding = New System.Windows.Forms.Padding(4)
        Me.tabBase.Size = New System.Drawing.Size(611, 640)
        Me.tabBase.TabIndex = 0
        Me.tabBase.Text = "基本設定"
        Me.tabBase.UseVisualStyleBackColor = True
        '
        'txtFontSize
        '
        Me.txtFontSize.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFontSize.Location = New System.Drawing.Point(168, 141)
        Me.txtFontSize.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFontSize.Maximum = 20
        Me.txtFontSize.MaxLength = 2
        Me.txtFontSize.Minimum = 9
        Me.txtFontSize.MinusInput = False
        Me.txtFontSize.Name = "txtFontSize"
        Me.txtFontSize.Size = New System.Drawing.Size(47, 22)
        Me.txtFontSize.TabIndex = 32
        Me.txtFontSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMaxPoint
        '
        Me.txtMaxPoint.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMaxPoint.Location = New System.Drawing.Point(548, 98)
        Me.txtMaxPoint.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMaxPoint.Maximum = 99
        Me.txtMaxPoint.MaxLength = 2
        Me.txtMaxPoint.Minimum = 0
        Me.txtMaxPoint.MinusInput = False
        Me.txtMaxPoint.Name = "txtMaxPoint"
        Me.txtMaxPoint.Size = New System.Drawing.Size(35, 22)
        Me.txtMaxPoint.TabIndex = 29
        Me.txtMaxPoint.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtPoint
        '
        Me.txtPoint.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPoint.Location = New System.Drawing.Point(135, 98)
        Me.txtPoint.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPoint.Maximum = 999999
        Me.txtPoint.MaxLength = 2
        Me.txtPoint.Minimum = 0
        Me.txtPoint.MinusInput = False
        Me.txtPoint.Name = "txtPoint"
        Me.txtPoint.Size = New System.Drawing.Size(44, 22)
        Me.txtPoint.TabIndex = 10
        Me.txtPoint.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSet
        '
        Me.txtSet.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSet.Location = New System.Drawing.Point(341, 98)
        Me.txtSet.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSet.Maximum = 999999
        Me.txtSet.MaxLength = 1
        Me.txtSet.Minimum = 0
        Me.txtSet.MinusInput = False
        Me.txtSet.Name = "txtSet"
        Me.txtSet.Size = New System.Drawing.Size(37, 22)
        Me.txtSet.TabIndex = 11
        Me.txtSet.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tabPrint
        '
        Me.tabPrint.AutoScroll = True
        Me.tabPrint.Controls.Add(Me.GroupBox10)
        Me.tabPrint.Controls.Add(Me.GroupBox4)
        Me.tabPrint.Controls.Add(Me.btnPrinter)
        Me.tabPrint.Controls.Add(Me.GroupBox1)
        Me.tabPrint.Location = New System.Drawing.Point(4, 25)
        Me.tabPrint.Margin = New System.Windows.Forms.Padding(4)
        Me.tabPrint.Name = "tabPrint"
        Me.tabPrint.Padding = New System.Windows.Forms.Padding(4)
        Me.tabPrint.Size = New System.Drawing.Size(611, 640)
        Me.tabPrint.TabIndex = 2
        Me.tabPrint.Text = "印刷"
        Me.tabPrint.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.cbPrintScoreExcel)
        Me.GroupBox10.Controls.Add(Me.cbPrintScoreCourt)
        Me.GroupBox10.Controls.Add(Me.cbPrintScore)
        Me.GroupBox10.Location = New System.Drawing.Point(39, 474)
        Me.GroupBox10.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox10.Size = New System.Drawing.Size(520, 88)
        Me.GroupBox10.TabIndex = 23
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "スコアシート印刷"
        '
        'cbPrintScoreExcel
        '
        Me.cbPrintScoreExcel.AutoSize = True
        Me.cbPrintScoreExcel.Location = New System.Drawing.Point(237, 56)
        Me.cbPrintScoreExcel.Margin = New System.Windows.Forms.Padding(4)
        Me.cbPrintScoreExcel.Name = "cbPrintScoreExcel"
        Me.cbPrintScoreExcel.Size = New System.Drawing.Size(186, 19)
        Me.cbPrintScoreExcel.TabIndex = 45
        Me.cbPrintScoreExcel.Text = "Ｅｘｃｅｌを使用して印刷する"
        Me.ttHint.SetToolTip(Me.cbPrintScoreExcel, "全自動フォルダのScoreSheet.xlsxを使用してスコアシートを印刷します")
        Me.cbPrintScoreExcel.UseVisualStyleBackColor = True
        '
        'cbPrintScoreCourt
        '
        Me.cbPrintScoreCourt.AutoSize = True
        Me.cbPrintScoreCourt.Location = New System.Drawing.Point(15, 56)
        Me.cbPrintScoreCourt.Margin = New System.Windows.Forms.Padding(4)
        Me.cbPrintScoreCourt.Name = "cbPrintScoreCourt"
        Me.cbPrintScoreCourt.Size = New System.Drawing.Size(169, 19)
        Me.cbPrintScoreCourt.TabIndex = 44
        Me.cbPrintScoreCourt.Text = "コート番号を印字しない"
        Me.ttHint.SetToolTip(Me.cbPrintScoreCourt, "スコアシートのコート番号の欄を印字しません(団体戦は設定に関係なく印字しません)")
        Me.cbPrintScoreCourt.UseVisualStyleBackColor = True
        '
        'cbPrintScore
        '
        Me.cbPrintScore.AutoSize = True
        Me.cbPrintScore.Location = New System.Drawing.Point(15, 25)
        Me.cbPrintScore.Margin = New System.Windows.Forms.Padding(4)
        Me.cbPrintScore.Name = "cbPrintScore"
        Me.cbPrintScore.Size = New System.Drawing.Size(285, 19)
        Me.cbPrintScore.TabIndex = 43
        Me.cbPrintScore.Text = "ポイント、ゲーム数、打切ポイントを印字する"
        Me.ttHint.SetToolTip(Me.cbPrintScore, "スコアシートにバーコードを印刷します")
        Me.cbPrintScore.UseVisualStyleBackColor = True
        '
        'TabPrint2
        '
        Me.TabPrint2.Controls.Add(Me.GroupBox15)
        Me.TabPrint2.Controls.Add(Me.GroupBox14)
        Me.TabPrint2.Controls.Add(Me.GroupBox13)
        Me.TabPrint2.Controls.Add(Me.GroupBox12)
        Me.TabPrint2.Controls.Add(Me.GroupBox3)
        Me.TabPrint2.Location = New System.Drawing.Point(4, 25)
        Me.TabPrint2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPrint2.Name = "TabPrint2"
        Me.TabPrint2.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPrint2.Size = New System.Drawing.Size(611, 640)
        Me.TabPrint2.TabIndex = 6
        Me.TabPrint2.Text = "印刷位置"
        Me.TabPrint2.UseVisualStyleBackColor = True
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.Label40)
        Me.GroupBox15.Controls.Add(Me.Label41)
        Me.GroupBox15.Controls.Add(Me.Label42)
        Me.GroupBox15.Controls.Add(Me.Label43)
        Me.GroupBox15.Controls.Add(Me.Label44)
        Me.GroupBox15.Controls.Add(Me.txtMatchPosX)
        Me.GroupBox15.Controls.Add(Me.txtMatchPosY)
        Me.GroupBox15.Controls.Add(Me.txtMatchRate)
        Me.GroupBox15.Location = New System.Drawing.Point(36, 495)
        Me.GroupBox15.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox15.Size = New System.Drawing.Size(552, 76)
        Me.GroupBox15.TabIndex = 38
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "団体戦　対戦表印刷"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(508, 31)
        Me.Label40.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(22, 15)
        Me.Label40.TabIndex = 35
        Me.Label40.Text = "％"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(155, 31)
        Me.Label41.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(22, 15)
        Me.Label41.TabIndex = 34
        Me.Label41.Text = "横"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(387, 31)
        Me.Label42.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(37, 15)
        Me.Label42.TabIndex = 33
        Me.Label42.Text = "倍率"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(272, 31)
        Me.Label43.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(22, 15)
        Me.Label43.TabIndex = 31
        Me.Label43.Text = "縦"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(16, 31)
        Me.Label44.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(97, 15)
        Me.Label44.TabIndex = 30
        Me.Label44.Text = "印刷位置補正"
        '
        'txtMatchPosX
        '
        Me.txtMatchPosX.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMatchPosX.Location = New System.Drawing.Point(195, 28)
        Me.txtMatchPosX.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMatchPosX.Maximum = 100
        Me.txtMatchPosX.MaxLength = 3
        Me.txtMatchPosX.Minimum = -100
        Me.txtMatchPosX.MinusInput = True
        Me.txtMatchPosX.Name = "txtMatchPosX"
        Me.txtMatchPosX.Size = New System.Drawing.Size(45, 22)
        Me.txtMatchPosX.TabIndex = 26
        '
        'txtMatchPosY
        '
        Me.txtMatchPosY.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMatchPosY.Location = New System.Drawing.Point(307, 28)
        Me.txtMatchPosY.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMatchPosY.Maximum = 100
        Me.txtMatchPosY.MaxLength = 3
        Me.txtMatchPosY.Minimum = -100
        Me.txtMatchPosY.MinusInput = True
        Me.txtMatchPosY.Name = "txtMatchPosY"
        Me.txtMatchPosY.Size = New System.Drawing.Size(45, 22)
        Me.txtMatchPosY.TabIndex = 28
        '
        'txtMatchRate
        '
        Me.txtMatchRate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMatchRate.Location = New System.Drawing.Point(445, 28)
        Me.txtMatchRate.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMatchRate.Maximum = 200
        Me.txtMatchRate.MaxLength = 3
        Me.txtMatchRate.Minimum = 50
        Me.txtMatchRate.MinusInput = False
        Me.txtMatchRate.Name = "txtMatchRate"
        Me.txtMatchRate.Size = New System.Drawing.Size(45, 22)
        Me.txtMatchRate.TabIndex = 29
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.Label35)
        Me.GroupBox14.Controls.Add(Me.Label36)
        Me.GroupBox14.Controls.Add(Me.Label37)
        Me.GroupBox14.Controls.Add(Me.Label38)
        Me.GroupBox14.Controls.Add(Me.Label39)
        Me.GroupBox14.Controls.Add(Me.txtOrderPosX)
        Me.GroupBox14.Controls.Add(Me.txtOrderPosY)
        Me.GroupBox14.Controls.Add(Me.txtOrderRate)
        Me.GroupBox14.Location = New System.Drawing.Point(36, 389)
        Me.GroupBox14.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox14.Size = New System.Drawing.Size(552, 76)
        Me.GroupBox14.TabIndex = 37
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "団体戦　オーダー用紙印刷"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(508, 31)
        Me.Label35.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(22, 15)
        Me.Label35.TabIndex = 35
        Me.Label35.Text = "％"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(155, 31)
        Me.Label36.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(22, 15)
        Me.Label36.TabIndex = 34
        Me.Label36.Text = "横"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(387, 31)
        Me.Label37.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(37, 15)
        Me.Label37.TabIndex = 33
        Me.Label37.Text = "倍率"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(272, 31)
        Me.Label38.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(22, 15)
        Me.Label38.TabIndex = 31
        Me.Label38.Text = "縦"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(16, 31)
        Me.Label39.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(97, 15)
        Me.Label39.TabIndex = 30
        Me.Label39.Text = "印刷位置補正"
        '
        'txtOrderPosX
        '
        Me.txtOrderPosX.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtOrderPosX.Location = New System.Drawing.Point(195, 28)
        Me.txtOrderPosX.Margin = New System.Windows.Forms.Padding(4)
        Me.txtOrderPosX.Maximum = 100
        Me.txtOrderPosX.MaxLength = 3
        Me.txtOrderPosX.Minimum = -100
        Me.txtOrderPosX.MinusInput = True
        Me.txtOrderPosX.Name = "txtOrderPosX"
        Me.txtOrderPosX.Size = New System.Drawing.Size(45, 22)
        Me.txtOrderPosX.TabIndex = 26
        '
        'txtOrderPosY
        '
        Me.txtOrderPosY.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtOrderPosY.Location = New System.Drawing.Point(307, 28)
        Me.txtOrderPosY.Margin = New System.Windows.Forms.Padding(4)
        Me.txtOrderPosY.Maximum = 100
        Me.txtOrderPosY.MaxLength = 3
        Me.txtOrderPosY.Minimum = -100
        Me.txtOrderPosY.MinusInput = True
        Me.txtOrderPosY.Name = "txtOrderPosY"
        Me.txtOrderPosY.Size = New System.Drawing.Size(45, 22)
        Me.txtOrderPosY.TabIndex = 28
        '
        'txtOrderRate
        '
        Me.txtOrderRate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtOrderRate.Location = New System.Drawing.Point(445, 28)
        Me.txtOrderRate.Margin = New System.Windows.Forms.Padding(4)
        Me.txtOrderRate.Maximum = 200
        Me.txtOrderRate.MaxLength = 3
        Me.txtOrderRate.Minimum = 50
        Me.txtOrderRate.MinusInput = False
        Me.txtOrderRate.Name = "txtOrderRate"
        Me.txtOrderRate.Size = New System.Drawing.Size(45, 22)
        Me.txtOrderRate.TabIndex = 29
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Label30)
        Me.GroupBox13.Controls.Add(Me.Label31)
        Me.GroupBox13.Controls.Add(Me.Label32)
        Me.GroupBox13.Controls.Add(Me.Label33)
        Me.GroupBox13.Controls.Add(Me.Label34)
        Me.GroupBox13.Controls.Add(Me.txtTimetablePosX)
        Me.GroupBox13.Controls.Add(Me.txtTimetablePosY)
        Me.GroupBox13.Controls.Add(Me.txtTimetableRate)
        Me.GroupBox13.Location = New System.Drawing.Point(36, 289)
        Me.GroupBox13.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox13.Size = New System.Drawing.Size(552, 74)
        Me.GroupBox13.TabIndex = 36
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "タイムテーブル印刷"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(508, 31)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(22, 15)
        Me.Label30.TabIndex = 35
        Me.Label30.Text = "％"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(155, 31)
        Me.Label31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(22, 15)
        Me.Label31.TabIndex = 34
        Me.Label31.Text = "横"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(387, 31)
        Me.Label32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(37, 15)
        Me.Label32.TabIndex = 33
        Me.Label32.Text = "倍率"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(272, 31)
        Me.Label33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(22, 15)
        Me.Label33.TabIndex = 31
        Me.Label33.Text = "縦"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(16, 31)
        Me.Label34.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(97, 15)
        Me.Label34.TabIndex = 30
        Me.Label34.Text = "印刷位置補正"
        '
        'txtTimetablePosX
        '
        Me.txtTimetablePosX.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTimetablePosX.Location = New System.Drawing.Point(195, 28)
        Me.txtTimetablePosX.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTimetablePosX.Maximum = 100
        Me.txtTimetablePosX.MaxLength = 3
        Me.txtTimetablePosX.Minimum = -100
        Me.txtTimetablePosX.MinusInput = True
        Me.txtTimetablePosX.Name = "txtTimetablePosX"
        Me.txtTimetablePosX.Size = New System.Drawing.Size(45, 22)
        Me.txtTimetablePosX.TabIndex = 26
        '
        'txtTimetablePosY
        '
        Me.txtTimetablePosY.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTimetablePosY.Location = New System.Drawing.Point(307, 28)
        Me.txtTimetablePosY.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTimetablePosY.Maximum = 100
        Me.txtTimetablePosY.MaxLength = 3
        Me.txtTimetablePosY.Minimum = -100
        Me.txtTimetablePosY.MinusInput = True
        Me.txtTimetablePosY.Name = "txtTimetablePosY"
        Me.txtTimetablePosY.Size = New System.Drawing.Size(45, 22)
        Me.txtTimetablePosY.TabIndex = 28
        '
        'txtTimetableRate
        '
        Me.txtTimetableRate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTimetableRate.Location = New System.Drawing.Point(445, 28)
        Me.txtTimetableRate.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTimetableRate.Maximum = 200
        Me.txtTimetableRate.MaxLength = 3
        Me.txtTimetableRate.Minimum = 50
        Me.txtTimetableRate.MinusInput = False
        Me.txtTimetableRate.Name = "txtTimetableRate"
        Me.txtTimetableRate.Size = New System.Drawing.Size(45, 22)
        Me.txtTimetableRate.TabIndex = 29
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Label46)
        Me.GroupBox12.Controls.Add(Me.Label47)
        Me.GroupBox12.Controls.Add(Me.Label48)
        Me.GroupBox12.Controls.Add(Me.Label49)
        Me.GroupBox12.Controls.Add(Me.Label50)
        Me.GroupBox12.Controls.Add(Me.Label51)
        Me.GroupBox12.Controls.Add(Me.txtScoreSubPosX)
        Me.GroupBox12.Controls.Add(Me.txtScoreSubPosY)
        Me.GroupBox12.Controls.Add(Me.txtScoreSubRate)
        Me.GroupBox12.Controls.Add(Me.Label45)
        Me.GroupBox12.Controls.Add(Me.Label29)
        Me.GroupBox12.Controls.Add(Me.Label26)
        Me.GroupBox12.Controls.Add(Me.Label25)
        Me.GroupBox12.Controls.Add(Me.Label27)
        Me.GroupBox12.Controls.Add(Me.Label28)
        Me.GroupBox12.Controls.Add(Me.txtScorePosX)
        Me.GroupBox12.Controls.Add(Me.txtScorePosY)
        Me.GroupBox12.Controls.Add(Me.txtScoreRate)
        Me.GroupBox12.Location = New System.Drawing.Point(36, 102)
        Me.GroupBox12.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox12.Size = New System.Drawing.Size(539, 162)
        Me.GroupBox12.TabIndex = 24
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "スコアシート印刷"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(16, 98)
        Me.Label46.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(74, 15)
        Me.Label46.TabIndex = 45
        Me.Label46.Text = "サブアリーナ"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(351, 130)
        Me.Label47.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(22, 15)
        Me.Label47.TabIndex = 44
        Me.Label47.Text = "％"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(332, 97)
        Me.Label48.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(22, 15)
        Me.Label48.TabIndex = 43
        Me.Label48.Text = "横"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(124, 129)
        Me.Label49.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(148, 15)
        Me.Label49.TabIndex = 42
        Me.Label49.Text = "印刷倍率（50 ～ 200）"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(434, 98)
        Me.Label50.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(22, 15)
        Me.Label50.TabIndex = 41
        Me.Label50.Text = "縦"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(124, 98)
        Me.Label51.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(194, 15)
        Me.Label51.TabIndex = 40
        Me.Label51.Text = "印刷位置補正（100 ～ -100）"
        '
        'txtScoreSubPosX
        '
        Me.txtScoreSubPosX.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtScoreSubPosX.Location = New System.Drawing.Point(369, 95)
        Me.txtScoreSubPosX.Margin = New System.Windows.Forms.Padding(4)
        Me.txtScoreSubPosX.Maximum = 100
        Me.txtScoreSubPosX.MaxLength = 3
        Me.txtScoreSubPosX.Minimum = -100
        Me.txtScoreSubPosX.MinusInput = True
        Me.txtScoreSubPosX.Name = "txtScoreSubPosX"
        Me.txtScoreSubPosX.Size = New System.Drawing.Size(45, 22)
        Me.txtScoreSubPosX.TabIndex = 37
        '
        'txtScoreSubPosY
        '
        Me.txtScoreSubPosY.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtScoreSubPosY.Location = New System.Drawing.Point(471, 94)
        Me.txtScoreSubPosY.Margin = New System.Windows.Forms.Padding(4)
        Me.txtScoreSubPosY.Maximum = 100
        Me.txtScoreSubPosY.MaxLength = 3
        Me.txtScoreSubPosY.Minimum = -100
        Me.txtScoreSubPosY.MinusInput = True
        Me.txtScoreSubPosY.Name = "txtScoreSubPosY"
        Me.txtScoreSubPosY.Size = New System.Drawing.Size(45, 22)
        Me.txtScoreSubPosY.TabIndex = 38
        '
        'txtScoreSubRate
        '
        Me.txtScoreSubRate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtScoreSubRate.Location = New System.Drawing.Point(288, 126)
        Me.txtScoreSubRate.Margin = New System.Windows.Forms.Padding(4)
        Me.txtScoreSubRate.Maximum = 200
        Me.txtScoreSubRate.MaxLength = 3
        Me.txtScoreSubRate.Minimum = 50
        Me.txtScoreSubRate.MinusInput = False
        Me.txtScoreSubRate.Name = "txtScoreSubRate"
        Me.txtScoreSubRate.Size = New System.Drawing.Size(45, 22)
        Me.txtScoreSubRate.TabIndex = 39
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(16, 31)
        Me.Label45.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(83, 15)
        Me.Label45.TabIndex = 36
        Me.Label45.Text = "メインアリーナ"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(351, 62)
        Me.Label29.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(22, 15)
        Me.Label29.TabIndex = 35
        Me.Label29.Text = "％"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(332, 31)
        Me.Label26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(22, 15)
        Me.Label26.TabIndex = 34
        Me.Label26.Text = "横"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(124, 62)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(148, 15)
        Me.Label25.TabIndex = 33
        Me.Label25.Text = "印刷倍率（50 ～ 200）"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(434, 31)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(22, 15)
        Me.Label27.TabIndex = 31
        Me.Label27.Text = "縦"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(124, 31)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(194, 15)
        Me.Label28.TabIndex = 30
        Me.Label28.Text = "印刷位置補正（100 ～ -100）"
        '
        'txtScorePosX
        '
        Me.txtScorePosX.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtScorePosX.Location = New System.Drawing.Point(369, 28)
        Me.txtScorePosX.Margin = New System.Windows.Forms.Padding(4)
        Me.txtScorePosX.Maximum = 100
        Me.txtScorePosX.MaxLength = 3
        Me.txtScorePosX.Minimum = -100
        Me.txtScorePosX.MinusInput = True
        Me.txtScorePosX.Name = "txtScorePosX"
        Me.txtScorePosX.Size = New System.Drawing.Size(45, 22)
        Me.txtScorePosX.TabIndex = 26
        '
        'txtScorePosY
        '
        Me.txtScorePosY.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtScorePosY.Location = New System.Drawing.Point(471, 28)
        Me.txtScorePosY.Margin = New System.Windows.Forms.Padding(4)
        Me.txtScorePosY.Maximum = 100
        Me.txtScorePosY.MaxLength = 3
        Me.txtScorePosY.Minimum = -100
        Me.txtScorePosY.MinusInput = True
        Me.txtScorePosY.Name = "txtScorePosY"
        Me.txtScorePosY.Size = New System.Drawing.Size(45, 22)
        Me.txtScorePosY.TabIndex = 28
        '
        'txtScoreRate
        '
        Me.txtScoreRate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtScoreRate.Location = New System.Drawing.Point(288, 59)
        Me.txtScoreRate.Margin = New System.Windows.Forms.Padding(4)
        Me.txtScoreRate.Maximum = 200
        Me.txtScoreRate.MaxLength = 3
        Me.txtScoreRate.Minimum = 50
        Me.txtScoreRate.MinusInput = False
        Me.txtScoreRate.Name = "txtScoreRate"
        Me.txtScoreRate.Size = New System.Drawing.Size(45, 22)
        Me.txtScoreRate.TabIndex = 29
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.txtMarginLeft)
        Me.GroupBox3.Controls.Add(Me.txtMarginTop)
        Me.GroupBox3.Controls.Add(Me.txtMarginRight)
        Me.GroupBox3.Controls.Add(Me.txtMarginBottom)
        Me.GroupBox3.Location = New System.Drawing.Point(36, 12)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(505, 65)
        Me.GroupBox3.TabIndex = 23
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "組み合わせ印刷の余白"
        Me.ttHint.SetToolTip(Me.GroupBox3, "組み合わせを印刷するときの余白を指定します(1/100インチ)")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(355, 30)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(22, 15)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "下"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(127, 30)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(22, 15)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "右"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(244, 30)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(22, 15)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "上"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 30)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(22, 15)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "左"
        '
        'txtMarginLeft
        '
        Me.txtMarginLeft.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMarginLeft.Location = New System.Drawing.Point(56, 26)
        Me.txtMarginLeft.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMarginLeft.Maximum = 999999
        Me.txtMarginLeft.MaxLength = 3
        Me.txtMarginLeft.Minimum = 0
        Me.txtMarginLeft.MinusInput = False
        Me.txtMarginLeft.Name = "txtMarginLeft"
        Me.txtMarginLeft.Size = New System.Drawing.Size(45, 22)
        Me.txtMarginLeft.TabIndex = 14
        '
        'txtMarginTop
        '
        Me.txtMarginTop.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMarginTop.Location = New System.Drawing.Point(165, 26)
        Me.txtMarginTop.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMarginTop.Maximum = 999999
        Me.txtMarginTop.MaxLength = 3
        Me.txtMarginTop.Minimum = 0
        Me.txtMarginTop.MinusInput = False
        Me.txtMarginTop.Name = "txtMarginTop"
        Me.txtMarginTop.Size = New System.Drawing.Size(45, 22)
        Me.txtMarginTop.TabIndex = 15
        '
        'txtMarginRight
        '
        Me.txtMarginRight.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMarginRight.Location = New System.Drawing.Point(279, 26)
        Me.txtMarginRight.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMarginRight.Maximum = 999999
        Me.txtMarginRight.MaxLength = 3
        Me.txtMarginRight.Minimum = 0
        Me.txtMarginRight.MinusInput = False
        Me.txtMarginRight.Name = "txtMarginRight"
        Me.txtMarginRight.Size = New System.Drawing.Size(45, 22)
        Me.txtMarginRight.TabIndex = 16
        '
        'txtMarginBottom
        '
        Me.txtMarginBottom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMarginBottom.Location = New System.Drawing.Point(385, 26)
        Me.txtMarginBottom.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMarginBottom.Maximum = 999999
        Me.txtMarginBottom.MaxLength = 3
        Me.txtMarginBottom.Minimum = 0
        Me.txtMarginBottom.MinusInput = False
        Me.txtMarginBottom.Name = "txtMarginBottom"
        Me.txtMarginBottom.Size = New System.Drawing.Size(45, 22)
        Me.txtMarginBottom.TabIndex = 17
        '
        'tabResult
        '
        Me.tabResult.AutoScroll = True
        Me.tabResult.Controls.Add(Me.GroupBox11)
        Me.tabResult.Controls.Add(Me.gbNetwork)
        Me.tabResult.Controls.Add(Me.cbKindsFinishSub)
        Me.tabResult.Controls.Add(Me.GroupBox2)
        Me.tabResult.Controls.Add(Me.GroupBox5)
        Me.tabResult.Location = New System.Drawing.Point(4, 25)
        Me.tabResult.Margin = New System.Windows.Forms.Padding(4)
        Me.tabResult.Name = "tabResult"
        Me.tabResult.Padding = New System.Windows.Forms.Padding(4)
        Me.tabResult.Size = New System.Drawing.Size(611, 640)
        Me.tabResult.TabIndex = 1
        Me.tabResult.Text = "結果入力"
        Me.tabResult.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.cbTimetableUpload)
        Me.GroupBox11.Controls.Add(Me.cbClientWeb)
        Me.GroupBox11.Location = New System.Drawing.Point(21, 518)
        Me.GroupBox11.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox11.Size = New System.Drawing.Size(563, 94)
        Me.GroupBox11.TabIndex = 45
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "インターネット通信"
        '
        'cbTimetableUpload
        '
        Me.cbTimetableUpload.AutoSize = True
        Me.cbTimetableUpload.Location = New System.Drawing.Point(15, 20)
        Me.cbTimetableUpload.Margin = New System.Windows.Forms.Padding(4)
        Me.cbTimetableUpload.Name = "cbTimetableUpload"
        Me.cbTimetableUpload.Size = New System.Drawing.Size(326, 19)
        Me.cbTimetableUpload.TabIndex = 44
        Me.cbTimetableUpload.Text = "試合の途中経過を自動でインターネットに掲載する" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(URLは大会直前作業のタイムテーブルアップロードを参照)"
        Me.ttHint.SetToolTip(Me.cbTimetableUpload, "最新のタイムテーブルと組み合わせをインターネットに自動でアップロードします")
        Me.cbTimetableUpload.UseVisualStyleBackColor = True
        '
        'cbClientWeb
        '
        Me.cbClientWeb.AutoSize = True
        Me.cbClientWeb.Location = New System.Drawing.Point(15, 60)
        Me.cbClientWeb.Margin = New System.Windows.Forms.Padding(4)
        Me.cbClientWeb.Name = "cbClientWeb"
        Me.cbClientWeb.Size = New System.Drawing.Size(212, 19)
        Me.cbClientWeb.TabIndex = 38
        Me.cbClientWeb.Text = "インターネット経由で入力を行う"
        Me.ttHint.SetToolTip(Me.cbClientWeb, "結果入力クライアントWeb版を使用する時にチェックします")
        Me.cbClientWeb.UseVisualStyleBackColor = True
        '
        'gbNetwork
        '
        Me.gbNetwork.Controls.Add(Me.cbNetwork)
        Me.gbNetwork.Controls.Add(Me.cbTablet)
        Me.gbNetwork.Controls.Add(Me.Label21)
        Me.gbNetwork.Controls.Add(Me.txtTabPass)
        Me.gbNetwork.Location = New System.Drawing.Point(21, 418)
        Me.gbNetwork.Margin = New System.Windows.Forms.Padding(4)
        Me.gbNetwork.Name = "gbNetwork"
        Me.gbNetwork.Padding = New System.Windows.Forms.Padding(4)
        Me.gbNetwork.Size = New System.Drawing.Size(563, 92)
        Me.gbNetwork.TabIndex = 43
        Me.gbNetwork.TabStop = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(288, 28)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(64, 15)
        Me.Label21.TabIndex = 35
        Me.Label21.Text = "パスワード"
        '
        'txtTabPass
        '
        Me.txtTabPass.Location = New System.Drawing.Point(391, 24)
        Me.txtTabPass.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTabPass.MaxLength = 10
        Me.txtTabPass.Name = "txtTabPass"
        Me.txtTabPass.Size = New System.Drawing.Size(132, 22)
        Me.txtTabPass.TabIndex = 36
        '
        'tabResult2
        '
        Me.tabResult2.AutoScroll = True
        Me.tabResult2.Controls.Add(Me.cbLog)
        Me.tabResult2.Controls.Add(Me.GroupBox9)
        Me.tabResult2.Controls.Add(Me.GroupBox8)
        Me.tabResult2.Controls.Add(Me.GroupBox7)
        Me.tabResult2.Controls.Add(Me.GroupBox6)
        Me.tabResult2.Location = New System.Drawing.Point(4, 25)
        Me.tabResult2.Margin = New System.Windows.Forms.Padding(4)
        Me.tabResult2.Name = "tabResult2"
        Me.tabResult2.Padding = New System.Windows.Forms.Padding(4)
        Me.tabResult2.Size = New System.Drawing.Size(611, 640)
        Me.tabResult2.TabIndex = 5
        Me.tabResult2.Text = "結果入力２"
        Me.tabResult2.UseVisualStyleBackColor = True
        '
        'cbLog
        '
        Me.cbLog.AutoSize = True
        Me.cbLog.Location = New System.Drawing.Point(16, 506)
        Me.cbLog.Margin = New System.Windows.Forms.Padding(4)
        Me.cbLog.Name = "cbLog"
        Me.cbLog.Size = New System.Drawing.Size(82, 19)
        Me.cbLog.TabIndex = 43
        Me.cbLog.Text = "ログ出力"
        Me.ttHint.SetToolTip(Me.cbLog, "デバッグ情報を出力します")
        Me.cbLog.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.rbUmpireCheckLineSub)
        Me.GroupBox9.Controls.Add(Me.rbUmpireCheckChiefSub)
        Me.GroupBox9.Controls.Add(Me.rbUmpireCheckNoneSub)
        Me.GroupBox9.Location = New System.Drawing.Point(16, 396)
        Me.GroupBox9.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox9.Size = New System.Drawing.Size(563, 79)
        Me.GroupBox9.TabIndex = 42
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "自動進行時の審判のチェック(サブアリーナ)"
        Me.ttHint.SetToolTip(Me.GroupBox9, "このチェックで引っ掛かった試合はとばされ次の試合とはなりません")
        '
        'rbUmpireCheckLineSub
        '
        Me.rbUmpireCheckLineSub.AutoSize = True
        Me.rbUmpireCheckLineSub.Location = New System.Drawing.Point(347, 32)
        Me.rbUmpireCheckLineSub.Margin = New System.Windows.Forms.Padding(4)
        Me.rbUmpireCheckLineSub.Name = "rbUmpireCheckLineSub"
        Me.rbUmpireCheckLineSub.Size = New System.Drawing.Size(172, 19)
        Me.rbUmpireCheckLineSub.TabIndex = 3
        Me.rbUmpireCheckLineSub.Text = "主審と線審をチェックする"
        Me.ttHint.SetToolTip(Me.rbUmpireCheckLineSub, "対戦者が他の試合で主審か線審をやっていないかチェックします")
        Me.rbUmpireCheckLineSub.UseVisualStyleBackColor = True
        '
        'rbUmpireCheckChiefSub
        '
        Me.rbUmpireCheckChiefSub.AutoSize = True
        Me.rbUmpireCheckChiefSub.Location = New System.Drawing.Point(163, 32)
        Me.rbUmpireCheckChiefSub.Margin = New System.Windows.Forms.Padding(4)
        Me.rbUmpireCheckChiefSub.Name = "rbUmpireCheckChiefSub"
        Me.rbUmpireCheckChiefSub.Size = New System.Drawing.Size(147, 19)
        Me.rbUmpireCheckChiefSub.TabIndex = 2
        Me.rbUmpireCheckChiefSub.Text = "主審のみチェックする"
        Me.ttHint.SetToolTip(Me.rbUmpireCheckChiefSub, "対戦者が他の試合で主審をやっていないかチェックします")
        Me.rbUmpireCheckChiefSub.UseVisualStyleBackColor = True
        '
        'rbUmpireCheckNoneSub
        '
        Me.rbUmpireCheckNoneSub.AutoSize = True
        Me.rbUmpireCheckNoneSub.Checked = True
        Me.rbUmpireCheckNoneSub.Location = New System.Drawing.Point(15, 32)
        Me.rbUmpireCheckNoneSub.Margin = New System.Windows.Forms.Padding(4)
        Me.rbUmpireCheckNoneSub.Name = "rbUmpireCheckNoneSub"
        Me.rbUmpireCheckNoneSub.Size = New System.Drawing.Size(104, 19)
        Me.rbUmpireCheckNoneSub.TabIndex = 1
        Me.rbUmpireCheckNoneSub.TabStop = True
        Me.rbUmpireCheckNoneSub.Text = "チェックしない"
        Me.ttHint.SetToolTip(Me.rbUmpireCheckNoneSub, "自動進行しません")
        Me.rbUmpireCheckNoneSub.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.rbUmpireSetLoserChiefSub)
        Me.GroupBox8.Controls.Add(Me.rbUmpireSetLoserLineSub)
        Me.GroupBox8.Controls.Add(Me.rbUmpireSetLoserWinnerSub)
        Me.GroupBox8.Controls.Add(Me.rbUmpireSetNoneSub)
        Me.GroupBox8.Location = New System.Drawing.Point(16, 158)
        Me.GroupBox8.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox8.Size = New System.Drawing.Size(563, 116)
        Me.GroupBox8.TabIndex = 41
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "審判の設定方法の初期値(サブアリーナ)"
        Me.ttHint.SetToolTip(Me.GroupBox8, "試合が終了したときの次の試合の審判の設定方法")
        '
        'rbUmpireSetLoserChiefSub
        '
        Me.rbUmpireSetLoserChiefSub.AutoSize = True
        Me.rbUmpireSetLoserChiefSub.Location = New System.Drawing.Point(15, 66)
        Me.rbUmpireSetLoserChiefSub.Margin = New System.Windows.Forms.Padding(4)
        Me.rbUmpireSetLoserChiefSub.Name = "rbUmpireSetLoserChiefSub"
        Me.rbUmpireSetLoserChiefSub.Size = New System.Drawing.Size(100, 19)
        Me.rbUmpireSetLoserChiefSub.TabIndex = 4
        Me.rbUmpireSetLoserChiefSub.Text = "敗者が主審"
        Me.ttHint.SetToolTip(Me.rbUmpireSetLoserChiefSub, "線審は自動で設定しません")
        Me.rbUmpireSetLoserChiefSub.UseVisualStyleBackColor = True
        '
        'rbUmpireSetLoserLineSub
        '
        Me.rbUmpireSetLoserLineSub.AutoSize = True
        Me.rbUmpireSetLoserLineSub.Location = New System.Drawing.Point(224, 66)
        Me.rbUmpireSetLoserLineSub.Margin = New System.Windows.Forms.Padding(4)
        Me.rbUmpireSetLoserLineSub.Name = "rbUmpireSetLoserLineSub"
        Me.rbUmpireSetLoserLineSub.Size = New System.Drawing.Size(100, 19)
        Me.rbUmpireSetLoserLineSub.TabIndex = 3
        Me.rbUmpireSetLoserLineSub.Text = "敗者が線審"
        Me.ttHint.SetToolTip(Me.rbUmpireSetLoserLineSub, "主審は自動でセットしません")
        Me.rbUmpireSetLoserLineSub.UseVisualStyleBackColor = True
        '
        'rbUmpireSetLoserWinnerSub
        '
        Me.rbUmpireSetLoserWinnerSub.AutoSize = True
        Me.rbUmpireSetLoserWinnerSub.Location = New System.Drawing.Point(224, 32)
        Me.rbUmpireSetLoserWinnerSub.Margin = New System.Windows.Forms.Padding(4)
        Me.rbUmpireSetLoserWinnerSub.Name = "rbUmpireSetLoserWinnerSub"
        Me.rbUmpireSetLoserWinnerSub.Size = New System.Drawing.Size(182, 19)
        Me.rbUmpireSetLoserWinnerSub.TabIndex = 2
        Me.rbUmpireSetLoserWinnerSub.Text = "敗者が主審、勝者が線審"
        Me.rbUmpireSetLoserWinnerSub.UseVisualStyleBackColor = True
        '
        'rbUmpireSetNoneSub
        '
        Me.rbUmpireSetNoneSub.AutoSize = True
        Me.rbUmpireSetNoneSub.Checked = True
        Me.rbUmpireSetNoneSub.Location = New System.Drawing.Point(15, 32)
        Me.rbUmpireSetNoneSub.Margin = New System.Windows.Forms.Padding(4)
        Me.rbUmpireSetNoneSub.Name = "rbUmpireSetNoneSub"
        Me.rbUmpireSetNoneSub.Size = New System.Drawing.Size(138, 19)
        Me.rbUmpireSetNoneSub.TabIndex = 1
        Me.rbUmpireSetNoneSub.TabStop = True
        Me.rbUmpireSetNoneSub.Text = "自動でセットしない"
        Me.ttHint.SetToolTip(Me.rbUmpireSetNoneSub, "自動進行しません")
        Me.rbUmpireSetNoneSub.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.rbUmpireCheckLineMain)
        Me.GroupBox7.Controls.Add(Me.rbUmpireCheckChiefMain)
        Me.GroupBox7.Controls.Add(Me.rbUmpireCheckNoneMain)
        Me.GroupBox7.Location = New System.Drawing.Point(16, 299)
        Me.GroupBox7.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox7.Size = New System.Drawing.Size(563, 74)
        Me.GroupBox7.TabIndex = 41
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "自動進行時の審判のチェック(メインアリーナ)"
        Me.ttHint.SetToolTip(Me.GroupBox7, "このチェックで引っ掛かった試合はとばされ次の試合とはなりません")
        '
        'rbUmpireCheckLineMain
        '
        Me.rbUmpireCheckLineMain.AutoSize = True
        Me.rbUmpireCheckLineMain.Location = New System.Drawing.Point(347, 32)
        Me.rbUmpireCheckLineMain.Margin = New System.Windows.Forms.Padding(4)
        Me.rbUmpireCheckLineMain.Name = "rbUmpireCheckLineMain"
        Me.rbUmpireCheckLineMain.Size = New System.Drawing.Size(172, 19)
        Me.rbUmpireCheckLineMain.TabIndex = 3
        Me.rbUmpireCheckLineMain.Text = "主審と線審をチェックする"
        Me.ttHint.SetToolTip(Me.rbUmpireCheckLineMain, "対戦者が他の試合で主審か線審をやっていないかチェックします")
        Me.rbUmpireCheckLineMain.UseVisualStyleBackColor = True
        '
        'rbUmpireCheckChiefMain
        '
        Me.rbUmpireCheckChiefMain.AutoSize = True
        Me.rbUmpireCheckChiefMain.Location = New System.Drawing.Point(163, 32)
        Me.rbUmpireCheckChiefMain.Margin = New System.Windows.Forms.Padding(4)
        Me.rbUmpireCheckChiefMain.Name = "rbUmpireCheckChiefMain"
        Me.rbUmpireCheckChiefMain.Size = New System.Drawing.Size(147, 19)
        Me.rbUmpireCheckChiefMain.TabIndex = 2
        Me.rbUmpireCheckChiefMain.Text = "主審のみチェックする"
        Me.ttHint.SetToolTip(Me.rbUmpireCheckChiefMain, "対戦者が他の試合で主審をやっていないかチェックします")
        Me.rbUmpireCheckChiefMain.UseVisualStyleBackColor = True
        '
        'rbUmpireCheckNoneMain
        '
        Me.rbUmpireCheckNoneMain.AutoSize = True
        Me.rbUmpireCheckNoneMain.Checked = True
        Me.rbUmpireCheckNoneMain.Location = New System.Drawing.Point(15, 32)
        Me.rbUmpireCheckNoneMain.Margin = New System.Windows.Forms.Padding(4)
        Me.rbUmpireCheckNoneMain.Name = "rbUmpireCheckNoneMain"
        Me.rbUmpireCheckNoneMain.Size = New System.Drawing.Size(104, 19)
        Me.rbUmpireCheckNoneMain.TabIndex = 1
        Me.rbUmpireCheckNoneMain.TabStop = True
        Me.rbUmpireCheckNoneMain.Text = "チェックしない"
        Me.ttHint.SetToolTip(Me.rbUmpireCheckNoneMain, "自動進行しません")
        Me.rbUmpireCheckNoneMain.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.rbUmpireSetLoserChiefMain)
        Me.GroupBox6.Controls.Add(Me.rbUmpireSetLoserLineMain)
        Me.GroupBox6.Controls.Add(Me.rbUmpireSetLoserWinnerMain)
        Me.GroupBox6.Controls.Add(Me.rbUmpireSetNoneMain)
        Me.GroupBox6.Location = New System.Drawing.Point(16, 21)
        Me.GroupBox6.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox6.Size = New System.Drawing.Size(563, 114)
        Me.GroupBox6.TabIndex = 21
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "審判の設定方法の初期値(メインアリーナ)"
        Me.ttHint.SetToolTip(Me.GroupBox6, "試合が終了したときの次の試合の審判の設定方法")
        '
        'rbUmpireSetLoserChiefMain
        '
        Me.rbUmpireSetLoserChiefMain.AutoSize = True
        Me.rbUmpireSetLoserChiefMain.Location = New System.Drawing.Point(15, 66)
        Me.rbUmpireSetLoserChiefMain.Margin = New System.Windows.Forms.Padding(4)
        Me.rbUmpireSetLoserChiefMain.Name = "rbUmpireSetLoserChiefMain"
        Me.rbUmpireSetLoserChiefMain.Size = New System.Drawing.Size(100, 19)
        Me.rbUmpireSetLoserChiefMain.TabIndex = 4
        Me.rbUmpireSetLoserChiefMain.Text = "敗者が主審"
        Me.ttHint.SetToolTip(Me.rbUmpireSetLoserChiefMain, "線審は自動で設定しません")
        Me.rbUmpireSetLoserChiefMain.UseVisualStyleBackColor = True
        '
        'rbUmpireSetLoserLineMain
        '
        Me.rbUmpireSetLoserLineMain.AutoSize = True
        Me.rbUmpireSetLoserLineMain.Location = New System.Drawing.Point(224, 66)
        Me.rbUmpireSetLoserLineMain.Margin = New System.Windows.Forms.Padding(4)
        Me.rbUmpireSetLoserLineMain.Name = "rbUmpireSetLoserLineMain"
        Me.rbUmpireSetLoserLineMain.Size = New System.Drawing.Size(100, 19)
        Me.rbUmpireSetLoserLineMain.TabIndex = 3
        Me.rbUmpireSetLoserLineMain.Text = "敗者が線審"
        Me.ttHint.SetToolTip(Me.rbUmpireSetLoserLineMain, "主審は自動でセットしません")
        Me.rbUmpireSetLoserLineMain.UseVisualStyleBackColor = True
        '
        'rbUmpireSetLoserWinnerMain
        '
        Me.rbUmpireSetLoserWinnerMain.AutoSize = True
        Me.rbUmpireSetLoserWinnerMain.Location = New System.Drawing.Point(224, 32)
        Me.rbUmpireSetLoserWinnerMain.Margin = New System.Windows.Forms.Padding(4)
        Me.rbUmpireSetLoserWinnerMain.Name = "rbUmpireSetLoserWinnerMain"
        Me.rbUmpireSetLoserWinnerMain.Size = New System.Drawing.Size(182, 19)
        Me.rbUmpireSetLoserWinnerMain.TabIndex = 2
        Me.rbUmpireSetLoserWinnerMain.Text = "敗者が主審、勝者が線審"
        Me.rbUmpireSetLoserWinnerMain.UseVisualStyleBackColor = True
        '
        'rbUmpireSetNoneMain
        '
        Me.rbUmpireSetNoneMain.AutoSize = True
        Me.rbUmpireSetNoneMain.Checked = True
        Me.rbUmpireSetNoneMain.Location = New System.Drawing.Point(15, 32)
        Me.rbUmpireSetNoneMain.Margin = New System.Windows.Forms.Padding(4)
        Me.rbUmpireSetNoneMain.Name = "rbUmpireSetNoneMain"
        Me.rbUmpireSetNoneMain.Size = New System.Drawing.Size(138, 19)
        Me.rbUmpireSetNoneMain.TabIndex = 1
        Me.rbUmpireSetNoneMain.TabStop = True
        Me.rbUmpireSetNoneMain.Text = "自動でセットしない"
        Me.ttHint.SetToolTip(Me.rbUmpireSetNoneMain, "自動進行しません")
        Me.rbUmpireSetNoneMain.UseVisualStyleBackColor = True
        '
        'tabGym
        '
        Me.tabGym.Controls.Add(Me.Label24)
        Me.tabGym.Controls.Add(Me.btnAddGym)
        Me.tabGym.Controls.Add(Me.txtGymName)
        Me.tabGym.Controls.Add(Me.numSub)
        Me.tabGym.Controls.Add(Me.numMain)
        Me.tabGym.Controls.Add(Me.lvGym)
        Me.tabGym.Location = New System.Drawing.Point(4, 25)
        Me.tabGym.Margin = New System.Windows.Forms.Padding(4)
        Me.tabGym.Name = "tabGym"
        Me.tabGym.Padding = New System.Windows.Forms.Padding(4)
        Me.tabGym.Size = New System.Drawing.Size(611, 640)
        Me.tabGym.TabIndex = 4
        Me.tabGym.Text = "体育館"
        Me.tabGym.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(21, 586)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(148, 15)
        Me.Label24.TabIndex = 6
        Me.Label24.Text = "削除は選択してDelキー"
        '
        'btnAddGym
        '
        Me.btnAddGym.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnAddGym.Location = New System.Drawing.Point(511, 22)
        Me.btnAddGym.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAddGym.Name = "btnAddGym"
        Me.btnAddGym.Size = New System.Drawing.Size(73, 29)
        Me.btnAddGym.TabIndex = 4
        Me.btnAddGym.Text = "追加"
        Me.btnAddGym.UseVisualStyleBackColor = True
        '
        'txtGymName
        '
        Me.txtGymName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGymName.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtGymName.Location = New System.Drawing.Point(23, 25)
        Me.txtGymName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtGymName.Name = "txtGymName"
        Me.txtGymName.Size = New System.Drawing.Size(293, 22)
        Me.txtGymName.TabIndex = 1
        '
        'numSub
        '
        Me.numSub.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numSub.Location = New System.Drawing.Point(405, 25)
        Me.numSub.Margin = New System.Windows.Forms.Padding(4)
        Me.numSub.Maximum = 999
        Me.numSub.MaxLength = 3
        Me.numSub.Minimum = 0
        Me.numSub.MinusInput = False
        Me.numSub.Name = "numSub"
        Me.numSub.Size = New System.Drawing.Size(85, 22)
        Me.numSub.TabIndex = 3
        '
        'numMain
        '
        Me.numMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numMain.Location = New System.Drawing.Point(317, 25)
        Me.numMain.Margin = New System.Windows.Forms.Padding(4)
        Me.numMain.Maximum = 999
        Me.numMain.MaxLength = 3
        Me.numMain.Minimum = 0
        Me.numMain.MinusInput = False
        Me.numMain.Name = "numMain"
        Me.numMain.Size = New System.Drawing.Size(87, 22)
        Me.numMain.TabIndex = 2
        '
        'lvGym
        '
        Me.lvGym.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvGym.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvGym.FullRowSelect = True
        Me.lvGym.GridLines = True
        Me.lvGym.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvGym.LabelWrap = False
        Me.lvGym.Location = New System.Drawing.Point(21, 70)
        Me.lvGym.Margin = New System.Windows.Forms.Padding(4)
        Me.lvGym.MultiSelect = False
        Me.lvGym.Name = "lvGym"
        Me.lvGym.Size = New System.Drawing.Size(513, 513)
        Me.lvGym.TabIndex = 5
        Me.lvGym.UseCompatibleStateImageBehavior = False
        Me.lvGym.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "体育館名"
        Me.ColumnHeader1.Width = 212
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "メインコート数"
        Me.ColumnHeader2.Width = 76
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "サブコート数"
        Me.ColumnHeader3.Width = 80
        '
        'tabVersion
        '
        Me.tabVersion.Controls.Add(Me.btnUpdate)
        Me.tabVersion.Controls.Add(Me.Label22)
        Me.tabVersion.Controls.Add(Me.LinkLabel1)
        Me.tabVersion.Controls.Add(Me.Label23)
        Me.tabVersion.Controls.Add(Me.lblText)
        Me.tabVersion.Controls.Add(Me.btnProduct)
        Me.tabVersion.Controls.Add(Me.lblStatus)
        Me.tabVersion.Controls.Add(Me.lblAppliName)
        Me.tabVersion.Location = New System.Drawing.Point(4, 25)
        Me.tabVersion.Margin = New System.Windows.Forms.Padding(4)
        Me.tabVersion.Name = "tabVersion"
        Me.tabVersion.Padding = New System.Windows.Forms.Padding(4)
        Me.tabVersion.Size = New System.Drawing.Size(611, 640)
        Me.tabVersion.TabIndex = 3
        Me.tabVersion.Text = "バージョン情報"
        Me.tabVersion.UseVisualStyleBackColor = True
        '
        'btnUpdate
        '
        Me.btnUpdate.AutoSize = True
        Me.btnUpdate.Location = New System.Drawing.Point(336, 79)
        Me.btnUpdate.Margin = New System.Windows.Forms.Padding(4)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(191, 31)
        Me.btnUpdate.TabIndex = 8
        Me.btnUpdate.Text = "最新バージョンチェック"
        Me.btnUpdate.UseVisualStyleBackColor = True
        Me.btnUpdate.Visible = False
        '
        'Label22
        '
        Me.Label22.Image = CType(resources.GetObject("Label22.Image"), System.Drawing.Image)
        Me.Label22.Location = New System.Drawing.Point(21, 48)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(64, 60)
        Me.Label22.TabIndex = 7
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(21, 475)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(85, 15)
        Me.LinkLabel1.TabIndex = 5
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "ユーザー登録"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.Location = New System.Drawing.Point(20, 145)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(201, 17)
        Me.Label23.TabIndex = 4
        Me.Label23.Text = "ソフト使用にあたってのお願い"
        '
        'lblText
        '
        Me.lblText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblText.AutoSize = True
        Me.lblText.Location = New System.Drawing.Point(21, 185)
        Me.lblText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(429, 180)
        Me.lblText.TabIndex = 3
        Me.lblText.Text = resources.GetString("lblText.Text")
        '
        'btnProduct
        '
        Me.btnProduct.Location = New System.Drawing.Point(93, 79)
        Me.btnProduct.Margin = New System.Windows.Forms.Padding(4)
        Me.btnProduct.Name = "btnProduct"
        Me.btnProduct.Size = New System.Drawing.Size(100, 29)
        Me.btnProduct.TabIndex = 2
        Me.btnProduct.Text = "制限解除"
        Me.btnProduct.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(273, 85)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(52, 15)
        Me.lblStatus.TabIndex = 1
        Me.lblStatus.Text = "試用中"
        '
        'lblAppliName
        '
        Me.lblAppliName.AutoSize = True
        Me.lblAppliName.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAppliName.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblAppliName.Location = New System.Drawing.Point(93, 48)
        Me.lblAppliName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAppliName.Name = "lblAppliName"
        Me.lblAppliName.Size = New System.Drawing.Size(132, 19)
        Me.lblAppliName.TabIndex = 0
        Me.lblAppliName.Text = "めざせ！全自動"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'OptionInput
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.btnEnd
        Me.ClientSize = New System.Drawing.Size(645, 730)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "OptionInput"
        Me.Text = "設定"
        Me.ttHint.SetToolTip(Me, "出場者が左右に来るように印刷します")
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tabBase.ResumeLayout(False)
        Me.tabBase.PerformLayout()
        Me.tabPrint.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.TabPrint2.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tabResult.ResumeLayout(False)
        Me.tabResult.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.gbNetwork.ResumeLayout(False)
        Me.gbNetwork.PerformLayout()
        Me.tabResult2.ResumeLayout(False)
        Me.tabResult2.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.tabGym.ResumeLayout(False)
        Me.tabGym.PerformLayout()
        Me.tabVersion.ResumeLayout(False)
        Me.tabVersion.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

Partial Class OptionInput
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnEnd As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents btnPrinter As Button
    Friend WithEvents rbPrinterSub As RadioButton
    Friend WithEvents rbPrinterMain As RadioButton
    Friend WithEvents txtPoint As EventManage.NumericTextBox
    Friend WithEvents txtSet As EventManage.NumericTextBox
    Friend WithEvents txtAssociation As TextBox
    Friend WithEvents txtLeader As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents rbAutoHandMain As RadioButton
    Friend WithEvents rbAutoCourtMain As RadioButton
    Friend WithEvents rbAutoTimetableMain As RadioButton
    Friend WithEvents rbAutoPossibleMain As RadioButton
    Friend WithEvents Label11 As Label
    Friend WithEvents ofdTemplate As OpenFileDialog
    Friend WithEvents cbNetwork As CheckBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents rbAutoCourtSub As RadioButton
    Friend WithEvents rbAutoTimetableSub As RadioButton
    Friend WithEvents rbAutoPossibleSub As RadioButton
    Friend WithEvents rbAutoHandSub As RadioButton
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents tabBase As TabPage
    Friend WithEvents tabResult As TabPage
    Friend WithEvents tabPrint As TabPage
    Friend WithEvents Label12 As Label
    Friend WithEvents txtMaxPoint As EventManage.NumericTextBox
    Friend WithEvents cbNetworkGamepair As CheckBox
    Friend WithEvents cbTablet As CheckBox
    Friend WithEvents Label14 As Label
    Friend WithEvents txtFontSize As EventManage.NumericTextBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents rbWord As RadioButton
    Friend WithEvents rbElravan As RadioButton
    Friend WithEvents btnRefT As Button
    Friend WithEvents Label13 As Label
    Friend WithEvents txtTempTeam As TextBox
    Friend WithEvents chkWord As CheckBox
    Friend WithEvents btnRefA As Button
    Friend WithEvents txtTempElravan As TextBox
    Friend WithEvents btnRefD As Button
    Friend WithEvents btnRefS As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents txtTempSingle As TextBox
    Friend WithEvents txtTempDouble As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents btnRefAt As Button
    Friend WithEvents txtTempElravanTeam As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents txtAutoTermMain As EventManage.NumericTextBox
    Friend WithEvents Label19 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents txtAutoTermSub As EventManage.NumericTextBox
    Friend WithEvents txtTabPass As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents rbAutoLeagueCourtMain As RadioButton
    Friend WithEvents rbAutoLeagueCourtSub As RadioButton
End Class

Partial Class OptionInput
    Inherits System.Windows.Forms.Form

    Friend WithEvents cbKindsFinishMain As CheckBox
    Friend WithEvents cbKindsFinishSub As CheckBox
    Friend WithEvents tabVersion As TabPage
    Friend WithEvents lblStatus As Label
    Friend WithEvents lblAppliName As Label
    Friend WithEvents lblText As Label
    Friend WithEvents btnProduct As Button
    Friend WithEvents Label23 As Label
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents Label22 As Label
    Friend WithEvents tabGym As TabPage
    Friend WithEvents lvGym As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents txtGymName As TextBox
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents btnAddGym As Button
    Friend WithEvents numSub As NumericTextBox
    Friend WithEvents numMain As NumericTextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents btnUpdate As Button
    Friend WithEvents gbNetwork As GroupBox
    Friend WithEvents ttHint As ToolTip
    Friend WithEvents tabResult2 As TabPage
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents rbUmpireSetLoserChiefMain As RadioButton
    Friend WithEvents rbUmpireSetLoserLineMain As RadioButton
    Friend WithEvents rbUmpireSetLoserWinnerMain As RadioButton
    Friend WithEvents rbUmpireSetNoneMain As RadioButton
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents rbUmpireCheckLineMain As RadioButton
    Friend WithEvents rbUmpireCheckChiefMain As RadioButton
    Friend WithEvents rbUmpireCheckNoneMain As RadioButton
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents rbUmpireCheckLineSub As RadioButton
    Friend WithEvents rbUmpireCheckChiefSub As RadioButton
    Friend WithEvents rbUmpireCheckNoneSub As RadioButton
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents rbUmpireSetLoserChiefSub As RadioButton
    Friend WithEvents rbUmpireSetLoserLineSub As RadioButton
    Friend WithEvents rbUmpireSetLoserWinnerSub As RadioButton
    Friend WithEvents rbUmpireSetNoneSub As RadioButton
    Friend WithEvents GroupBox10 As GroupBox
    Friend WithEvents cbPrintScoreExcel As CheckBox
    Friend WithEvents cbPrintScoreCourt As CheckBox
    Friend WithEvents cbPrintScore As CheckBox
    Friend WithEvents cbTimetableUpload As CheckBox
    Friend WithEvents cbClientWeb As CheckBox
    Friend WithEvents cbLog As CheckBox
    Friend WithEvents GroupBox11 As GroupBox
    Friend WithEvents TabPrint2 As TabPage
    Friend WithEvents GroupBox12 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtMarginLeft As NumericTextBox
    Friend WithEvents txtMarginTop As NumericTextBox
    Friend WithEvents txtMarginRight As NumericTextBox
    Friend WithEvents txtMarginBottom As NumericTextBox
    Friend WithEvents GroupBox13 As GroupBox
    Friend WithEvents Label30 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents txtTimetablePosX As NumericTextBox
    Friend WithEvents txtTimetablePosY As NumericTextBox
End Class
