''' <summary>別関数で処理が終わるまでFormを表示する</summary>
Public Class MessageDialog

    ''' <summary>
    ''' Both members are Shared, so no instance is needed to use this class.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>別関数で処理が終わるまでFormを表示する
    '''   完了した時ダイアログを閉じる必要あり
    '''   Dim frm As Form = MessageDialog.Show(Me, 表示するテキスト)</summary>
    ''' <param name="Owner">親ウィンドウ</param>
    ''' <param name="LabelText">表示するテキスト</param>
    Public Shared Function Show(ByVal Owner As IWin32Window, ByVal LabelText As String) As Form
        'メッセージ表示用のフォーム
        Dim frm As New Form With {
            .BackColor = Color.Aquamarine,
            .ControlBox = False,
            .AutoSize = True,
            .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .StartPosition = FormStartPosition.CenterScreen,
            .FormBorderStyle = FormBorderStyle.None,
            .TopMost = True
        }
        ' The label starts 5 px in from the top-left corner, and the form is set to AutoSize with
        ' GrowAndShrink so it can fit itself around the label.
        frm.Controls.Add(New Label() With {
            .ForeColor = Color.Black,
            .Text = LabelText,
            .Location = New System.Drawing.Point(5, 5),
            .BackColor = Color.Transparent,
            .AutoSize = True,
            .Font = TitleFont
        })
        '領域を作成しフォームに割り当てる
        Dim gp As New System.Drawing.Drawing2D.GraphicsPath()
        ' A rounded-corner region is built from the form's current size: r is a third of the
        ' height and w is the corner diameter. For example, Height 30 gives r = 10 and w = 20.
        ' Four quarter-pies fill the corners, one rectangle covers the full-height middle from x =
        ' r to Width - r, and two side strips fill the edges between the corners.
        Dim r As Integer = frm.Height \ 3, w As Integer = r * 2
        gp.AddPie(0, 0, w, w, 180, 90)
        gp.AddPie(frm.Width - w, 0, w, w, 270, 90)
        gp.AddPie(0, frm.Height - w, w, w, 90, 90)
        gp.AddPie(frm.Width - w, frm.Height - w, w, w, 0, 90)
        gp.AddRectangle(New Rectangle(r, 0, frm.Width - w, frm.Height))
        gp.AddRectangle(New Rectangle(0, r, r, frm.Height - w))
        gp.AddRectangle(New Rectangle(frm.Width - r, r, r, frm.Height - w))
        frm.Region = New Region(gp)
        ' The path is needed only to build the Region, so it is disposed right after.
        gp.Dispose()
        ' Show is modeless and returns immediately. DoEvents lets the form paint before the caller
        ' starts its long work on this thread. The caller owns the returned form and must close
        ' it.
        frm.Show(Owner)
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>ダイアログを出して処理を同期する
    ''' OKボタンしかないフォーム用</summary>
    Public Shared Sub ShowDialog(ByVal LabelText As String)
        Dim frm As New Form With {
            .ControlBox = False,
            .AutoSize = True,
            .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .StartPosition = FormStartPosition.CenterScreen,
            .TopMost = True,
            .SizeGripStyle = SizeGripStyle.Hide
        }
        frm.Controls.Add(New Label() With {
            .Text = LabelText,
            .Location = New System.Drawing.Point(5, 5),
            .BackColor = Color.White,
            .AutoSize = True
        })
        frm.Controls.Add(New Button() With {.Text = "OK", .AutoSize = True, .DialogResult = DialogResult.OK})
        SetControlFont(frm, TitleFont)
        'ボタンの位置調整
        frm.Controls.Item(1).Left = (frm.Width - frm.Controls.Item(1).Width) \ 2
        ' Item(0) is the label and Item(1) is the OK button, in the order they were added. The
        ' button is centered and placed 5 px below the label; for example, form width 200 and
        ' button width 75 give Left 62.
        frm.Controls.Item(1).Top = frm.Controls.Item(0).Bottom + 5
        ' The call blocks until the OK button's DialogResult closes the form, and ControlBox is
        ' off, so there is no title-bar close. The form is disposed afterwards because closing a
        ' ShowDialog form does not dispose it.
        frm.ShowDialog()
        frm.Dispose()
    End Sub
End Class
