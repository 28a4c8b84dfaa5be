''' <summary>
''' ToolStripに「Label + ComboBox」を追加するコントロール
''' </summary>
Public Class ToolStripLabelCombo
    Inherits System.Windows.Forms.ToolStripControlHost

    ''' <summary>コンボボックスのテキスト・値が変化した時に発生</summary>
    Public Event SelectedIndexChanged(ByVal sender As Object)

#Region "controlアクセサー"
    ''' <summary>コンボボックス</summary>
    ''' <remarks>通常時からフォーカスはしない (のでEnterイベントは発生しない)</remarks>
    Public WithEvents combo As ComboBox
    ''' <summary>ラベル</summary>
    Private WithEvents lbl As Label
#End Region

    ''' <summary>コンストラクタ</summary>
    ''' <param name="Title">ラベルに表示するテキスト</param>
    Public Sub New(ByVal Title As String)
        ' The host wraps a Panel, which MyBase.Control returns, and both the combo and the label
        ' live inside it.
        MyBase.New(New Panel())
        combo = New ComboBox() With {
            .DropDownStyle = ComboBoxStyle.DropDownList
        }
        lbl = New Label() With {
            .AutoSize = True
        }


        MyBase.Control.Controls.Add(combo)
        MyBase.Control.Controls.Add(lbl)

        MyBase.AutoSize = True
        ' Only the combo's top and the label's left are fixed here. combo.Left waits for
        ' OwnerChanged and lbl.Top for the panel's SizeChanged, since both need the owner's font
        ' or the final size.
        combo.Top = 0
        lbl.Left = 0
        lbl.Text = Title

        MyBase.BackColor = Color.Transparent
        AddHandler MyBase.Control.SizeChanged, AddressOf ctl_SizeChanged
    End Sub

#Region "Event"
    ''' <summary>
    ''' Moving focus to the owning ToolStrip means the combo does not keep focus after a choice.
    ''' </summary>
    Private Sub Combo_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles combo.DropDownClosed
        'ドロップダウン閉時にフォーカスを移す(レイアウトの調節)
        Owner.Focus()
    End Sub

    ''' <summary>
    ''' ToolStripの所属が変わった時
    ''' ComboBoxのテキストサイズに合わせてサイズを変更する
    ''' </summary>
    Private Sub ToolStripLabelCombo_OwnerChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OwnerChanged
        ' Sizing runs only when the host gets an owner, so items must be in combo.Items before it
        ' is added to a ToolStrip; items added later do not resize it.
        If Owner Is Nothing Then
            Return
        End If
        'グラフィック
        Dim g As Graphics
        g = lbl.CreateGraphics()
        ' The text is measured with the owner's font. For example, a label measuring 40 px puts
        ' the combo at Left 45.
        Dim sz As SizeF = g.MeasureString(lbl.Text, Owner.Font)
        combo.Left = sz.Width + 5

        g.Dispose()
        g = combo.CreateGraphics()
        Dim w = 0
        ' Each item is cast to EventClass and measured by its EventName, so an item of another
        ' type makes the loop throw.
        For Each item As EventClass In combo.Items
            w = Math.Max(w, g.MeasureString(item.EventName, Owner.Font).Width)
        Next
        g.Dispose()
        ' The box is 20 px wider than the longest name; when there are items, the drop-down list is exactly that width.
        combo.Width = w + 20
        If w > 0 Then
            combo.DropDownWidth = w
        End If
        ' The panel's width ends at the combo's right edge, so the label and combo fill it with no
        ' trailing space.
        MyBase.Control.Width = combo.Left + combo.Width
    End Sub

    Private Sub Combo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles combo.SelectedIndexChanged
        ' The event is re-raised with the ComboBox, not this host, as the sender.
        RaiseEvent SelectedIndexChanged(sender)
    End Sub

    ''' <summary>コントロールのサイズが変わった時ラベルの位置を修正</summary>
    Private Sub ctl_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The label is centered vertically on the combo; for example, combo height 21 and label
        ' height 13 give Top 4.
        If Owner Is Nothing Then
            Return
        End If
        'ラベルの位置を決める
        lbl.Top = (combo.Height - lbl.Height) \ 2
    End Sub
#End Region
End Class
