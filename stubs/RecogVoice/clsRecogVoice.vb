' Stand-in for the spoken-score recogniser of the result dialogs, which runs on Windows' speech
' service (System.Speech); that service is not to be had here. Only the members that the dialogs
' call: recognition is reported as not available (Opened stays False, Open raises StatusChanged(False)),
' and nothing throws.
Namespace EventClassResult
    Public Class clsRecogVoice
        Public Enum RecogType
            Recognized
            Hypothesized
            Rejected
        End Enum

        Public Event RecogText(ByVal tp As RecogType, ByVal text As String)
        Public Event StatusChanged(ByVal opened As Boolean)

        Public ReadOnly Property Point As Integer
        Public ReadOnly Property Opened As Boolean

        Public Sub New(ByVal sndPng As Boolean, ByVal point As Integer, ByVal type As RecogType)
            Me.Point = point
        End Sub

        Public Sub ChangePoint(ByVal reload As Boolean, ByVal point As Integer)
            _Point = point
        End Sub

        Public Sub Open()
            _Opened = False
            RaiseEvent StatusChanged(False)
        End Sub

        Public Sub Close()
            _Opened = False
            RaiseEvent StatusChanged(False)
        End Sub
    End Class
End Namespace
