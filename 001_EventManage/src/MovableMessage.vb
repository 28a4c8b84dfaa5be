' Shows a borderless, always-on-top beige form holding one auto-sized label at a caller-given
' screen position, clipped to a rounded outline that is rebuilt whenever the text is set.
' Left-button presses on the form or the label record the grab offset, and later moves shift the
' form by the pointer's drift from it, so the window can be dragged. A double-click closes it only
' once EnableDoubleClickClose has been set true.
Imports System.Drawing.Drawing2D

Public Class MovableMessage
    Inherits Form
    Dim mousePoint As Point
    Private WithEvents lbl As Label
    Dim DoubleClickClose As Boolean = False

    Public WriteOnly Property EnableDoubleClickClose() As Boolean
        Set(value As Boolean)
            DoubleClickClose = value
        End Set
    End Property

    Public Property LabelText() As String
        Set(str As String)
            If (lbl IsNot Nothing) Then
                lbl.Text = str
                ' Rebuilds the clip from the current Width and Height so the rounded outline
                ' follows the resized form.
                Region = CType(SetRadius(), Region)
            End If
        End Set
        Get
            If (lbl Is Nothing) Then
                Return ""
            Else
                Return lbl.Text
            End If
        End Get
    End Property
    Public Sub New(ByVal LabelText As String, ByVal pt As Point)

        Me.BackColor = Color.Beige

        Me.ControlBox = False

        Me.AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink

        'StartPosition is set to Manual
        StartPosition = FormStartPosition.Manual

        FormBorderStyle = FormBorderStyle.None

        TopMost = True

        lbl = New Label() With {
            .ForeColor = Color.Black,
            .Text = LabelText,
            .Location = New Point(5, 5),
            .BackColor = Color.Transparent,
            .AutoSize = True,
            .Font = Common.TitleFont
        }
        Me.Controls.Add(lbl)

        Location = pt

        Region = CType(SetRadius, Region)
    End Sub

    Private Function SetRadius() As Object
        ' With radius 5 each pie has diameter 10 and fills one corner; for a 100x30 form the
        ' centre rectangle covers x 5 to 95 at full height, and the side strips cover x 0 to 5 and
        ' 95 to 100 over y 5 to 25.
        Dim Round As Integer = 5
        Dim r = CInt(Round * 2)
        Using gp As New GraphicsPath()
        gp.AddPie(0, 0, r, r, 180, 90)
        gp.AddPie(CInt(Width - r), 0, r, r, 270, 90)
        gp.AddPie(0, CInt(Height - r), r, r, 90, 90)
        gp.AddPie(CInt(Width - r), CInt(Height - r), r, r, 0, 90)

        gp.AddRectangle(New Rectangle(Round, 0, CInt(Width - r), Height))
        gp.AddRectangle(New Rectangle(0, Round, Round, CInt(Height - r)))
        gp.AddRectangle(
            New Rectangle(CInt(Width - Round), Round, Round, CInt(Height - r)))
        Return New Region(gp)
        End Using
    End Function

    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown, lbl.MouseDown
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            mousePoint = New Point(e.X, e.Y)
        End If
    End Sub

    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove, lbl.MouseMove
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            ' The grab point stays fixed while the form moves, so this difference is only the
            ' drift since the last move, and adding it keeps the pointer over the same spot.
            Left = CInt(Left + (e.X - mousePoint.X))
            Top = CInt(Top + (e.Y - mousePoint.Y))
        End If
    End Sub

    Private Sub Form1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick, lbl.DoubleClick
        If Me.DoubleClickClose Then
            Me.Close()
        End If
    End Sub
End Class
