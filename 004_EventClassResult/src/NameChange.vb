Imports EventManage
Imports EventClassResult
''' <summary>
''' 参加者一覧（参加者変更）: lists every entrant's players, one row per player, and saves the
''' names, readings and teams that were changed (Entrant.cfg).
''' </summary>
Public Class NameChange

    Private Sub NameChange_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetControlFont(Me, Nothing)
        For Each ent As Entrant In Entrants.Values
            ' The classes the entrant plays in.
            Dim cls As String = String.Join("・", EventClasses.Values(True).Where(Function(ec) ec.Member.Contains(ent.no)).Select(Function(ec) ec.EventName))
            For Each m As KeyValuePair(Of Integer, String()) In ent.Values
                Dim i As Integer = DataGridView1.Rows.Add(ent.no, cls, ent.TeamName, m.Value(0), m.Value(1), m.Value(2))
                ' The tag keeps the entrant and the player's position in it.
                DataGridView1.Rows(i).Tag = New Long() {ent.no, m.Key}
            Next
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DataGridView1.EndEdit()
        For Each r As DataGridViewRow In DataGridView1.Rows
            Dim t() As Long = r.Tag
            Entrants(t(0)).Change(t(1), CStr(r.Cells(clmName.Index).Value), CStr(r.Cells(clmKana.Index).Value), CStr(r.Cells(clmTeam.Index).Value))
        Next
        Entrants.WriteConfig()
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub
End Class
