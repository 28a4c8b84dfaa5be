' Makes Enter act like Tab in this grid, handled both while a cell editor has focus through
' ProcessDialogKey and otherwise through ProcessDataGridViewKey. On a button cell, Enter also
' raises the content click before moving on, and Delete empties the current cell's editor.
Imports System.Security.Permissions
Imports System.Windows.Forms
Friend Class DataGridViewEx
  Inherits DataGridView
  ' Verändertes Verhalten:
  ' „Return“ ist Tab, nach letzter Zelle Zeilenwechsel
  ' „Entf“ löscht Inhalt der Zelle
  <UIPermission(SecurityAction.Demand,
                Window:=UIPermissionWindow.AllWindows)>
  Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
    Dim KeyNr As Keys

    ' Masking drops Shift/Ctrl/Alt, so Shift+Enter still matches Enter. The unmasked keyData is
    ' passed on, so tabbing can still go backward.
    KeyNr = (keyData And Keys.KeyCode)
    If KeyNr = Keys.Enter Then
      Return ProcessTabKey(keyData)
    Else
      Return MyBase.ProcessDialogKey(keyData)
    End If
  End Function

  <SecurityPermission(SecurityAction.Demand,
               Flags:=SecurityPermissionFlag.UnmanagedCode)>
  Protected Overrides Function ProcessDataGridViewKey(
        ByVal e As KeyEventArgs) As Boolean
    If e.KeyCode = Keys.Enter Then
      If TypeOf CurrentCell Is DataGridViewButtonCell Then
        ' The click is raised here because the current cell changes once ProcessTabKey moves on.
        MyBase.OnCellContentClick(
        New DataGridViewCellEventArgs(
        CurrentCell.ColumnIndex,
        CurrentCell.RowIndex))
      End If
      ' KeyData carries the modifiers, so Shift+Enter tabs backward.
      Return ProcessTabKey(e.KeyData)
    ElseIf e.KeyCode = Keys.Delete Then
      ' If editing cannot start, EditingControl stays Nothing and nothing is cleared. Either way,
      ' Delete then goes on to base processing.
      BeginEdit(False)
      If Not EditingControl Is Nothing Then
        EditingControl.Text = ""
      End If
    End If
    Return MyBase.ProcessDataGridViewKey(e)
  End Function
End Class
