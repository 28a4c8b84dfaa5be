' Collects the conditions for automatically assigning matches to the courts of one arena: the
' courts to use, the event classes to schedule, the singles/doubles/mix priority, the assignment
' method and how matches with decided opponents are ordered. On load, the five group boxes are
' taken off the form and handed to AutoCondWizard, then put back at their original bounds once it
' returns OK. ClickNext refreshes later steps from earlier choices. The caller reads the results
' through the Friend properties.
Imports EventClass
Imports EventClassSetting

Friend Class AutoCond
    ''' <summary>
    ''' Kept only so Load can pass it to the wizard.
    ''' </summary>
    Private ArenaName As String

    Public Sub New(arena As String)
        InitializeComponent()
        Common.SetControlFont(Me, Nothing)
        Label4.Font = New Font(Label4.Font.FontFamily, Common.NormalFont.Size * 3)
        ' The main-arena name selects MainArenaCourt, and any other arena name falls back to
        ' SubArenaCourt.
        Dim cnt As Integer = IIf(arena = "メインアリーナ", TimeTableMain.TimeTableList.MainArenaCourt, TimeTableMain.TimeTableList.SubArenaCourt)
        Dim ary As New List(Of Object)
        dgvCourt.ColumnHeadersDefaultCellStyle = New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleCenter}
        ' One checkbox column per court, headed 1 to cnt, in a single row with every box checked;
        ' for example, cnt = 4 gives headers 1–4 and four True cells.
        For i As Integer = 1 To cnt
            dgvCourt.Columns.Add(New DataGridViewCheckBoxColumn With {.HeaderText = i})
            ary.Add(True)
        Next
        dgvCourt.Rows.Add(ary.ToArray)
        dgvCourt.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        Me.Text &= "　" & arena
        ArenaName = arena
    End Sub

    '使用コート
    Friend ReadOnly Property Court() As Integer()
        Get
            Dim lst As New List(Of Integer)
            ' Returns zero-based column indexes rather than header numbers: with courts 1 and 3
            ' checked the result is {0, 2}, and it is empty if nothing is checked.
            For c As Integer = 0 To dgvCourt.ColumnCount - 1
                If CBool(dgvCourt.Item(c, 0).Value) Then
                    lst.Add(c)
                End If
            Next
            Return lst.ToArray
        End Get
    End Property

    '試合分類優先順位
    Friend ReadOnly Property Priority() As ClassPrior()
        Get
            ' Each entry is mapped from its display text, so the array follows the order set with
            ' the up/down buttons; text matching none of the three stays at 0, which is Singles.
            Dim lst(lstPrior.Items.Count - 1) As ClassPrior
            For i As Integer = 0 To lstPrior.Items.Count - 1
                If lstPrior.Items.Item(i).ToString.Equals("シングルス") Then
                    lst(i) = ClassPrior.Singles
                End If
                If lstPrior.Items.Item(i).ToString.Equals("ダブルス") Then
                    lst(i) = ClassPrior.Doubles
                End If
                If lstPrior.Items.Item(i).ToString.Equals("ミックス") Then
                    lst(i) = ClassPrior.Mix
                End If
            Next
            Return lst
        End Get
    End Property

    '設定方式　1:ブロック順　2:１ブロック１コート　3:コート使用最短
    Friend ReadOnly Property SetWay() As Integer
        Get
            ' Returns 0 when no method button is checked.
            If rbTime.Checked Then
                Return 1
            ElseIf rbC1.Checked Then
                Return 2
            ElseIf rbCS.Checked Then
                Return 3
            End If
            Return 0 'error
        End Get
    End Property

    '選定を行うクラスを取得します。クラスコードのリスト
    Friend Property Kind() As List(Of String)
        Get
            Dim lst As New List(Of String)
            For i As Integer = 0 To lstKind2.Items.Count - 1
                ' The items are KeyValuePair objects, so Key is read late-bound; only lstKind2,
                ' the chosen side, is returned.
                lst.Add(lstKind2.Items(i).Key)
            Next
            Return lst
        End Get
        Set(value As List(Of String))
            If value.Count <> 0 Then
                For Each k As String In value
                    ' Codes whose second character is T are skipped, and each code needs at least
                    ' two characters for Substring; the rest go to the unchosen list with their
                    ' event name shown.
                    If Not k.Substring(1, 1) = "T" Then
                        lstKind.Items.Add(New KeyValuePair(Of String, String)(k, SettingCommon.EventClasses(k).EventName))
                    End If
                Next
                ' The count is used as a Boolean, so any nonzero count selects the first item.
                If lstKind.Items.Count Then
                    lstKind.SelectedIndex = 0
                End If
            End If
        End Set
    End Property

    'タイムテーブル順の時の対戦相手決定済み試合の扱い　１：間が空いてもタイムテーブル順に行う　２：２ｐまで空を開けない　３：タイムテーブルの最後まで空を開けない
    Friend ReadOnly Property DecideOrder() As Integer
        Get
            ' Returns 0 when no option is checked.
            If rb5game.Checked Then
                Return 1
            ElseIf rb5decide2.Checked Then
                Return 2
            ElseIf rb5decideL.Checked Then
                Return 3
            End If
            Return 0 'error
        End Get
    End Property

    Private Sub lstKind_DoubleClick(sender As Object, e As EventArgs) Handles lstKind.DoubleClick, lstKind2.DoubleClick
        Dim lstMine As ListBox = sender
        ' One handler serves both lists and moves the selected item to the other list.
        Dim lstOther As ListBox = IIf(sender.Equals(lstKind), lstKind2, lstKind)
        If lstMine.SelectedItem IsNot Nothing Then
            Dim i As Integer = lstMine.SelectedIndex
            lstOther.Items.Add(lstMine.SelectedItem)
            lstMine.Items.Remove(lstMine.SelectedItem)
            ' Keeps the selection at the same position, clamped to the last item, or -1 once the
            ' list is empty.
            lstMine.SelectedIndex = IIf(i >= lstMine.Items.Count, lstMine.Items.Count - 1, i)
            ' The enlarged Label4 shows only while no class is chosen.
            Label4.Visible = lstKind2.Items.Count = 0
        End If
    End Sub

    Private Sub btnLR_Click(sender As Object, e As EventArgs) Handles btnR.Click, btnL.Click
        ' The handler never reads e, so passing Nothing is harmless.
        If sender.Equals(btnR) Then lstKind_DoubleClick(lstKind, Nothing)
        If sender.Equals(btnL) Then lstKind_DoubleClick(lstKind2, Nothing)
    End Sub

    Private Sub lstKind_GotFocus(sender As Object, e As EventArgs) Handles lstKind.GotFocus, lstKind2.GotFocus
        ' Clearing the other list's selection leaves only one list highlighted.
        DirectCast(IIf(sender.Equals(lstKind), lstKind2, lstKind), ListBox).SelectedIndex = -1
    End Sub

    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        ' Moves everything to the chosen side if lstKind has items, otherwise moves everything
        ' back.
        Dim lst1 As ListBox = IIf(lstKind.Items.Count > 0, lstKind, lstKind2)
        Dim lst2 As ListBox = IIf(lstKind.Items.Count > 0, lstKind2, lstKind)
        Do While lst1.Items.Count > 0
            lst2.Items.Add(lst1.Items(0))
            lst1.Items.Remove(lst1.Items(0))
        Loop
        Label4.Visible = lstKind2.Items.Count = 0
    End Sub

    Private Sub btnU_Click(sender As Object, e As EventArgs) Handles btnU.Click, btnD.Click
        If lstPrior.SelectedIndex < 0 Then
            Exit Sub
        End If
        If sender.Equals(btnU) AndAlso lstPrior.SelectedIndex = 0 Then
            Exit Sub
        End If
        If sender.Equals(btnD) AndAlso lstPrior.SelectedIndex = lstPrior.Items.Count - 1 Then
            Exit Sub
        End If
        Dim i As Integer = lstPrior.SelectedIndex
        Dim i1 As Integer = IIf(sender.Equals(btnU), i - 1, i + 1)
        Dim itm = lstPrior.SelectedItem
        ' Inserting after removal still lands correctly: an item at index 2 moved up goes to index
        ' 1.
        lstPrior.Items.Remove(itm)
        lstPrior.Items.Insert(i1, itm)
        lstPrior.SelectedItem = itm
    End Sub

    Private Sub dgvCourtCheck_Click(sender As Object, e As EventArgs) Handles Button1.Click, Button2.Click
        ' Button1 checks every court and Button2 clears them all.
        Dim b As Boolean = sender.Equals(Button1)
        For i As Integer = 0 To dgvCourt.ColumnCount - 1
            dgvCourt.Item(i, 0).Value = b
        Next
    End Sub

    Private Sub AutoCond_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim g() As GroupBox = {GroupBox1, GroupBox2, GroupBox3, GroupBox4, GroupBox5}
        ' Bounds are saved before removal so each box can be restored to its place after the
        ' wizard.
        Dim r() As Rectangle = {GroupBox1.Bounds, GroupBox2.Bounds, GroupBox3.Bounds, GroupBox4.Bounds, GroupBox5.Bounds}
        For Each gb As GroupBox In g
            Me.Controls.Remove(gb)
        Next

        Dim acw As New AutoCondWizard(g, ArenaName)
        If acw.ShowDialog(Me) <> DialogResult.OK Then
            Me.Close()
            Exit Sub
        End If
        ' If the priority list is still empty, it is rebuilt from the classes in lstKind.
        If lstPrior.Items.Count = 0 Then
            ClickNext(-2)
        End If
        For i As Integer = 0 To g.Length - 1
            Me.Controls.Add(g(i))
            g(i).Bounds = r(i)
        Next
    End Sub

    Public Function ClickNext(index As Integer) As Boolean
        Select Case index
            Case -2, 2  '種目の選択から
                lstPrior.Items.Clear()
                Dim f(2) As Boolean
                Dim l As Boolean = False
                ' Index 2 reads the chosen classes, and -2 reads the unchosen list.
                Dim lst As ListBox = IIf(index = 2, lstKind2, lstKind)
                For ln As Integer = 0 To lst.Items.Count - 1
                    ' The order of checks matters: a second character S counts as singles even if
                    ' the first character is X.
                    If lst.Items(ln).Key.Substring(1, 1) = "S" Then
                        f(0) = True
                    ElseIf lst.Items(ln).Key.Substring(0, 1) = "X" Then
                        f(2) = True
                    ElseIf lst.Items(ln).Key.Substring(1, 1) = "D" Then
                        f(1) = True
                    End If
                    ' Any league-based play method enables the block-based assignment methods.
                    Select Case SettingCommon.EventClasses(lst.Items(ln).Key).PlayMethod
                        Case EventClass.PMType.League, EventClass.PMType.LeageTornament, EventClass.PMType.LeagueLeague
                            l = True
                    End Select
                Next
                ' Items are always added in the fixed order singles, doubles, mix, whatever order
                ' they were found in.
                For i As Integer = 0 To f.Length - 1
                    If i = 0 Then
                        If f(i) Then lstPrior.Items.Add("シングルス")
                    ElseIf i = 1 Then
                        If f(i) Then lstPrior.Items.Add("ダブルス")
                    ElseIf i = 2 Then
                        If f(i) Then lstPrior.Items.Add("ミックス")
                    End If
                Next
                ' Without league classes only timetable order is possible, so it is forced and the
                ' other two are disabled.
                If l = False Then
                    rbTime.Checked = True
                End If
                rbC1.Enabled = l
                rbCS.Enabled = l
                rb5decide2.Width = GroupBox5.Width - GroupBox5.Padding.Horizontal - rb5decide2.Left
            Case 3  '設定方法から
                ' Decided-match options 2 and 3 apply only to timetable order; otherwise option 1
                ' is forced.
                If rbTime.Checked = False Then rb5game.Checked = True
                rb5decide2.Enabled = rbTime.Checked
                rb5decideL.Enabled = rbTime.Checked
        End Select
        ' Returns True only for indexes 0, 1 and 4.
        Select Case index
            Case 0, 1, 4
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Values match the slots of the f array in ClickNext.
    ''' </summary>
    Friend Enum ClassPrior
        Singles = 0
        Doubles = 1
        Mix = 2
    End Enum
End Class
