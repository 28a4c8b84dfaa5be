Imports System.IO

''' <summary>
''' 体育館の選択：体育館.dat(設定フォルダ、無ければプログラムフォルダ)から選び、コート数を決める
''' </summary>
Public Class GymSelect

    Private Sub GymSelect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Common.SetControlFont(Me, Nothing)
        Dim path As String = ConfigDir & "\" & GymFileName
        If Not File.Exists(path) Then path = AppDir & "\" & GymFileName
        If File.Exists(path) Then
            Dim r As New StreamReader(path, ste)
            While Not r.EndOfStream
                Dim values() As String = r.ReadLine().Split(","c)
                If CheckCommentLine(values) OrElse values.Length < 2 OrElse values(0).Trim = "" OrElse Not IsNumeric(values(1)) Then Continue While
                ReDim Preserve values(2)
                If Not IsNumeric(values(2)) Then values(2) = "0"
                lvGym.Items.Add(New ListViewItem(values))
            End While
            r.Close()
        End If
        With TimeTableMain.TimeTableList
            txtName.Text = .GymName
            nudMain.Value = Math.Min(.MainArenaCourt, nudMain.Maximum)
            nudSub.Value = Math.Min(.SubArenaCourt, nudSub.Maximum)
        End With
        For Each itm As ListViewItem In lvGym.Items
            If itm.Text = txtName.Text OrElse txtName.Text = "" Then
                itm.Selected = True
                Exit For
            End If
        Next
    End Sub

    Private Sub lvGym_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvGym.SelectedIndexChanged
        If lvGym.SelectedItems.Count = 0 Then Exit Sub
        With lvGym.SelectedItems(0)
            txtName.Text = .Text
            nudMain.Value = Math.Min(CInt(.SubItems(1).Text), nudMain.Maximum)
            nudSub.Value = Math.Min(CInt(.SubItems(2).Text), nudSub.Maximum)
        End With
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If nudMain.Value < 1 Then
            MessageDialog.ShowDialog("メインアリーナのコート数を指定してください")
            Exit Sub
        End If
        With TimeTableMain.TimeTableList
            .GymName = txtName.Text
            .MainArenaCourt = CLng(nudMain.Value)
            .SubArenaCourt = CLng(nudSub.Value)
        End With
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
