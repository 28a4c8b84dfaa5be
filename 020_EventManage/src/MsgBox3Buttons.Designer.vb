Partial Class MsgBox3Buttons
    Inherits System.Windows.Forms.Form

    Private WithEvents Button1 As System.Windows.Forms.Button
    Private WithEvents Button2 As System.Windows.Forms.Button
    Private WithEvents Button3 As System.Windows.Forms.Button
    Private WithEvents Label1 As System.Windows.Forms.Label

    Public Sub New()
        Label1 = New System.Windows.Forms.Label
        Button1 = New System.Windows.Forms.Button
        Button2 = New System.Windows.Forms.Button
        Button3 = New System.Windows.Forms.Button
        Me.SuspendLayout()

        With Button1
            .Anchor = System.Windows.Forms.AnchorStyles.None
            .DialogResult = System.Windows.Forms.DialogResult.Yes
            .Location = New System.Drawing.Point(28, 58)
            .Name = "Button1"
            .Size = New System.Drawing.Size(67, 21)
            .TabIndex = 0
            .Text = "Yes"
        End With

        With Button2
            .Anchor = System.Windows.Forms.AnchorStyles.None
            .DialogResult = System.Windows.Forms.DialogResult.No
            .Location = New System.Drawing.Point(124, 58)
            .Name = "Button2"
            .Size = New System.Drawing.Size(67, 21)
            .TabIndex = 1
            .Text = "No"
        End With

        With Button3
            .Anchor = System.Windows.Forms.AnchorStyles.None
            .DialogResult = System.Windows.Forms.DialogResult.Cancel
            .Location = New System.Drawing.Point(226, 58)
            .Name = "Button3"
            .Size = New System.Drawing.Size(67, 21)
            .TabIndex = 3
            .Text = "Cancel"
        End With
        Label1.AutoSize = True
        Label1.Location = New System.Drawing.Point(26, 21)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(38, 12)

        AcceptButton = Button1
        AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        CancelButton = Button2
        ClientSize = New System.Drawing.Size(324, 102)
        Controls.Add(Label1)
        Controls.Add(Button1)
        Controls.Add(Button2)
        Controls.Add(Button3)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "Dialog1"
        ShowInTaskbar = False
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
