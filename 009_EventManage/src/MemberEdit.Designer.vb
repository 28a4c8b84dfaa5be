<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MemberEdit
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
        DataGridView1 = New DataGridViewEx
        Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Column7 = New System.Windows.Forms.DataGridViewButtonColumn
        ComboBox1 = New System.Windows.Forms.ComboBox
        Label1 = New System.Windows.Forms.Label
        Label2 = New System.Windows.Forms.Label
        btnExchange = New System.Windows.Forms.Button
        CType(DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Column1, Column2, Column3, Column4, Column5, Column6, Column7})
        DataGridView1.ImeMode = System.Windows.Forms.ImeMode.[On]
        DataGridView1.Location = New System.Drawing.Point(16, 95)
        DataGridView1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        DataGridView1.MultiSelect = False
        DataGridView1.Name = "DataGridView1"
        DataGridView1.RowHeadersVisible = False
        DataGridView1.RowHeadersWidth = 51
        DataGridView1.RowTemplate.Height = 21
        DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        DataGridView1.ShowCellErrors = False
        DataGridView1.Size = New System.Drawing.Size(809, 275)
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
        Column3.HeaderText = "所属"
        Column3.MaxInputLength = 20
        Column3.MinimumWidth = 6
        Column3.Name = "Column3"
        Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Column3.Width = 125
        '
        'Column4
        '
        Column4.HeaderText = "名前"
        Column4.MaxInputLength = 15
        Column4.MinimumWidth = 6
        Column4.Name = "Column4"
        Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Column4.Width = 125
        '
        'Column5
        '
        Column5.HeaderText = "かな"
        Column5.MaxInputLength = 20
        Column5.MinimumWidth = 6
        Column5.Name = "Column5"
        Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Column5.Width = 125
        '
        'Column6
        '
        Column6.HeaderText = "所属"
        Column6.MaxInputLength = 20
        Column6.MinimumWidth = 6
        Column6.Name = "Column6"
        Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Column6.Width = 125
        '
        'Column7
        '
        Column7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Column7.HeaderText = ""
        Column7.MinimumWidth = 6
        Column7.Name = "Column7"
        Column7.Text = "削除"
        Column7.Width = 43
        '
        'ComboBox1
        '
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
        Label1.AutoSize = True
        Label1.Location = New System.Drawing.Point(379, 8)
        Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(161, 15)
        Label1.TabIndex = 2
        Label1.Text = "変更はすぐに反映されます"
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.Location = New System.Drawing.Point(379, 30)
        Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(333, 15)
        Label2.TabIndex = 3
        Label2.Text = "組合せが決定した種目は参加者の追加・削除できません"
        '
        'btnExchange
        '
        btnExchange.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        btnExchange.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        btnExchange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        btnExchange.Location = New System.Drawing.Point(16, 58)
        btnExchange.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        btnExchange.Name = "btnExchange"
        btnExchange.Size = New System.Drawing.Size(73, 29)
        btnExchange.TabIndex = 12
        btnExchange.Text = "入替"
        btnExchange.UseVisualStyleBackColor = True
        '
        'MemberEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(841, 385)
        Me.Controls.Add(btnExchange)
        Me.Controls.Add(Label2)
        Me.Controls.Add(Label1)
        Me.Controls.Add(ComboBox1)
        Me.Controls.Add(DataGridView1)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "MemberEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "参加者編集"
        CType(DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As DataGridViewEx
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnExchange As System.Windows.Forms.Button
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewButtonColumn
End Class
