' A read-only text box nested in TornamentPanel serves as a slot that holds one ListViewItem,
' dropped either from the "lvMember" list or from another slot. The Tag property stores the item
' and rewrites the box's text and colours to match. Entering a filled slot starts a drag of its
' item, and double-clicking it returns the item to the member list. When one slot is dropped on
' another, the two slots swap their items.
Imports EventManage

Public Class TornamentPanel
    Public Class TornamentTextBox
        Inherits TextBox
        Private mlv As MemberListView

        ''' <summary>
        ''' A type of 2 makes the box two lines tall. A NameWidth of -1 sizes the width to fit the
        ''' name.
        ''' </summary>
        Public Sub New(ByVal n As String, ByVal lv As ListView, ByVal type As Integer, Optional ByVal NameWidth As Integer = -1)
            Me.Name = n
            Me.Text = n
            Me.ReadOnly = True

            Common.SetControlFont(Me, Nothing)

            Me.AllowDrop = True
            If NameWidth > -1 Then Me.Width = NameWidth
            Me.Cursor = Cursors.Arrow

            If type = 2 Then
                Me.Multiline = True
                ' The extra line is added before the height is measured, so two-line boxes get a
                ' taller preferred height.
                Me.Text += vbNewLine
            End If

            Me.WordWrap = False
            Me.Height = Me.GetPreferredSize(Me.Size).Height
            If NameWidth = -1 Then
                Me.Width = Me.GetPreferredSize(Me.Size).Width
            End If

            ' lv must really be a MemberListView, or this cast throws.
            mlv = CType(lv, MemberListView)
        End Sub
        Friend Sub TornamentTextBox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
            If Me.Tag IsNot Nothing Then
                mlv.AddMember(-1, CType(Me.Tag, ListViewItem))
                Me.Tag = Nothing
            End If
        End Sub
        Private Sub TornamentTextBox_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
            If e.Data.GetDataPresent(GetType(System.Windows.Forms.ListViewItem)) Then
                Dim item As ListViewItem = CType(e.Data.GetData(GetType(System.Windows.Forms.ListViewItem)), ListViewItem)
                ' An item with no ListView is a clone taken from another slot. The Tag setter gave
                ' it that slot's Name, so this lookup finds the source slot, which then receives
                ' this slot's item or is emptied.
                If item.ListView Is Nothing Then
                    If Me.Tag IsNot Nothing Then
                        CType(Me.Parent.Controls(item.Name), TornamentTextBox).Tag = Me.Tag
                    Else
                        CType(Me.Parent.Controls(item.Name), TornamentTextBox).Tag = Nothing
                    End If
                    Me.Tag = CloneItem(item)
                    Exit Sub
                End If
                If item.ListView.Name = "lvMember" Then
                    If Me.Tag IsNot Nothing Then
                        ' The item being replaced goes back to the member list at the index of the
                        ' dragged item.
                        mlv.AddMember(item.Index, CType(Me.Tag, ListViewItem))
                    End If
                    Me.Tag = CloneItem(item)
                End If
            End If
        End Sub
        Private Sub TornamentTextBox_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
            ' GetData returns Nothing when no ListViewItem is present. Drags between slots report
            ' Copy, and drags from the list report Move.
            Dim item As ListViewItem = CType(e.Data.GetData(GetType(System.Windows.Forms.ListViewItem)), ListViewItem)
            If item Is Nothing Then
                e.Effect = DragDropEffects.None
            ElseIf item.ListView Is Nothing Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        End Sub
        Private Sub TornamentTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
            If Me.Tag IsNot Nothing Then
                ' Only a Move result empties this slot. A drop onto another slot reports Copy,
                ' because the target has already set this slot's Tag.
                If Me.DoDragDrop(Me.Tag, DragDropEffects.Move Or DragDropEffects.Copy) = DragDropEffects.Move Then
                    Me.Tag = Nothing
                End If
            End If
            ' Any selected text is cleared and focus moves to the panel, so the slot never shows
            ' highlighted text.
            If Me.SelectionLength > 0 Then
                Me.SelectionLength = 0
                CType(Me.Parent, TornamentPanel).ShapeContainer1.Focus()
            End If
        End Sub
        Public Shadows Property Tag() As Object
            Get
                Return MyBase.Tag
            End Get
            Set(ByVal value As Object)
                MyBase.Tag = value
                If value Is Nothing Then
                    Me.Text = MyBase.Name
                    Me.ForeColor = Control.DefaultForeColor
                    Me.BackColor = Control.DefaultBackColor
                Else
                    Dim lvi As ListViewItem = CType(value, ListViewItem)
                    ' Renaming the item to the slot's name is what lets DragDrop find the source
                    ' slot later.
                    lvi.Name = MyBase.Name

                    ' If the item's Tag is a String, the text becomes the item text and subitem 1
                    ' joined by "の ". Otherwise it is the text with subitem 1 in brackets, plus
                    ' subitems 2 and 3 on a second line for multiline boxes.
                    If lvi.Tag.GetType.Name = "String" Then
                        Me.Text = lvi.Text & "の " & lvi.SubItems(1).Text
                    Else
                        Me.Text = lvi.Text
                        If lvi.SubItems.Count > 1 AndAlso lvi.SubItems(1).Text <> "" Then Me.Text &= "(" & lvi.SubItems(1).Text & ")"
                        If MyBase.Multiline Then
                            Me.Text &= ControlChars.CrLf & lvi.SubItems(2).Text & IIf(lvi.SubItems(3).Text <> "", "(" & lvi.SubItems(3).Text & ")", "")
                        End If
                        ' The text turns dark blue when subitem 0 or subitem 2 carries a Tag.
                        If (lvi.SubItems.Count > 0 AndAlso lvi.SubItems(0).Tag IsNot Nothing) OrElse (lvi.SubItems.Count > 2 AndAlso lvi.SubItems(2).Tag IsNot Nothing) Then
                            Me.ForeColor = Color.DarkBlue
                        Else
                            Me.ForeColor = Control.DefaultForeColor
                        End If
                        Me.BackColor = Control.DefaultBackColor
                    End If

                    Me.SelectionStart = 0
                    Me.SelectionLength = 0
                End If
            End Set
        End Property
    End Class
End Class
