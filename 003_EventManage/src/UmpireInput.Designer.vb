<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UmpireInput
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.btnUmpireExcel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPaste = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnScoreA = New System.Windows.Forms.Button()
        Me.btnScore1 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnSubarena = New System.Windows.Forms.Button()
        Me.btnGroup = New System.Windows.Forms.Button()
        Me.btnHtml = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cmbFormat = New System.Windows.Forms.ComboBox()
        Me.pnlElravan = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbElravanT = New System.Windows.Forms.ComboBox()
        Me.cmbElravanK = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.pnlMS = New System.Windows.Forms.Panel()
        Me.cmbMST = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbMSS = New System.Windows.Forms.ComboBox()
        Me.cmbMSD = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New ToolTip(Me.components)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.pnlElravan.SuspendLayout()
        Me.pnlMS.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.DataGridView1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.DataGridView1.Location = New System.Drawing.Point(4, 36)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(801, 141)
        Me.DataGridView1.TabIndex = 0
        Me.DataGridView1.VirtualMode = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem3})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(161, 52)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(160, 24)
        Me.ToolStripMenuItem1.Text = "コピー"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(160, 24)
        Me.ToolStripMenuItem3.Text = "貼付"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(200, 8)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(85, 23)
        Me.ComboBox1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(97, 11)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "時間帯"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(4, 19)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnUmpireExcel)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ComboBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnPaste)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ComboBox2)
        Me.SplitContainer1.Size = New System.Drawing.Size(809, 382)
        Me.SplitContainer1.SplitterDistance = 179
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 3
        '
        'btnUmpireExcel
        '
        Me.btnUmpireExcel.AutoSize = True
        Me.btnUmpireExcel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnUmpireExcel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnUmpireExcel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUmpireExcel.Location = New System.Drawing.Point(384, 4)
        Me.btnUmpireExcel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnUmpireExcel.Name = "btnUmpireExcel"
        Me.btnUmpireExcel.Size = New System.Drawing.Size(135, 34)
        Me.btnUmpireExcel.TabIndex = 12
        Me.btnUmpireExcel.Text = "初回審判表"
        Me.ToolTip1.SetToolTip(Me.btnUmpireExcel, "タイムテーブルの１回戦の審判表をCSV(Excel)ファイルで作成します")
        Me.btnUmpireExcel.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(4, 11)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "審判"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(4, 18)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 15)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "対戦者"
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView2.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView2.ContextMenuStrip = Me.ContextMenuStrip2
        Me.DataGridView2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.DataGridView2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.DataGridView2.Location = New System.Drawing.Point(4, 40)
        Me.DataGridView2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DataGridView2.MultiSelect = False
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        Me.DataGridView2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.DataGridView2.RowTemplate.Height = 21
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView2.Size = New System.Drawing.Size(801, 151)
        Me.DataGridView2.TabIndex = 4
        Me.DataGridView2.VirtualMode = True
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(161, 76)
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(160, 24)
        Me.ToolStripMenuItem2.Text = "コピー"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(160, 24)
        Me.ToolStripMenuItem4.Text = "列コピー"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(160, 24)
        Me.ToolStripMenuItem5.Text = "全コピー"
        '
        'btnPaste
        '
        Me.btnPaste.AutoSize = True
        Me.btnPaste.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnPaste.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnPaste.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPaste.Location = New System.Drawing.Point(384, 8)
        Me.btnPaste.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(95, 34)
        Me.btnPaste.TabIndex = 11
        Me.btnPaste.Text = "貼付"
        Me.ToolTip1.SetToolTip(Me.btnPaste, "対戦者からコピーした内容を審判に貼付けます")
        Me.btnPaste.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(97, 16)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 15)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "時間帯"
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(200, 12)
        Me.ComboBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(85, 23)
        Me.ComboBox2.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 9)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 15)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "アリーナ"
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {"メイン"})
        Me.ComboBox3.Location = New System.Drawing.Point(100, 5)
        Me.ComboBox3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(85, 23)
        Me.ComboBox3.TabIndex = 12
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.AutoSize = True
        Me.GroupBox1.Controls.Add(Me.SplitContainer1)
        Me.GroupBox1.Location = New System.Drawing.Point(1, 40)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(817, 405)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "審判設定"
        '
        'GroupBox2
        '
        Me.GroupBox2.AutoSize = True
        Me.GroupBox2.Controls.Add(Me.btnScoreA)
        Me.GroupBox2.Controls.Add(Me.btnScore1)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 441)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(304, 79)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "スコアシート印刷"
        '
        'btnScoreA
        '
        Me.btnScoreA.AutoSize = True
        Me.btnScoreA.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnScoreA.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnScoreA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnScoreA.Location = New System.Drawing.Point(139, 22)
        Me.btnScoreA.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnScoreA.Name = "btnScoreA"
        Me.btnScoreA.Size = New System.Drawing.Size(125, 34)
        Me.btnScoreA.TabIndex = 14
        Me.btnScoreA.Text = "印刷可能分"
        Me.ToolTip1.SetToolTip(Me.btnScoreA, "対戦者決定済で印刷可能なスコアシートを印刷します")
        Me.btnScoreA.UseVisualStyleBackColor = True
        '
        'btnScore1
        '
        Me.btnScore1.AutoSize = True
        Me.btnScore1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnScore1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnScore1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnScore1.Location = New System.Drawing.Point(11, 22)
        Me.btnScore1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnScore1.Name = "btnScore1"
        Me.btnScore1.Size = New System.Drawing.Size(95, 34)
        Me.btnScore1.TabIndex = 13
        Me.btnScore1.Text = "一列"
        Me.ToolTip1.SetToolTip(Me.btnScore1, "タイムテーブルの表示中(上段)のスコアシートを印刷します")
        Me.btnScore1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.AutoSize = True
        Me.GroupBox3.Controls.Add(Me.btnSubarena)
        Me.GroupBox3.Controls.Add(Me.btnGroup)
        Me.GroupBox3.Controls.Add(Me.btnHtml)
        Me.GroupBox3.Location = New System.Drawing.Point(333, 441)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox3.Size = New System.Drawing.Size(485, 131)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "その他"
        '
        'btnSubarena
        '
        Me.btnSubarena.AutoSize = True
        Me.btnSubarena.Enabled = False
        Me.btnSubarena.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnSubarena.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnSubarena.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSubarena.Location = New System.Drawing.Point(31, 74)
        Me.btnSubarena.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnSubarena.Name = "btnSubarena"
        Me.btnSubarena.Size = New System.Drawing.Size(296, 34)
        Me.btnSubarena.TabIndex = 15
        Me.btnSubarena.Text = "クライアントWEB用設定アップロード"
        Me.ToolTip1.SetToolTip(Me.btnSubarena, "結果入力クライアントWEBを使用できるようにします")
        Me.btnSubarena.UseVisualStyleBackColor = True
        '
        'btnGroup
        '
        Me.btnGroup.AutoSize = True
        Me.btnGroup.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnGroup.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnGroup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGroup.Location = New System.Drawing.Point(259, 22)
        Me.btnGroup.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnGroup.Name = "btnGroup"
        Me.btnGroup.Size = New System.Drawing.Size(193, 34)
        Me.btnGroup.TabIndex = 14
        Me.btnGroup.Text = "コートグループの設定"
        Me.ToolTip1.SetToolTip(Me.btnGroup, "コートグループを設定します")
        Me.btnGroup.UseVisualStyleBackColor = True
        '
        'btnHtml
        '
        Me.btnHtml.AutoSize = True
        Me.btnHtml.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnHtml.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnHtml.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHtml.Location = New System.Drawing.Point(31, 22)
        Me.btnHtml.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnHtml.Name = "btnHtml"
        Me.btnHtml.Size = New System.Drawing.Size(217, 34)
        Me.btnHtml.TabIndex = 13
        Me.btnHtml.Text = "タイムテーブルアップロード"
        Me.ToolTip1.SetToolTip(Me.btnHtml, "タイムテーブル／組み合わせをインターネットで表示できるようにします")
        Me.btnHtml.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.AutoSize = True
        Me.GroupBox4.Controls.Add(Me.cmbFormat)
        Me.GroupBox4.Controls.Add(Me.pnlElravan)
        Me.GroupBox4.Controls.Add(Me.pnlMS)
        Me.GroupBox4.Location = New System.Drawing.Point(9, 568)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox4.Size = New System.Drawing.Size(805, 117)
        Me.GroupBox4.TabIndex = 17
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "賞状印刷テンプレート"
        '
        'cmbFormat
        '
        Me.cmbFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormat.FormattingEnabled = True
        Me.cmbFormat.Items.AddRange(New Object() {"MS Word形式", "設定ファイル"})
        Me.cmbFormat.Location = New System.Drawing.Point(13, 22)
        Me.cmbFormat.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbFormat.Name = "cmbFormat"
        Me.cmbFormat.Size = New System.Drawing.Size(160, 23)
        Me.cmbFormat.TabIndex = 27
        '
        'pnlElravan
        '
        Me.pnlElravan.Controls.Add(Me.Label7)
        Me.pnlElravan.Controls.Add(Me.cmbElravanT)
        Me.pnlElravan.Controls.Add(Me.cmbElravanK)
        Me.pnlElravan.Controls.Add(Me.Label6)
        Me.pnlElravan.Location = New System.Drawing.Point(13, 55)
        Me.pnlElravan.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pnlElravan.Name = "pnlElravan"
        Me.pnlElravan.Size = New System.Drawing.Size(607, 35)
        Me.pnlElravan.TabIndex = 28
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(23, 6)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 15)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "個人"
        '
        'cmbElravanT
        '
        Me.cmbElravanT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbElravanT.FormattingEnabled = True
        Me.cmbElravanT.Location = New System.Drawing.Point(400, 2)
        Me.cmbElravanT.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbElravanT.Name = "cmbElravanT"
        Me.cmbElravanT.Size = New System.Drawing.Size(160, 23)
        Me.cmbElravanT.TabIndex = 17
        '
        'cmbElravanK
        '
        Me.cmbElravanK.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbElravanK.FormattingEnabled = True
        Me.cmbElravanK.Location = New System.Drawing.Point(83, 2)
        Me.cmbElravanK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbElravanK.Name = "cmbElravanK"
        Me.cmbElravanK.Size = New System.Drawing.Size(160, 23)
        Me.cmbElravanK.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(337, 6)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 15)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "団体"
        '
        'pnlMS
        '
        Me.pnlMS.Controls.Add(Me.cmbMST)
        Me.pnlMS.Controls.Add(Me.Label8)
        Me.pnlMS.Controls.Add(Me.Label10)
        Me.pnlMS.Controls.Add(Me.cmbMSS)
        Me.pnlMS.Controls.Add(Me.cmbMSD)
        Me.pnlMS.Controls.Add(Me.Label9)
        Me.pnlMS.Location = New System.Drawing.Point(13, 55)
        Me.pnlMS.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pnlMS.Name = "pnlMS"
        Me.pnlMS.Size = New System.Drawing.Size(780, 39)
        Me.pnlMS.TabIndex = 27
        '
        'cmbMST
        '
        Me.cmbMST.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMST.FormattingEnabled = True
        Me.cmbMST.Location = New System.Drawing.Point(601, 2)
        Me.cmbMST.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbMST.Name = "cmbMST"
        Me.cmbMST.Size = New System.Drawing.Size(160, 23)
        Me.cmbMST.TabIndex = 26
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 6)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 15)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "個人単"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(545, 6)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(37, 15)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "団体"
        '
        'cmbMSS
        '
        Me.cmbMSS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMSS.FormattingEnabled = True
        Me.cmbMSS.Location = New System.Drawing.Point(83, 2)
        Me.cmbMSS.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbMSS.Name = "cmbMSS"
        Me.cmbMSS.Size = New System.Drawing.Size(160, 23)
        Me.cmbMSS.TabIndex = 22
        '
        'cmbMSD
        '
        Me.cmbMSD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMSD.FormattingEnabled = True
        Me.cmbMSD.Location = New System.Drawing.Point(340, 2)
        Me.cmbMSD.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbMSD.Name = "cmbMSD"
        Me.cmbMSD.Size = New System.Drawing.Size(160, 23)
        Me.cmbMSD.TabIndex = 24
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(271, 6)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 15)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "個人複"
        '
        'UmpireInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(827, 691)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "UmpireInput"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "大会直前作業"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.pnlElravan.ResumeLayout(False)
        Me.pnlElravan.PerformLayout()
        Me.pnlMS.ResumeLayout(False)
        Me.pnlMS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents btnPaste As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnUmpireExcel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnScoreA As System.Windows.Forms.Button
    Friend WithEvents btnScore1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnGroup As System.Windows.Forms.Button
    Friend WithEvents btnHtml As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbMST As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmbMSD As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmbMSS As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbElravanK As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbElravanT As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFormat As System.Windows.Forms.ComboBox
    Friend WithEvents pnlElravan As System.Windows.Forms.Panel
    Friend WithEvents pnlMS As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents btnSubarena As System.Windows.Forms.Button
End Class
