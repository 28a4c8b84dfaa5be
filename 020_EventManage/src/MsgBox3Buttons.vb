''' <summary>
''' Dialog form with three buttons and a message label, whose text properties read and write the
''' controls' Text directly and shadow the inherited members. ShowDialog(msg, caption) puts the
''' message in the label and the caption in the title bar, then shows the form modally and returns
''' whatever DialogResult the base ShowDialog returns when it closes.
''' </summary>
Public Class MsgBox3Buttons

    Public Shadows Property YesButton() As String
        Get
            Return Button1.Text
        End Get

        Set(ByVal value As String)
            Button1.Text = value
        End Set
    End Property
    Public Shadows Property NoButton() As String

        Get
            Return Button2.Text
        End Get

        Set(ByVal value As String)
            Button2.Text = value
        End Set

    End Property

    Public Shadows Property OptionButton() As String

        Get
            Return Button3.Text
        End Get

        Set(ByVal value As String)
            Button3.Text = value
        End Set
    End Property
    Public Shadows Property Label() As String
        Get
            Return Label1.Text
        End Get

        Set(ByVal value As String)
            Label1.Text = value
        End Set
    End Property

    Public Shadows Function ShowDialog(ByVal msg As String, ByVal caption As String) As System.Windows.Forms.DialogResult
        Label1.Text = msg
        Me.Text = caption

        ' Return閉じ方で対応
        Return MyBase.ShowDialog()
    End Function

End Class
