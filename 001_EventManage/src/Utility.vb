' Draws text into a rectangle with GDI+ according to a TextAlignmentStyle, placing characters one
' at a time from measured widths. DrawJapaneseString first folds Normal and Distributed into
' Justify and JustifyWithSpace, and draws the one-line styles directly. Other styles split the
' text on CRLF and share the leftover height between lines and the leftover width between
' characters. GetPrintSize gives tight bounds, and half the difference between those and
' MeasureString cancels the padding DrawString adds before a glyph.
Option Compare Binary
Option Explicit On
Option Strict On
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Text


Public Module Utility
    Public Enum TextAlignmentStyle
        JustifyOld = 0
        Justify = 1
        JustifyWithSpace = 2
        Left = 3
        ' Normal は Justify、Distributed は JustifyWithSpace と同じ割付け
        Normal = 4
        ' 全角一文字の幅を一文字分の枠として、枠の間を均等にあける
        FontWidthFix = 5
        Distributed = 6
        ' 行の縦位置だけを割付け、各行は左詰め
        JustifyHeightOnly = 7
        ' 一行を左右中央に
        HorizontalCenter = 8
        ' 左詰め（StartAlignment も同じ）
        LeftJustify = 9
        StartAlignment = 10
    End Enum

    ''' <summary>
    ''' Passed ByVal, so the style rewrites below do not reach the caller.
    ''' </summary>
    Public Structure TextAlignmentStyleInfo
        Public Style As TextAlignmentStyle
    End Structure

    Public Sub DrawJapaneseString(ByVal g As Graphics, ByVal str As String, ByVal ft As Font, _
            ByVal cl As Color, ByVal rect As RectangleF, ByVal tas As TextAlignmentStyleInfo)
        Dim x As Single = rect.Left
        Dim y As Single = rect.Top

        ' Measured over the whole string, line breaks included; every line's spacing below is
        ' derived from this one size.
        Dim sz As SizeF = GetPrintSize(g, str, ft)
        Select Case tas.Style
            Case TextAlignmentStyle.Normal
                tas.Style = TextAlignmentStyle.Justify
            Case TextAlignmentStyle.Distributed
                tas.Style = TextAlignmentStyle.JustifyWithSpace
            Case TextAlignmentStyle.HorizontalCenter, TextAlignmentStyle.LeftJustify, TextAlignmentStyle.StartAlignment
                ' 一行をそのまま描く。HorizontalCenter は rect の左右中央に置く
                If str.Length = 0 Then Exit Sub
                If tas.Style = TextAlignmentStyle.HorizontalCenter Then x += (rect.Width - sz.Width) / 2
                ' MeasureString includes padding but GetPrintWidth does not, so half the
                ' difference is the left padding. For example, 20 against 14 shifts x left by 3.
                x -= CSng((g.MeasureString(CStr(str.Chars(0)), ft, 2000).Width - GetPrintWidth(g, CStr(str.Chars(0)), ft)) / 2)
                g.DrawString(str, ft, New SolidBrush(cl), x, y)
                Exit Sub
        End Select
        If tas.Style = TextAlignmentStyle.Left Then
            ' Text that fits is not handled here and falls through to the general loop, where it
            ' is spaced like Justify.
            If sz.Width >= rect.Width OrElse sz.Height >= rect.Height Then
                x -= CSng((g.MeasureString(CStr(str.Chars(0)), ft, 2000).Width - GetPrintWidth(g, CStr(str.Chars(0)), ft)) / 2)
                g.DrawString(str, ft, New SolidBrush(cl), x, y)
                Exit Sub
            End If
        End If

        Dim sa As String() = str.Split(New String() {vbCrLf}, StringSplitOptions.None)
        ' Counts gaps between lines. With three lines, a rect height of 100 and a text height of
        ' 40, there are 2 gaps and each adds 30 to y.
        Dim lines As Integer = CInt(IIf(sa.Length = 1, 1, sa.Length - 1))
        Dim prtHeight As Single = (CSng(rect.Height) - sz.Height) / lines
        Dim i As Integer
        For i = 0 To sa.Length - 1
            x = rect.Left
            If tas.Style = TextAlignmentStyle.JustifyHeightOnly AndAlso sa(i).Length > 0 Then
                Dim s0 As Single = CSng((g.MeasureString(CStr(sa(i).Chars(0)), ft, 2000).Width - GetPrintWidth(g, CStr(sa(i).Chars(0)), ft)) / 2)
                g.DrawString(sa(i), ft, New SolidBrush(cl), x - s0, y)
                y += prtHeight + GetPrintSize(g, sa(i), ft).Height
                Continue For
            ElseIf tas.Style = TextAlignmentStyle.FontWidthFix AndAlso sa(i).Length > 0 Then
                ' 一文字の枠は全角一文字の幅。枠の間（一文字だけなら両端）を均等にあけ、文字は枠の中央に置く
                Dim cw As Single = GetPrintWidth(g, "あ", ft)
                ' With a rect width of 100, a cell width of 20 and three characters, pitch is
                ' (100-60)/2=20 and cells start at 0, 40 and 80. A single character gets pitch 40
                ' and sits centred.
                Dim gaps As Integer = CInt(IIf(sa(i).Length = 1, 2, sa(i).Length - 1))
                Dim pitch As Single = (rect.Width - cw * sa(i).Length) / gaps
                If sa(i).Length = 1 Then x += pitch
                For Each c As Char In sa(i)
                    Dim s As Single = CSng((g.MeasureString(CStr(c), ft, 2000).Width - GetPrintWidth(g, CStr(c), ft)) / 2)
                    ' Narrower characters are centred inside the full-width cell.
                    g.DrawString(CStr(c), ft, New SolidBrush(cl), x - s + (cw - GetPrintWidth(g, CStr(c), ft)) / 2, y)
                    x += cw + pitch
                Next
                y += prtHeight + GetPrintSize(g, sa(i), ft).Height
                Continue For
            End If
            ' A single character or JustifyWithSpace leaves gaps at both ends as well, so Length+1
            ' gaps; otherwise there are only Length-1 inner gaps. For "ABC" 30 wide in a rect 90
            ' wide, Justify gives 2 gaps of 30, and JustifyWithSpace gives 4 gaps of 15 starting
            ' at x=15.
            Dim strCnt As Integer = CInt(IIf(sa(i).Length = 1 OrElse tas.Style = TextAlignmentStyle.JustifyWithSpace, sa(i).Length + 1, sa(i).Length - 1))
            Dim prtWidth As Single = (CSng(rect.Width) - sz.Width) / strCnt
            If sa(i).Length = 1 OrElse tas.Style = TextAlignmentStyle.JustifyWithSpace Then x += prtWidth
            Dim j As Integer
            For j = 0 To sa(i).Length - 1
                If (sa(i).Chars(j) <> CChar(" ")) Then
                    Dim s As Single = CSng((g.MeasureString(CStr(sa(i).Chars(j)), ft, 2000).Width - GetPrintWidth(g, CStr(sa(i).Chars(j)), ft)) / 2)
                    g.DrawString(CStr(sa(i).Chars(j)), ft, New SolidBrush(cl), x - s, y)
                    ' JustifyOld subtracts the padding again, so each later character lands
                    ' further left by that amount.
                    If tas.Style = TextAlignmentStyle.JustifyOld Then x -= s
                    x += prtWidth + Utility.GetPrintWidth(g, CStr(sa(i).Chars(j)), ft)
                Else
                    ' Spaces are not drawn; they advance by the measured width of "1" plus the
                    ' gap.
                    x += prtWidth + Utility.GetPrintWidth(g, "1", ft)
                End If
            Next
            y += prtHeight + GetPrintSize(g, sa(i), ft).Height
        Next
    End Sub

    Public Function GetPrintWidth(ByVal g As Graphics, ByVal str As String, ByVal ft As Font) As Single
        Return GetPrintSize(g, str, ft).Width
    End Function

    ''' <summary>
    ''' Returns the bounds of the whole character range inside a 1000 by 100 layout box. An empty
    ''' string or any exception gives a zero size, so callers then add no width.
    ''' </summary>
    Private Function GetPrintSize(ByVal g As Graphics, ByVal str As String, ByVal ft As Font) As SizeF
        Try
            If str.Length = 0 Then Return New SizeF(0, 0)
            Dim rc As New RectangleF(0, 0, 1000, 100)
            Dim sfmt As New StringFormat
            sfmt.SetMeasurableCharacterRanges(New CharacterRange() {New CharacterRange(0, str.Length)})
            Dim regions As Region() = g.MeasureCharacterRanges(str, ft, rc, sfmt)
            sfmt.Dispose()
            Return regions(0).GetBounds(g).Size
        Catch ex As Exception
            Return New SizeF(0, 0)
        End Try
    End Function
End Module
