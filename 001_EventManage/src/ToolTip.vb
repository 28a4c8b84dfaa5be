''' <summary>
''' A ToolTip that always draws itself, splitting its text at CRLF followed by Tab into separate
''' lines drawn with NormalFont. Popup measures the whole text and pads it by 2 px in width and 5 px
''' in height per line. Draw paints the background and border, then the lines top to bottom from
''' (1,1) with a 5 px gap. OwnerDraw is shadowed and marked obsolete-as-error, so callers using this
''' type cannot switch it off. DisableTimer exposes the base StopTimer.
''' </summary>
Public Class ToolTip
    Inherits System.Windows.Forms.ToolTip

    ''' <summary>改行幅</summary>
    Private Const div As Integer = 5

    <Obsolete("使用不可", True), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Public Overloads Property OwnerDraw As Boolean
        Get
            Return _OwnerDraw
        End Get
        Set(value As Boolean)
            _OwnerDraw = value
        End Set
    End Property
    Private _OwnerDraw As Boolean

    ''' <summary>表示タイマーを停止する</summary>
    Public Overloads Sub DisableTimer()
        StopTimer()
    End Sub

    Public Sub New(ByVal cont As System.ComponentModel.IContainer)
        MyBase.New(cont)
        'カスタム描画にする
        MyBase.OwnerDraw = True
    End Sub
    Public Sub New()
        'カスタム描画にする
        MyBase.OwnerDraw = True
    End Sub

    ''' <summary>
    ''' ToolTipのDrawイベントハンドラ
    ''' </summary>
    Private Sub ToolTip_Draw(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawToolTipEventArgs) Handles Me.Draw
        '枠や背景を描画する
        e.DrawBackground()
        e.DrawBorder()
        'テキストの描画
        'ToolTips作るとき改行できない半角タブを使用
        Dim loc As New PointF(1, 1)
        ' A plain CRLF without the Tab stays inside a segment and is broken by DrawString itself.
        Dim ary() As String = e.ToolTipText.Split(New String() {vbCrLf & vbTab}, StringSplitOptions.None)
        For i As Integer = 0 To ary.Length - 1
            e.Graphics.DrawString(ary(i), NormalFont, System.Drawing.SystemBrushes.ActiveCaptionText, loc)
            loc.Y += e.Graphics.MeasureString(ary(i), NormalFont).Height + div
        Next
    End Sub

    ''' <summary>ToolTip表示時</summary>
    Private Sub ToolTip_Popup(ByVal sender As Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles Me.Popup
        'ToolTipで表示されるテキストを取得
        Dim text As String = GetToolTip(e.AssociatedControl)
        'テキストが描画されるときのサイズを計測する
        Dim g As System.Drawing.Graphics = e.AssociatedControl.CreateGraphics()
        Dim textSize As SizeF = g.MeasureString(text, NormalFont)
        g.Dispose()
        'Decide the size of the tooltip.
        Dim div As Integer = text.Split(New String() {vbCrLf & vbTab}, StringSplitOptions.None).Length
        ' For example, three segments add 15 px to the measured height and 2 px to the width.
        e.ToolTipSize = SizeF.Add(textSize, New SizeF(2, div * 5)).ToSize
    End Sub
End Class
