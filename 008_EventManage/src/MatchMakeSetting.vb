' Edits the pairings of one event class on a client, working on SettingCommon.GamePair while the
' form is open. When connected, loading first asks the server for the edit lock and only then
' requests the pairings, both answered through SetGamePair. ShowStage builds the league blocks or
' bracket of the selected stage into Panel1. SaveToMemory must run before the shown draw is
' discarded (stage change, save, closing), and SendGamePair then sends every draw that the play
' method uses.
Imports EventClassSetting

''' <summary>
''' 組み合わせ編集 of one class on the client: the twin of MatchSetting's editor with the same panels.
''' The class is edited under the server's lock (Allowance); its pairings come from the server
''' (GamePair) and go back to it with PutGamePair, and the lock is released on closing.
''' </summary>
Public Class MatchMakeSetting
    Inherits Form
    ''' <summary>
    ''' Stays Nothing when the key is not found, and Load then closes the form at once.
    ''' </summary>
    Private ec As EventClass = Nothing
    ''' <summary>
    ''' Set only by the Allowance answer. It gates the save, send and release on closing.
    ''' </summary>
    Private blAllowed As Boolean = False
    ''' <summary>
    ''' Stage 0 is the qualifying league and stage 1 is the final stage; the value is kept equal to
    ''' cbStage's index.
    ''' </summary>
    Private stage As Integer = 0
    ''' <summary>
    ''' For a given stage only one of these is set. lvpc2 is the final league stored under the key
    ''' with "-@".
    ''' </summary>
    Private tpc As TornamentPanelControl = Nothing
    Private lvpc As LeagueList = Nothing
    Private lvpc2 As LeagueList = Nothing
    Private mlv As New MemberListView With {.Left = 9, .Top = 45}
    Private Panel1 As New Panel With {.AutoScroll = True, .Top = 45, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Private WithEvents cbStage As New ComboBox With {.Left = 9, .Top = 10, .Width = 180, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private WithEvents CheckBox1 As New CheckBox With {.Text = "上からセット", .Left = 200, .Top = 12, .AutoSize = True}
    Private WithEvents btnBack As New Button With {.Text = "戻る", .Left = 310, .Top = 8, .AutoSize = True}
    Private WithEvents btnSave As New Button With {.Text = "保存", .Left = 390, .Top = 8, .AutoSize = True}
    Private WithEvents btnAuto As New Button With {.Text = "自動", .Left = 470, .Top = 8, .AutoSize = True}
    Private WithEvents btnClear As New Button With {.Text = "クリア", .Left = 550, .Top = 8, .AutoSize = True}

    Public Sub New(ByVal classKey As String)
        Text = "組み合わせ編集"
        ClientSize = New Size(900, 600)
        StartPosition = FormStartPosition.CenterScreen
        Controls.AddRange({cbStage, CheckBox1, btnBack, btnSave, btnAuto, btnClear, mlv, Panel1})
        SetControlFont(Me)
        ' An unknown key leaves ec as Nothing.
        If SettingCommon.EventClasses.Contains(classKey) Then ec = SettingCommon.EventClasses(classKey)
    End Sub

    Private Sub MatchMakeSetting_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If ec Is Nothing Then Close() : Exit Sub
        Text = ec.EventName & " - 組み合わせ編集"
        ' Without a remote connection the local pairings are edited with no lock. blAllowed then
        ' stays False, so closing neither sends nor releases.
        If MatchMakeMain.rcRemote IsNot Nothing Then
            MatchMakeMain.rcRemote.GetData(AddressOf SetGamePair, DataMatchType.Allowance, ec.key)
            ' blAllowed is read right after the request, so the answer must have reached
            ' SetGamePair by then. Otherwise the form closes as if the class were locked.
            If Not blAllowed Then
                MsgBox("この種目は他のコンピューターで組合せを編集中です", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "注意")
                Close() : Exit Sub
            End If
            MatchMakeMain.rcRemote.GetData(AddressOf SetGamePair, DataMatchType.GamePair, ec.key)
        End If
        mlv.Height = ClientSize.Height - mlv.Top
        ' Places the draw panel to the right of the member list and fills the rest of the client
        ' area.
        Panel1.Left = mlv.Right + 20
        Panel1.Size = New Size(ClientSize.Width - Panel1.Left, ClientSize.Height - Panel1.Top)
        SettingCommon.MatchSettingChecked = CheckBox1.Checked
        ' The qualifying league is always the first item. Only the two combined methods add a
        ' final stage, and with one item the combo is hidden.
        cbStage.Items.Add("予選リーグ")
        Select Case ec.PlayMethod
            Case EventClass.PMType.LeageTornament : cbStage.Items.Add("決勝トーナメント")
            Case EventClass.PMType.LeagueLeague : cbStage.Items.Add("決勝リーグ")
        End Select
        cbStage.Visible = cbStage.Items.Count > 1
        ShowStage()
    End Sub

    ''' <summary>
    ''' The answers of the server: the edit lock (Allowance) and the class's pairings (GamePair),
    ''' which replace the class's pairings held here.
    ''' </summary>
    Public Sub SetGamePair(ByVal type As DataMatchType, ByVal message As Object)
        Select Case type
            Case DataMatchType.Allowance
                blAllowed = (CType(message, DialogResult) = DialogResult.Yes)
            Case DataMatchType.GamePair
                ' The class's league, final league and tournament entries are removed before the
                ' server's entries are added, so no draw that the server lacks is left behind.
                SettingCommon.GamePair.Remove(ec.key, EventClass.PMType.League)
                SettingCommon.GamePair.Remove(ec.key & "-@", EventClass.PMType.League)
                SettingCommon.GamePair.Remove(ec.key, EventClass.PMType.Tornament)
                For Each info As GamePairInformation In CType(message, GamePairInformation())
                    SettingCommon.GamePair.AddReplace(info.Type, info.key, info.value)
                Next
        End Select
    End Sub

    ''' <summary>The draw of the stage shown: the league blocks or the bracket, and the members left to place.</summary>
    Private Sub ShowStage()
        ' Old controls are cleared and the references dropped, so SaveToMemory afterwards saves
        ' only the stage now shown.
        Panel1.Controls.Clear()
        If lvpc IsNot Nothing Then lvpc.Clear()
        If lvpc2 IsNot Nothing Then lvpc2.Clear()
        lvpc = Nothing : lvpc2 = Nothing : tpc = Nothing
        Select Case ec.PlayMethod
            Case EventClass.PMType.Tornament
                tpc = SetTornament(ec.MemberCount, CType(ec.pm, PM_Tornament))
                ' When SetMember returns True, the "set from the top" box is checked, which also
                ' updates SettingCommon.MatchSettingChecked.
                If mlv.SetMember(ec, tpc, SettingCommon.TornamentListViewToolTip) Then CheckBox1.Checked = True
            Case EventClass.PMType.League
                lvpc = SetLeague(CType(ec.pm, PM_League), ec.key)
                If mlv.SetMember(ec, lvpc, SettingCommon.LeagueListViewToolTip) Then CheckBox1.Checked = True
            Case EventClass.PMType.LeageTornament, EventClass.PMType.LeagueLeague
                If stage = 0 Then
                    lvpc = SetLeague(CType(ec.pm(1), PM_League), ec.key)
                    If mlv.SetMember(ec, lvpc, SettingCommon.LeagueListViewToolTip) Then CheckBox1.Checked = True
                Else
                    Dim pml As PM_League = CType(ec.pm(1), PM_League)
                    ' The bracket or final league holds min(members, finalist count); for example,
                    ' 5 members with a finalist count of 8 give 5 places.
                    Dim cnt As Long = IIf(ec.MemberCount < pml.getFinalistCount(), ec.MemberCount, pml.getFinalistCount)
                    If ec.PlayMethod = EventClass.PMType.LeageTornament Then
                        tpc = SetTornament(cnt, CType(ec.pm(0), PM_Tornament))
                        mlv.SetFinalistMember(ec, tpc, SettingCommon.TornamentListViewToolTip)
                    Else
                        lvpc2 = SetLeague(CType(ec.pm(0), PM_League), ec.key & "-@")
                        mlv.SetFinalistMember(ec, lvpc2, SettingCommon.LeagueListViewToolTip)
                    End If
                End If
        End Select
        ' Keeps the combo in step with stage. The change handler ignores an index equal to stage,
        ' so this does not rebuild again.
        If cbStage.SelectedIndex <> stage AndAlso cbStage.Items.Count > stage Then cbStage.SelectedIndex = stage
    End Sub

    Private Function SetTornament(ByVal cnt As Integer, ByVal pmt As PM_Tornament) As TornamentPanelControl
        ' The second argument is True when the tournament type is Bronze.
        Dim t As New TornamentPanelControl(cnt, pmt.type = PM_Tornament.TornamentType.Bronze)
        t.SetPos(Panel1, 0, 0)
        t.DrawTornament(ec.type, mlv)
        t.SetContent(ec.key)
        Return t
    End Function

    Private Function SetLeague(ByVal pml As PM_League, ByVal key As String) As LeagueList
        Dim ll As New LeagueList(ec.type, key)
        For Each li As PM_League.PM_LeagueBlock In pml.block
            ll.Add(li.name, li.entries, mlv)
        Next
        ll.SetPos(Panel1, 0, 0)
        ll.SetContent()
        Return ll
    End Function

    ''' <summary>Keeps the draw of the stage shown in the class's pairings held here.</summary>
    Private Sub SaveToMemory()
        If tpc IsNot Nothing Then tpc.SaveTornament(ec.key)
        If lvpc IsNot Nothing Then lvpc.SaveLeagueList(ec.key)
        If lvpc2 IsNot Nothing Then lvpc2.SaveLeagueList(ec.key & "-@")
    End Sub

    ''' <summary>Sends the class's pairings to the server; a draw that is empty is sent empty.</summary>
    Private Sub SendGamePair()
        Dim keys As New List(Of KeyValuePair(Of EventClass.PMType, String))
        ' A league key is sent for every method except a pure tournament, and a tournament key for
        ' the pure and league-then-tournament methods. League-then-league also sends the final
        ' league under "-@"; for example, a LeagueLeague class sends two league entries.
        If ec.PlayMethod <> EventClass.PMType.Tornament Then keys.Add(New KeyValuePair(Of EventClass.PMType, String)(EventClass.PMType.League, ec.key))
        If ec.PlayMethod = EventClass.PMType.Tornament OrElse ec.PlayMethod = EventClass.PMType.LeageTornament Then keys.Add(New KeyValuePair(Of EventClass.PMType, String)(EventClass.PMType.Tornament, ec.key))
        If ec.PlayMethod = EventClass.PMType.LeagueLeague Then keys.Add(New KeyValuePair(Of EventClass.PMType, String)(EventClass.PMType.League, ec.key & "-@"))
        For Each k As KeyValuePair(Of EventClass.PMType, String) In keys
            Dim value As String = ""
            ' A draw missing from GamePair is sent as an empty string.
            If SettingCommon.GamePair.Contains(k.Value, k.Key) Then
                value = If(k.Key = EventClass.PMType.League, SettingCommon.GamePair.GetLeagueString(k.Value), SettingCommon.GamePair.GetTornamentString(k.Value))
            End If
            ' Sending stops at the first put that fails, so later draws are not sent.
            If Not MatchMakeMain.rcRemote.PutGamePair(k.Key, k.Value, value) Then Exit For
        Next
    End Sub

    Private Sub cbStage_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbStage.SelectedIndexChanged
        ' Ignores the change that ShowStage makes itself. Otherwise the current draw is saved
        ' before the stage is switched and rebuilt.
        If cbStage.SelectedIndex = stage Then Exit Sub
        SaveToMemory()
        stage = cbStage.SelectedIndex
        ShowStage()
    End Sub

    Private Sub btnAuto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAuto.Click
        If tpc IsNot Nothing Then
            ' A tournament on stage 0 is filled from the member items with the class key, and a
            ' final-stage tournament from the member list view itself.
            If stage = 0 Then tpc.AutoSet(mlv.Items, ec.key) Else tpc.AutoSet(mlv)
        ElseIf lvpc2 IsNot Nothing Then
            lvpc2.AutoSet(mlv.Items)
        ElseIf lvpc IsNot Nothing Then
            lvpc.AutoSet(mlv.Items)
        End If
        ' The member list is emptied after auto placement, whichever draw was filled.
        mlv.Items.Clear()
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
        If tpc IsNot Nothing Then tpc.ClearContent()
        If lvpc IsNot Nothing Then lvpc.RemoveAllItem()
        If lvpc2 IsNot Nothing Then lvpc2.RemoveAllItem()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        SaveToMemory()
        SendGamePair()
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
        Close()
    End Sub

    Private Sub MatchMakeSetting_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Without the lock nothing is saved, sent or released. Clearing the flag afterwards keeps
        ' a second closing pass from repeating this.
        If Not blAllowed Then Exit Sub
        SaveToMemory()
        SendGamePair()
        MatchMakeMain.rcRemote.ReleaseClass(ec.key)
        blAllowed = False
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox1.CheckedChanged
        SettingCommon.MatchSettingChecked = CheckBox1.Checked
    End Sub
End Class
