''' <summary>
''' When shown, the form loads entrant data and then event-class data from the server through
''' MatchMakeMain.rcRemote, and closes itself at once. Each GetData call hands its data to SetList,
''' which parses it into the shared EventClassSetting.SettingCommon collections. The result is OK
''' only when both calls succeed.
''' </summary>
Public Class CommunicateServer
    Private Sub CommunicateServer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim ret As Boolean
        Try
            ret = MatchMakeMain.rcRemote.GetData(AddressOf SetList, DataMatchType.ENTRANT, "")
            If ret Then
                ret = MatchMakeMain.rcRemote.GetData(AddressOf SetList, DataMatchType.EVENTCLASS, "")
            End If

            Me.DialogResult = CType(IIf(ret, DialogResult.OK, DialogResult.Cancel), Windows.Forms.DialogResult)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Me.Close()
    End Sub
    Private Sub SetList(ByVal type As DataMatchType, ByVal ret As Object)
        Select Case type
            Case DataMatchType.ENTRANT
                EventClassSetting.SettingCommon.Entrants.ReadConfig(CStr(ret))
            Case DataMatchType.EVENTCLASS
                ' Event classes are parsed against the entrants that are already loaded, so the
                ' ENTRANT request must come first.
                EventClassSetting.SettingCommon.EventClasses.ReadConfig(EventClassSetting.SettingCommon.Entrants, CStr(ret))
        End Select
    End Sub
End Class
