' Holds the entrants of one league block in a list view with a fixed number of rows. It is filled
' by dragging from the list named "lvMember" or from other block panels. It is emptied by dragging
' out, by double-clicking or by Clear, which hand clones back to the member list. Each drag moves
' a clone: the drop target inserts it, and the source panel's ItemDrag removes the original once
' the drop reports Move. A LeagueCheck window, kept in btnCheck.Tag, opens from the button only
' when the block is full. It is refreshed or closed after items leave, and it receives the same
' nohold set and DispGameNo map instances.
Imports EventManage
Imports EventManage.Common

Public Class LeagueListViewPanel
    Inherits UserControl
    ''' <summary>
    ''' Block capacity; full, DragEnter and ShowLeagueCheck all compare the item count against it.
    ''' </summary>
    Dim maxnum As Long
    Dim mlv As MemberListView
    Dim ll As LeagueList
    Friend nohold As New HashSet(Of Integer)

    ''' <summary>
    ''' Filled in the constructor with 1..j mapped to themselves, then shared with the LeagueCheck
    ''' window.
    ''' </summary>
    Friend DispGameNo As New Dictionary(Of Integer, Integer)
    Public ReadOnly Property count() As Integer
        Get
            Return PanelListView.Items.Count
        End Get
    End Property
    ''' <summary>
    ''' A row with more than one subitem is matched on its second column, the affiliation; a
    ''' single-column row is matched on its own text.
    ''' </summary>
    Public ReadOnly Property count(ByVal team As String) As Integer
        Get
            Dim n As Integer = 0
            For Each lvi As ListViewItem In PanelListView.Items
                If lvi.SubItems.Count > 1 AndAlso lvi.SubItems(1).Text = team Then n += 1
                If lvi.SubItems.Count = 1 AndAlso lvi.Text = team Then n += 1
            Next
            Return n
        End Get
    End Property
    Public ReadOnly Property full() As Boolean
        Get
            Return IIf(PanelListView.Items.Count = maxnum, True, False)
        End Get
    End Property
    Public ReadOnly Property isMemberExist(ByVal name As String) As Boolean
        Get
            For Each lvi As ListViewItem In PanelListView.Items
                If lvi.SubItems(0).Text = name Then Return True
            Next
            Return False
        End Get
    End Property
    Friend Sub SetPrefferSize()
        PanelListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        Dim Wide As Long = 0
        For Each lch As ColumnHeader In PanelListView.Columns
            Wide += lch.Width
        Next
        ' Takes the larger of the summed content-fitted column widths and the header strip, e.g.
        ' columns 60+80=140 against label 70 + button 50 + 5 = 125 gives 140.
        Me.Width = IIf(Wide > Label1.Width + btnCheck.Width + 5, Wide, Label1.Width + btnCheck.Width + 5)
    End Sub

    Sub New(ByVal name As String, ByVal n As Long, _
            ByVal type As Long, ByVal lv As ListView, ByVal l As LeagueList)

        InitializeComponent()

        SetControlFont(Me, Nothing)

        Label1.Text = IIf(name = "@", "決勝ブロック", "ブロック：" & name)

        ' type picks the layout: 0 name only, 1 name and affiliation, 2 two name/affiliation
        ' pairs; ShowLeagueCheck maps the column count back to 0/1/2.
        If type = 1 Then
            PanelListView.Columns.Add("名前")
            PanelListView.Columns.Add("所属")
        ElseIf type = 2 Then
            PanelListView.Columns.Add("名前１")
            PanelListView.Columns.Add("所属１")
            PanelListView.Columns.Add("名前２")
            PanelListView.Columns.Add("所属２")
        ElseIf type = 0 Then
            PanelListView.Columns.Add("名前")
        End If
        ' The block name lets DragEnter tell a reorder within this panel from a move between
        ' panels.
        PanelListView.Tag = name

        ' The first row is measured as the row-height sample, so the list must already hold an
        ' item here; it is cleared only after sizing.
        Dim rec As Rectangle = PanelListView.Items(0).Bounds
        ' Mono anchors the list to the scrolled area, which the list itself keeps tall, so it
        ' would never shrink with the panel below and the first click would scroll the panel.
        If System.Type.GetType("Mono.Runtime") IsNot Nothing Then Me.AutoScroll = False
        PanelListView.Top = btnCheck.Height + 1
        ' Me.Height cancels out, so the height becomes n rows plus the list border plus the button
        ' strip; e.g. Me.Top 0, n=4, row bottom 17, border 4, button 23 gives 68+4+24=96.
        Me.Height += n * (rec.Bottom - Me.Top) + (PanelListView.Height - PanelListView.ClientSize.Height) + btnCheck.Height + 1 - Me.Height
        maxnum = n
        mlv = lv
        ll = l
        PanelListView.Items.Clear()
        Dim j As Integer = setting.LeagueOrder(maxnum).Length
        For i = 1 To j
            DispGameNo.Add(i, i)
        Next
    End Sub

    Private Sub PanelListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelListView.DoubleClick
        Try
            mlv.AddMember(-1, CloneItem(PanelListView.SelectedItems(0)))
            PanelListView.SelectedItems(0).Remove()
        Catch ex As Exception
            Dim st As String = ""
            ' Keeps the first stack frame containing ":行", or the last frame if none does.
            For Each s As String In ex.StackTrace.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                st = s
                If s.Contains(":行") Then Exit For
            Next
            Log(ex.Message & vbCrLf & st, "参加者をリーグから候補リストにダブルクリックで戻す時にエラー発生", False, Nothing)
        End Try
        ' True only refreshes or closes an open check window and never opens a new one.
        Me.ShowLeagueCheck(True)
    End Sub

    Friend Sub Clear()
        ' A copy is walked (as .NET's enumerator does itself); Mono's skips items removed meanwhile.
        For Each lvi As ListViewItem In PanelListView.Items.Cast(Of ListViewItem).ToArray()
            mlv.AddMember(-1, CloneItem(lvi))
            PanelListView.Items.Remove(lvi)
        Next
        ' The window is closed only if still alive, but the reference is dropped either way.
        If btnCheck.Tag IsNot Nothing AndAlso Not CType(btnCheck.Tag, LeagueCheck).IsDisposed Then
            CType(btnCheck.Tag, LeagueCheck).Close()
        End If
        btnCheck.Tag = Nothing
    End Sub

    Private Sub ListView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PanelListView.DragDrop
        If e.Effect = DragDropEffects.Move Then
            If e.Data.GetDataPresent(GetType(ListViewItem)) Then
                Dim lvi As ListViewItem = e.Data.GetData(GetType(ListViewItem))
                ' Items from any other list are ignored even when DragEnter allowed the move.
                If lvi.ListView.Name <> "lvMember" AndAlso lvi.ListView.Name <> "PanelListView" Then Exit Sub
                Dim p As Point = PanelListView.PointToClient(New Point(e.X, e.Y))
                ' Dropping on a row inserts before it, and dropping on empty space appends; the
                ' original is removed by the source panel's ItemDrag, not here.
                Dim dropLVI As ListViewItem = PanelListView.GetItemAt(p.X, p.Y)
                If dropLVI Is Nothing Then
                    PanelListView.Items.Add(CloneItem(lvi))
                Else
                    PanelListView.Items.Insert(dropLVI.Index, CloneItem(lvi))
                End If
                ll.ListViewSizeChange(Me)
            End If
        End If
    End Sub

    Private Sub ListView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PanelListView.DragEnter
        If e.Data.GetDataPresent(GetType(ListViewItem)) Then
            Dim lvi As ListViewItem = e.Data.GetData(GetType(ListViewItem))
            ' A move from the member list or another block needs a free row; a reorder within this
            ' panel is always allowed because the count does not change. Without a ListViewItem
            ' the effect is left as is.
            If (lvi.ListView.Name() = "lvMember" AndAlso maxnum > PanelListView.Items.Count) _
            OrElse _
                (lvi.ListView.Name() = "PanelListView" AndAlso lvi.ListView.Tag <> PanelListView.Tag AndAlso maxnum > PanelListView.Items.Count) _
            OrElse _
                (lvi.ListView.Name() = "PanelListView" AndAlso lvi.ListView.Tag = PanelListView.Tag) Then
                e.Effect = DragDropEffects.Move
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Private Sub ListView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles PanelListView.ItemDrag
        Dim i As Integer = PanelListView.SelectedIndices(0)
        ' The original is removed only when the target accepted Move; in a same-panel reorder the
        ' clone is already inserted, so the count stays the same.
        If Me.DoDragDrop(PanelListView.SelectedItems(0), DragDropEffects.Move) = DragDropEffects.Move Then
            PanelListView.SelectedItems(0).Remove()
            Me.ShowLeagueCheck(True)
        End If
    End Sub

    Private Sub LeagueListViewPanel_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        PanelListView.Width = Me.Width
    End Sub
    Private Sub ShowLeagueCheck(ByVal blUpdate As Boolean)
        ' A window the user closed leaves a disposed reference, which is cleared so the button can
        ' open a new one.
        If btnCheck.Tag IsNot Nothing AndAlso CType(btnCheck.Tag, LeagueCheck).IsDisposed Then btnCheck.Tag = Nothing

        ' Not full with a window open closes it; full with a window open refreshes it; full with
        ' none opens one, but only from the button.
        If Me.PanelListView.Items.Count <> maxnum AndAlso btnCheck.Tag IsNot Nothing Then
            CType(btnCheck.Tag, LeagueCheck).Close()
        ElseIf btnCheck.Tag IsNot Nothing OrElse (blUpdate = False AndAlso Me.PanelListView.Items.Count = maxnum) Then
            Dim lst(maxnum - 1) As Object
            For i As Integer = 0 To maxnum - 1
                ' The item Tags, in display order, are what the window receives.
                lst(i) = Me.PanelListView.Items(i).Tag
            Next
            If btnCheck.Tag Is Nothing Then
                ' If DispGameNo has fewer entries than the largest value in the order table for
                ' this size, the user is told to go back and save, and no window opens.
                If DispGameNo.Count < setting.LeagueOrder(lst.Length).Max Then
                    MessageDialog.ShowDialog("一度戻って保存してください")
                    Exit Sub
                End If
                Dim T As Integer = IIf(PanelListView.Columns.Count = 1, 0, IIf(PanelListView.Columns.Count = 2, 1, 2))
                Dim frm As New LeagueCheck(Me.Label1.Text, lst, T, nohold, DispGameNo)
                btnCheck.Tag = frm
                ' Placed just below the button, flush with the right edge of the primary screen's
                ' working area.
                frm.Top = Me.PointToScreen(New Point(0, btnCheck.Bottom)).Y
                frm.Left = Screen.PrimaryScreen.WorkingArea.Width - frm.Width
                frm.Show(Me)
            Else
                CType(btnCheck.Tag, LeagueCheck).SetHeader(lst)
            End If
        End If
    End Sub

    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
        ShowLeagueCheck(False)
    End Sub

End Class
