''' <summary>
''' Dialog that shows two players, marks the side chosen by the constructor flag as having dropped
''' out, and takes an optional point for each side. OK accepts both boxes filled or both empty,
''' after which the caller reads PointL and PointR, which tag the dropped side. Ctrl presses are
''' passed to the owning form.
''' </summary>
Public Class DropOutInput
    Dim blLeftDrop As Boolean = False            '左側棄権（True = 左側、False = 右側）

    Public Sub New(ByVal LeftPlayer As String, ByVal RightPlayer As String, ByVal blLeft As Boolean)

        ' WindowsＦｏｒｍデザイナーのサポートに必要です。
        InitializeComponent()

        '画面の初期化
        Call EventManage.Common.SetControlFont(Me, Nothing)

        ' Lets the form see key events before the focused text box, which the Ctrl forwarding
        ' below relies on.
        Me.KeyPreview = True


        lbLeft.Text = LeftPlayer
        lbRight.Text = RightPlayer
        If blLeft = True Then
            lbDropL.Visible = True
            blLeftDrop = True
        Else
            ' blLeftDrop stays False here, so every later check treats the right side as dropped.
            lbDropR.Visible = True
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click

        '入力されたか確認
        If (txtLeft.Text = "" AndAlso txtRight.Text <> "") OrElse (txtLeft.Text <> "" AndAlso txtRight.Text = "") Then
            ' Only a half-filled pair is rejected; two empty boxes pass, and the properties then
            ' return only the marker.
            MsgBox("両方のポイントを入力してください", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public ReadOnly Property PointL() As String
        Get
            ' With the left side dropped, "3" yields "3x" and empty yields "Ｘ"; the other side
            ' returns its text unchanged or "".
            If txtLeft.Text = "" Then
                PointL = IIf(blLeftDrop = True, "Ｘ", "")
            Else
                PointL = txtLeft.Text & IIf(blLeftDrop = True, "x", "")
            End If
        End Get
    End Property
    Public ReadOnly Property PointR() As String
        Get
            If txtRight.Text = "" Then
                PointR = IIf(blLeftDrop = False, "Ｘ", "")
            Else
                PointR = txtRight.Text & IIf(blLeftDrop = False, "x", "")
            End If
        End Get
    End Property

    'Ctrlキーが押されたことを、親フォームに知らせる
    Private Sub DropOutInput_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.ControlKey Then
            ' Owner must be a clsResultInput, or this call fails.
            CType(Owner, clsResultInput).Form1_KeyDown(Owner, e)
        End If
    End Sub

    'Ctrlキーが放されたことを、親フォームに知らせる
    Private Sub DropOutInput_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.ControlKey Then
            CType(Owner, clsResultInput).Form1_KeyUp(Owner, e)
        End If
    End Sub

End Class
