<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MemberTeamEdit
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
        components = New System.ComponentModel.Container()
        DataGridView1 = New System.Windows.Forms.DataGridView
        Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Column3 = New System.Windows.Forms.DataGridViewComboBoxColumn
        Column4 = New System.Windows.Forms.DataGridViewButtonColumn
        ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(components)
        PstToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(components)
        ChgToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        DelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        ComboBox1 = New System.Windows.Forms.ComboBox
        Label1 = New System.Windows.Forms.Label
        Label2 = New System.Windows.Forms.Label
        TextBox1 = New System.Windows.Forms.TextBox
        btnAdd = New System.Windows.Forms.Button
        ListView1 = New System.Windows.Forms.ListView
        ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Label3 = New System.Windows.Forms.Label
        Label4 = New System.Windows.Forms.Label
        Label5 = New System.Windows.Forms.Label
        CpyAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Cpy1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        CType(DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        ContextMenuStrip2.SuspendLayout()
        ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        DataGridView1.AllowUserToAddRows = False
        DataGridView1.AllowUserToDeleteRows = False
        DataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        DataGridView1.ColumnHeadersHeight = 29
        DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Column1, Column2, Column3, Column4})
        DataGridView1.ContextMenuStrip = ContextMenuStrip2
        DataGridView1.ImeMode = System.Windows.Forms.ImeMode.[On]
        DataGridView1.Location = New System.Drawing.Point(389, 95)
        DataGridView1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        DataGridView1.MultiSelect = False
        DataGridView1.Name = "DataGridView1"
        DataGridView1.RowHeadersVisible = False
        DataGridView1.RowHeadersWidth = 51
        DataGridView1.RowTemplate.Height = 21
        DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        DataGridView1.ShowCellErrors = False
        DataGridView1.Size = New System.Drawing.Size(436, 275)
        DataGridView1.TabIndex = 0
        '
        'Column1
        '
        Column1.HeaderText = "名前"
        Column1.MaxInputLength = 15
        Column1.MinimumWidth = 6
        Column1.Name = "Column1"
        Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Column1.Width = 125
        '
        'Column2
        '
        Column2.HeaderText = "かな"
        Column2.MaxInputLength = 20
        Column2.MinimumWidth = 6
        Column2.Name = "Column2"
        Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Column2.Width = 125
        '
        'Column3
        '
        Column3.AutoComplete = False
        Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Column3.HeaderText = "性別"
        Column3.Items.AddRange(New Object() {"設定なし", "男", "女"})
        Column3.MaxDropDownItems = 3
        Column3.MinimumWidth = 6
        Column3.Name = "Column3"
        Column3.Width = 43
        '
        'Column4
        '
        Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Column4.HeaderText = ""
        Column4.MinimumWidth = 6
        Column4.Name = "Column4"
        Column4.Text = "削除"
        Column4.Width = 6
        '
        'ContextMenuStrip2
        '
        ContextMenuStrip2.ImageScalingSize = New System.Drawing.Size(20, 20)
        ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {CpyAToolStripMenuItem, Cpy1ToolStripMenuItem, PstToolStripMenuItem})
        ContextMenuStrip2.Name = "ContextMenuStrip2"
        ContextMenuStrip2.Size = New System.Drawing.Size(211, 104)
        '
        'PstToolStripMenuItem
        '
        PstToolStripMenuItem.Name = "PstToolStripMenuItem"
        PstToolStripMenuItem.Size = New System.Drawing.Size(210, 24)
        PstToolStripMenuItem.Text = "貼り付け"
        '
        'ContextMenuStrip1
        '
        ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {ChgToolStripMenuItem, DelToolStripMenuItem})
        ContextMenuStrip1.Name = "ContextMenuStrip1"
        ContextMenuStrip1.Size = New System.Drawing.Size(109, 52)
        '
        'ChgToolStripMenuItem
        '
        ChgToolStripMenuItem.Name = "ChgToolStripMenuItem"
        ChgToolStripMenuItem.Size = New System.Drawing.Size(108, 24)
        ChgToolStripMenuItem.Text = "変更"
        '
        'DelToolStripMenuItem
        '
        DelToolStripMenuItem.Name = "DelToolStripMenuItem"
        DelToolStripMenuItem.Size = New System.Drawing.Size(108, 24)
        DelToolStripMenuItem.Text = "削除"
        '
        'ComboBox1
        '
        ComboBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboBox1.FormattingEnabled = True
        ComboBox1.Location = New System.Drawing.Point(16, 16)
        ComboBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        ComboBox1.Name = "ComboBox1"
        ComboBox1.Size = New System.Drawing.Size(347, 23)
        ComboBox1.TabIndex = 1
        '
        'Label1
        '
        Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Label1.AutoSize = True
        Label1.Location = New System.Drawing.Point(439, 8)
        Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(161, 15)
        Label1.TabIndex = 2
        Label1.Text = "変更はすぐに反映されます"
        '
        'Label2
        '
        Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Label2.AutoSize = True
        Label2.Location = New System.Drawing.Point(439, 30)
        Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(333, 15)
        Label2.TabIndex = 3
        Label2.Text = "組合せが決定した種目はチームの追加・削除できません"
        '
        'TextBox1
        '
        TextBox1.Location = New System.Drawing.Point(83, 66)
        TextBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        TextBox1.Name = "TextBox1"
        TextBox1.Size = New System.Drawing.Size(176, 22)
        TextBox1.TabIndex = 5
        '
        'btnAdd
        '
        btnAdd.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        btnAdd.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        btnAdd.Location = New System.Drawing.Point(291, 64)
        btnAdd.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        btnAdd.Name = "btnAdd"
        btnAdd.Size = New System.Drawing.Size(73, 29)
        btnAdd.TabIndex = 12
        btnAdd.Text = "追加"
        btnAdd.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {ColumnHeader1, ColumnHeader2})
        ListView1.ContextMenuStrip = ContextMenuStrip1
        ListView1.FullRowSelect = True
        ListView1.GridLines = True
        ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        ListView1.HideSelection = False
        ListView1.LabelEdit = True
        ListView1.LabelWrap = False
        ListView1.Location = New System.Drawing.Point(16, 95)
        ListView1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        ListView1.MultiSelect = False
        ListView1.Name = "ListView1"
        ListView1.Size = New System.Drawing.Size(347, 274)
        ListView1.TabIndex = 13
        ListView1.UseCompatibleStateImageBehavior = False
        ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        ColumnHeader2.Width = 30
        '
        'Label3
        '
        Label3.AutoSize = True
        Label3.Location = New System.Drawing.Point(16, 70)
        Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(43, 15)
        Label3.TabIndex = 15
        Label3.Text = "チーム"
        '
        'Label4
        '
        Label4.AutoSize = True
        Label4.Location = New System.Drawing.Point(387, 70)
        Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(37, 15)
        Label4.TabIndex = 16
        Label4.Text = "選手"
        '
        'Label5
        '
        Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Label5.AutoSize = True
        Label5.Location = New System.Drawing.Point(439, 52)
        Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label5.Name = "Label5"
        Label5.Size = New System.Drawing.Size(302, 15)
        Label5.TabIndex = 17
        Label5.Text = "チームを選択すると選手の編集を行うことができます"
        '
        'CpyAToolStripMenuItem
        '
        CpyAToolStripMenuItem.Name = "CpyAToolStripMenuItem"
        CpyAToolStripMenuItem.Size = New System.Drawing.Size(210, 24)
        CpyAToolStripMenuItem.Text = "全メンバーコピー"
        '
        'Cpy1ToolStripMenuItem
        '
        Cpy1ToolStripMenuItem.Name = "Cpy1ToolStripMenuItem"
        Cpy1ToolStripMenuItem.Size = New System.Drawing.Size(210, 24)
        Cpy1ToolStripMenuItem.Text = "1名コピー"
        '
        'MemberTeamEdit
        '
        Me.AcceptButton = btnAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(841, 385)
        Me.Controls.Add(Label5)
        Me.Controls.Add(Label4)
        Me.Controls.Add(Label3)
        Me.Controls.Add(ListView1)
        Me.Controls.Add(btnAdd)
        Me.Controls.Add(Label2)
        Me.Controls.Add(TextBox1)
        Me.Controls.Add(Label1)
        Me.Controls.Add(ComboBox1)
        Me.Controls.Add(DataGridView1)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "MemberTeamEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "団体戦参加者編集"
        CType(DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        ContextMenuStrip2.ResumeLayout(False)
        ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents ChgToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PstToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CpyAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Cpy1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
