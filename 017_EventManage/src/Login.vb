' Login form that fills its mail and password boxes and the shared sub-printer setting from
' pass.cfg in the data directory, then writes all three back on close unless the dialog was
' cancelled.
Imports System.IO

Public Class Login
  Public Sub New()

    ' この呼び出しはデザイナーで必要です。
    InitializeComponent()

    ' InitializeComponent() 呼び出しの後で初期化を追加します。
    Common.SetControlFont(Me, Nothing)

    'テキストファイルから読み込み
    Try
      ' A missing or unreadable file is swallowed by the empty Catch, so the fields simply stay as
      ' designed.
      Using sr As New StreamReader(Common.setting.DataDir & "\pass.cfg", Common.ste)
        While Not sr.EndOfStream
          ' The limit of 2 keeps later "=" signs in the value, so "pass=a=b" gives "a=b".
          Dim line As String() = sr.ReadLine().Split(New Char() {"="c}, 2)
          'タブ区切りファイルの場合は"="cを"\t"cに変更する

          If line.Length = 2 Then
            If line(0) = "mail" Then
              txtMail.Text = line(1)
            End If
            If line(0) = "pass" Then
              txtPass.Text = line(1)
            End If
            If line(0) = "printer" Then
              Common.setting.SubPrinter = line(1)
            End If
          End If
        End While
      End Using
    Catch
    End Try
  End Sub

  Public Function WriteConfig() As Boolean
    Try
      Using sw As New StreamWriter(Common.setting.DataDir & "\pass.cfg", False, Common.ste)
        'writerオブジェクトの引数、append省略時は上書き
        'ファイルが無い時は新規作成、有る時は上書き

        sw.WriteLine("mail=" & txtMail.Text)
        sw.WriteLine("pass=" & txtPass.Text)
        sw.WriteLine("printer=" & Common.setting.SubPrinter)
      End Using
    Catch
      MsgBox("メールとパスワードを保存できません。", MsgBoxStyle.Critical, "エラー")
      Return False
    End Try
    Return True
  End Function

  Private Sub Login_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
    If DialogResult <> DialogResult.Cancel Then
      If Not WriteConfig() Then
        ' A failed save turns the result into Cancel.
        DialogResult = DialogResult.Cancel
      End If
    End If
  End Sub

End Class
