''' <summary>
''' Edits the entrants of the individual classes (singles and doubles). One row is one entrant: name,
''' reading and team of the first person, and for doubles of the partner. The trailing row adds.
''' </summary>
Public Class MemberEdit
    Friend blInz As Boolean = False
    Dim ExchangeMsg As MovableMessage = Nothing
    Dim ExchangeRow As Integer = -1
    Const ADD_TIP As String = "クリックもしくはTabボタンでカーソルをあわせてSpaceボタンで追加"

    Public Sub New()

        ' The InitializeComponent() call is required for Windows Forms designer support.
        Me.InitializeComponent()
        ' blInz stays True until Load finishes binding, which suppresses the config write during
        ' that first selection. Without individual classes it stays False and Main returns 1.
        If MemberEditMain.EventClasses.Values(True, 2).Length > 0 Then blInz = True

    End Sub

    Private Sub MemberEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        'ファイルへの書き込み
        MemberEditMain.Entrants.WriteConfig()
        MemberEditMain.EventClasses.WriteConfig()
    End Sub

    Private Sub MemberEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        Common.SetControlFont(Me, Nothing)
        DataGridView1.Font = New Font(Common.NormalFont.OriginalFontName, Common.NormalFont.Size + 1, FontStyle.Regular)
        ComboBox1.Font = DataGridView1.Font
        ' Positions follow the labels because the font was just changed.
        Label1.Left = ComboBox1.Right + 5
        Label2.Left = Label1.Left
        Label2.Top = Label1.Bottom + 4
        btnExchange.Top = Math.Max(ComboBox1.Bottom, Label2.Bottom) + 4
        DataGridView1.Top = btnExchange.Bottom + 2
        ComboBox1.DisplayMember = "EventName"
        ComboBox1.DataSource = MemberEditMain.EventClasses.Values(True, 2)
        blInz = False
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim Evt As EventClass = DirectCast(ComboBox1.SelectedItem, EventClass)
        If ExchangeMsg IsNot Nothing Then btnExchange_Click(Nothing, Nothing)
        ' True when pairings exist for the class. Entrants can then only be swapped, not added or
        ' deleted.
        btnExchange.Tag = MemberEditMain.GamePair.CheckConfig(Evt.key)
        btnExchange.Enabled = btnExchange.Tag
        Column7.Visible = Not btnExchange.Tag
        ' Doubles show the partner's columns.
        For ic As Integer = 3 To 5
            DataGridView1.Columns(ic).Visible = (Evt.type = 2)
        Next
        FillRows()
        If Not blInz Then
            MemberEditMain.Entrants.WriteConfig()
            MemberEditMain.EventClasses.WriteConfig()
        End If
    End Sub

    Private Sub FillRows()
        Dim Evt As EventClass = DirectCast(ComboBox1.SelectedItem, EventClass)
        Dim rwCnt As Integer
        DataGridView1.Rows.Clear()
        For Each entry_no As Long In Evt.Member
            Dim en As Entrant = MemberEditMain.Entrants(entry_no)
            ' The row Tag holds the entrant number.
            rwCnt = DataGridView1.Rows.Add(en(1)(0), en(1)(1), en(1)(2), en(2)(0), en(2)(1), en(2)(2), "削除")
            DataGridView1.Rows(rwCnt).Tag = en.no
        Next
        If Not btnExchange.Tag Then
            rwCnt = DataGridView1.Rows.Add("", "", "", "", "", "", "追加")
            DataGridView1.Rows(rwCnt).Cells(6).ToolTipText = ADD_TIP
        End If
        rwCnt = 0
        For Each col As DataGridViewColumn In DataGridView1.Columns
            If col.Visible Then rwCnt += col.Width
        Next
        rwCnt += DataGridView1.Margin.Size.Width + SystemInformation.VerticalScrollBarWidth + 5
        Me.Width = Math.Max(DataGridView1.Left + 10 + rwCnt, Label2.Right + 10) + (Me.Width - Me.ClientSize.Width)
    End Sub

    Private Sub DataGridView1_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        If e.FormattedValue.ToString.Contains(")") OrElse e.FormattedValue.ToString.Contains("(") Then
            MsgBox("「(」と「)」は使用できません", MsgBoxStyle.Exclamation, "入力エラー")
            e.Cancel = True
            Exit Sub
        End If
        ' A change of a stored entrant is checked by the rules that an added one passes.
        Dim rw As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
        If Not IsNumeric(rw.Tag) OrElse e.ColumnIndex > 5 OrElse e.FormattedValue.ToString = Convert.ToString(rw.Cells(e.ColumnIndex).Value) Then Exit Sub
        Dim cells(5) As String
        For ic As Integer = 0 To 5
            cells(ic) = Convert.ToString(IIf(ic = e.ColumnIndex, e.FormattedValue, rw.Cells(ic).Value))
        Next
        If RowEntrant(cells) Is Nothing Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' The entrant that a row's six cells make, or Nothing when a name of the class's persons is
    ''' empty or the class already holds the same entrant (the reason is shown).
    ''' </summary>
    Private Function RowEntrant(ByVal cells() As String) As Entrant
        Dim Evt As EventClass = DirectCast(ComboBox1.SelectedItem, EventClass)
        ' Singles take one person, doubles two, each with a name.
        Dim EnTry As New Entrant(0)
        For pos As Integer = 0 To CInt(IIf(Evt.type = 2, 1, 0))
            If cells(pos * 3) = "" Then
                MsgBox("名前を入力して下さい", MsgBoxStyle.Exclamation, "エラー")
                Return Nothing
            End If
            EnTry.Add(cells(pos * 3), cells(pos * 3 + 1), cells(pos * 3 + 2))
        Next
        If Not Evt.CheckMember(MemberEditMain.Entrants, EnTry) Then
            MsgBox("すでに登録されています", MsgBoxStyle.Exclamation, "エラー")
            Return Nothing
        End If
        Return EnTry
    End Function

    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        '列ヘッダークリック
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
        Dim rw As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
        ' The add row and the button column hold no entrant data.
        If Not IsNumeric(rw.Tag) OrElse e.ColumnIndex > 5 Then Exit Sub
        Dim EnTry As Entrant = MemberEditMain.Entrants(rw.Tag)
        ' Columns 0-2 are position 1, columns 3-5 the doubles partner at position 2.
        Dim pos As Integer = e.ColumnIndex \ 3 + 1
        Dim val As String = Convert.ToString(rw.Cells(e.ColumnIndex).Value)
        If Not EnTry.Values.ContainsKey(pos) Then EnTry.Add("", "", "", pos)
        Select Case e.ColumnIndex Mod 3
            Case 0
                EnTry.Change(pos, val, Nothing, Nothing)
            Case 1
                EnTry.Change(pos, Nothing, val, Nothing)
            Case 2
                EnTry.Change(pos, Nothing, Nothing, val)
        End Select
    End Sub

    ''' <summary>
    ''' The button of a stored row deletes that entrant; the button of the add row adds what is typed
    ''' in it as a new entrant of the class.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        '列ヘッダークリック
        If e.RowIndex < 0 OrElse e.ColumnIndex <> Column7.Index OrElse btnExchange.Tag Then Exit Sub
        Dim Evt As EventClass = DirectCast(ComboBox1.SelectedItem, EventClass)
        Dim rc As DataGridViewRowCollection = DataGridView1.Rows
        If IsNumeric(rc(e.RowIndex).Tag) Then
            Evt.RemoveMember(CLng(rc(e.RowIndex).Tag))
            MemberEditMain.Entrants.Delete(CLng(rc(e.RowIndex).Tag))
            rc.RemoveAt(e.RowIndex)
            Exit Sub
        End If
        Dim cells(5) As String
        For ic As Integer = 0 To 5
            cells(ic) = Convert.ToString(rc(e.RowIndex).Cells(ic).Value)
            If cells(ic).Contains(")") OrElse cells(ic).Contains("(") Then
                MsgBox("「(」と「)」は使用できません", MsgBoxStyle.Exclamation, "エラー")
                Exit Sub
            End If
        Next
        Dim EnTry As Entrant = RowEntrant(cells)
        If EnTry Is Nothing Then Exit Sub
        ' The new number turns the add row into a stored row, and a new add row follows.
        rc(e.RowIndex).Tag = MemberEditMain.Entrants.Add(EnTry)
        Evt.AddMember(CLng(rc(e.RowIndex).Tag))
        rc(e.RowIndex).Cells(e.ColumnIndex).Value = "削除"
        Dim tmp As Integer = rc.Add("", "", "", "", "", "", "追加")
        rc(tmp).Cells(6).ToolTipText = ADD_TIP
    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
        If ExchangeMsg IsNot Nothing Then
            ' Swap mode: the first click picks an entrant, a click on another one swaps the two.
            If ExchangeRow = -1 OrElse ExchangeRow = e.RowIndex Then
                ExchangeRow = e.RowIndex
                Exit Sub
            End If
            Dim rc As DataGridViewRowCollection = DataGridView1.Rows
            If MsgBox(RowNames(ExchangeRow) & " と " & RowNames(e.RowIndex) & " を入れ替えますか？",
                        MsgBoxStyle.YesNo, "確認") = vbYes Then
                MemberEditMain.Entrants.Exchange(CLng(rc(ExchangeRow).Tag), CLng(rc(e.RowIndex).Tag))
                FillRows()
                rc(e.RowIndex).Selected = True
            End If
            ExchangeRow = -1
            Exit Sub
        End If
        If Me.DataGridView1.Columns(e.ColumnIndex).CellType.Name = "DataGridViewButtonCell" Then
            Exit Sub
        End If
        ' Opens the editor on a single click. Button cells are left to CellContentClick.
        DataGridView1.BeginEdit(False)
    End Sub

    Private Function RowNames(ByVal rw As Integer) As String
        Dim rc As DataGridViewRowCollection = DataGridView1.Rows
        Return CStr(rc(rw).Cells(0).Value & IIf(Column4.Visible, "・" & rc(rw).Cells(3).Value, ""))
    End Function

    Private Sub btnExchange_Click(sender As Object, e As EventArgs) Handles btnExchange.Click
        'Trueは入替
        If ExchangeMsg IsNot Nothing Then
            btnExchange.Text = "入替"
            ExchangeMsg.Close()
            ExchangeMsg = Nothing
            DataGridView1.ReadOnly = False
        Else
            btnExchange.Text = "終了"
            DataGridView1.ReadOnly = True
            Dim p As Point = Me.PointToScreen(New Point(btnExchange.Right, btnExchange.Top))
            ExchangeMsg = New MovableMessage("位置を入れ替える２参加者を順にクリックしてください", p)
            ExchangeMsg.Show(Me)
        End If
        ExchangeRow = -1
    End Sub

    Private WithEvents clsTextBoxFuri As IMEComp.Furigana
    Private Sub DataGridView1_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) _
        Handles DataGridView1.EditingControlShowing
        ' Readings are captured only while editing a name column, which is found by header text.
        If TypeOf e.Control Is DataGridViewTextBoxEditingControl AndAlso DataGridView1.CurrentCell.OwningColumn.HeaderText = "名前" Then
            Dim tb As TextBox = CType(e.Control, TextBox)
            clsTextBoxFuri = New IMEComp.Furigana(tb)
            tb.ImeMode = Windows.Forms.ImeMode.Hiragana
        End If
    End Sub
    Private Sub clsFurigana_Converted(sender As Object, e As IMEComp.ConvertedEventArgs) Handles clsTextBoxFuri.Converted
        ' The reading is appended to the next column (かな), not replacing it.
        DataGridView1.CurrentRow.Cells(DataGridView1.CurrentCell.OwningColumn.Index + 1).Value &= e.FuriganaString
    End Sub
    Private Sub DataGridView1_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValidated
        ' A new Furigana is attached at each name edit.
        If Not clsTextBoxFuri Is Nothing Then clsTextBoxFuri = Nothing
    End Sub
End Class
