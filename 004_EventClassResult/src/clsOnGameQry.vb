''' <summary>
''' Abstract base form that shows query results in the list view lvQry and lets the user find
''' players by typing in txtPlayer. A derived form fills lvQry and then calls SetListView, which
''' sizes the columns, installs the sorter that column clicks rely on, and enlarges the row height.
''' Each text change clears the previous highlights, then highlights the first cell of every item
''' whose text starts with the typed text and scrolls to the first match. SelectedItems holds those
''' highlighted items between changes, and list view selection is undone at once.
''' </summary>
Public MustInherit Class clsOnGameQry

    Private SelectedItems As New List(Of ListViewItem)

    ''' <summary>
    ''' 選手照会
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub New(ByVal ParentName As String)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Text &= " - " & ParentName
        Me.Tag = ParentName

    End Sub

    ''' <summary>
    ''' スポーツデータのカラム設定
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub lvQry_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvQry.ColumnClick
        CType(lvQry.ListViewItemSorter, EventManage.ListViewItemComparer).Column = e.Column
        lvQry.Sort()
    End Sub

    ''' <summary>
    ''' ListViewの表示用データをセットする
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub SetListView()

        For Each MyColumn As ColumnHeader In lvQry.Columns
            ' The third displayed column is sized to its header and all others to their content.
            Dim ResizeStyle As ColumnHeaderAutoResizeStyle = IIf((MyColumn.DisplayIndex = 2), ColumnHeaderAutoResizeStyle.HeaderSize, ColumnHeaderAutoResizeStyle.ColumnContent)
            MyColumn.AutoResize(ResizeStyle)
        Next

        Dim ItemCompare As New EventManage.ListViewItemComparer()

        ' The upper bound is 3, so this gives four column modes.
        ItemCompare.ColumnModes = New EventManage.ListViewItemComparer.ComparerMode(3) {}

        lvQry.ListViewItemSorter = ItemCompare

        ' ソースの追加
        If lvQry.Items.Count <> 0 Then
            Dim ResultImageList As New ImageList()
            ' A 1-pixel-wide image that is 4 pixels taller than the first row makes every row
            ' taller. It needs at least one item, hence the count check.
            ResultImageList.ImageSize = New Size(1, lvQry.GetItemRect(0).Height + 4)
            lvQry.SmallImageList = ResultImageList

            For Each NewItem As ListViewItem In lvQry.Items
                ' Without this, the per-cell BackColor set by the search would not show.
                NewItem.UseItemStyleForSubItems = False
            Next

        End If

    End Sub

    ''' <summary>
    ''' 選手テキストが書き換わった場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtPlayer_TextChanged(sender As Object, e As EventArgs) Handles txtPlayer.TextChanged

        Dim StartIndex As Integer = 0

        'reset
        lvQry.SuspendLayout()
        For Each selectedItem In SelectedItems
            selectedItem.SubItems(0).BackColor = System.Drawing.SystemColors.Window
        Next
        SelectedItems.Clear()
        If txtPlayer.Text = "" Then
            lvQry.ResumeLayout()
            Exit Sub
        End If

        'select next
        While (0 <= StartIndex And StartIndex < lvQry.Items.Count)
            Dim searchedItem As ListViewItem = lvQry.FindItemWithText(txtPlayer.Text, False, StartIndex, True)
            If (searchedItem IsNot Nothing) Then
                If (SelectedItems.Count = 0) Then
                    lvQry.EnsureVisible(searchedItem.Index)
                End If
                SelectedItems.Add(searchedItem)
                searchedItem.SubItems(0).BackColor = System.Drawing.SystemColors.Highlight
                ' The next search starts after this match, so each item is found once; after the
                ' last match the search returns Nothing and the loop ends.
                StartIndex = searchedItem.Index + 1
            Else
                StartIndex = -1
            End If
        End While
        lvQry.ResumeLayout()

    End Sub

    Private Sub lvQry_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvQry.SelectedIndexChanged
        ' Selection is cancelled at once so that only the search highlights mark rows.
        If lvQry.SelectedItems.Count > 0 Then lvQry.SelectedItems(0).Selected = False
    End Sub
End Class
