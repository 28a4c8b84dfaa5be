''' <summary>
''' A form that registers a player's withdrawal from their matches and cancels such withdrawals. The
''' grid of withdrawn players is rebuilt from EventClassResult after every change. On load it fills
''' name autocomplete from all entrants, builds the grid of withdrawn players and widens the form to
''' fit it. Button1 scans unfinished and forfeited matches for a side whose entrant has a long name
''' matching the typed name, and writes a forfeit score for that side. For team classes the forfeit
''' is written per sub-game; otherwise it comes from SetPoint. The grid's button column passes
''' Nothing as the result for every listed game still in DropOut status. The Owner must be a
''' ResultTimeTable, since its AutoWayUpdate is switched off around each SetResult.
''' </summary>
Public Class DropOutQry
    Private Sub DropOutQry_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        SetControlFont(Me)

        ' Each entrant adds its first long name, and adds the second only when it is non-empty, so
        ' pairs offer both players.
        Dim auto As New AutoCompleteStringCollection
        For Each petr As Entrant In EventClassResult.Entrants.Values
            auto.Add(petr.LongName(1))
            If petr.LongName(2) <> "" Then auto.Add(petr.LongName(2))
        Next
        TextBox1.AutoCompleteCustomSource = auto
        ' The grid is filled first because SetDataGridview autosizes its columns to their
        ' contents, and the widths summed next depend on that.
        SetDataGridview()
        Dim ddwWidth As Integer = 0
        For Each clm As DataGridViewColumn In DataGridView1.Columns
            ddwWidth += clm.Width
        Next
        ' The needed width adds the grid's border (outer minus client width) and room for a
        ' vertical scrollbar, e.g. columns 400 + border 2 + scrollbar 17 = 419.
        ddwWidth += (DataGridView1.Width - DataGridView1.ClientSize.Width) + SystemInformation.VerticalScrollBarWidth
        ' The form changes by the gap between needed and current grid width; with 419 needed and a
        ' 300-wide grid it grows by 119.
        Me.Width += ddwWidth - DataGridView1.Width
        Dim BorderWidth As Integer = Me.Width - ClientSize.Width
        ' Keeps Button2 on screen: the form is at least its right edge plus the window border,
        ' plus a 10-pixel margin.
        If Me.Width < Button2.Right + BorderWidth Then
            Me.Width = Button2.Right + BorderWidth + 10
        End If

        ' Anchors are set only after the resize, so the width changes above do not stretch or
        ' shift these controls.
        TextBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Button1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Button2.Anchor = AnchorStyles.Top Or AnchorStyles.Right

    End Sub

    Private Sub SetDataGridview()
        DataGridView1.Rows.Clear()
        ' Maps each player's long name to the set of games they dropped; the HashSet drops
        ' duplicate game ids, and dicDispName keeps the name and team from the first entrant seen
        ' for that name.
        Dim dic As New Dictionary(Of String, HashSet(Of String))
        Dim dicDispName As New Dictionary(Of String, String())
        For Each plr In EventClassResult.MatchResults.GetDropOutPlayers
            ' Entrant key 0 is skipped.
            If plr.Key <> 0 Then
                Dim Names As String()() = {New String() {EventClassResult.Entrants(plr.Key).name1, EventClassResult.Entrants(plr.Key).team1},
                                           New String() {EventClassResult.Entrants(plr.Key).name2, EventClassResult.Entrants(plr.Key).team2}}
                For ii As Integer = 1 To 2
                    Dim pname As String = EventClassResult.Entrants(plr.Key).LongName(ii)
                    ' An empty long name means the entrant has no further player, so the loop
                    ' stops.
                    If pname = "" Then
                        Exit For
                    End If
                    If Not dic.ContainsKey(pname) Then
                        dic.Add(pname, New HashSet(Of String))
                        dicDispName.Add(pname, Names(ii - 1))
                    End If
                    dic(pname).Add(plr.Value)
                Next
            End If
        Next
        For Each plr In dic
            Dim dtRow As New DataGridViewRow
            dtRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = dicDispName(plr.Key)(0)})
            dtRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = dicDispName(plr.Key)(1)})
            ' One game gives a read-only text cell; several give a combo box preselected with the
            ' first game. CellClick chooses how to cancel by this cell type.
            If plr.Value.Count = 1 Then
                dtRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = plr.Value.FirstOrDefault()})
                dtRow.Cells(2).ReadOnly = True
            Else
                Dim cmb As New DataGridViewComboBoxCell With {.Value = plr.Value.FirstOrDefault()}
                For Each gme As String In plr.Value
                    cmb.Items.Add(gme)
                Next
                dtRow.Cells.Add(cmb)
            End If
            dtRow.Cells.Add(New DataGridViewButtonCell With {.Value = "棄権取消"})
            DataGridView1.Rows.Add(dtRow)
        Next
        For Each clm As DataGridViewColumn In DataGridView1.Columns
            clm.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Next
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' An empty name does nothing; any answer other than Cancel proceeds.
        If TextBox1.Text <> "" Then
            If MsgBox("棄権者を登録してもいいですか？" & vbCrLf & "※登録すると出場している全ての試合が棄権となります" & vbCrLf & "※出場者を変更する場合は先に参加者編集で変更してください", vbOKCancel, "確認") <> vbCancel Then
                Cursor = Cursors.WaitCursor
                Try
                    ' Completed matches are not in this list, so their results are left as they
                    ' are; DropOut is included so a match the opponent already forfeited becomes a
                    ' double forfeit.
                    For Each gstat As MatchResult.GameStatus In {MatchResult.GameStatus.CantInput, MatchResult.GameStatus.NotStart, MatchResult.GameStatus.OnGame, MatchResult.GameStatus.DropOut}
                        For Each mth As MatchResult In EventClassResult.MatchResults.GetMatchByStat(gstat)
                            For ii As Integer = 0 To 1
                                Dim ent As Long = EventClassResult.MatchResults.GetPlayers(mth.GameNo, ii, True)
                                Dim blEntry As Boolean = False
                                If ent > 0 Then
                                    For jj As Integer = 1 To 2
                                        ' Either long name of the side's entrant may match, so one
                                        ' player of a pair can be named.
                                        If Entrant.Compare(EventClassResult.Entrants(ent).LongName(jj), TextBox1.Text) Then
                                            blEntry = True
                                        End If
                                    Next
                                    If blEntry Then
                                        ' The match is skipped if this side, or both sides
                                        ' (dropper 2), already withdrew; Exit For also skips
                                        ' checking the other side.
                                        If gstat = MatchResult.GameStatus.DropOut AndAlso (EventClassResult.MatchResults(mth.GameNo).dropper = ii OrElse EventClassResult.MatchResults(mth.GameNo).dropper = 2) Then Exit For ' 既に棄権

                                        Dim dblResult()() As Integer = Nothing
                                        ' Team classes get a new team result whose every sub-game
                                        ' is forfeited, both in the team items and in the match
                                        ' score.
                                        If EventClassResult.EventClasses(EventClassResult.MatchResults(mth.GameNo).ClassName).type = EventClass.TYPE_TEAM Then
                                            Dim ec As EventClass = EventClassResult.EventClasses(EventClassResult.MatchResults(mth.GameNo).ClassName)
                                            Dim t As New MatchTeamResult(mth.GameNo, ec.TeamGame)
                                            EventClassResult.MatchResults(mth.GameNo).TeamResult = t
                                            ReDim dblResult(ec.TeamGame.Count - 1)
                                            For jj As Integer = 0 To ec.TeamGame.Count - 1
                                                Dim tresult = SetPoint({ec.TeamGame.Point(jj), ec.TeamGame.Games(jj)}, ii = 0, gstat = MatchResult.GameStatus.DropOut)
                                                t.Items(jj).SetResult(tresult)
                                                ' E.g. a best-of-5 sub-game gives Ceiling(2.5) = 3.
                                                ' The withdrawing side scores DropoutPoint and the
                                                ' other scores 3, or both score DropoutPoint if the
                                                ' match was already a forfeit.
                                                Dim gamesToWin As Integer = Math.Ceiling(ec.TeamGame.Games(jj) / 2)
                                                dblResult(jj) = New Integer() {IIf(ii = 0 OrElse gstat = MatchResult.GameStatus.DropOut, MatchResult.DropoutPoint, gamesToWin), IIf(ii = 1 OrElse gstat = MatchResult.GameStatus.DropOut, MatchResult.DropoutPoint, gamesToWin)}
                                            Next
                                            t.WriteConfig()
                                            ec = Nothing
                                        Else
                                            dblResult = SetPoint(EventClassResult.GetWinPoint(mth.GameNo), ii = 0, gstat = MatchResult.GameStatus.DropOut)
                                        End If

                                        ' Auto-advancement in the owner's timetable is paused
                                        ' while the score is set, then restored.
                                        CType(Owner, ResultTimeTable).AutoWayUpdate(False)
                                        ' The config is written only when SetResult returns True,
                                        ' but the match result is written either way.
                                        If EventClassResult.MatchResults.SetResult(mth.GameNo, dblResult, False) Then EventClassResult.MatchResults.WriteConfig2()
                                        CType(Owner, ResultTimeTable).AutoWayUpdate(True)
                                        EventClassResult.MatchResults.WriteResult(mth.GameNo)
                                        ' Once one side matched, the other side of this match is
                                        ' not checked.
                                        Exit For
                                    End If
                                End If
                            Next
                        Next
                    Next

                    SetDataGridview()
                Catch
                End Try
                Cursor = Cursors.Default
                TextBox1.Text = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' pg holds {points, games}. The loop fills one row per game needed to win, e.g. {11, 5} gives
    ''' 3 rows, each {DropoutPoint, 11} when the left side withdraws.
    ''' </summary>
    Private Function SetPoint(pg() As Integer, blLeft As Boolean, blDrop As Boolean) As Integer()()
        Dim ret()() As Integer = New Integer(Math.Ceiling(pg(1) / 2))() {}

        Dim l As Integer = IIf(blLeft, MatchResult.DropoutPoint, pg(0))
        Dim r As Integer = IIf(blLeft, pg(0), MatchResult.DropoutPoint)
        ' When the match is already a forfeit, both sides get DropoutPoint.
        If blDrop Then ' 双方向け棄権
            l = MatchResult.DropoutPoint
            r = MatchResult.DropoutPoint
        End If
        For ii As Integer = 0 To Math.Ceiling(pg(1) / 2) - 1
            ret(ii) = New Integer() {l, r}
        Next
        Return ret
    End Function

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' Column 3 holds the cancel buttons; RowIndex -1 (the header) is ignored.
        If e.ColumnIndex = 3 AndAlso e.RowIndex >= 0 Then
            If MsgBox("棄権を取消してもいいですか？" & vbCrLf & "※棄権している全ての試合が取消されます", vbOKCancel, "確認") <> vbCancel Then
                If TypeOf DataGridView1.Rows(e.RowIndex).Cells(2) Is DataGridViewTextBoxCell Then
                    Dim gme As String = DataGridView1.Rows(e.RowIndex).Cells(2).Value
                    ' Only games still in DropOut status are reset, so games already re-entered
                    ' keep their scores.
                    If EventClassResult.MatchResults.GetGameStat(gme) = MatchResult.GameStatus.DropOut Then
                        If EventClassResult.MatchResults.SetResult(gme, Nothing, False) Then EventClassResult.MatchResults.WriteConfig2()
                        EventClassResult.MatchResults.WriteResult(gme)
                    End If
                Else
                    Dim cmb As DataGridViewComboBoxCell = DataGridView1.Rows(e.RowIndex).Cells(2)
                    For Each gme As String In cmb.Items
                        If EventClassResult.MatchResults.GetGameStat(gme) = MatchResult.GameStatus.DropOut Then
                            If EventClassResult.MatchResults.SetResult(gme, Nothing, False) Then EventClassResult.MatchResults.WriteConfig2()
                            EventClassResult.MatchResults.WriteResult(gme)
                        End If
                    Next
                End If
                ' The grid is rebuilt, so a player with no forfeited games left disappears.
                SetDataGridview()
            End If
        End If
    End Sub
End Class
