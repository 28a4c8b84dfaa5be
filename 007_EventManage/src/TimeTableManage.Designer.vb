<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimeTableManage
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpStart = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nudTerm = New System.Windows.Forms.NumericUpDown()
        Me.btnAuto = New System.Windows.Forms.Button()
        Me.btnUndo = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpMain = New System.Windows.Forms.TabPage()
        Me.tpSub = New System.Windows.Forms.TabPage()
        Me.dgvMain = New ListDataGridView()
        Me.dgvSub = New ListDataGridView()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        CType(Me.nudTerm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvSub, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.dtpStart, Me.Label2, Me.nudTerm, Me.btnAuto, Me.btnUndo, Me.btnClear, Me.btnInfo, Me.btnSave, Me.btnClose})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(984, 40)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 13)
        Me.Label1.Text = "開始時刻"
        Me.dtpStart.CustomFormat = "HH:mm"
        Me.dtpStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStart.Location = New System.Drawing.Point(80, 9)
        Me.dtpStart.Name = "dtpStart"
        Me.dtpStart.ShowUpDown = True
        Me.dtpStart.Size = New System.Drawing.Size(70, 19)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(165, 13)
        Me.Label2.Text = "試合間隔(分)"
        Me.nudTerm.Location = New System.Drawing.Point(265, 9)
        Me.nudTerm.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.nudTerm.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudTerm.Name = "nudTerm"
        Me.nudTerm.Size = New System.Drawing.Size(55, 19)
        Me.nudTerm.Value = New Decimal(New Integer() {30, 0, 0, 0})
        Me.btnAuto.Location = New System.Drawing.Point(340, 5)
        Me.btnAuto.Name = "btnAuto"
        Me.btnAuto.Size = New System.Drawing.Size(90, 30)
        Me.btnAuto.Text = "一括設定"
        Me.ToolTip1.SetToolTip(Me.btnAuto, "選択中のアリーナに条件を指定して試合を一括で設定します")
        Me.btnUndo.Location = New System.Drawing.Point(436, 5)
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(90, 30)
        Me.btnUndo.Text = "元に戻す"
        Me.btnClear.Location = New System.Drawing.Point(532, 5)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(90, 30)
        Me.btnClear.Text = "クリア"
        Me.btnInfo.Location = New System.Drawing.Point(628, 5)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(90, 30)
        Me.btnInfo.Text = "種目情報"
        Me.btnSave.Location = New System.Drawing.Point(724, 5)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(90, 30)
        Me.btnSave.Text = "保存"
        Me.btnClose.Location = New System.Drawing.Point(820, 5)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 30)
        Me.btnClose.Text = "終了"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpMain)
        Me.TabControl1.Controls.Add(Me.tpSub)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        Me.tpMain.Controls.Add(Me.dgvMain)
        Me.tpMain.Name = "tpMain"
        Me.tpMain.Text = "メインアリーナ"
        Me.tpSub.Controls.Add(Me.dgvSub)
        Me.tpSub.Name = "tpSub"
        Me.tpSub.Text = "サブアリーナ"
        Me.dgvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvMain.Name = "dgvMain"
        Me.dgvMain.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvSub.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSub.Name = "dgvSub"
        Me.dgvSub.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(984, 250)
        Me.FlowLayoutPanel1.WrapContents = False
        '
        'TimeTableManage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 700)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "TimeTableManage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "タイムテーブル編集"
        CType(Me.nudTerm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvSub, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nudTerm As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnAuto As System.Windows.Forms.Button
    Friend WithEvents btnUndo As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnInfo As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpMain As System.Windows.Forms.TabPage
    Friend WithEvents tpSub As System.Windows.Forms.TabPage
    Friend WithEvents dgvMain As ListDataGridView
    Friend WithEvents dgvSub As ListDataGridView
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
