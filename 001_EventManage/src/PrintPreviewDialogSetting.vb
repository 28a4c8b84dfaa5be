''' <summary>欠陥のあるPrintPreviewDialogの書式を一部修正する、
'''   PrintPreviewDialogの継承クラス</summary>
Public Class PrintPreviewDialogSetting
    Inherits PrintPreviewDialog

    ''' <summary>フォントサイズ<para>プレビュー画面上変更時にのみ使用</para></summary>
    Private FontSize As Single
    ''' <summary>フォント<para>変更時フォントをデフォルトに戻す為のもの</para></summary>
    Private OriginalFont As System.Drawing.Font = Nothing

    ''' <summary>コンストラクタがそのまま使えないので作る</summary>
    Public Sub New()
        '印刷ボタン
        Dim ts As ToolStrip = TryCast(Controls.Item(1), ToolStrip)
        ' Controls.Item(1) is expected to be the preview's ToolStrip, whose first item is the
        ' built-in print button. That button is swapped for one with the same image that goes
        ' through print_start, so a PrintDialog appears before printing.
        If ts IsNot Nothing Then
            Dim PrintSetting As New ToolStripButton("印刷", ts.Items.Item(0).Image,
                                                    AddressOf print_start) With {
                    .DisplayStyle = ToolStripItemDisplayStyle.Image,
                    .ImageTransparentColor = Drawing.Color.Magenta,
                    .ToolTipText = "設定画面表示後印刷",
                    .Size = New System.Drawing.Size(23, 22)
                }
            ts.Items.RemoveAt(0)
            ts.Items.Insert(0, PrintSetting)
        Else
            ' Mono's preview has a ToolBar there, whose first (print) button prints nothing: it
            ' prints through print_start too.
            Dim tb As ToolBar = Controls.OfType(Of ToolBar)().First()
            tb.Buttons(0).ToolTipText = "設定画面表示後印刷"
            ' The lambda filters clicks so that only the first button's clicks reach print_start.
            AddHandler tb.ButtonClick, Sub(s, e) If e.Button Is tb.Buttons(0) Then print_start(s, e)
        End If

        '印刷用紙に収まりきらない場合はプリンタの設定で調節してくださいのメッセージ
        Dim sb As New StatusBar() With {
                .SizingGrip = True,
                .Text = "印刷用紙に収まりきらない場合はプリンタの設定で調節してください"
            }
        ' The status bar shows the fit-to-paper hint for as long as the preview is open.
        Me.Controls.Add(sb)
    End Sub

    ''' <summary>表示時にフォントサイズ選択を追加する</summary>
    Public Sub Active() Handles Me.Shown
        'PrintPreviewDialogはフォームなのでShownイベントもある
        If Document.GetType.Name = "CountPrintDocument" AndAlso CType(Document, CountPrintDocument).DrawFont IsNot Nothing AndAlso TypeOf Controls.Item(1) Is ToolStrip Then
            'ToolStripSeparatorで区切ってフォントサイズ選択を追加
            Dim ts As ToolStrip = CType(Controls.Item(1), ToolStrip)
            ' The document's font when first shown is kept as the base. Every size picked creates
            ' a new font from its family and style, and FormClose compares against it to decide
            ' what to dispose.
            OriginalFont = CType(Document, CountPrintDocument).DrawFont
            ts.Items.Add(New ToolStripSeparator)
            ts.Items.Add(New ToolStripLabel("フォントサイズ"))
            Dim tscb As New ToolStripComboBox() With {
                .DropDownStyle = ComboBoxStyle.DropDownList,
                .Size = New Size(20, 15)
            }
            ' The handler is attached before SelectedIndex is set below. So when the size is
            ' found, the initial selection already runs Combobox_Changed and replaces DrawFont
            ' with a new font of the same size.
            AddHandler tscb.SelectedIndexChanged, AddressOf Combobox_Changed
            '7～15の間のフォントサイズ
            For i As Integer = 7 To 15
                tscb.Items.Add(i)
            Next
            ' FindStringExact matches the size's text against the items 7 to 15. For example, size
            ' 9 gives "9" and index 2, while 10.5 or 16 finds nothing, giving -1 and no selection.
            tscb.SelectedIndex = tscb.FindStringExact(OriginalFont.Size.ToString)
            ts.Items.Add(tscb)
        End If
    End Sub

    Private Sub FormClose(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '変更後に作成したフォントを解放する
        If OriginalFont IsNot Nothing AndAlso OriginalFont IsNot CType(Document, CountPrintDocument).DrawFont Then
            ' Only a font made by the picker is disposed; a DrawFont that is OriginalFont itself
            ' belongs to the caller.
            CType(Document, CountPrintDocument).DrawFont.Dispose()
        End If
        ' The document is disposed when the dialog closes, so it cannot be reused for another
        ' preview or print.
        Me.Document.Dispose()
    End Sub

    ''' <summary>印刷設定起動</summary>
    Private Sub print_start(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The page range runs from 1 to the document's PrintedPage value, with all pages selected
        ' by default; AllowSomePages lets the user narrow it.
        Dim pdlg As New PrintDialog
        pdlg.Document = Me.Document
        pdlg.AllowSomePages = True
        pdlg.PrinterSettings.MinimumPage = 1
        pdlg.PrinterSettings.MaximumPage = CType(CType(Document, CountPrintDocument).PrintedPage, Integer)
        pdlg.PrinterSettings.FromPage = pdlg.PrinterSettings.MinimumPage
        pdlg.PrinterSettings.ToPage = pdlg.PrinterSettings.MaximumPage
        pdlg.UseEXDialog = True
        '印刷設定OKなら
        If pdlg.ShowDialog(Me) = DialogResult.OK Then
            ' Mono's preview leaves its own controller on the document: printing would go back to
            ' the preview.
            If pdlg.Document.PrintController IsNot Nothing AndAlso pdlg.Document.PrintController.IsPreview Then pdlg.Document.PrintController = New Printing.StandardPrintController
            ' After printing, the preview closes, which runs FormClose and disposes the document.
            ' On Cancel the preview stays open.
            pdlg.Document.Print()
            Me.Close()
        End If
        pdlg.Dispose()
    End Sub

    ''' <summary>フォントサイズ変更時</summary>
    Private Sub Combobox_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The items are boxed Integers, converted here to Single for the Font constructor.
        FontSize = CType(CType(sender, ToolStripComboBox).SelectedItem, Single)
        ' OriginalFont is never disposed here; only a font made by an earlier pick is.
        If OriginalFont IsNot CType(Document, CountPrintDocument).DrawFont Then
            '前回作成したフォントを解放する
            CType(Document, CountPrintDocument).DrawFont.Dispose()
        End If
        CType(Document, CountPrintDocument).DrawFont = New Font(OriginalFont.FontFamily, FontSize, OriginalFont.Style)
        ' This re-renders the preview pages with the new DrawFont.
        Me.PrintPreviewControl.InvalidatePreview()
    End Sub
End Class
