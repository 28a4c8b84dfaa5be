' A Windows Forms dialog for choosing and configuring how each event class is played: tournament,
' league, league then tournament, or preliminary league then final league. ComboBox1 lists the
' classes, and picking one fills the controls from its PlayMethod and pm through SetForm,
' SetTornament and SetLeague, with DataGridView1 holding one row per league block. Before the
' selection moves or the form closes, SaveSetting validates the inputs and writes them back into
' the selected EventClass; only Button2 also calls WriteConfig. The TextBox21 and TextBox22
' handlers rebuild or rename the block rows when the block count or the first block name changes.
Imports System.ComponentModel
Imports EventClassSetting
Public Class MatchWay
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Class name to preselect on load; the constructor sets it only when that name exists in
    ''' EventClasses, so the lookup in MatchWay_Load does not meet an unknown key.
    ''' </summary>
    Private DefaultName As String = ""
    ''' <summary>
    ''' Every close, including Button3 and the window's close box, first writes the form into the
    ''' selected EventClass; if validation fails, the close is cancelled and the dialog stays open.
    ''' This only changes the object in memory, because WriteConfig is called only from
    ''' Button2_Click.
    ''' </summary>
    Private Sub MatchWay_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim ec1 As EventClass = ComboBox1.SelectedItem
        If SaveSetting(ec1) = False Then
            e.Cancel = True
        End If
        ComboBox1.SelectedItem = ec1
    End Sub

    Private Sub MatchWay_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        SetControlFont(Me, Nothing)
        ' DisplayMember is set before DataSource so the items show EventName as soon as they are
        ' bound; selecting an item fills the rest of the form through
        ' ComboBox1_SelectedIndexChanged.
        ComboBox1.DisplayMember = "EventName"
        ComboBox1.DataSource = SettingCommon.EventClasses.Values()
        If DefaultName <> "" Then
            ComboBox1.SelectedItem = SettingCommon.EventClasses.Item(DefaultName)
        End If
        cbAutoUmpire.Visible = False
    End Sub

    ''' <summary>
    ''' Saves and persists the settings. TextBox21_Validating is called directly so the block-count
    ''' rule is checked even if the box never lost focus; when the league grid is hidden the check
    ''' is skipped and ec2.Cancel stays False.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim ec As EventClass
        Dim ec2 As New System.ComponentModel.CancelEventArgs
        If TextBox21.Visible = True Then
            TextBox21_Validating(TextBox21, ec2)
        End If
        If Not ec2.Cancel Then
            ec = ComboBox1.SelectedItem
            If SaveSetting(ec) Then
                ComboBox1.SelectedItem = ec
                ' Persists every event class, not just the selected one. Me.Close then raises
                ' FormClosing, which runs SaveSetting a second time on the same values.
                SettingCommon.EventClasses.WriteConfig()
                MsgBox("設定を登録・変更した種目の組み合わせを確認してください", MsgBoxStyle.OkOnly, "ガイダンス")
                Me.Close()
            Else
                ComboBox1.SelectedItem = ec
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opening the list or pressing a key stores the current edits into the class still selected,
    ''' before the user can move to another. The result of SaveSetting is ignored here: on failure
    ''' the message is shown, that class keeps its earlier values and the selection can still
    ''' change.
    ''' </summary>
    Private Sub ComboBox1_DropDown(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDown
        Dim ec As EventClass = ComboBox1.SelectedItem
        SaveSetting(ec)
        ComboBox1.SelectedItem = ec
    End Sub

    Private Sub ComboBox1_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles ComboBox1.PreviewKeyDown
        Dim ec As EventClass = ComboBox1.SelectedItem
        SaveSetting(ec)
        ComboBox1.SelectedItem = ec
    End Sub

    ''' <summary>
    ''' TextBox1 must be filled before SetForm, because SetLeague reads the member count from it
    ''' when it builds a default block row. Assigning ListBox1.SelectedIndex raises
    ''' ListBox1_SelectedIndexChanged, which also calls SetForm; since the index then equals
    ''' ec.PlayMethod, no pairings are removed there.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim ec As EventClass = ComboBox1.SelectedItem
        TextBox1.Text = ec.MemberCount
        CheckBox1.Checked = ec.rallypoint
        ListBox1.SelectedIndex = ec.PlayMethod
        SetForm(ec)
    End Sub
    ''' <summary>
    ''' Shows the group boxes that fit the play method and loads ec.pm into them. For the two
    ''' combined methods pm is an array: element 0 holds the tournament or the final league and
    ''' element 1 the preliminary league, as SaveSetting writes it. The type-name checks cope with a
    ''' pm of another shape, because ListBox1_SelectedIndexChanged changes PlayMethod without
    ''' touching pm.
    ''' </summary>
    Private Sub SetForm(ec As EventClass)
        Select Case ec.PlayMethod
            Case EventClass.PMType.Tornament
                GroupBox1.Visible = True
                GroupBox2.Visible = False
                GroupBox3.Visible = False
                GroupBox6.Visible = False
                SetTornament(ec.pm)
            Case EventClass.PMType.League
                GroupBox1.Visible = False
                GroupBox2.Visible = True
                GroupBox3.Visible = True
                GroupBox4.Visible = False
                GroupBox5.Visible = True
                GroupBox6.Visible = False
                ' TextBox22 has to be set before SetLeague, which takes the first character of
                ' this text as the name of its default block.
                TextBox22.Text = "1"
                SetLeague(ec.type, ec.pm)
            Case EventClass.PMType.LeageTornament
                GroupBox1.Visible = True
                GroupBox2.Visible = True
                GroupBox3.Visible = True
                GroupBox4.Visible = True
                GroupBox5.Visible = True
                GroupBox6.Visible = False
                If ec.pm Is Nothing OrElse Not IsArray(ec.pm) Then   '編集時にPMTypeを変更して新しい型が配列でない場合
                    TextBox22.Text = "A"
                    SetTornament(Nothing)
                    SetLeague(ec.type, Nothing)
                Else
                    ' After a switch from LeagueLeague, element 0 is a PM_League, so the
                    ' tournament fields fall back to the defaults while the preliminary league in
                    ' element 1 is kept.
                    If ec.pm(0).GetType.Name = "PM_Tornament" Then
                        Dim pm As Object = ec.pm
                        SetTornament(pm(0))
                    Else
                        SetTornament(Nothing)
                    End If
                    If ec.pm(1).GetType.Name = "PM_League" Then
                        Dim pm As Object = ec.pm
                        SetLeague(ec.type, pm(1))
                    Else
                        SetLeague(ec.type, Nothing)
                    End If
                End If
            Case EventClass.PMType.LeagueLeague
                GroupBox1.Visible = False
                GroupBox2.Visible = True
                GroupBox3.Visible = True
                GroupBox4.Visible = True
                GroupBox5.Visible = True
                GroupBox6.Visible = True
                If ec.pm Is Nothing OrElse Not IsArray(ec.pm) Then
                    TextBox22.Text = "A"
                    SetLeague(ec.type, Nothing)
                    txtFinalLeaguePoint.Text = setting.defaultpoint
                    txtFinalLeagueMaxPoint.Text = setting.defaultmaxpoint
                    txtFinalLeagueSet.Text = setting.defaultgames
                Else
                    If ec.pm(1).GetType.Name = "PM_League" Then
                        Dim pm As Object = ec.pm
                        SetLeague(ec.type, pm(1))
                    Else
                        SetLeague(ec.type, Nothing)
                    End If
                    If ec.pm(0).GetType.Name = "PM_League" Then
                        ' The final league is stored as one block named "@", matching what
                        ' SaveSetting builds for this method.
                        txtFinalLeaguePoint.Text = DirectCast(ec.pm(0), PM_League).block("@").point
                        txtFinalLeagueMaxPoint.Text = DirectCast(ec.pm(0), PM_League).block("@").maxpoint
                        txtFinalLeagueSet.Text = DirectCast(ec.pm(0), PM_League).block("@").games
                    Else
                        txtFinalLeaguePoint.Text = setting.defaultpoint
                        txtFinalLeagueMaxPoint.Text = setting.defaultmaxpoint
                        txtFinalLeagueSet.Text = setting.defaultgames
                    End If
                End If
            Case EventClass.PMType.none
                GroupBox1.Visible = False
                GroupBox2.Visible = False
                GroupBox3.Visible = False
                GroupBox6.Visible = False
        End Select
        ' Point, game and max-point inputs are shown only when type is above zero; this runs after
        ' the Select, so it applies to every method.
        TextBox12.Visible = ec.type > 0
        TextBox13.Visible = ec.type > 0
        txtTornamentMaxPoint.Visible = (ec.type > 0)
        Label10.Visible = ec.type > 0
        Label6.Visible = ec.type > 0
        Label13.Visible = ec.type > 0
        ' Hides the final-league box for TYPE_TEAM even in the LeagueLeague case, overriding the
        ' visibility set above.
        If ec.type = EventClass.TYPE_TEAM Then GroupBox6.Visible = False
    End Sub
    ''' <summary>
    ''' Fills the tournament controls from a PM_Tornament, or from setting defaults when pm is
    ''' Nothing or another type. The rank box is editable and filled only for the Best type.
    ''' </summary>
    Private Sub SetTornament(ByRef pm As Object)
        Dim obj As PM_Tornament
        TextBox11.ReadOnly = True
        Dim FormClear As Boolean = False
        If pm Is Nothing Then
            FormClear = True
        ElseIf pm.GetType.Name <> "PM_Tornament" Then
            FormClear = True
        End If
        If FormClear Then
            TextBox11.Text = ""
            TextBox12.Text = setting.defaultpoint
            TextBox13.Text = setting.defaultgames
            txtTornamentMaxPoint.Text = setting.defaultmaxpoint
            RadioButton11.Checked = True
            cbUmpireTwice.Checked = False
        Else
            obj = pm
            TextBox11.Text = ""
            TextBox12.Text = obj.point
            TextBox13.Text = obj.games
            txtTornamentMaxPoint.Text = obj.maxpoint
            Select Case obj.type
                Case PM_Tornament.TornamentType.Gold
                    RadioButton11.Checked = True
                Case PM_Tornament.TornamentType.Bronze
                    RadioButton12.Checked = True
                Case PM_Tornament.TornamentType.Best
                    RadioButton13.Checked = True
                    TextBox11.Text = obj.rank
                    TextBox11.ReadOnly = False
            End Select
            cbUmpireTwice.Checked = obj.UmpireTwice
        End If
    End Sub
    ''' <summary>
    ''' Fills the league controls and the block grid. Without a PM_League it builds one block
    ''' holding all members, named from the first character of TextBox22. Otherwise it adds one row
    ''' per stored block. Columns 2 to 4 are greyed out when type is zero or below, and column 5 is
    ''' greyed out unless GroupBox4 is visible.
    ''' </summary>
    Private Sub SetLeague(type As Integer, ByRef pm As Object)
        Dim FormClear As Boolean = False
        If pm Is Nothing OrElse pm.GetType.Name <> "PM_League" Then
            FormClear = True
        End If
        If FormClear Then
            TextBox21.Text = "1"
            ' The Tag keeps the block count the grid was last built for; TextBox21_Validated
            ' compares against it so the rows are rebuilt only when the count actually changes.
            TextBox21.Tag = TextBox21.Text
            With DataGridView1
                .Rows.Clear()
                .Rows.Add(1)
                .Rows(0).Cells(0).Value = Chr(Asc(TextBox22.Text(0)))
                .Rows(0).Cells(1).Value = CLng(TextBox1.Text)
                If type > 0 Then
                    .Rows(0).Cells(2).Value = setting.defaultgames
                    .Rows(0).Cells(3).Value = setting.defaultpoint
                    .Rows(0).Cells(4).Value = setting.defaultmaxpoint
                Else
                    For i As Integer = 2 To 4
                        .Rows(0).Cells(i).Value = ""
                        .Rows(0).Cells(i).ReadOnly = True
                        .Rows(0).Cells(i).Style.BackColor = Color.Gray
                    Next
                    .Columns(1).HeaderText = "チーム数"
                End If
                If GroupBox4.Visible = True Then
                    .Rows(0).Cells(5).Value = 1
                Else
                    .Rows(0).Cells(5).Value = ""
                    .Rows(0).Cells(5).ReadOnly = True
                    .Rows(0).Cells(5).Style.BackColor = Color.Gray
                End If
            End With
            rbLeagueRankWay1.Checked = True
            cbAutoUmpire.Checked = False
        Else
            Dim obj As PM_League = pm
            TextBox21.Text = obj.blocks
            TextBox21.Tag = TextBox21.Text
            TextBox22.Text = obj.block_initial
            With DataGridView1
                Dim row As Integer
                .Rows.Clear()
                If obj.block.Count > 0 Then
                    For Each b As PM_League.PM_LeagueBlock In obj.block
                        If type > 0 Then
                            row = .Rows.Add(b.name, b.entries, b.games, b.point, b.maxpoint, b.rank)
                        Else
                            row = .Rows.Add(b.name, b.entries, "", "", "", b.rank)
                            For i As Integer = 2 To 4
                                .Rows(row).Cells(i).ReadOnly = True
                                .Rows(row).Cells(i).Style.BackColor = Color.Gray
                            Next
                            .Columns(1).HeaderText = "チーム数"
                        End If
                        If GroupBox4.Visible = False Then
                            .Rows(row).Cells(5).Value = ""
                            .Rows(row).Cells(5).ReadOnly = True
                            .Rows(row).Cells(5).Style.BackColor = Color.Gray
                        End If
                    Next
                End If
            End With
            Select Case obj.WinnerDecideWay
                Case PM_League.WinnerDecideWayType.Rate
                    rbLeagueRankWay1.Checked = True
                Case PM_League.WinnerDecideWayType.Difference
                    rbLeagueRankWay2.Checked = True
                Case PM_League.WinnerDecideWayType.ManyWin
                    rbLeagueRankWay3.Checked = True
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Choosing another method updates the class at once and removes its registered pairings under
    ''' the Tornament and LeagueLeague types, so none remain from the old method. pm is left as it
    ''' was until SaveSetting runs.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim ec As EventClass = ComboBox1.SelectedItem
        If ec.PlayMethod <> ListBox1.SelectedIndex Then
            ec.PlayMethod = ListBox1.SelectedIndex
            SettingCommon.GamePair.Remove(ec.key, EventClass.PMType.Tornament)
            SettingCommon.GamePair.Remove(ec.key, EventClass.PMType.LeagueLeague)
        End If
        SetForm(ec)
    End Sub
    ''' <summary>
    ''' Validates in this order: the Best rank, the block split for the combined methods, then the
    ''' member total for every league method. Only after all checks pass does it overwrite
    ''' rallypoint, PlayMethod and pm, so a failed save leaves the class as it was. The list index
    ''' is stored directly as the PMType value.
    ''' </summary>
    Private Function SaveSetting(ByRef ec As EventClass) As Boolean
        If ListBox1.SelectedIndex = 0 Or ListBox1.SelectedIndex = 2 Then
            If RadioButton13.Checked Then
                ' A Best rank must be a power of two: 8 halves to 4, 2, 1 and passes, 6 halves to
                ' 3 and fails, and 0 leaves the loop as 0 and fails.
                Dim rank As Double = CLng(TextBox11.Text)
                Do While rank <> 0 AndAlso rank Mod 2 = 0
                    rank /= 2
                Loop
                If rank <> 1 Then
                    MessageBox.Show("トーナメント順位が正しくありません", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            End If
            If ListBox1.SelectedIndex = 2 Then
                If Not CheckLeague(2) Then
                    MessageBox.Show("ブロック分割数が正しくありません", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            End If
        ElseIf ListBox1.SelectedIndex = 3 Then
            If Not CheckLeague(3) Then
                MessageBox.Show("ブロック分割数が正しくありません", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End If
        ' The entries in grid column 1 must add up to the member count, e.g. 25 members split 9 +
        ' 8 + 8 passes, while 9 + 8 + 7 fails.
        If ListBox1.SelectedIndex = 3 OrElse ListBox1.SelectedIndex = 2 OrElse ListBox1.SelectedIndex = 1 Then
            Dim cnt As Integer = 0
            For Each r As DataGridViewRow In DataGridView1.Rows
                cnt += r.Cells(1).Value
            Next
            If CInt(TextBox1.Text) <> cnt Then
                MessageBox.Show("対戦者数の合計が参加者数と異なっています", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End If
        ec.rallypoint = CheckBox1.Checked
        ec.PlayMethod = ListBox1.SelectedIndex
        Select Case ec.PlayMethod
            Case EventClass.PMType.Tornament
                ec.pm = SaveTornament()
            Case EventClass.PMType.League
                ec.pm = SaveLeague()
            Case EventClass.PMType.LeageTornament
                ec.pm = New Object() {SaveTornament(), SaveLeague()}
            Case EventClass.PMType.LeagueLeague
                Dim fpm(1) As PM_League
                fpm(1) = SaveLeague()
                ' The final league gets one block "@" whose entry count is
                ' fpm(1).getFinalistCount, with games and points taken from the final-league boxes
                ' and rank 0. It uses the same winner rule as the preliminary league.
                fpm(0) = New PM_League With {.block_initial = "@", .WinnerDecideWay = fpm(1).WinnerDecideWay}
                fpm(0).AddBlock("@", fpm(1).getFinalistCount, txtFinalLeagueSet.Value,
                                txtFinalLeaguePoint.Value, txtFinalLeagueMaxPoint.Value, 0)
                ec.pm = fpm
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Checks column 5, the number of players each block sends on. No block may send more than it
    ''' has entries, and the total must reach min. Two blocks sending 1 each give 2, which passes
    ''' min 2 but fails min 3.
    ''' </summary>
    Private Function CheckLeague(min As Integer) As Boolean
        Dim finalist As Integer = 0
        For Each r As DataGridViewRow In DataGridView1.Rows
            If r.Cells(1).Value < r.Cells(5).Value Then Return False
            finalist += r.Cells(5).Value
        Next
        If min > finalist Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Builds the tournament settings from the controls; the rank is replaced from TextBox11 only
    ''' for the Best type.
    ''' </summary>
    Private Function SaveTornament() As PM_Tornament
        Dim p As New PM_Tornament
        p.point = TextBox12.Value
        p.maxpoint = txtTornamentMaxPoint.Value
        p.games = TextBox13.Value
        p.rank = 1   '未使用
        If RadioButton11.Checked Then
            p.type = PM_Tornament.TornamentType.Gold
        ElseIf RadioButton12.Checked Then
            p.type = PM_Tornament.TornamentType.Bronze
        ElseIf RadioButton13.Checked Then
            p.type = PM_Tornament.TornamentType.Best
            p.rank = TextBox11.Text
        End If
        p.UmpireTwice = cbUmpireTwice.Checked
        Return p
    End Function
    ''' <summary>
    ''' Makes one block per grid row, in row order. Cells that are not numeric, such as the
    ''' greyed-out empty ones, are stored as 0.
    ''' </summary>
    Private Function SaveLeague() As PM_League
        Dim pm As New PM_League
        pm.block_initial = TextBox22.Text
        If rbLeagueRankWay1.Checked Then
            pm.WinnerDecideWay = PM_League.WinnerDecideWayType.Rate
        ElseIf rbLeagueRankWay2.Checked Then
            pm.WinnerDecideWay = PM_League.WinnerDecideWayType.Difference
        ElseIf rbLeagueRankWay3.Checked Then
            pm.WinnerDecideWay = PM_League.WinnerDecideWayType.ManyWin
        End If
        With DataGridView1
            For i As Long = 0 To .Rows.Count - 1
                Dim games As Integer = IIf(IsNumeric(.Rows(i).Cells(2).FormattedValue), .Rows(i).Cells(2).FormattedValue, 0)
                Dim point As Integer = IIf(IsNumeric(.Rows(i).Cells(3).FormattedValue), .Rows(i).Cells(3).FormattedValue, 0)
                Dim maxpoint As Integer = IIf(IsNumeric(.Rows(i).Cells(4).FormattedValue), .Rows(i).Cells(4).FormattedValue, 0)
                Dim rank As Integer = IIf(IsNumeric(.Rows(i).Cells(5).FormattedValue), .Rows(i).Cells(5).FormattedValue, 0)
                pm.AddBlock(.Rows(i).Cells(0).Value, .Rows(i).Cells(1).Value, games, point, maxpoint, rank)
            Next
        End With
        Return pm
    End Function
    ''' <summary>
    ''' One handler serves all four boxes and tests both pairs whichever box is being left. A wrong
    ''' final-league pair therefore also blocks leaving the tournament boxes. For example, point 21
    ''' with max 30 passes, while 31 with max 30 is refused.
    ''' </summary>
    Private Sub TextBox12_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TextBox12.Validating, txtTornamentMaxPoint.Validating, txtFinalLeaguePoint.Validating, txtFinalLeagueMaxPoint.Validating
        If TextBox12.Value > txtTornamentMaxPoint.Value OrElse txtFinalLeaguePoint.Value > txtFinalLeagueMaxPoint.Value Then
            e.Cancel = True
            MsgBox("ポイントが打切りの点数以下になるよう設定してください", MsgBoxStyle.Exclamation, "エラー")
        End If
    End Sub
    Private Sub TextBox21_Validated(sender As Object, e As EventArgs) Handles TextBox21.Validated
        ' An unchanged count keeps the grid, and any hand edits to it, as it is.
        If TextBox21.Tag = TextBox21.Text Then Exit Sub
        Dim total As Long = CLng(TextBox1.Text)
        Dim block As Integer = TextBox21.Value
        ' Spreads the members as evenly as possible, with the first blocks taking the remainder:
        ' 25 members in 3 blocks gives cnt1 = 8 and cnt2 = 1, so the rows hold 9, 8 and 8.
        Dim cnt1 As Long = Math.Floor(total / block)
        Dim cnt2 As Long = total Mod block
        Dim ec As EventClass = ComboBox1.SelectedItem

        With DataGridView1
            .Rows.Clear()
            .Rows.Add(block)
            For i As Long = 0 To block - 1
                ' Block names are consecutive characters from the first one, so "A" gives A, B, C
                ' and "1" gives 1, 2, 3.
                .Rows(i).Cells(0).Value = Chr(Asc(TextBox22.Text(0)) + i)
                .Rows(i).Cells(1).Value = cnt1 + IIf(cnt2 > i, 1, 0)
                If ec.type > 0 Then
                    .Rows(i).Cells(2).Value = setting.defaultgames
                    .Rows(i).Cells(3).Value = setting.defaultpoint
                    .Rows(i).Cells(4).Value = setting.defaultmaxpoint
                Else
                    For j As Integer = 2 To 4
                        .Rows(i).Cells(j).Value = ""
                        .Rows(i).Cells(j).ReadOnly = True
                        .Rows(i).Cells(j).Style.BackColor = Color.Gray
                    Next
                    .Columns(1).HeaderText = "チーム数"
                End If
                If GroupBox4.Visible = True Then
                    .Rows(i).Cells(5).Value = 1
                Else
                    .Rows(i).Cells(5).Value = ""
                    .Rows(i).Cells(5).ReadOnly = True
                    .Rows(i).Cells(5).Style.BackColor = Color.Gray
                End If
            Next
        End With
        TextBox21.Tag = TextBox21.Text
    End Sub
    Private Sub TextBox21_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TextBox21.Validating
        ' Each block must have at least 2 and at most 10 entries. For example, 25 entries in 3
        ' blocks gives 8 to 9, which passes, while 13 blocks gives 25 \ 13 = 1, which fails.
        ' Because a zero count is refused here, the division in TextBox21_Validated is never by
        ' zero. Mono also validates the box while it is hidden (a tournament-only class), where
        ' Windows never does.
        If Not TextBox21.Visible Then Exit Sub
        If TextBox21.Value = 0 OrElse CLng(TextBox1.Text) \ TextBox21.Value < 2 OrElse Math.Ceiling(CLng(TextBox1.Text) / TextBox21.Value) > 10 Then
            e.Cancel = True
            MsgBox("１ブロックの対戦者数が２以上１０以下になるようにしてください", MsgBoxStyle.Exclamation, "エラー")
            Exit Sub
        End If
        ' Only the LeagueLeague method (index 3) has this extra limit on the number of preliminary
        ' blocks.
        If ListBox1.SelectedIndex = 3 AndAlso TextBox21.Value > 10 Then
            e.Cancel = True
            MsgBox("予選リーグが１０より多いときは決勝リーグはできません", MsgBoxStyle.Exclamation, "エラー")
        End If
    End Sub
    Private Sub TextBox21_Click(sender As Object, e As EventArgs) Handles TextBox21.Click
        TextBox21.SelectAll()
    End Sub

    ''' <summary>
    ''' Takes the class name to preselect; an unknown name is dropped, so the combo box stays on its
    ''' default item.
    ''' </summary>
    Public Sub New(name As String)
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        If SettingCommon.EventClasses.Contains(name) Then
            DefaultName = name
        End If

    End Sub

    ''' <summary>
    ''' Shared by all three tournament-type buttons, so the rank box is editable exactly while Best
    ''' is checked.
    ''' </summary>
    Private Sub RadioButton11_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton11.CheckedChanged, RadioButton12.CheckedChanged, RadioButton13.CheckedChanged
        'ラジオボタンが選択、解除されたときの処理
        TextBox11.ReadOnly = Not RadioButton13.Checked
    End Sub

    ''' <summary>
    ''' Row index -1 is the header and is skipped. Column 0 accepts at most one character. Other
    ''' editable cells must be non-negative numbers, and points in column 3 may not exceed the max
    ''' points in column 4 of the same row, whichever of the two is being edited.
    ''' </summary>
    Private Sub DataGridView1_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        If e.RowIndex < 0 Then Exit Sub
        Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
        If e.ColumnIndex = 0 Then
            If e.FormattedValue.ToString.Length > 1 Then
                e.Cancel = True
                MsgBox("ブロック記号は１文字にしてください", MsgBoxStyle.Exclamation, "エラー")
                Exit Sub
            End If
        ElseIf e.ColumnIndex > 0 Then
            If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ReadOnly Then
                '編集不可のセルは検証なし
            ElseIf Not IsNumeric(e.FormattedValue) Then
                e.Cancel = True
                MsgBox("数値を入力してください", MsgBoxStyle.Exclamation, "エラー")
            ElseIf e.FormattedValue < 0 Then
                e.Cancel = True
                MsgBox("マイナスは入力できません", MsgBoxStyle.Exclamation, "エラー")
            ElseIf (e.ColumnIndex = 3 AndAlso Val(e.FormattedValue) > Val(row.Cells(4).FormattedValue)) OrElse (e.ColumnIndex = 4 AndAlso Val(row.Cells(3).FormattedValue) > Val(e.FormattedValue)) Then
                e.Cancel = True
                MsgBox("ポイントが打切りの点数以下になるよう設定してください", MsgBoxStyle.Exclamation, "エラー")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closing still goes through MatchWay_FormClosing, so the edits are kept in memory but not
    ''' written to the configuration.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Renames every existing row from the new first character and keeps the entry counts as they
    ''' are.
    ''' </summary>
    Private Sub TextBox22_Validated(sender As Object, e As EventArgs) Handles TextBox22.Validated
        With DataGridView1
            For i As Long = 0 To .RowCount - 1
                .Rows(i).Cells(0).Value = Chr(Asc(TextBox22.Text(0)) + i)
            Next
        End With
    End Sub

    ''' <summary>
    ''' The text is upper-cased before the check, so a lower-case letter is accepted as its capital.
    ''' The constants are the character codes of '0', '9', 'A' and 'Z', and only the first character
    ''' is tested. Refusing an empty text also protects the TextBox22.Text(0) reads elsewhere.
    ''' </summary>
    Private Sub TextBox22_Validating(sender As Object, e As CancelEventArgs) Handles TextBox22.Validating
        Const n0 As Integer = 48
        Const n9 As Integer = 57
        Const A As Integer = 65
        Const Z As Integer = 90
        TextBox22.Text = TextBox22.Text.ToUpper
        If TextBox22.Text.Length = 0 Then
            e.Cancel = True
            MsgBox("先頭ブロック名は数字かアルファベットのみ有効です", MsgBoxStyle.Exclamation, "エラー")
            Exit Sub
        End If
        Dim c As Integer = Asc(TextBox22.Text(0))
        If Not ((n0 <= c AndAlso c <= n9) OrElse (A <= c AndAlso c <= Z)) Then
            e.Cancel = True
            MsgBox("先頭ブロック名は数字かアルファベットのみ有効です", MsgBoxStyle.Exclamation, "エラー")
        End If
    End Sub
End Class
