' Shows a non-blocking message window built in code. ShowMessage marshals the work through
' parent.Invoke so ShowMessageEx creates the window on the parent's UI thread. The window is
' opened with Show rather than ShowDialog, so the caller continues without waiting for OK. The OK
' button's click handler closes whichever form holds the button.
Option Explicit On

Imports System.Windows.Forms

Public Class ModelessMessage

    Private Delegate Sub ShowMessageDelegate( _
        ByVal title As String, _
        ByVal text As String _
    )

    Sub ShowMessage( _
        ByVal parent As Form, _
        ByVal title As String, _
        ByVal text As String _
    )
        Dim d As ShowMessageDelegate
        d = AddressOf Me.ShowMessageEx
        ' Invoke waits only until the window is built and shown, not until it is closed.
        parent.Invoke(d, New Object() {title, text})

    End Sub

    Private Sub ShowMessageEx( _
        ByVal title As String, _
        ByVal text As String _
    )
        Dim msgtext As Label = New Label
        msgtext.Text = text
        msgtext.AutoSize = True
        msgtext.Top = 10

        Dim btnOK As Button = New Button
        btnOK.Text = "OK"
        btnOK.AutoSize = True


        Dim msgform As Form = New Form
        msgform.Text = title
        msgform.FormBorderStyle = FormBorderStyle.FixedToolWindow
        msgform.StartPosition = FormStartPosition.CenterScreen

        msgform.Controls.Add(btnOK)
        msgform.Controls.Add(msgtext)

        msgform.AcceptButton = btnOK
        msgform.AutoSize = True
        msgform.AutoSizeMode = AutoSizeMode.GrowAndShrink
        msgform.TopMost = True

        ' The button is centred on the form's width before Show, then placed 10 pixels below the
        ' label.
        btnOK.Left = CInt(msgform.Width / 2 - btnOK.Width / 2)
        btnOK.Top = msgtext.Bottom + 10

        AddHandler btnOK.Click, AddressOf Me.fclose

        msgform.Show()
    End Sub

    Private Sub fclose(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The button's parent is the form because the button was added directly to the form's
        ' Controls.
        With DirectCast(DirectCast(sender, Button).Parent, Form)
            .Close()
        End With
    End Sub

End Class
