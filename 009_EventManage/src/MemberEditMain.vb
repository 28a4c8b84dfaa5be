Module MemberEditMain
  Public Entrants As New EntrantCollection
  Public EventClasses As New EventClassCollection
  Public GamePair As New GamePairList

  <STAThread>
  Function Main() As Integer
    ' With no path argument the program exits with 0 before reading any configuration.
    If Environment.GetCommandLineArgs.Length <= 1 Then  ' Override der Pfadsuche
      Return 0
    Else
      EventDir = Environment.GetCommandLineArgs()(1)
      If Not (IO.Directory.Exists(EventDir)) Then
        Return 0
      End If
    End If

    GetConfig()

    If Not Entrants.ReadConfig("") Then
      Return 0
    End If
    '  EventClasses ist abhängig von Entrants
    If Not EventClasses.ReadConfig(Entrants, "") Then
      Return 0
    End If
    GamePair.ReadConfig()

    Try
      Dim Dlg As New MemberEdit

      ' Without individual classes it returns 1 at once, and the menu goes on to MemberTeamEdit.
      If Not Dlg.blInz Then Return 1
      Dlg.ShowDialog()
      ' The team classes of the event follow in MemberTeamEdit, which the menu starts on 1.
      If EventClasses.Values(True, 1).Length > 0 Then Return 1

    Catch ex As Exception
      ' After logging, Main falls through and returns 0.
      Log("Error: " + ex.Message, PathToName(Windows.Forms.Application.ExecutablePath, True), True, ex)
    End Try

  End Function
End Module
