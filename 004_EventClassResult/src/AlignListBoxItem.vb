' Shows one match result as a list row of left score, dash and right score, and reads both scores
' back as integer points.
Imports EventManage
Public Class AlignListBoxItem
  Inherits ListViewItem

  Private Const keta As Integer = 3
  Default Public ReadOnly Property Text(ByVal defaultpoint As Integer) As Integer()
    Get
      ' SubItems(1) and SubItems(3) hold the left and right scores; Trim drops the padding the
      ' constructor adds.
      Return {GetPoint(Trim(SubItems(1).Text), defaultpoint), GetPoint(Trim(SubItems(3).Text), defaultpoint)}
    End Get
  End Property
  Private Function GetPoint(ByVal txt As String, ByVal dp As Integer) As Integer
    If txt = "Ｘ" Then Return MatchResult.DropoutPoint
    If txt = "" Then Return dp
    If IsNumeric(txt) Then Return CInt(txt)
    ' Text containing x becomes a negative point, e.g. "3x" gives -3.
    Return CInt(CDbl(txt.Replace("x", "")) * -1)
  End Function
  Public Sub New(ByVal textl As String, ByVal textr As String)
    MyBase.New("")
    ' Values without x get a trailing space, so "5" pads to " 5 " at width 3.
    If Not textl.Contains("x") Then textl = textl & " "
    SubItems.Add(textl.PadLeft(CInt(IIf(textl = "Ｘ ", 2, keta)))).Font = Common.NormalFont
    SubItems.Add("－").Font = Common.NormalFont
    If Not textr.Contains("x") Then textr = textr & " "
    SubItems.Add(textr.PadLeft(CInt(IIf(textr = "Ｘ ", 2, keta)))).Font = Common.NormalFont
  End Sub

  Public Sub New()
    MyBase.New("")
    SubItems.Add("").Font = Common.NormalFont
    SubItems.Add("－").Font = Common.NormalFont
    SubItems.Add("").Font = Common.NormalFont
  End Sub

End Class
