''' <summary>
''' Shows a window listing every event class with its play method, total and remaining match counts,
''' status, preliminary and final round counts and league block sizes. Load builds the rows from
''' EventClassSetting and TimeTableMain.MatchResults. SetPercent later updates one row's remaining
''' count and status by class key, and GetLeaveGames sums the remaining counts. Check changes,
''' double-clicks and the context menu are passed to the Owner, which must be a TimeTableManage.
''' Closing only hides the form unless Close(True) is called.
''' </summary>
Public Class TimeTableInfo
    ''' <summary>
    ''' Subitem indexes of ListView1, in the same order that Load adds the subitems.
    ''' </summary>
    Public Enum COL
        Check = 0
        ClassName = 1
        GameWay = 2
        Total = 3
        Left = 4
        Status = 5
        Preliminary = 6
        Final = 7
        Block = 8
    End Enum

    Private blFormClose As Boolean = False
    ''' <summary>
    ''' A user close only hides the form, so its rows and state survive until it is shown again;
    ''' only Close(True) lets the close go through.
    ''' </summary>
    Private Sub TimeTableInfo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If blFormClose = False Then
            e.Cancel = True
            Me.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The flag must be set before MyBase.Close, because FormClosing reads it during that call.
    ''' </summary>
    Overloads Sub Close(Optional bl As Boolean = False)
        blFormClose = bl
        MyBase.Close()
    End Sub

    Private Sub TimeTable_Load(sender As Object, e As EventArgs) Handles Me.Load
        Common.SetControlFont(Me, Nothing)

        For Each ec As EventClass In EventClassSetting.SettingCommon.EventClasses.Values(False, 0)
            Dim itm As ListViewItem = ListView1.Items.Add("")
            itm.Checked = True
            itm.SubItems.Add(ec.EventName & "(" & ec.key & ")")
            Dim method As String = ""
            Dim entries As Integer = 0
            Dim block As String = "なし"
            Select Case ec.PlayMethod
                Case EventClass.PMType.LeageTornament
                    method = "予選リーグ・決勝トーナメント"
                    entries = CType(ec.pm(1), PM_League).MaxEntries
                    ' Rounds needed for a league of n entries: n(n-1)/2 matches at most floor(n/2)
                    ' per round, rounded up, plus one. For n=5: 20/2=10, 10/2=5, then 6. Rounds
                    ' below this count as preliminary.
                    entries = Math.Ceiling((entries * entries - entries) / 2 / Math.Floor(entries / 2)) + 1
                    block = GetBlockString(CType(ec.pm(1), PM_League).block.ToList())
                Case EventClass.PMType.LeagueLeague
                    method = "予選リーグ・決勝リーグ"
                    entries = CType(ec.pm(1), PM_League).MaxEntries
                    entries = Math.Ceiling((entries * entries - entries) / 2 / Math.Floor(entries / 2)) + 1
                    block = GetBlockString(CType(ec.pm(1), PM_League).block.ToList())
                Case EventClass.PMType.League
                    method = "リーグ戦"
                    ' For League and Tornament, entries stays 0, so the loop below counts every
                    ' round as final and the preliminary column shows なし.
                    block = GetBlockString(CType(ec.pm, PM_League).block.ToList())
                Case EventClass.PMType.Tornament
                    method = "トーナメント"
            End Select
            itm.SubItems.Add(method)
            ' The count for round 0 is used as the class total, and it fills both Total and Left.
            Dim tot As Integer = TimeTableMain.MatchResults.MatchResultInClass(ec.key, 0, False).Count
            itm.SubItems.Add(tot)
            itm.SubItems.Add(tot)
            itm.SubItems.Add("")
            Dim pre As Integer = 0
            Dim fin As Integer = 0
            Dim round As Integer = 1
            ' This walks the rounds until their matches use up the total, stopping at 50 rounds.
            ' For example, with entries=6 and 15 matches, where rounds 1-5 hold 2 each and rounds
            ' 6-7 hold 2 and 3, the result is pre=5 and fin=2.
            Do While round < 50 AndAlso tot > 0
                If round < entries Then
                    pre = round
                Else
                    fin += 1
                End If
                tot -= TimeTableMain.MatchResults.MatchResultInClass(ec.key, round, False).Count
                round += 1
            Loop
            itm.SubItems.Add(IIf(pre = 0, "なし", pre))
            itm.SubItems.Add(fin)
            itm.SubItems.Add(block)
            itm.ToolTipText = "マウスの右ボタンをクリックするとクリックした種目を表示します" & vbCrLf & "左ボタンをダブルクリックするとタイムテーブルにクリックした種目を設定します"
            itm.Tag = ec.key
            ' The sort key swaps the first two characters of the class key, so "AB3" becomes
            ' "BA3". The key needs at least two characters or Substring throws.
            itm.SubItems(1).Tag = ec.key.Substring(1, 1) & ec.key.Substring(0, 1) & ec.key.Substring(2)
        Next

        ' Setting the sorter sorts the rows at once, using the keys from step 77.
        ListView1.ListViewItemSorter = New ListViewItemComparer()

        ListView1.AutoResizeColumn(COL.Check, ColumnHeaderAutoResizeStyle.HeaderSize)
        ListView1.AutoResizeColumn(COL.ClassName, ColumnHeaderAutoResizeStyle.ColumnContent)
        ListView1.AutoResizeColumn(COL.GameWay, ColumnHeaderAutoResizeStyle.ColumnContent)
        For colIndex As Integer = COL.Total To COL.Final
            ListView1.AutoResizeColumn(colIndex, ColumnHeaderAutoResizeStyle.HeaderSize)
        Next
        ListView1.AutoResizeColumn(COL.Block, ColumnHeaderAutoResizeStyle.ColumnContent)

    End Sub

    ''' <summary>
    ''' This counts blocks by entry size and lists them in ascending size as
    ''' "&lt;size&gt;Tx&lt;count&gt; ", with a trailing space. For example, blocks of 4, 4 and 5
    ''' give "4Tx2 5Tx1 ".
    ''' </summary>
    Private Function GetBlockString(blocks As List(Of PM_League.PM_LeagueBlock))
        Dim dic As New SortedDictionary(Of Integer, Integer)
        For Each block As PM_League.PM_LeagueBlock In blocks
            If dic.ContainsKey(block.entries) = True Then
                dic(block.entries) += 1
            Else
                dic.Add(block.entries, 1)
            End If
        Next

        Dim ret As String = ""
        For Each key As KeyValuePair(Of Integer, Integer) In dic
            ret += key.Key & "Tx" & key.Value & " "
        Next
        Return ret
    End Function

    Private DblClick As Boolean = False
    Private Sub ListView1_MouseDown(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDown
        ' The second click's MouseDown comes before the ItemCheck that the double-click causes, so
        ' that check change can be refused.
        If e.Button = Windows.Forms.MouseButtons.Left And e.Clicks = 2 Then
            DblClick = True
        End If
    End Sub

    Private Sub ListView1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles ListView1.ItemCheck
        If DblClick = True Then
            e.NewValue = e.CurrentValue
            DblClick = False
            ' The index is kept so that ItemChecked can undo the change if NewValue was not
            ' honoured.
            RefusedCheck = e.Index
            Return
        End If
        ' Clearing this stops an ordinary check change from being reversed in ItemChecked.
        RefusedCheck = -1

        If ListView1.Items(e.Index).Tag IsNot Nothing Then
            ' Tag holds the class key, and the owner shows or hides that class to match the new
            ' check state.
            CType(Owner, TimeTableManage).SetVisibleECG(ListView1.Items(e.Index).Tag, (e.NewValue = CheckState.Checked))
            Owner.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Mono ignores the NewValue set in ItemCheck, so the check change that a double-click made is
    ''' undone here.
    ''' </summary>
    Private RefusedCheck As Integer = -1
    Private Sub ListView1_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles ListView1.ItemChecked
        If e.Item.Index = RefusedCheck Then
            ' RefusedCheck is cleared before the toggle, so the toggle's own ItemChecked does not
            ' reverse it again.
            RefusedCheck = -1
            e.Item.Checked = Not e.Item.Checked
        End If
    End Sub

    ''' <summary>
    ''' Only rows whose check state differs are changed and reported to the owner.
    ''' </summary>
    Public Sub AllItemCheck(check As Boolean)
        For Each itm As ListViewItem In ListView1.Items
            If itm.Tag IsNot Nothing Then
                If itm.Checked <> check Then
                    itm.Checked = check
                    CType(Owner, TimeTableManage).SetVisibleECG(itm.Tag, check)
                End If
            End If
        Next
    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If ListView1.SelectedItems.Count > 0 Then
                CType(Owner, TimeTableManage).SetListViewActive(ListView1.SelectedItems(0).Tag, True)
                Owner.Activate()
            End If
        End If
    End Sub

    Public Sub SetPercent(key As String, FinishedGames As Integer, status As String)
        For Each itm As ListViewItem In ListView1.Items
            If CStr(itm.Tag) = key Then
                ' A negative FinishedGames forces left to 0, which marks the class complete. With
                ' Total 15 and 15 finished, left is also 0.
                Dim left As Integer = IIf(FinishedGames < 0, 0, CInt(itm.SubItems(COL.Total).Text) - FinishedGames)
                If left = 0 Then
                    itm.BackColor = Color.Gray
                    itm.Checked = False
                    ' Completion replaces the caller's status with 完了.
                    status = "完了"
                Else
                    ' A Left of "0" marks a row that was grayed as complete, so its color and
                    ' check are restored once matches remain again.
                    If itm.SubItems(COL.Left).Text = "0" Then
                        itm.BackColor = SystemColors.Window
                        If itm.Checked = False Then
                            itm.Checked = True
                        End If
                    End If
                End If
                itm.SubItems(COL.Left).Text = left
                itm.SubItems(COL.Status).Text = status
                itm.Selected = False
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each row's Left text must parse as an integer. At load it equals the row's total.
    ''' </summary>
    Public Function GetLeaveGames() As Integer
        GetLeaveGames = 0
        For Each itm As ListViewItem In ListView1.Items
            GetLeaveGames += CInt(itm.SubItems(COL.Left).Text)
        Next
    End Function

    Private Sub コピーToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles コピーToolStripMenuItem.Click
        Dim sCopy As String = ""
        For Each header As ColumnHeader In ListView1.Columns
            ' A header Tag of 2 marks a column whose "name(key)" cells are split into two cells,
            ' so it gets two header cells.
            If header.Tag = 1 Then
                sCopy += header.Text & vbTab
            End If
            If header.Tag = 2 Then
                sCopy += header.Text & vbTab & vbTab
            End If
        Next
        sCopy += vbCrLf

        For Each itm As ListViewItem In ListView1.Items
            For i As Integer = 0 To itm.SubItems.Count - 1
                With itm.SubItems(i)
                    ' Only tagged columns are copied. Text holding parentheses is split at "(", so
                    ' "name(key)" becomes name, a tab, then key. The result is tab-separated rows
                    ' for pasting as a grid.
                    If ListView1.Columns(i).Tag IsNot Nothing Then
                        If .Text.Contains("(") = True AndAlso .Text.Contains(")") = True Then
                            Dim s() As String = .Text.Replace(")", "").Split("(")
                            sCopy += s(0) & vbTab & s(1) & vbTab
                        Else
                            sCopy += .Text & vbTab
                        End If
                    End If
                End With
            Next
            sCopy += vbCrLf
        Next
        Clipboard.SetDataObject(sCopy)
    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        種目を表示ToolStripMenuItem.Visible = (ListView1.SelectedItems.Count > 0)
    End Sub

    Private Sub 種目を表示ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 種目を表示ToolStripMenuItem.Click
        ' This passes False, while the double-click handler passes True for the same class key.
        CType(Owner, TimeTableManage).SetListViewActive(ListView1.SelectedItems(0).Tag, False)
        Owner.Activate()
    End Sub

    Private Class ListViewItemComparer
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            ' This compares the swapped keys from Load as strings, using culture-sensitive
            ' String.Compare.
            Return String.Compare(CType(x, ListViewItem).SubItems(1).Tag, CType(y, ListViewItem).SubItems(1).Tag)
        End Function
    End Class

End Class
