' Startup allows only one instance, connects to the remote server and loads the data through
' CommunicateServer. It then prepares the settings and shows MatchMake, which lists each event
' class with its play method, member count, block count and game count. Picking a row and pressing
' Button2, or double-clicking a row, opens MatchMakeSetting for that row's key. If any event class
' has fewer than two members, the list form shows an error and closes.
Imports System.Threading
Public Class MatchMake

    Private Sub MatchMake_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Common.SetControlFont(Me, Nothing)

        SetListView(False)

    End Sub
    ''' <summary>
    ''' With update False, a new row is added for each event class, keyed and tagged by ev.key, with
    ''' sub-items in column order. With update True, the existing row is found by that key and its
    ''' texts are overwritten, so the rows must already exist.
    ''' </summary>
    Private Sub SetListView(ByVal update As Boolean)
        Dim type As String
        Dim errjuge As Boolean = False

        For Each ev As EventClass In EventClassSetting.SettingCommon.EventClasses.Values
            Select Case ev.PlayMethod
                Case EventClass.PMType.Tornament
                    type = "トーナメント"
                Case EventClass.PMType.League
                    type = "リーグ戦"
                Case EventClass.PMType.LeageTornament
                    type = "予選リーグ・決勝トーナメント"
                Case EventClass.PMType.LeagueLeague
                    type = "予選リーグ・決勝リーグ"
                Case Else
                    type = ""
            End Select
            Dim memberCount As Integer = ev.MemberCount
            ' Only a flag is set here, so every row is still filled before the error is raised
            ' after the loop.
            If memberCount < 2 Then errjuge = True

            Dim deflistview As ListViewItem
            If update Then
                deflistview = ListView1.Items.Item(ev.key)
                deflistview.SubItems(1).Text = type
                deflistview.SubItems(2).Text = CType(memberCount, String)
            Else
                deflistview = ListView1.Items.Add(ev.key, ev.EventName, "")
                deflistview.Tag = ev.key
                deflistview.SubItems.Add(type)
                deflistview.SubItems.Add(CType(memberCount, String))
            End If

            type = ""
            ' Column 3 holds the block count only for league play methods. For a single league, pm
            ' itself is cast to PM_League.
            If Not ev.pm Is Nothing AndAlso ev.PlayMethod = EventClass.PMType.League Then
                type = CType(CType(ev.pm, PM_League).blocks, String)
            End If

            If Not ev.pm Is Nothing Then
                If ev.PlayMethod = EventClass.PMType.LeageTornament OrElse ev.PlayMethod = EventClass.PMType.LeagueLeague Then
                    ' For the two-stage play methods, the block count comes from element 1 of pm.
                    ' Tournament rows leave column 3 empty.
                    type = CType(ev.pm(1).blocks, String)
                End If
            End If

            If update Then
                deflistview.SubItems(3).Text = type
                deflistview.SubItems(4).Text = CType(ev.GameCount, String)
            Else
                deflistview.SubItems.Add(type)
                deflistview.SubItems.Add(CType(ev.GameCount, String))
            End If
        Next
        If errjuge Then
            Button2.Enabled = False
            MsgBox("参加者が１組の種目があります" + vbCrLf + "参加者編集で修正してください", MsgBoxStyle.OkOnly, "エラー")
            Me.Close()
        End If
     End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If ListView1.Items.Count > 0 Then
            Dim index As String = ""
            ' With no row selected, an empty key is passed to MatchMakeSetting.
            If ListView1.SelectedIndices.Count > 0 Then
                index = CType(ListView1.SelectedItems.Item(0).Tag, String)
            End If
            Dim par As New MatchMakeSetting(index)
            par.ShowDialog()
        End If
    End Sub


    ''' <summary>
    ''' Opens the same dialog as Button2, using the selected row's Tag as the key.
    ''' </summary>
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Dim index As String = ""
        If ListView1.SelectedIndices.Count > 0 Then
            index = CType(ListView1.SelectedItems.Item(0).Tag, String)
        End If
        Dim par As New MatchMakeSetting(index)
        par.ShowDialog()
    End Sub
End Class

Module MatchMakeMain
Public rcRemote As RemoteSettingClient = Nothing

<STAThread()> _
Public Sub Main()
        ' WaitOne(0) returns immediately, so a second instance skips all of its work and exits
        ' without any message.
        Dim m As New Mutex(False, "EventManageClinet")
        If m.WaitOne(0, False) Then
            Try
                rcRemote = New RemoteSettingClient
                'サーバーと接続
                If rcRemote.Open(0) Then
                    Dim par2 As New CommunicateServer
                    ' The list form opens only if both data sets were loaded.
                    If par2.ShowDialog() = DialogResult.OK Then
                        MsgBox("大会運営システムで組み合わせ編集画面を閉じた場合は再起動する必要があります", MsgBoxStyle.Information, "注意")
                        Common.setting = New Common.SystemSetting
                        Common.GetLeagueOrder()
                        EventClassSetting.SettingCommon.OriginalForm = "MatchMakeSetting"
                        Dim par As New MatchMake
                        par.ShowDialog()
                    End If
                Else
                    MsgBox("大会運営システムに接続できません。組み合わせ編集画面が起動しているか確認してください", MsgBoxStyle.OkOnly, "エラー")
                End If
            Catch ex As Exception
                Common.ClientLog("Error: " & ex.Message, Common.PathToName(Application.ExecutablePath, True), True, ex)
            Finally
                If Not rcRemote Is Nothing Then
                    rcRemote.Close()
                End If
                m.ReleaseMutex()
            End Try
        End If
    End Sub
End Module
