' Wraps a form holding three buttons and a label, exposing each button's caption and the label
' text as string properties so callers can reword them before showing it. The ShowDialog overload
' sets the label and window title in one call, then shows the form modally and returns the base
' dialog result.
Partial Public Class MsgBox3Buttons
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    Property YesButton() As String
        Get
            Return Button1.Text
        End Get
        Set(ByVal Value As String)
            Button1.Text = Value
        End Set
    End Property

    Property NoButton() As String
        Get
            Return Button2.Text
        End Get
        Set(ByVal Value As String)
            Button2.Text = Value
        End Set
    End Property

    Property OptionButton() As String
        Get
            Return Button3.Text
        End Get
        Set(ByVal Value As String)
            Button3.Text = Value
        End Set
    End Property

    Property Label() As String
        Get
            Return Label1.Text
        End Get
        Set(ByVal Value As String)
            Label1.Text = Value
        End Set
    End Property

    Overloads Function ShowDialog(ByVal msg As String, ByVal caption As String) As DialogResult
        Label1.Text = msg
        Me.Text = caption
        Return MyBase.ShowDialog()
    End Function

End Class
