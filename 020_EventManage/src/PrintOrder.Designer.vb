<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintOrder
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbResult = New System.Windows.Forms.CheckBox()
        Me.lstOrder = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.cbPage = New System.Windows.Forms.CheckBox()
        Me.cbFontSize = New System.Windows.Forms.CheckBox()
        Me.btnPage = New System.Windows.Forms.Button()
        Me.btnPDF = New System.Windows.Forms.Button()
        Me.cbPDF = New System.Windows.Forms.CheckBox()
        Me.btnReset = New System.Windows.Forms.Button()
        CType(Me.lstOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnCancel.AutoSize = True
        Me.btnCancel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Location = New System.Drawing.Point(339, 379)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(55, 27)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "戻る"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnPrint.AutoSize = True
        Me.btnPrint.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnPrint.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnPrint.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrint.Location = New System.Drawing.Point(195, 332)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(104, 27)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.Text = "印刷プレビュー"
        Me.btnPrint.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(318, 15)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "各種目をドラッグして印刷する順番を決定してください"
        '
        'cbResult
        '
        Me.cbResult.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbResult.AutoSize = True
        Me.cbResult.Location = New System.Drawing.Point(19, 331)
        Me.cbResult.Name = "cbResult"
        Me.cbResult.Size = New System.Drawing.Size(100, 19)
        Me.cbResult.TabIndex = 3
        Me.cbResult.Text = "結果も印字"
        Me.cbResult.UseVisualStyleBackColor = True
        '
        'lstOrder
        '
        Me.lstOrder.AllowDrop = True
        Me.lstOrder.AllowUserToAddRows = False
        Me.lstOrder.AllowUserToDeleteRows = False
        Me.lstOrder.AllowUserToResizeRows = False
        Me.lstOrder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.lstOrder.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        Me.lstOrder.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.lstOrder.Location = New System.Drawing.Point(12, 25)
        Me.lstOrder.MultiSelect = False
        Me.lstOrder.Name = "lstOrder"
        Me.lstOrder.RowHeadersVisible = False
        Me.lstOrder.RowHeadersWidth = 51
        Me.lstOrder.RowTemplate.Height = 21
        Me.lstOrder.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.lstOrder.Size = New System.Drawing.Size(346, 285)
        Me.lstOrder.TabIndex = 1
        '
        'Column1
        '
        Me.Column1.HeaderText = "種目"
        Me.Column1.MinimumWidth = 6
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 200
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column2.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.Column2.HeaderText = "分割数"
        Me.Column2.MaxDropDownItems = 4
        Me.Column2.MinimumWidth = 6
        Me.Column2.Name = "Column2"
        Me.Column2.ToolTipText = "トーナメントのみ分割可能です"
        Me.Column2.Width = 58
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column3.HeaderText = "改ページ"
        Me.Column3.MinimumWidth = 6
        Me.Column3.Name = "Column3"
        Me.Column3.ToolTipText = "種目印刷後に改ページします"
        Me.Column3.Width = 64
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewCheckBoxColumn1.HeaderText = "改ページ"
        Me.DataGridViewCheckBoxColumn1.MinimumWidth = 6
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.ToolTipText = "種目印刷後に改ページします"
        Me.DataGridViewCheckBoxColumn1.Width = 125
        '
        'cbPage
        '
        Me.cbPage.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbPage.AutoSize = True
        Me.cbPage.Checked = True
        Me.cbPage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbPage.Location = New System.Drawing.Point(19, 358)
        Me.cbPage.Name = "cbPage"
        Me.cbPage.Size = New System.Drawing.Size(136, 19)
        Me.cbPage.TabIndex = 12
        Me.cbPage.Text = "ページ番号を印字"
        Me.cbPage.UseVisualStyleBackColor = True
        '
        'cbFontSize
        '
        Me.cbFontSize.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbFontSize.AutoSize = True
        Me.cbFontSize.Location = New System.Drawing.Point(19, 385)
        Me.cbFontSize.Name = "cbFontSize"
        Me.cbFontSize.Size = New System.Drawing.Size(134, 19)
        Me.cbFontSize.TabIndex = 13
        Me.cbFontSize.Text = "印字文字を大きく"
        Me.cbFontSize.UseVisualStyleBackColor = True
        '
        'btnPage
        '
        Me.btnPage.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnPage.AutoSize = True
        Me.btnPage.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnPage.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnPage.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnPage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPage.Location = New System.Drawing.Point(202, 379)
        Me.btnPage.Name = "btnPage"
        Me.btnPage.Size = New System.Drawing.Size(97, 27)
        Me.btnPage.TabIndex = 14
        Me.btnPage.Text = "ページ設定"
        Me.btnPage.UseVisualStyleBackColor = False
        '
        'btnPDF
        '
        Me.btnPDF.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnPDF.AutoSize = True
        Me.btnPDF.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnPDF.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnPDF.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnPDF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPDF.Location = New System.Drawing.Point(339, 332)
        Me.btnPDF.Name = "btnPDF"
        Me.btnPDF.Size = New System.Drawing.Size(55, 27)
        Me.btnPDF.TabIndex = 15
        Me.btnPDF.Text = "PDF"
        Me.btnPDF.UseVisualStyleBackColor = False
        '
        'cbPDF
        '
        Me.cbPDF.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbPDF.AutoSize = True
        Me.cbPDF.Location = New System.Drawing.Point(277, 364)
        Me.cbPDF.Name = "cbPDF"
        Me.cbPDF.Size = New System.Drawing.Size(61, 19)
        Me.cbPDF.TabIndex = 16
        Me.cbPDF.Text = "ダミー"
        Me.cbPDF.UseVisualStyleBackColor = True
        Me.cbPDF.Visible = False
        '
        'btnReset
        '
        Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReset.AutoSize = True
        Me.btnReset.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnReset.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnReset.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnReset.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnReset.Location = New System.Drawing.Point(339, 1)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(90, 27)
        Me.btnReset.TabIndex = 17
        Me.btnReset.Text = "順番リセット"
        Me.btnReset.UseVisualStyleBackColor = False
        '
        'PrintOrder
        '
        Me.AcceptButton = Me.btnPrint
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSize = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(432, 412)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnPDF)
        Me.Controls.Add(Me.btnPage)
        Me.Controls.Add(Me.cbFontSize)
        Me.Controls.Add(Me.cbPage)
        Me.Controls.Add(Me.lstOrder)
        Me.Controls.Add(Me.cbResult)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.cbPDF)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PrintOrder"
        Me.Text = "印刷順序"
        Me.TopMost = True
        CType(Me.lstOrder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbResult As System.Windows.Forms.CheckBox
    Friend WithEvents lstOrder As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents cbPage As System.Windows.Forms.CheckBox
    Friend WithEvents cbFontSize As System.Windows.Forms.CheckBox
    Friend WithEvents btnPage As System.Windows.Forms.Button
    Friend WithEvents btnPDF As System.Windows.Forms.Button
    Friend WithEvents cbPDF As System.Windows.Forms.CheckBox
    Friend WithEvents btnReset As System.Windows.Forms.Button
End Class
