''' <summary>
''' Pairs an umpire string, set by the constructor, with two print callbacks that stay Nothing until
''' a caller assigns them.
''' </summary>
Public Class PrinterInfo
    Public Umpire As String
    Public PrintTemp As PrintFromTempfile = Nothing
    Public PrintPara As PrintFromParameter = Nothing
    Public Delegate Sub PrintFromParameter(Umpire As String, gameno As String, no As Integer)
    Public Delegate Sub PrintFromTempfile(Umpire As String, gameno As String)
    Public Sub New(u As String)
        Umpire = u
    End Sub
End Class
