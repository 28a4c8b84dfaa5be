<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultTimeTableWeb
    Inherits System.Windows.Forms.Form

    'Form は dispose をオーバーライドして、コンポーネントの一覧をクリーンアップします。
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
    Me.components = New System.ComponentModel.Container()
    Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.DataGridView1 = New EventManage.ListDataGridView()
    Me.ToolTip1 = New ToolTip(Me.components)
    Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
    Me.スコアシート印刷ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmiPrinterSetting = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmiBlankScoreSheet1 = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmiBlankScoreSheet2 = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmiNetwork = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmiUpload = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmiLocalfile = New System.Windows.Forms.ToolStripMenuItem()
    Me.文字サイズToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmiStringBig = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmiStringSmall = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmiHelp = New System.Windows.Forms.ToolStripMenuItem()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
    Me.tsmiNameChange = New System.Windows.Forms.ToolStripMenuItem()
    CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.MenuStrip1.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.SuspendLayout()
    '
    'Button1
    '
    Me.Button1.BackColor = System.Drawing.Color.LightSteelBlue
    Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
    Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Button1.Location = New System.Drawing.Point(515, 51)
    Me.Button1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(73, 32)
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
    Me.Label1.Location = New System.Drawing.Point(8, 24)
    Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(71, 15)
    Me.Label1.TabIndex = 10
    Me.Label1.Text = "■入力可"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label2.ForeColor = System.Drawing.Color.CornflowerBlue
    Me.Label2.Location = New System.Drawing.Point(100, 24)
    Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(71, 15)
    Me.Label2.TabIndex = 11
    Me.Label2.Text = "■入力済"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label3.ForeColor = System.Drawing.Color.Orange
    Me.Label3.Location = New System.Drawing.Point(197, 24)
    Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(71, 15)
    Me.Label3.TabIndex = 12
    Me.Label3.Text = "■試合中"
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label4.Location = New System.Drawing.Point(9, 94)
    Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(423, 30)
    Me.Label4.TabIndex = 14
    Me.Label4.Text = "試合結果はダブルクリックで入力できます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "めざせ全自動（本体）で入力した結果は反映されません。"
    '
    'DataGridView1
    '
    Me.DataGridView1.AllowDrop = True
    Me.DataGridView1.AllowUserToAddRows = False
    Me.DataGridView1.AllowUserToDeleteRows = False
    Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle28.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle28.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    DataGridViewCellStyle28.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle28.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle28.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle28.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle28
    Me.DataGridView1.ColumnHeaderSelect = False
    Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
    DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle26.BackColor = System.Drawing.SystemColors.ControlDark
    DataGridViewCellStyle26.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    DataGridViewCellStyle26.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle26.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle26.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle26.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle26
    Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.DataGridView1.Location = New System.Drawing.Point(1, 128)
    Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.DataGridView1.MultiSelect = False
    Me.DataGridView1.Name = "DataGridView1"
    Me.DataGridView1.ReadOnly = True
    DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
    DataGridViewCellStyle29.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle29.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    DataGridViewCellStyle29.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle29.NullValue = Nothing
    DataGridViewCellStyle29.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle29.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle29.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle29
    Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
    DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DataGridView1.RowsDefaultCellStyle = DataGridViewCellStyle27
    Me.DataGridView1.RowTemplate.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    Me.DataGridView1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DataGridView1.RowTemplate.Height = 21
    Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
    Me.DataGridView1.Size = New System.Drawing.Size(713, 296)
    Me.DataGridView1.TabIndex = 0
    Me.DataGridView1.VirtualMode = True
    '
    'ToolTip1
    '
    Me.ToolTip1.AutoPopDelay = 10000
    Me.ToolTip1.InitialDelay = 500
    Me.ToolTip1.ReshowDelay = 100
    '
    'MenuStrip1
    '
    Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.スコアシート印刷ToolStripMenuItem, Me.tsmiNameChange, Me.tsmiNetwork, Me.文字サイズToolStripMenuItem, Me.tsmiHelp})
    Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
    Me.MenuStrip1.Name = "MenuStrip1"
    Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
    Me.MenuStrip1.Size = New System.Drawing.Size(719, 28)
    Me.MenuStrip1.TabIndex = 27
    Me.MenuStrip1.Text = "MenuStrip1"
    '
    'スコアシート印刷ToolStripMenuItem
    '
    Me.スコアシート印刷ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPrinterSetting, Me.tsmiBlankScoreSheet1, Me.tsmiBlankScoreSheet2})
    Me.スコアシート印刷ToolStripMenuItem.Name = "スコアシート印刷ToolStripMenuItem"
    Me.スコアシート印刷ToolStripMenuItem.Size = New System.Drawing.Size(116, 24)
    Me.スコアシート印刷ToolStripMenuItem.Text = "スコアシート印刷"
    '
    'tsmiPrinterSetting
    '
    Me.tsmiPrinterSetting.Name = "tsmiPrinterSetting"
    Me.tsmiPrinterSetting.Size = New System.Drawing.Size(226, 24)
    Me.tsmiPrinterSetting.Text = "プリンタの設定"
    '
    'tsmiBlankScoreSheet1
    '
    Me.tsmiBlankScoreSheet1.Name = "tsmiBlankScoreSheet1"
    Me.tsmiBlankScoreSheet1.Size = New System.Drawing.Size(226, 24)
    Me.tsmiBlankScoreSheet1.Text = "枠線印刷（シングルス）"
    '
    'tsmiBlankScoreSheet2
    '
    Me.tsmiBlankScoreSheet2.Name = "tsmiBlankScoreSheet2"
    Me.tsmiBlankScoreSheet2.Size = New System.Drawing.Size(226, 24)
    Me.tsmiBlankScoreSheet2.Text = "枠線印刷（ダブルス）"
    '
    'tsmiNetwork
    '
    Me.tsmiNetwork.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiUpload, Me.tsmiLocalfile})
    Me.tsmiNetwork.Name = "tsmiNetwork"
    Me.tsmiNetwork.ShowShortcutKeys = False
    Me.tsmiNetwork.Size = New System.Drawing.Size(107, 24)
    Me.tsmiNetwork.Text = "結果データ"
    '
    'tsmiUpload
    '
    Me.tsmiUpload.Name = "tsmiUpload"
    Me.tsmiUpload.Size = New System.Drawing.Size(230, 24)
    Me.tsmiUpload.Text = "インターネットへ再送信"
    '
    'tsmiLocalfile
    '
    Me.tsmiLocalfile.Name = "tsmiLocalfile"
    Me.tsmiLocalfile.Size = New System.Drawing.Size(230, 24)
    Me.tsmiLocalfile.Text = "ファイルとして持ち出し"
    '
    '文字サイズToolStripMenuItem
    '
    Me.文字サイズToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiStringBig, Me.tsmiStringSmall})
    Me.文字サイズToolStripMenuItem.Name = "文字サイズToolStripMenuItem"
    Me.文字サイズToolStripMenuItem.Size = New System.Drawing.Size(86, 24)
    Me.文字サイズToolStripMenuItem.Text = "文字サイズ"
    '
    'tsmiStringBig
    '
    Me.tsmiStringBig.Name = "tsmiStringBig"
    Me.tsmiStringBig.Size = New System.Drawing.Size(154, 24)
    Me.tsmiStringBig.Text = "文字を大きく"
    '
    'tsmiStringSmall
    '
    Me.tsmiStringSmall.Name = "tsmiStringSmall"
    Me.tsmiStringSmall.Size = New System.Drawing.Size(154, 24)
    Me.tsmiStringSmall.Text = "文字を小さく"
    '
    'tsmiHelp
    '
    Me.tsmiHelp.Name = "tsmiHelp"
    Me.tsmiHelp.Size = New System.Drawing.Size(56, 24)
    Me.tsmiHelp.Text = "ヘルプ"
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.Label8)
    Me.GroupBox1.Controls.Add(Me.Label7)
    Me.GroupBox1.Controls.Add(Me.Label1)
    Me.GroupBox1.Controls.Add(Me.Label2)
    Me.GroupBox1.Controls.Add(Me.Label3)
    Me.GroupBox1.Location = New System.Drawing.Point(8, 36)
    Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.GroupBox1.Size = New System.Drawing.Size(472, 54)
    Me.GroupBox1.TabIndex = 28
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "凡例"
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label8.ForeColor = System.Drawing.Color.OrangeRed
    Me.Label8.Location = New System.Drawing.Point(301, 24)
    Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(55, 15)
    Me.Label8.TabIndex = 15
    Me.Label8.Text = "■保留"
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label7.ForeColor = System.Drawing.Color.LimeGreen
    Me.Label7.Location = New System.Drawing.Point(389, 24)
    Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(55, 15)
    Me.Label7.TabIndex = 14
    Me.Label7.Text = "■棄権"
    '
    'Timer1
    '
    '
    'tsmiNameChange
    '
    Me.tsmiNameChange.Name = "tsmiNameChange"
    Me.tsmiNameChange.Size = New System.Drawing.Size(96, 24)
    Me.tsmiNameChange.Text = "選手名変更"
    '
    'ResultTimeTableWeb
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.Button1
    Me.ClientSize = New System.Drawing.Size(719, 429)
    Me.Controls.Add(Me.MenuStrip1)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.DataGridView1)
    Me.Controls.Add(Me.Button1)
    Me.KeyPreview = True
    Me.MainMenuStrip = Me.MenuStrip1
    Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.MaximizeBox = False
    Me.Name = "ResultTimeTableWeb"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "結果入力WEB"
    CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.MenuStrip1.ResumeLayout(False)
    Me.MenuStrip1.PerformLayout()
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents DataGridView1 As EventManage.ListDataGridView
  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents tsmiBlankScoreSheet1 As ToolStripMenuItem
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents tsmiNetwork As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents スコアシート印刷ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents tsmiBlankScoreSheet2 As ToolStripMenuItem
    Friend WithEvents Timer1 As Timer
  Friend WithEvents Label8 As Label
  Friend WithEvents tsmiHelp As ToolStripMenuItem
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents tsmiPrinterSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 文字サイズToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tsmiStringBig As ToolStripMenuItem
    Friend WithEvents tsmiStringSmall As ToolStripMenuItem
    Friend WithEvents tsmiUpload As ToolStripMenuItem
    Friend WithEvents tsmiLocalfile As ToolStripMenuItem
    Friend WithEvents tsmiNameChange As ToolStripMenuItem
End Class
