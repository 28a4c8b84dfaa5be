<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ResultDisplay
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvDisplay = New System.Windows.Forms.DataGridView()
        Me.clmKind = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmGold = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.clmSilver = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.clmBronz1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.clmBronz2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.変更ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.賞状印刷ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.印刷ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.クリアToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnCSV = New System.Windows.Forms.Button()
        Me.btnHTML = New System.Windows.Forms.Button()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.btnPrintResult = New System.Windows.Forms.Button()
        Me.tmUpdate = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgvDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvDisplay
        '
        Me.dgvDisplay.AllowUserToAddRows = False
        Me.dgvDisplay.AllowUserToDeleteRows = False
        Me.dgvDisplay.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvDisplay.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDisplay.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmKind, Me.clmGold, Me.clmSilver, Me.clmBronz1, Me.clmBronz2})
        Me.dgvDisplay.ContextMenuStrip = Me.ContextMenuStrip1
        Me.dgvDisplay.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvDisplay.Location = New System.Drawing.Point(12, 44)
        Me.dgvDisplay.MultiSelect = False
        Me.dgvDisplay.Name = "dgvDisplay"
        Me.dgvDisplay.ReadOnly = True
        Me.dgvDisplay.RowHeadersVisible = False
        Me.dgvDisplay.RowTemplate.Height = 21
        Me.dgvDisplay.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvDisplay.Size = New System.Drawing.Size(776, 245)
        Me.dgvDisplay.TabIndex = 0
        Me.dgvDisplay.VirtualMode = True
        '
        'clmKind
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.clmKind.DefaultCellStyle = DataGridViewCellStyle1
        Me.clmKind.HeaderText = "種目"
        Me.clmKind.Name = "clmKind"
        Me.clmKind.ReadOnly = True
        Me.clmKind.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'clmGold
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.NullValue = False
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.clmGold.DefaultCellStyle = DataGridViewCellStyle2
        Me.clmGold.HeaderText = "優勝"
        Me.clmGold.Name = "clmGold"
        Me.clmGold.ReadOnly = True
        Me.clmGold.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'clmSilver
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.NullValue = False
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.clmSilver.DefaultCellStyle = DataGridViewCellStyle3
        Me.clmSilver.HeaderText = "準優勝"
        Me.clmSilver.Name = "clmSilver"
        Me.clmSilver.ReadOnly = True
        Me.clmSilver.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'clmBronz1
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.NullValue = False
        DataGridViewCellStyle4.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.clmBronz1.DefaultCellStyle = DataGridViewCellStyle4
        Me.clmBronz1.HeaderText = "三位"
        Me.clmBronz1.Name = "clmBronz1"
        Me.clmBronz1.ReadOnly = True
        Me.clmBronz1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'clmBronz2
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.NullValue = False
        DataGridViewCellStyle5.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.clmBronz2.DefaultCellStyle = DataGridViewCellStyle5
        Me.clmBronz2.HeaderText = ""
        Me.clmBronz2.Name = "clmBronz2"
        Me.clmBronz2.ReadOnly = True
        Me.clmBronz2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.変更ToolStripMenuItem, Me.賞状印刷ToolStripMenuItem, Me.クリアToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(123, 70)
        '
        '変更ToolStripMenuItem
        '
        Me.変更ToolStripMenuItem.Name = "変更ToolStripMenuItem"
        Me.変更ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.変更ToolStripMenuItem.Text = "変更"
        '
        '賞状印刷ToolStripMenuItem
        '
        Me.賞状印刷ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.印刷ToolStripMenuItem, Me.ToolStripSeparator1, Me.設定ToolStripMenuItem})
        Me.賞状印刷ToolStripMenuItem.Name = "賞状印刷ToolStripMenuItem"
        Me.賞状印刷ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.賞状印刷ToolStripMenuItem.Text = "賞状印刷"
        '
        '印刷ToolStripMenuItem
        '
        Me.印刷ToolStripMenuItem.Name = "印刷ToolStripMenuItem"
        Me.印刷ToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.印刷ToolStripMenuItem.Text = "印刷"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(135, 6)
        '
        '設定ToolStripMenuItem
        '
        Me.設定ToolStripMenuItem.Name = "設定ToolStripMenuItem"
        Me.設定ToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.設定ToolStripMenuItem.Text = "テンプレート："
        '
        'クリアToolStripMenuItem
        '
        Me.クリアToolStripMenuItem.Name = "クリアToolStripMenuItem"
        Me.クリアToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.クリアToolStripMenuItem.Text = "クリア"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(227, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "ダブルクリックで名前変更/右クリックで賞状印刷"
        '
        'btnEnd
        '
        Me.btnEnd.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnEnd.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnEnd.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnEnd.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnEnd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEnd.Location = New System.Drawing.Point(721, 9)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(58, 26)
        Me.btnEnd.TabIndex = 7
        Me.btnEnd.Text = "戻る"
        Me.btnEnd.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(258, 12)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "名前変更した場合はチェックをした時のみ保存されます"
        '
        'btnCSV
        '
        Me.btnCSV.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnCSV.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnCSV.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCSV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCSV.Location = New System.Drawing.Point(311, 9)
        Me.btnCSV.Name = "btnCSV"
        Me.btnCSV.Size = New System.Drawing.Size(80, 26)
        Me.btnCSV.TabIndex = 9
        Me.btnCSV.Text = "CSV出力"
        Me.btnCSV.UseVisualStyleBackColor = False
        '
        'btnHTML
        '
        Me.btnHTML.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnHTML.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnHTML.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnHTML.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHTML.Location = New System.Drawing.Point(411, 9)
        Me.btnHTML.Name = "btnHTML"
        Me.btnHTML.Size = New System.Drawing.Size(87, 26)
        Me.btnHTML.TabIndex = 10
        Me.btnHTML.Text = "HTML出力"
        Me.btnHTML.UseVisualStyleBackColor = False
        '
        'btnUpdate
        '
        Me.btnUpdate.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnUpdate.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnUpdate.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnUpdate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUpdate.Location = New System.Drawing.Point(628, 9)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(78, 26)
        Me.btnUpdate.TabIndex = 11
        Me.btnUpdate.Text = "結果更新"
        Me.btnUpdate.UseVisualStyleBackColor = False
        '
        'btnPrintResult
        '
        Me.btnPrintResult.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnPrintResult.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnPrintResult.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnPrintResult.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrintResult.Location = New System.Drawing.Point(515, 9)
        Me.btnPrintResult.Name = "btnPrintResult"
        Me.btnPrintResult.Size = New System.Drawing.Size(96, 26)
        Me.btnPrintResult.TabIndex = 12
        Me.btnPrintResult.Text = "結果詳細印刷"
        Me.btnPrintResult.UseVisualStyleBackColor = False
        '
        'tmUpdate
        '
        Me.tmUpdate.Interval = 60000
        '
        'ResultDisplay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnEnd
        Me.ClientSize = New System.Drawing.Size(800, 298)
        Me.Controls.Add(Me.btnPrintResult)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.btnHTML)
        Me.Controls.Add(Me.btnCSV)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgvDisplay)
        Me.Name = "ResultDisplay"
        Me.Text = "結果表示"
        CType(Me.dgvDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dgvDisplay As DataGridView
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents 変更ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 賞状印刷ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Label1 As Label
    Friend WithEvents btnEnd As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents btnCSV As Button
    Friend WithEvents btnHTML As Button
    Friend WithEvents クリアToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnUpdate As Button
    Friend WithEvents 印刷ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents 設定ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents btnPrintResult As Button
    Friend WithEvents clmKind As DataGridViewTextBoxColumn
    Friend WithEvents clmGold As DataGridViewCheckBoxColumn
    Friend WithEvents clmSilver As DataGridViewCheckBoxColumn
    Friend WithEvents clmBronz1 As DataGridViewCheckBoxColumn
    Friend WithEvents clmBronz2 As DataGridViewCheckBoxColumn
    Friend WithEvents tmUpdate As Timer
End Class
