''' <summary>
''' Lets the user set the order in which event rows are printed, with a split count and a page-break
''' flag for each row, and pick page margins before printing or PDF output. Rows are reordered by
''' dragging inside lstOrder: a left press records the row, moving onto another row starts a move
''' drag, and the drop reinserts the row at the row under the cursor. SetRows fills the grid from a
''' row dictionary and the saved PrintOrder.cfg, and WriteConfig writes the grid back whenever the
''' form closes. The caller reads the chosen margins through PageSettings.
''' </summary>
Public Class PrintOrder

    Private settings As System.Drawing.Printing.PageSettings

    Private dicPrintOrder As Dictionary(Of String, DataGridViewRow)
    ''' <summary>
    ''' Row where a left press began, or -1 when no drag is pending; MouseMove starts a drag only
    ''' while this is set.
    ''' </summary>
    Private DragRowIndex As Integer = -1

    Private Sub lstOrder_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstOrder.DragDrop

        e.Effect = DragDropEffects.None
        If e.Data.GetDataPresent(GetType(DataGridViewRow)) = False Then Exit Sub

        Dim dgvRow As DataGridViewRow = CType(e.Data.GetData(GetType(DataGridViewRow)), DataGridViewRow)
        With lstOrder ' DataGridView
            Dim pt As Point = .PointToClient(New Point(e.X, e.Y))
            Dim ht As DataGridView.HitTestInfo = .HitTest(pt.X, pt.Y)
            ' A drop on a header or on empty space gives a negative RowIndex and leaves the order
            ' unchanged.
            If ht.RowIndex >= 0 Then
                ' The target index is taken before removal, so rows A,B,C,D with B dropped on D
                ' (index 3) become A,C,D,B, while D dropped on B (index 1) gives A,D,B,C.
                .Rows.Remove(dgvRow)
                .Rows.Insert(ht.RowIndex, dgvRow)
                .CurrentCell = dgvRow.Cells(0)
            End If
        End With

    End Sub

    Private Sub lstOrder_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstOrder.DragEnter
        If e.Data.GetDataPresent(GetType(DataGridViewRow)) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub lstOrder_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles lstOrder.CellMouseDown
        ' A selection is required because MouseMove drags SelectedRows(0), not the row under the
        ' pointer.
        If e.Button = MouseButtons.Left AndAlso lstOrder.SelectedRows.Count > 0 Then
            DragRowIndex = e.RowIndex
        End If
    End Sub

    Private Sub lstOrder_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles lstOrder.CellMouseMove
        If DragRowIndex < 0 Then Exit Sub

        ' With the button still held, reaching a different row starts the drag; reaching it after
        ' release cancels the pending drag instead.
        If e.Button = MouseButtons.Left AndAlso DragRowIndex <> e.RowIndex Then
            lstOrder.DoDragDrop(lstOrder.SelectedRows(0), DragDropEffects.Move)
        ElseIf DragRowIndex <> e.RowIndex Then
            DragRowIndex = -1
        End If
    End Sub

    Private Sub lstOrder_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstOrder.LostFocus
        If DragRowIndex >= 0 Then
            DragRowIndex = -1
        End If
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        '種目ごとの分割数を調整
        For Each Row As DataGridViewRow In lstOrder.Rows
            ' Split value 1, 2 or 3 maps to 2, 4 or 8 parts, and the event needs more games than
            ' parts: value 2 with GameCount 4 gives 4 <= 4 and is rejected.
            If IsNumeric(Row.Cells(1).Value) AndAlso Row.Cells(1).Value > 0 Then
                Dim kind As Integer = IIf(Row.Cells(1).Value = 1, 2, IIf(Row.Cells(1).Value = 2, 4, 8))
                If EventClassResult.EventClassResult.EventClasses(Row.Cells(0).Tag).GameCount <= kind Then
                    lstOrder.CurrentCell = Row.Cells(1)
                    MsgBox("分割できません", MsgBoxStyle.Exclamation, "エラー")
                    Exit Sub
                End If
            End If
        Next

        If cbFontSize.Checked Then
            ' The shared print font is replaced for every later print, not only for this dialog.
            PrintNormalFont.Dispose()
            PrintNormalFont = ResultMain.PrintBiggerFont
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Sub New(ByVal PrintType As Integer)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        SetControlFont(Me, ResultMain.OriginNormalFont)
        Column2.ValueMember = "Key"
        Column2.DisplayMember = "Value"
        Column2.Items.Add(New KeyValuePair(Of Integer, String)(0, "分割なし"))
        Column2.Items.Add(New KeyValuePair(Of Integer, String)(1, "２分割"))
        Column2.Items.Add(New KeyValuePair(Of Integer, String)(2, "４分割"))
        Column2.Items.Add(New KeyValuePair(Of Integer, String)(3, "８分割"))
        lstOrder.Rows.Add()

        Me.AutoSize = False

        ' Even PrintType values pre-check cbResult, and 5 or 6 also pre-check PDF output.
        If PrintType Mod 2 = 0 Then ' 種目の結果も印刷
            cbResult.Checked = True
        End If

        If PrintType = 5 OrElse PrintType = 6 Then
            cbPDF.Checked = True  ' PDF出力
        End If

        'ページ設定での余白をconfigから読み込む
        settings = New System.Drawing.Printing.PageSettings
        settings.Margins = setting.PrintMargin

    End Sub

    Private Sub PrintOrder_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        WriteConfig()
    End Sub

    ''' <summary>
    ''' 保存しておいた順序にセットする
    ''' </summary>
    ''' <param name="dic">別種目リスト。初回NULL　戻る時は設定済みの値を渡す</param>
    ''' <remarks></remarks>
    Public Sub SetRows(ByVal dic As Dictionary(Of String, DataGridViewRow))
        lstOrder.Rows.Clear()

        If dic IsNot Nothing Then
            Dim PrintOrderCfg As IO.StreamReader = Nothing
            ' The full set of rows is kept here so that Reset can rebuild the list after entries
            ' are removed from dic below.
            dicPrintOrder = New Dictionary(Of String, DataGridViewRow)(dic)

            Try
                PrintOrderCfg = New IO.StreamReader(EventDir & "\PrintOrder.cfg", ste)
                While Not PrintOrderCfg.EndOfStream
                    Dim row As String() = PrintOrderCfg.ReadLine.Split(CChar(","))

                    ' Lines that are comments, that name keys not in dic, or that lack exactly
                    ' three fields are skipped.
                    If Common.CheckCommentLine(row) OrElse dic.ContainsKey(row(0)) = False OrElse row.Count <> 3 Then Continue While

                    '競技区分の場合、分割数を復元
                    If dic.Item(row(0)).Cells(1).Tag = 1 AndAlso IsNumeric(row(1)) Then ' 別種目
                        dic.Item(row(0)).Cells(1).Value = CInt(row(1))
                    End If
                    ' An empty field, "0" or "false" in any case clears the page break, and any
                    ' other text sets it.
                    dic.Item(row(0)).Cells(2).Value = IIf(row(2) = "" Or row(2) = "0" Or row(2).ToLower = "false", False, True) ' 改ページ

                    lstOrder.Rows.Add(dic.Item(row(0)))
                    ' The row leaves the caller's dictionary, so a repeated key in the file is
                    ' skipped and the row is not added again by the loop below.
                    dic.Remove(row(0))
                End While
            Catch ex As Exception
            End Try
            If PrintOrderCfg IsNot Nothing Then PrintOrderCfg.Close()

        Else ' 初回NULL　戻る
            ' On reset the saved copy is used with no file order, so rows come in the dictionary's
            ' enumeration order.
            dic = dicPrintOrder
        End If

        ' Rows not placed from the file go at the end with no split and no page break.
        For Each Row As DataGridViewRow In dic.Values
            '競技区分の場合初期化
            If Row.Cells(1).Tag = 1 Then ' 別種目
                Row.Cells(1).Value = 0
            End If
            Row.Cells(2).Value = False ' 改ページ

            lstOrder.Rows.Add(Row)
        Next


    End Sub

    ''' <summary>現在の印刷順序をファイルへ保存</summary>
    Public Sub WriteConfig()
        Dim fileName As String = "PrintOrder.cfg"
        Dim PrintOrderCfg As IO.StreamWriter = Nothing

        Try
            PrintOrderCfg = New IO.StreamWriter(EventDir & "\" & fileName, False, ste)
            With lstOrder
                For Row As Integer = 0 To .Rows.Count - 1
                    Dim str As String = IIf(.Rows(Row).Cells(1).GetType.Name = "DataGridViewTextBoxCell", 0, .Rows(Row).Cells(1).Value)
                    ' Each line is the two row tags joined by "/", the split value (0 for text
                    ' cells) and the page-break value, such as "5/1,2,True", the format SetRows
                    ' reads back.
                    PrintOrderCfg.WriteLine(.Rows(Row).Cells(0).Tag & "/" & .Rows(Row).Cells(1).Tag & "," & str & "," & .Rows(Row).Cells(2).Value)
                Next
            End With
        Catch ex As Exception
            Common.Log("Write: " & ex.Message, fileName, True, ex)
        End Try
        If PrintOrderCfg IsNot Nothing Then PrintOrderCfg.Close()

    End Sub

    Private Sub PrintOrder_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim width As Integer = 0
        For Each col As DataGridViewColumn In lstOrder.Columns
            width += col.Width
        Next
        '目一杯まで使わない場合はListBoxの幅で調整
        width += lstOrder.Width - lstOrder.ClientSize.Width + (0) + 5 + SystemInformation.VerticalScrollBarWidth
        lstOrder.Width = width

        cbResult.Top = lstOrder.Bottom + 10
        cbPage.Top = cbResult.Bottom + 7
        cbFontSize.Top = cbPage.Bottom + 7

        Dim tmpWidth As Integer
        ' The form takes the wider of the label-and-reset-button row and the grid plus margins.
        If Label1.Left + Label1.Width + btnReset.Width + Me.Width - Me.ClientSize.Width > lstOrder.Width + lstOrder.Left * 2 Then
            tmpWidth = Label1.Width + Label1.Left + btnReset.Width + Me.Width - Me.ClientSize.Width + 5
        Else
            tmpWidth = lstOrder.Width + lstOrder.Left * 3
        End If
        Me.Width = tmpWidth
        Me.Height = Me.Height - Me.ClientSize.Height + cbFontSize.Bottom + 7

        btnPrint.Left = cbPage.Right
        btnPDF.Left = btnPrint.Right + (20)
        btnCancel.Left = btnPrint.Right + (20)
        btnPrint.Top = lstOrder.Bottom + 3
        btnPDF.Top = btnPrint.Top

        ' Anchors are added only after sizing, so the form's own Width and Height changes above do
        ' not move or stretch these controls.
        lstOrder.Anchor = lstOrder.Anchor Or AnchorStyles.Bottom Or AnchorStyles.Right
        cbResult.Anchor = cbResult.Anchor Or AnchorStyles.Bottom
        btnPrint.Anchor = btnPrint.Anchor Or AnchorStyles.Bottom
        btnPDF.Anchor = btnPDF.Anchor Or AnchorStyles.Bottom

        cbPage.Anchor = cbPage.Anchor Or AnchorStyles.Bottom
        cbFontSize.Anchor = cbFontSize.Anchor Or AnchorStyles.Bottom
        btnPage.Left = btnPrint.Left
        btnPage.Top = cbFontSize.Bottom - btnPage.Height
        btnPage.Anchor = btnPage.Anchor Or AnchorStyles.Bottom
        btnCancel.Top = btnPage.Top
        btnCancel.Anchor = btnCancel.Anchor Or AnchorStyles.Bottom
    End Sub
    Private Sub btnPage_Click(sender As System.Object, e As System.EventArgs) Handles btnPage.Click
        Dim dlg As New PageSetupDialog

        ' Margins are shown in millimetres.
        dlg.EnableMetric = True  ' ミリで設定する

        dlg.PageSettings = settings
        If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then Return

        settings = dlg.PageSettings
        dlg = Nothing

    End Sub

    Friend ReadOnly Property PageSettings() As System.Drawing.Printing.PageSettings
        Get
            Return settings
        End Get
    End Property

    Private Sub btnPDF_Click(sender As System.Object, e As System.EventArgs) Handles btnPDF.Click
        cbPDF.Checked = True
        ' cbPDF is set first so the same validation and close path reports PDF output to the
        ' caller.
        btnPrint_Click(sender, e)
    End Sub
    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        ' Nothing makes SetRows ignore the saved file and restore every row with default values.
        SetRows(Nothing)
    End Sub
End Class
