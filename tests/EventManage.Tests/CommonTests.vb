' Checks that a ZipEntry names itself by the text after the last backslash, and that
' ModifiedDateTime survives a round trip through DosTime.
Imports System.IO
Imports Xunit

Public Class CommonTests
    <Fact>
    Public Sub ZipEntryKeepsStoredNameAndDosTime()
        Dim e As New EventManage.ZipEntry("大会\Entrant.cfg")
        Assert.Equal("Entrant.cfg", e.Name)
        e.ModifiedDateTime = New Date(2024, 5, 6, 7, 8, 10)
        Dim back As New EventManage.ZipEntry("x")
        back.DosTime = e.DosTime
        Assert.Equal(e.ModifiedDateTime, back.ModifiedDateTime)
    End Sub
End Class
