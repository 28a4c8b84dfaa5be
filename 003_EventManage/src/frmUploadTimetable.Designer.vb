<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUploadTimetable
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pbQR = New System.Windows.Forms.PictureBox()
        Me.txtMemo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnUpload = New System.Windows.Forms.Button()
        Me.btClose = New System.Windows.Forms.Button()
        Me.btCpQR = New System.Windows.Forms.Button()
        Me.btCpURL = New System.Windows.Forms.Button()
        Me.btOpenURL = New System.Windows.Forms.Button()
        Me.pQR = New System.Windows.Forms.Panel()
        Me.btReload = New System.Windows.Forms.Button()
        Me.cbSize = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnTextSave = New System.Windows.Forms.Button()
        Me.btnTextLoad = New System.Windows.Forms.Button()
        CType(Me.pbQR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pQR.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(399, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "タイムテーブルと組み合わせをインターネットにアップロードします" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（ＷＥＢページは大会ごとに作成さ" & _
    "れ、大会日から１週間ほどで自動で削除されます）"
        '
        'pbQR
        '
        Me.pbQR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbQR.Location = New System.Drawing.Point(0, 0)
        Me.pbQR.Name = "pbQR"
        Me.pbQR.Size = New System.Drawing.Size(164, 164)
        Me.pbQR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbQR.TabIndex = 1
        Me.pbQR.TabStop = False
        '
        'txtMemo
        '
        Me.txtMemo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMemo.Location = New System.Drawing.Point(198, 69)
        Me.txtMemo.Multiline = True
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMemo.Size = New System.Drawing.Size(432, 143)
        Me.txtMemo.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(196, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(239, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "インターネット上のページに最初に表示するテキスト"
        '
        'btnUpload
        '
        Me.btnUpload.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnUpload.AutoSize = True
        Me.btnUpload.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnUpload.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnUpload.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnUpload.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUpload.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnUpload.Location = New System.Drawing.Point(399, 252)
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.Size = New System.Drawing.Size(101, 24)
        Me.btnUpload.TabIndex = 13
        Me.btnUpload.Text = "アップロード"
        Me.btnUpload.UseVisualStyleBackColor = False
        '
        'btClose
        '
        Me.btClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btClose.AutoSize = True
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btClose.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btClose.Location = New System.Drawing.Point(524, 252)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(101, 24)
        Me.btClose.TabIndex = 14
        Me.btClose.Text = "閉じる"
        Me.btClose.UseVisualStyleBackColor = True
        '
        'btCpQR
        '
        Me.btCpQR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btCpQR.AutoSize = True
        Me.btCpQR.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btCpQR.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btCpQR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btCpQR.Location = New System.Drawing.Point(153, 222)
        Me.btCpQR.Name = "btCpQR"
        Me.btCpQR.Size = New System.Drawing.Size(101, 24)
        Me.btCpQR.TabIndex = 15
        Me.btCpQR.Text = "QRコードをコピー"
        Me.btCpQR.UseVisualStyleBackColor = True
        '
        'btCpURL
        '
        Me.btCpURL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btCpURL.AutoSize = True
        Me.btCpURL.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btCpURL.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btCpURL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btCpURL.Location = New System.Drawing.Point(153, 252)
        Me.btCpURL.Name = "btCpURL"
        Me.btCpURL.Size = New System.Drawing.Size(101, 24)
        Me.btCpURL.TabIndex = 16
        Me.btCpURL.Text = "URLをコピー"
        Me.btCpURL.UseVisualStyleBackColor = True
        '
        'btOpenURL
        '
        Me.btOpenURL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btOpenURL.AutoSize = True
        Me.btOpenURL.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btOpenURL.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btOpenURL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btOpenURL.Location = New System.Drawing.Point(480, 222)
        Me.btOpenURL.Name = "btOpenURL"
        Me.btOpenURL.Size = New System.Drawing.Size(145, 24)
        Me.btOpenURL.TabIndex = 17
        Me.btOpenURL.Text = "インターネットのページを開く"
        Me.btOpenURL.UseVisualStyleBackColor = True
        '
        'pQR
        '
        Me.pQR.BackColor = System.Drawing.Color.White
        Me.pQR.Controls.Add(Me.pbQR)
        Me.pQR.Location = New System.Drawing.Point(14, 48)
        Me.pQR.Name = "pQR"
        Me.pQR.Size = New System.Drawing.Size(164, 164)
        Me.pQR.TabIndex = 18
        '
        'btReload
        '
        Me.btReload.AutoSize = True
        Me.btReload.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btReload.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btReload.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btReload.Location = New System.Drawing.Point(14, 250)
        Me.btReload.Name = "btReload"
        Me.btReload.Size = New System.Drawing.Size(76, 24)
        Me.btReload.TabIndex = 19
        Me.btReload.Text = "再表示"
        Me.btReload.UseVisualStyleBackColor = True
        '
        'cbSize
        '
        Me.cbSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSize.FormattingEnabled = True
        Me.cbSize.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.cbSize.Location = New System.Drawing.Point(64, 225)
        Me.cbSize.Name = "cbSize"
        Me.cbSize.Size = New System.Drawing.Size(63, 20)
        Me.cbSize.TabIndex = 20
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 228)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 12)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "サイズ"
        '
        'btnTextSave
        '
        Me.btnTextSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTextSave.AutoSize = True
        Me.btnTextSave.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnTextSave.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnTextSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTextSave.Location = New System.Drawing.Point(275, 222)
        Me.btnTextSave.Name = "btnTextSave"
        Me.btnTextSave.Size = New System.Drawing.Size(101, 24)
        Me.btnTextSave.TabIndex = 22
        Me.btnTextSave.Text = "テキスト保存"
        Me.btnTextSave.UseVisualStyleBackColor = True
        '
        'btnTextLoad
        '
        Me.btnTextLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTextLoad.AutoSize = True
        Me.btnTextLoad.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.btnTextLoad.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnTextLoad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTextLoad.Location = New System.Drawing.Point(275, 252)
        Me.btnTextLoad.Name = "btnTextLoad"
        Me.btnTextLoad.Size = New System.Drawing.Size(101, 24)
        Me.btnTextLoad.TabIndex = 23
        Me.btnTextLoad.Text = "テキスト呼出"
        Me.btnTextLoad.UseVisualStyleBackColor = True
        '
        'frmUploadTimetable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btClose
        Me.ClientSize = New System.Drawing.Size(643, 286)
        Me.Controls.Add(Me.btnTextLoad)
        Me.Controls.Add(Me.btnTextSave)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cbSize)
        Me.Controls.Add(Me.btReload)
        Me.Controls.Add(Me.pQR)
        Me.Controls.Add(Me.btOpenURL)
        Me.Controls.Add(Me.btCpURL)
        Me.Controls.Add(Me.btCpQR)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.btnUpload)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtMemo)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmUploadTimetable"
        Me.Text = "タイムテーブルアップロード"
        CType(Me.pbQR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pQR.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pbQR As System.Windows.Forms.PictureBox
    Friend WithEvents txtMemo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents btCpQR As System.Windows.Forms.Button
    Friend WithEvents btCpURL As System.Windows.Forms.Button
    Friend WithEvents btOpenURL As System.Windows.Forms.Button
    Friend WithEvents pQR As System.Windows.Forms.Panel
    Friend WithEvents btReload As System.Windows.Forms.Button
    Friend WithEvents cbSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnTextSave As System.Windows.Forms.Button
    Friend WithEvents btnTextLoad As System.Windows.Forms.Button
End Class
