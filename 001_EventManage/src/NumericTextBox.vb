''' <summary>数字のみ入力可能なTextBox</summary>
Public Class NumericTextBox
    Inherits TextBox

#Region "変数"
    ''' <summary>コントロールへの貼り付けを表すWindowsメッセージ</summary>
    Private WM_PASTE As Integer = &H302
    ''' <summary>マイナスの入力を許可するかどうか</summary>
    Private blMinus As Boolean = False

    ''' <summary>最大値</summary>
    Private max As Integer
    ''' <summary>最小値</summary>
    Private min As Integer
#End Region

#Region "アクセサ"
    ''' <summary>
    ''' When True, OnKeyDown lets the minus keys through.
    ''' </summary>
    Public Property MinusInput() As Boolean
        Get
            Return blMinus
        End Get
        Set(ByVal value As Boolean)
            blMinus = value
        End Set
    End Property
    ''' <summary>
    ''' Text that IsNumeric accepts is converted as is. Otherwise minus signs are stripped and the
    ''' rest is tried again. Anything else, including empty text, reads as 0. Validating checks this
    ''' value against Maximum and Minimum.
    ''' </summary>
    Public ReadOnly Property Value() As Integer
        Get
            If IsNumeric(Me.Text) Then
                Value = CType(Me.Text, Integer)
            ElseIf IsNumeric(Me.Text.Replace("-", "")) Then
                'マイナスのみだとエラーになるので
                Value = CType(Me.Text.Replace("-", ""), Integer)
            Else
                Value = 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' The default of 999999 is the largest number the 6-character MaxLength set in New allows.
    ''' </summary>
    Public Property Maximum() As Integer
        Get
            Return max
        End Get
        Set(ByVal value As Integer)
            max = value
        End Set
    End Property

    Public Property Minimum() As Integer
        Get
            Return min
        End Get
        Set(ByVal value As Integer)
            min = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Sub New()
        '初期値設定
        MyBase.MaxLength = 6
        '日本語入力にならないようにする
        MyBase.ImeMode = System.Windows.Forms.ImeMode.Disable
        ' Both limits are checked on Validating. With min 0 and MinusInput False by default, input
        ' stays non-negative.
        max = 999999
        min = 0
    End Sub

    ''' <summary>
    ''' キーが押されたときに発生する
    ''' </summary>
    Protected Overrides Sub OnKeyDown(
            ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Base handlers run first, then suppression is decided. A key is blocked only when all
        ' three conditions hold: it is not an unshifted top-row digit, not a numpad digit, and not
        ' one of the listed editing keys. For example, Shift+1 is blocked, while NumPad5 and
        ' Backspace pass.
        MyBase.OnKeyDown(e)

        '押されたキーが0～9でない時は、イベントをキャンセルする
        'ただしBackSpaceキー等の編集キーの時はイベントキャンセルしない
        If (e.KeyCode < Keys.D0 OrElse Keys.D9 < e.KeyCode OrElse e.Shift) AndAlso
           (e.KeyValue < Keys.NumPad0 Or e.KeyValue > Keys.NumPad9) AndAlso
           Not New Integer() {Keys.Back,
            Keys.Delete, Keys.Home, Keys.End,
            Keys.Enter, Keys.Escape,
            Keys.Left, Keys.Right}.Contains(e.KeyCode) Then
            ' The numpad Subtract key and the main-keyboard minus are exempt only when MinusInput
            ' is True. SuppressKeyPress stops the character from reaching the text.
            If Not (blMinus AndAlso (e.KeyValue = Keys.Subtract OrElse e.KeyValue = Keys.OemMinus)) Then
                e.SuppressKeyPress = True
            End If
        End If
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        'クリップボードから貼り付けの時
        If m.Msg = WM_PASTE Then
            'クリップボードにあるデータがテキストか調べ、
            'テキストが数字以外を含む時は貼り付けない
            Dim iData As System.Windows.Forms.IDataObject =
                Clipboard.GetDataObject()
            ' Returning without calling the base WndProc drops the paste. Clipboard text must be
            ' one or more digits only, and a clipboard with no text format falls through to the
            ' base handler.
            If Not (iData Is Nothing) _
                AndAlso iData.GetDataPresent(DataFormats.Text) Then
                If Not System.Text.RegularExpressions.Regex.IsMatch(
                    CType(iData.GetData(DataFormats.Text), String),
                    "^[0-9]+$") Then
                    Exit Sub
                End If
            End If
        End If

        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Cancelling Validating keeps focus in the box until Value is within Minimum..Maximum, and
    ''' each violation shows a message box.
    ''' </summary>
    Private Sub NumericTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        If Value > max Then
            e.Cancel = True
            MsgBox("最大値(" & max & ")を超えています", vbExclamation, "エラー")
        ElseIf Value < min Then
            e.Cancel = True
            MsgBox("最小値(" & min & ")より小さいです", vbExclamation, "エラー")
        End If
    End Sub
End Class
