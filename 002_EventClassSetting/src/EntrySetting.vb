''' <summary>
''' Shared state and two classes that move entrants between a source list and league block lists on
''' the entry-setting screen. MemberListView fills itself from an event class's members, skipping
''' any already placed. On double-click or drag it hands a copy of the selected item to a LeagueList
''' or a tournament panel and removes the original. LeagueList keeps one panel per block, places
''' items in the least-filled or a random suitable block, restores placements from GamePair and
''' writes them back. SetPos must run before AddLeastList, ListViewSizeChange or Clear, because
''' those use the parent panel it records.
''' </summary>
Public Module SettingCommon

    Public Const LeagueListViewToolTip As String = "ダブルクリックで一番少ないブロックにセットされます"
    Public Const TornamentListViewToolTip As String = "ダブルクリックでシード順にセットされます"

    Public EventClasses As New EventManage.EventClassCollection
    Public Entrants As New EventManage.EntrantCollection
    Public GamePair As New EventManage.GamePairList
    ''' <summary>
    ''' When True, AddLeastList takes the first non-full block instead of the smallest one, and
    ''' AutoSet skips partner-aware placement.
    ''' </summary>
    Public MatchSettingChecked As Boolean = False
    ''' <summary>
    ''' AddLeastList places nothing unless some ancestor of the parent panel has a type whose name
    ''' equals this value.
    ''' </summary>
    Public OriginalForm As String = ""

    ''' <summary>
    ''' A copy of a list item for another list. Mono's Clone leaves the copy's sub-items owned by
    ''' the original item, so a list draws them at the original's row: there they go to a new item.
    ''' </summary>
    Public Function CloneItem(ByVal lvi As ListViewItem) As ListViewItem
        Dim c As ListViewItem = CType(lvi.Clone(), ListViewItem)
        ' On other runtimes the plain clone is returned unchanged.
        If Type.GetType("Mono.Runtime") Is Nothing Then Return c
        ' The clone's sub-items go into a fresh item; -1 is the image index, meaning no image.
        Dim m As New ListViewItem(c.SubItems.Cast(Of ListViewItem.ListViewSubItem).ToArray(), -1)
        m.Tag = c.Tag
        m.ToolTipText = c.ToolTipText
        m.UseItemStyleForSubItems = c.UseItemStyleForSubItems
        Return m
    End Function
End Module

''' <summary>
''' Holds the league block panels of one event class and decides which block each entrant goes into.
''' </summary>
Public Class LeagueList
    ''' <summary>
    ''' Block panels keyed by block name; the same key is used when saving to and loading from
    ''' GamePair.
    ''' </summary>
    Private lvpc As New Dictionary(Of String, LeagueListViewPanel)
    ''' <summary>
    ''' Layout of rows: 0 shows the team name, above 0 shows name and team, and 2 adds a second name
    ''' and team.
    ''' </summary>
    Private type As Long
    Private ParentPanel As Panel
    ''' <summary>
    ''' Tags of items restored by SetContent; isMemberset searches it so source lists can leave
    ''' those entrants out.
    ''' </summary>
    Private SettedMember As New Stack(Of Object)
    Private strClassName As String = ""
    Private Shared rnd As New Random()

    Sub New(ByVal t As Long, ByVal classname As String)
        type = t
        strClassName = classname
    End Sub


    Public Sub Add(ByVal name As String, ByVal n As Long, ByVal lv As ListView)
        Dim lvpp As New LeagueListViewPanel(name, n, type, lv, Me)
        lvpc.Add(name, lvpp)
    End Sub
    ''' <summary>
    ''' Stacks the panels down from y with a 10-pixel gap. For example, two panels 100 high at y=5
    ''' get tops 5 and 115, and the returned height is 220, trailing gap included.
    ''' </summary>
    Public Function SetPos(ByVal p As Panel, ByVal x As Long, ByVal y As Long) As Drawing.Size

        Dim ypos As Long
        ypos = y

        Dim MaxWidth As Long = 0

        For Each lvp In lvpc.Values
            p.Controls.Add(lvp)
            lvp.Left = CInt(x)
            lvp.Top = CInt(ypos)
            ypos = lvp.Height + ypos + 10
            ' The returned width comes from the first panel only.
            If MaxWidth = 0 Then MaxWidth = lvp.Width
        Next

        ParentPanel = p

        Return New Size(CInt(MaxWidth), CInt(ypos - y))

    End Function

    ''' <summary>
    ''' Walks up from the parent panel's parent, and chooses a block only once an ancestor matching
    ''' OriginalForm is found; with no match the item is not added.
    ''' </summary>
    Public Sub AddLeastList(ByVal lvi As ListViewItem)
        Dim llvp As LeagueListViewPanel = Nothing
        Dim cont As Control = ParentPanel

        Do
            cont = cont.Parent
            If cont Is Nothing Then
                Exit Do
            End If

            If cont.GetType().Name <> OriginalForm Then
                Continue Do
            End If

            ' Match mode fills blocks in order; if every block is full, llvp stays Nothing and
            ' nothing is placed.
            If MatchSettingChecked Then
                For Each llc In lvpc.Values
                    If Not llc.full Then
                        llvp = llc
                        Exit For
                    End If
                Next
            Else
                ' Otherwise the first panel is taken as the start and replaced by any non-full
                ' panel with fewer items. For example, counts 3, 1, 2 pick the second block.
                For Each llc In lvpc.Values
                    If llvp Is Nothing Then
                        llvp = llc
                        Continue For
                    End If

                    If Not llc.full And llvp.count > llc.count Then
                        llvp = llc
                    End If
                Next
            End If

            If llvp Is Nothing Then
                Exit Do
            End If

            ' The chosen panel can still be full, since the first panel is seeded without a full
            ' check; then nothing is added.
            If Not llvp.full Then
                llvp.PanelListView.Items.Add(lvi)
            End If

            ' Scroll and resize run even when nothing was added.
            ParentPanel.ScrollControlIntoView(llvp)
            ListViewSizeChange(llvp)

            Exit Do
        Loop

    End Sub

    ''' <summary>
    ''' Removes and disposes every panel and forgets the parent panel, so SetPos is needed again
    ''' before items can be placed.
    ''' </summary>
    Public Sub Clear()
        For Each lvp In lvpc.Values
            ParentPanel.Controls.Remove(lvp)
            lvp.Dispose()
        Next

        lvpc.Clear()
        ParentPanel = Nothing
    End Sub

    ''' <summary>
    ''' Empties every block but keeps the panels.
    ''' </summary>
    Public Sub RemoveAllItem()
        For Each llc In lvpc.Values
            llc.Clear()
        Next
    End Sub

    ''' <summary>
    ''' Replaces the stored league pairing of the class. Old entries are removed, then each block's
    ''' item tags are added in list order, followed by the block's no-held numbers and its displayed
    ''' game order.
    ''' </summary>
    Public Sub SaveLeagueList(ByVal classname As String)
        GamePair.Remove(classname, EventManage.EventClass.PMType.league)
        For Each key In lvpc.Keys
            For Each lvi As ListViewItem In lvpc(key).PanelListView.Items
                GamePair.Add(classname, key, lvi.Tag)
            Next
            ' Looked up after the adds; if it comes back Nothing, the no-held numbers and order
            ' are not stored.
            Dim lgp As EventManage.GamePairLeague = CType(GamePair.GetList(classname, EventManage.EventClass.PMType.league), EventManage.GamePairLeague)
            For Each no As Integer In lvpc(key).nohold
                If lgp IsNot Nothing Then
                    lgp.AddNoHeld(key, no)
                End If
            Next
            If lgp IsNot Nothing Then
                lgp.SetGameOrder(key, lvpc(key).DispGameNo)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Rebuilds the block panels from the stored league pairing. It returns False if nothing is
    ''' stored or nothing was set. It also returns False if a stored block has no panel, and blocks
    ''' filled before that one keep their items.
    ''' </summary>
    Public Function SetContent() As Boolean
        Dim gpl As EventManage.GamePairLeague = CType(GamePair.GetList(strClassName, EventManage.EventClass.PMType.league), EventManage.GamePairLeague)

        If gpl Is Nothing Then
            Return False
        End If

        For Each glb In gpl.Items
            If Not lvpc.ContainsKey(glb.Key) Then
                Return False
            End If
            Dim lv As ListView = lvpc(glb.Key).PanelListView
            lv.BeginUpdate()
            lv.Items.Clear()

            For Each item In glb.Items
                ' Stored items beyond the panel's capacity are ignored.
                If lvpc(glb.Key).full Then Exit For

                Dim lvi As New ListViewItem

                ' Items are entrant numbers (Long) or "block/rank" strings written for finalist
                ' leagues.
                If item.GetType().Name = "Long" OrElse item.GetType().Name = "Int64" Then
                    Dim e As EventManage.Entrant = Entrants(CLng(item))
                    If type > 0 Then
                        lvi.Text = e.name1
                        lvi.UseItemStyleForSubItems = False
                        ' A name that matches more than one entrant is drawn dark blue, and its
                        ' sub-item Tag is set to True as a marker.
                        If Entrants.SearchMember(e.name1, "").Length > 1 Then
                            lvi.SubItems(0).ForeColor = Color.DarkBlue
                            lvi.SubItems(0).Tag = True
                        End If
                    ElseIf type = 0 Then
                        lvi.Text = e.TeamName
                    End If
                    lvi.ToolTipText = LeagueListViewToolTip
                    lvi.Tag = e.no
                    If type > 0 Then
                        lvi.SubItems.Add(e.team1)
                    End If
                    If type = 2 Then
                        lvi.SubItems.Add(e.name2)
                        lvi.SubItems.Add(e.team2)
                        If Entrants.SearchMember(e.name2, "").Length > 1 Then
                            lvi.SubItems(2).ForeColor = Color.DarkBlue
                            lvi.SubItems(2).Tag = True
                        End If
                    End If
                ElseIf item.GetType().Name = "String" Then
                    ' For example, "A/2" becomes "A ブロック" with sub-item "2 位"; the whole string
                    ' stays as the tag.
                    Dim buf As String() = CStr(item).Split(CChar("/"))
                    lvi.Text = buf(0) & " ブロック"
                    lvi.ToolTipText = LeagueListViewToolTip
                    lvi.Tag = item
                    lvi.SubItems.Add(buf(1) & " 位")
                End If

                lv.Items.Add(lvi)
                ' Recorded so MemberListView.SetMember and SetFinalistMember leave restored
                ' entrants out of the source list.
                SettedMember.Push(lvi.Tag)
            Next

            ListViewSizeChange(lvpc(glb.Key))

            lv.EndUpdate()

            ' Stored no-held numbers are appended to whatever the panel already holds.
            For Each no In gpl.NoHeld(glb.Key)
                lvpc(glb.Key).nohold.Add(no)
            Next

            ' The panel's current count of displayed games is passed when fetching the stored
            ' order.
            lvpc(glb.Key).DispGameNo = gpl.GetGameOrder(glb.Key, lvpc(glb.Key).DispGameNo.Count)
        Next

        If SettedMember.Count = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Default property. Stack.Contains compares the boxed values with Equals, so a tag matches
    ''' only when both value and type agree, for example Long with Long.
    ''' </summary>
    Default Public ReadOnly Property isMemberset(ByVal no As Object) As Boolean
        Get
            Return SettedMember.Contains(no)
        End Get
    End Property

    ''' <summary>
    ''' Sizes the given panel to its preferred size, then widens every narrower panel to the widest
    ''' one and makes the parent 20 pixels wider than that. Panels are never narrowed here.
    ''' </summary>
    Public Sub ListViewSizeChange(ByVal llvp As LeagueListViewPanel)
        llvp.SetPrefferSize()
        Dim WidthMax As Long = 0
        For Each lvp In lvpc.Values
            If lvp.Width > WidthMax Then WidthMax = lvp.Width
        Next

        For Each lvp In lvpc.Values
            If lvp.Width < WidthMax Then lvp.Width = CInt(WidthMax)
        Next

        ParentPanel.Width = CInt(WidthMax + 20)
    End Sub

    Public Sub AutoSet(ByVal lvic As ListView.ListViewItemCollection)

        ' Class keys containing "-@" are finalist lists built by SetFinalistMember, which have no
        ' partners to keep apart.
        If MatchSettingChecked OrElse strClassName.Contains("-@") Then   ''マッチモードなら最低数のリストにセットする
            For Each lvi As ListViewItem In lvic
                AddLeastList(CloneItem(lvi))
            Next
        Else
            ' Members are taken in the order MemberByTeam yields them, and each item's partner
            ' names come from SetPartner.
            Dim mit As New EventManage.MemberByTeam(lvic)
            Dim sp As New SetPartner(strClassName)
            Dim lvi As ListViewItem

            Dim partner As String
            Dim partner2 As String

            lvi = mit.GetNextMember()
            Do While lvi IsNot Nothing
                partner = sp.GetPartner(lvi.SubItems(0).Text)
                partner2 = ""

                ' In pair rows the second player's name is in sub-item 2.
                If lvi.SubItems.Count > 2 Then
                    partner2 = sp.GetPartner(lvi.SubItems(2).Text)
                End If

                SetVacantPos(CloneItem(lvi), partner, partner2)
                lvi = mit.GetNextMember()
            Loop

            ' Panels filled through SetVacantPos are resized here once all items are placed.
            For Each llvp In lvpc.Values
                ListViewSizeChange(llvp)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Skips full blocks and blocks that already hold either partner, then keeps the blocks with
    ''' the lowest count for this item's team, or for its text when it has no sub-items. For
    ''' example, counts 0, 1, 0 leave two candidates.
    ''' </summary>
    Private Sub SetVacantPos(ByVal lvi As ListViewItem, ByVal partner As String, ByVal partner2 As String)

        Dim minList As List(Of LeagueListViewPanel) = Nothing
        Dim minCount As Long = 0
        Dim name As String
        If lvi.SubItems.Count > 1 Then
            name = lvi.SubItems(1).Text
        Else
            name = lvi.Text
        End If

        For Each llvp In lvpc.Values
            If llvp.full Then Continue For
            If llvp.isMemberExist(partner) Then Continue For
            If llvp.isMemberExist(partner2) Then Continue For

            If minList Is Nothing OrElse minCount > llvp.count(name) Then
                minList = New List(Of LeagueListViewPanel)
                minList.Add(llvp)
                minCount = llvp.count(name)
            ElseIf minCount = llvp.count(name) Then
                minList.Add(llvp)
            End If
        Next

        If minList IsNot Nothing Then
            Dim pos As Long
            ' Random.Next is non-negative, so Mod gives an index from 0 to Count - 1; ties are
            ' broken at random.
            pos = CLng(rnd.Next Mod minList.Count)
            minList(CInt(pos)).PanelListView.Items.Add(lvi)
        Else
            ' Used when every block is full or holds a partner.
            AddLeastList(CloneItem(lvi))
        End If
    End Sub


End Class

''' <summary>
''' Source list of entrants not yet placed, which passes items to a LeagueList or
''' TornamentPanelControl.
''' </summary>
Public Class MemberListView
    Inherits ListView

    Private ll As LeagueList = Nothing
    Private tpc As TornamentPanelControl = Nothing
    ''' <summary>
    ''' Event class key, with "-@" appended for finalist lists; the comparer uses it to look up the
    ''' stored order.
    ''' </summary>
    Protected key As String

    ''' <summary>
    ''' Ascending and Descending compare the text of one column. None orders items by their stored
    ''' GamePair order, looked up by the key of the list the item is in.
    ''' </summary>
    Private Class ListViewItemComparer
        Implements IComparer
        Private col As Integer
        Private sorting As SortOrder

        Public Sub New(ByVal column As Integer, ByVal s As SortOrder)
            col = column
            sorting = s
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim returnVal As Integer

            If sorting = SortOrder.Ascending Then
                returnVal = [String].Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
            ElseIf sorting = SortOrder.Descending Then
                returnVal = [String].Compare(CType(y, ListViewItem).SubItems(col).Text, CType(x, ListViewItem).SubItems(col).Text)
            Else    '' Sorting = SortOrder.Noneの場合
                ' The difference of the two stored order values gives the sign of the comparison.
                returnVal = GamePair.GetOrder(CType(CType(x, ListViewItem).ListView, MemberListView).key, CType(CType(x, ListViewItem).Tag, String)) _
                    - GamePair.GetOrder(CType(CType(y, ListViewItem).ListView, MemberListView).key, CType(CType(y, ListViewItem).Tag, String))
            End If
            Return returnVal
        End Function
    End Class


    Private Sub MemberListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles Me.ColumnClick
        ' Toggles the direction; from None the first click gives Ascending.
        Sorting = CType(IIf(Sorting = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending), SortOrder)
        SortbyColumn(e.Column, Sorting)
    End Sub

    Public Sub SortbyColumn(ByVal column As Integer, ByVal sorting As SortOrder)
        ' Setting the sorter makes the list re-sort at once.
        ListViewItemSorter = New ListViewItemComparer(column, sorting)
    End Sub

    ''' <summary>
    ''' The copy goes to the smallest league block or to the tournament panel, and the original is
    ''' removed. The list's width is restored afterwards.
    ''' </summary>
    Private Sub MemberListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        If Me.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim w As Integer = Me.Width

        If ll IsNot Nothing Then
            ll.AddLeastList(CloneItem(SelectedItems(0)))
            SelectedItems(0).Remove()
        ElseIf tpc IsNot Nothing Then
            tpc.SetSingleContent(CloneItem(SelectedItems(0)))
            SelectedItems(0).Remove()
        End If
        Me.Width = w
    End Sub

    ''' <summary>
    ''' Inserts a copy at the row under the pointer, or appends it when no row is under it.
    ''' </summary>
    Private Sub Event_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        If (e.Data.GetDataPresent(GetType(ListViewItem))) Then
            Dim lvi As ListViewItem = CType(e.Data.GetData(GetType(ListViewItem)), ListViewItem)
            Dim client As Point = Me.PointToClient(New Point(e.X, e.Y))
            Dim hoverLvi As ListViewItem = Me.GetItemAt(client.X, client.Y)
            If hoverLvi Is Nothing Then
                AddMember(-1, CloneItem(lvi))
            Else
                AddMember(hoverLvi.Index, CloneItem(lvi))
            End If
        End If
    End Sub

    Private Sub Event_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If (e.Data.GetDataPresent(GetType(ListViewItem))) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    ''' <summary>
    ''' The original is removed only when the drop reports Move. A drop onto the same list inserts
    ''' the copy first, so this works as a reorder.
    ''' </summary>
    Private Sub Event_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles Me.ItemDrag
        Dim w As Integer = Me.Width
        Dim dde As DragDropEffects = DoDragDrop(SelectedItems(0), DragDropEffects.Move)
        If dde = DragDropEffects.Move Then
            SelectedItems(0).Remove()
            Me.Width = w
        End If
    End Sub

    Public Sub New()
        Me.AllowDrop = True
        Me.FullRowSelect = True
        Me.MultiSelect = False
        Me.UseCompatibleStateImageBehavior = False
        Me.View = View.Details

        Me.Name = "lvMember"
        Me.Size = New System.Drawing.Size(300, 252)
        Me.ShowItemToolTips = True
        Me.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                          Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)

        EventManage.Common.SetControlFont(Me, Nothing)

        Me.Sorting = SortOrder.None
    End Sub


    ''' <summary>
    ''' The target type is chosen by its type name. The function lists every member of the class not
    ''' yet placed in that target. It returns True only when all members are listed and GamePair
    ''' holds an order for the key.
    ''' </summary>
    Public Function SetMember(ByVal ec As EventManage.EventClass, ByVal obj As Object, ByVal toolText As String) As Boolean
        ll = Nothing
        tpc = Nothing

        If obj.GetType().ToString.Contains("LeagueList") Then
            ll = CType(obj, LeagueList)
        ElseIf obj.GetType().ToString.Contains("TornamentPanelControl") Then
            tpc = CType(obj, TornamentPanelControl)
        End If
        key = ec.key

        BeginUpdate()
        Me.Columns.Clear()
        Me.Items.Clear()

        ' The columns match the row layout used by LeagueList.SetContent.
        If ec.type = 1 Then
            Me.Columns.Add("名前")
            Me.Columns.Add("所属")
        ElseIf ec.type = 2 Then
            Me.Columns.Add("名前１")
            Me.Columns.Add("所属１")
            Me.Columns.Add("名前２")
            Me.Columns.Add("所属２")
        ElseIf ec.type = EventManage.EventClass.TYPE_TEAM Then
            Me.Columns.Add("名前")
        End If

        For Each no In ec.Member
            If obj.GetType().ToString.Contains("LeagueList") Then
                If ll.isMemberset(no) Then
                    Continue For
                End If
            ElseIf obj.GetType().ToString.Contains("TornamentPanelControl") Then
                If tpc.isMemberset(no) Then
                    Continue For
                End If
            End If

            Dim lvi As New ListViewItem

            If ec.type = 1 OrElse ec.type = 2 Then
                lvi.Text = Entrants(no).name1
                lvi.UseItemStyleForSubItems = False
                If Entrants.SearchMember(Entrants(no).name1, "").Length > 1 Then
                    lvi.SubItems(0).ForeColor = Color.DarkBlue
                    lvi.SubItems(0).Tag = True
                End If
            ElseIf ec.type = EventManage.EventClass.TYPE_TEAM Then
                lvi.Text = Entrants(no).TeamName
            End If

            lvi.ToolTipText = toolText
            lvi.Tag = no

            If ec.type = 1 OrElse ec.type = 2 Then
                lvi.SubItems.Add(Entrants(no).team1)
            End If
            If ec.type = 2 Then
                lvi.SubItems.Add(Entrants(no).name2)
                lvi.SubItems.Add(Entrants(no).team2)
                If Entrants.SearchMember(Entrants(no).name2, "").Length > 1 Then
                    lvi.SubItems(2).ForeColor = Color.DarkBlue
                    lvi.SubItems(2).Tag = True
                End If
            End If

            AddMember(-1, lvi)
        Next

        ' Sort order None puts the items in their stored GamePair order.
        SortbyColumn(0, SortOrder.None)
        EndUpdate()
        Return ec.MemberCount = Me.Items.Count AndAlso GamePair.ExistsOrder(key)

    End Function

    ''' <summary>
    ''' Lists the "block/rank" places that feed the finals from the league stage in pm(1), leaving
    ''' out places already placed in the target.
    ''' </summary>
    Public Sub SetFinalistMember(ByVal ec As EventManage.EventClass, ByVal obj As Object, ByVal toolText As String)
        If obj.GetType().Name = "TornamentPanelControl" Then
            ll = Nothing
            tpc = CType(obj, TornamentPanelControl)
        Else
            ll = CType(obj, LeagueList)
            tpc = Nothing
        End If
        key = ec.key & "-@"

        Me.Columns.Clear()
        Me.Items.Clear()

        Me.Columns.Add("ブロック")
        Me.Columns.Add("順位")

        Dim pml As EventManage.PM_League = CType(ec.pm(1), EventManage.PM_League)
        For Each block In pml.block
            ' Ranks above the block's entry count are skipped. For example, rank 3 with 2 entries
            ' lists only 1 and 2.
            For i As Integer = 1 To block.rank
                If i <= block.entries Then
                    If tpc IsNot Nothing AndAlso tpc.isMemberset(block.name & "/" & CType(i, String)) Then Continue For
                    If ll IsNot Nothing AndAlso ll.isMemberset(block.name & "/" & CType(i, String)) Then Continue For
                    Dim lvi As New ListViewItem
                    lvi.Text = block.name & " ブロック"
                    lvi.ToolTipText = toolText
                    ' Same "block/rank" format that LeagueList.SetContent splits on "/".
                    lvi.Tag = block.name & "/" & i
                    lvi.SubItems.Add(i & " 位")

                    AddMember(-1, lvi)
                End If
            Next
        Next
        SortbyColumn(0, SortOrder.None)
    End Sub

    ''' <summary>
    ''' A negative position appends the item; otherwise it is inserted before that index.
    ''' </summary>
    Public Sub AddMember(ByVal pos As Integer, ByVal lvi As ListViewItem)
        If pos < 0 Then
            Me.Items.Add(lvi)
        Else
            Me.Items.Insert(pos, lvi)
        End If

        ' Items from other lists may carry a different font, so each sub-item gets a copy of this
        ' list's font.
        If lvi.Font.Size <> Me.Font.Size OrElse lvi.Font.Name <> Me.Font.Name Then
            For Each sub_item As ListViewItem.ListViewSubItem In lvi.SubItems
                sub_item.Font = CType(Me.Font.Clone(), Font)
            Next
        End If

        Me.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub

End Class
