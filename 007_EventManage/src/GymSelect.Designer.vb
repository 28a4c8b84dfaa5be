<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GymSelect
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
        Me.lvGym = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nudMain = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.nudSub = New System.Windows.Forms.NumericUpDown()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.nudMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSub, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lvGym
        '
        Me.lvGym.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvGym.FullRowSelect = True
        Me.lvGym.GridLines = True
        Me.lvGym.HideSelection = False
        Me.lvGym.Location = New System.Drawing.Point(12, 12)
        Me.lvGym.MultiSelect = False
        Me.lvGym.Name = "lvGym"
        Me.lvGym.Size = New System.Drawing.Size(360, 150)
        Me.lvGym.TabIndex = 0
        Me.lvGym.View = System.Windows.Forms.View.Details
        Me.ColumnHeader1.Text = "体育館"
        Me.ColumnHeader1.Width = 180
        Me.ColumnHeader2.Text = "メイン"
        Me.ColumnHeader2.Width = 60
        Me.ColumnHeader3.Text = "サブ"
        Me.ColumnHeader3.Width = 60
        '
        'Label1, txtName
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 175)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "体育館名"
        Me.txtName.Location = New System.Drawing.Point(120, 172)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(252, 19)
        Me.txtName.TabIndex = 1
        '
        'Label2, nudMain
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 205)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "メインアリーナ"
        Me.nudMain.Location = New System.Drawing.Point(120, 202)
        Me.nudMain.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudMain.Name = "nudMain"
        Me.nudMain.Size = New System.Drawing.Size(60, 19)
        Me.nudMain.TabIndex = 2
        '
        'Label3, nudSub
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(200, 205)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "サブアリーナ"
        Me.nudSub.Location = New System.Drawing.Point(300, 202)
        Me.nudSub.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudSub.Name = "nudSub"
        Me.nudSub.Size = New System.Drawing.Size(60, 19)
        Me.nudSub.TabIndex = 3
        '
        'btnOK, btnCancel
        '
        Me.btnOK.Location = New System.Drawing.Point(196, 240)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 28)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "ＯＫ"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(292, 240)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 28)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "取消"
        '
        'GymSelect
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 280)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lvGym, Me.Label1, Me.txtName, Me.Label2, Me.nudMain, Me.Label3, Me.nudSub, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GymSelect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "体育館の選択"
        CType(Me.nudMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSub, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvGym As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nudMain As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nudSub As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
