' Event data holding two strings passed to the constructor. FuriganaString converts its stored
' string to full-width hiragana with StrConv on every read, and ResultString returns its string
' unchanged.
Namespace IMEComp

Public Class ConvertedEventArgs
    Inherits EventArgs

    Private m_Furigana As String
    Private m_Result As String

    Public Sub New(ByVal f As String, ByVal r As String)
        m_Furigana = f
        m_Result = r
    End Sub

    Public ReadOnly Property FuriganaString() As String
        Get
            Return StrConv(m_Furigana, VbStrConv.Wide Or VbStrConv.Hiragana)
        End Get
    End Property

    Public ReadOnly Property ResultString() As String
        Get
            Return m_Result
        End Get
    End Property

End Class
End Namespace
