''' <summary>
''' Builds a small prompt form with a label, a text box and OK and Cancel buttons. Their
''' DialogResult values and AcceptButton/CancelButton let ShowDialog return OK or Cancel from Enter
''' and Esc. The constructor sizes everything from the Cancel button and the prompt length, then
''' stacks the controls vertically. The caller reads the typed text from input or GetText after the
''' form closes.
''' </summary>
Public Class NewInputBox
    Inherits Form

    ''' <summary>入力用テキストボックスのアクセス用プロパティ</summary>
    Public input As New TextBox

    ''' <summary>コンストラクタ</summary>
    ''' <param name="prompt">プロンプトメッセージ</param>
    ''' <param name="title">タイトル</param>
    ''' <param name="value">初期値の文字列</param>
    Public Sub New(ByVal prompt As String, ByVal title As String, ByVal value As String)
        Dim message As New Label
        Dim ok As New Button
        Dim cancel As New Button

        message.Text = prompt
        ok.Text = "OK"
        cancel.Text = "Cancel"
        input.Text = value

        message.AutoSize = True
        cancel.AutoSize = True

        '追加
        Me.Controls.AddRange(New Control() {message, input, ok, cancel})
        '親要素
        Me.Text = title
        cancel.DialogResult = DialogResult.Cancel
        ok.DialogResult = DialogResult.OK
        CancelButton = cancel
        AcceptButton = ok
        '固定サイズ
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        CenterToScreen()
        ' The fonts are set before any measuring, so every size below uses the final font.
        SetControlFont(Me, Nothing)
        '一旦調節
        ok.Width = cancel.Width : ok.Height = cancel.Height
        ' The input box is four Cancel widths plus 20 px wide, and the label, buttons row and
        ' client width all follow from it.
        input.Width = cancel.Width * 4 + 20 : input.Height = input.PreferredHeight
        Dim w = message.ClientSize.Width
        message.AutoSize = False : message.Width = input.Width
        ' w is the single-line width of the prompt before wrapping. Integer division by the fixed
        ' width gives the extra lines. For example, 500 px text in a 220 px label gives 500\220+1
        ' = 3 lines, so one font height in the preferred height becomes three.
        Dim lnum = w \ message.ClientSize.Width + 1
        message.Height = message.PreferredHeight - message.Font.Height + message.Font.Height * lnum
        '各コントロールの配置
        message.Location = New Point(5, 5) : input.Location = New Point(5, message.Bottom + 5)
        ok.Location = New Point(10, input.Bottom + 5)
        cancel.Location = New Point(ok.Right + 10, input.Bottom + 5)
        '全体サイズ調整
        ClientSize = New Size(input.Width + 10, ok.Bottom + 10)
        'レイアウト再開
        ResumeLayout(False)
        PerformLayout()
    End Sub

    ''' <summary>入力された文字列を返す</summary>
    ''' <remarks>フォームがモーダレスダイアログとして表示されたら呼び出す</remarks>
    Public Function GetText() As String
        Return input.Text
    End Function
End Class
