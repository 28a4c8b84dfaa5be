' Shows a round-robin grid of entrants in which each pairing cell below the diagonal holds a game
' number, and lets the user renumber the displayed order and toggle a Win/Lose mark per game.
' Headers are filled from Entrants or from a block/rank string. Items stores a game number in both
' cells of a pair but shows it only in the lower cell. ItemText keeps the shared DispGameNo map
' from game number to displayed number in step. A click toggles a game in the shared nohold set
' along with its mark, a double-click opens a temporary combo box for renumbering, and ResetDispNo
' and the fixed-layout methods rewrite the numbers and marks and rebuild nohold.
Imports EventManage

Public Class LeaguePanel : Inherits CLeague
  ''' <summary>
  ''' A value of 0 shows team names; any other value shows the first player's name with their team,
  ''' and 2 also adds the second player.
  ''' </summary>
  Private type As Integer
  ''' <summary>
  ''' Holds the game numbers currently marked Win. It is the caller's own set, so changes made here
  ''' are visible to the caller.
  ''' </summary>
  Private nohold As HashSet(Of Integer) = Nothing
  ''' <summary>
  ''' Maps each game number to its displayed number and is also the caller's object. Its Count sets
  ''' how many choices the combo box offers.
  ''' </summary>
  Private DispGameNo As Dictionary(Of Integer, Integer) = Nothing
  Public Sub New(ByVal n As Integer, ByVal t As Integer, ByRef hash As HashSet(Of Integer), _
                 ByRef GameNo As Dictionary(Of Integer, Integer))
    MyBase.New(n)
    type = t
    ' Sizes are measured from a label: header height and square width fit three lines of
    ' eight-character text, and square height adds two more line breaks.
    With New Label() With {.AutoSize = True, .Font = NormalFont, .Text = "あいうえおかきく" & vbCrLf & vbCrLf & "あ"}
      Dim sz As Size = .PreferredSize
      ColumnHeaderHeight = sz.Height : SquareWidth = sz.Width
      RowHeaderWidth = SquareWidth * 1.5
      .Text &= vbCrLf & vbCrLf
      sz = .PreferredSize : SquareHeight = sz.Height
      RowFooterWidth = 0
    End With
    blTilt = True
    DrawLeague(False)
    For i As Integer = 0 To n - 1
      oItems(i, i).Color = Color.SteelBlue
      oItems(i, i).Font = New Font(NormalFont, FontStyle.Bold)
    Next
    DetectClickImmediate = False
    nohold = hash
    DispGameNo = GameNo
  End Sub
  Default Public Overrides Property Headers(ByVal index As Integer) As Object
  Get
    ' Stored block/rank strings are not numeric, so they read back as 0.
    Dim tmp As Object = cHeaders(index).Gameno
    If IsNumeric(tmp) Then Return CLng(tmp) Else Return 0
  End Get
  Set(ByVal value As Object)
    Dim ent As New Entrant(0)
    cHeaders(index).Gameno = value.ToString
    ' Long or Int* values select an entrant. A String is read as "block/rank", so "A/2" gives "A
    ' ブロックの 2 位". Other types only update Gameno.
    If value.GetType.Name = "Long" OrElse value.GetType.Name.StartsWith("Int") Then
      ent = Entrants(CInt(value))
      If type = 0 Then
        cHeaders(index).Text = ent.TeamName : rHeaders(index).Text = ent.TeamName
      Else
        cHeaders(index).Text = ent.name1
        rHeaders(index).Text = ent.name1 & IIf(ent.team1 = "", "", vbCrLf & " (" & ent.team1 & ")")
      End If
      If type = 2 Then
        cHeaders(index).Text &= vbCrLf & ent.name2
        rHeaders(index).Text &= vbCrLf & ent.name2 & IIf(ent.team2 = "", "", vbCrLf & " (" & ent.team2 & ")")
      End If
    ElseIf value.GetType.Name = "String" Then
      Dim sp() As String = CStr(value).Split("/")
      Dim msg As String = sp(0) & " ブロックの " & sp(1) & " 位"
      cHeaders(index).Text = msg : rHeaders(index).Text = msg
    End If
  End Set
  End Property
  Public Overrides Property Items(ByVal x As Integer, ByVal y As Integer) As Object
  Get
    Return oItems(x, y).Gameno
  End Get
  Set(ByVal value As Object)
    ' For example, Items(0,3)=7 stores 7 in both cells, shows "7" at (3,0) and blanks (0,3). The
    ' shown cell is marked Win only if 7 is in nohold; the mirror cell is always Lose.
    oItems(x, y).Gameno = value : oItems(y, x).Gameno = value
    Dim tate As Integer = IIf(x > y, x, y), yoko As Integer = IIf(x < y, x, y)
    oItems(tate, yoko).TextName = value : oItems(yoko, tate).TextName = "Nothing"
    oItems(tate, yoko).Text = value : oItems(yoko, tate).Text = ""
    oItems(tate, yoko).Winmark = IIf(nohold.Contains(value), SquareShape.EnumWinmark.Win, SquareShape.EnumWinmark.Lose) : oItems(yoko, tate).Winmark = SquareShape.EnumWinmark.Lose
    oItems(tate, yoko).points(-1, -1) : oItems(yoko, tate).points(-1, -1)
  End Set
  End Property
  Private ReadOnly Property item(ByVal pt As Point) As Object
  Get
    Return oItems(pt.X, pt.Y)
  End Get
  End Property
  Friend Overloads WriteOnly Property ItemText(ByVal x As Integer, ByVal y As Integer) As String
  Set(ByVal value As String)
    ' Blue flags a cell whose displayed number differs from its game number. Setting the text back
    ' to the game number restores the normal colour.
    oItems(x, y).Text = value : oItems(x, y).Color = IIf(oItems(x, y).Text = oItems(x, y).Gameno, SystemColors.WindowText, Color.Blue)
    DispGameNo(oItems(x, y).Gameno) = value
  End Set
  End Property
  Friend Overloads WriteOnly Property ItemText(ByVal pt As Point) As String
  Set(ByVal value As String)
    ItemText(pt.X, pt.Y) = value
  End Set
  End Property
  Public Overrides Sub ClickSquare(ByVal x As Integer, ByVal y As Integer)
    ' Only lower cells react, and only while setting is set and no combo box is open. Each click
    ' moves the game into or out of nohold and flips its mark.
    If y >= 0 AndAlso x > y AndAlso Not setting Is Nothing AndAlso combo Is Nothing Then
      Dim gameno As Integer = oItems(x, y).Gameno
      If nohold.Contains(gameno) Then
        nohold.Remove(gameno) : oItems(x, y).Winmark = SquareShape.EnumWinmark.Lose
      Else
        nohold.Add(gameno) : oItems(x, y).Winmark = SquareShape.EnumWinmark.Win
      End If
    End If
  End Sub
  Private combo As ComboBox = Nothing
  Public Overrides Sub DoubleClickSquare(ByVal x As Integer, ByVal y As Integer)
    ' Only one combo box can be open at a time, and only on lower cells. It lists 1 to
    ' DispGameNo.Count and starts at the cell's displayed number; its Tag records the cell for the
    ' handlers.
    If x <= y OrElse setting Is Nothing OrElse Not combo Is Nothing Then Exit Sub
    combo = New ComboBox
    With combo
      .Top = oItems(x, y).Top + SquareHeight \ 3 : .Left = oItems(x, y).Left + SquareWidth \ 3
      .Width = SquareWidth \ 3
      .DropDownStyle = ComboBoxStyle.DropDownList : .Tag = New Point(x, y)
      For sno As Integer = 1 To DispGameNo.Count : .Items.Add(sno) : Next
      .DrawMode = DrawMode.OwnerDrawFixed : .Text = DispGameNo(oItems(x, y).Gameno)
      Controls.Add(combo) : AddHandler .DropDownClosed, AddressOf cmbDropDownClosed
      AddHandler .LostFocus, AddressOf cmbLostFocus : AddHandler .DrawItem, AddressOf cmbDrawItem
      .BringToFront() : .Focus()
    End With
  End Sub
  Private Sub cmbDropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)
    ' Closing the dropdown commits the choice the same way as leaving the box.
    cmbLostFocus(sender, Nothing)
  End Sub
  Private Sub cmbLostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim txt As String = sender.Text, pt As Point = sender.Tag
    Dim txt0 As String = item(pt).Text
    ' Swap example: cell A shows 3 and 5 is picked, so a cell showing 5 is given 3 and A then gets
    ' 5. Exit For leaves only the inner loop.
    If txt <> txt0 Then
      'すでにある場合は入れ替える
      For y As Integer = 0 To ColumnCount - 1
        For x As Integer = 0 To ColumnCount - 1
          If oItems(x, y).Text = txt Then ItemText(x, y) = txt0 : Exit For
        Next
      Next
      ItemText(sender.Tag) = txt
    End If
    Dim cmb As ComboBox = CType(sender, ComboBox)
    ' The handlers are detached before the box is removed, so removing it cannot run this commit a
    ' second time.
    RemoveHandler cmb.DropDownClosed, AddressOf cmbDropDownClosed : RemoveHandler cmb.LostFocus, AddressOf cmbLostFocus
    RemoveHandler cmb.DrawItem, AddressOf cmbDrawItem
    ' Disposal is queued with BeginInvoke so the box is not disposed while its own event is still
    ' running. Clearing combo allows the next double-click to open a new box.
    Controls.Remove(cmb) : combo = Nothing : BeginInvoke(New MethodInvoker(AddressOf cmb.Dispose))
  End Sub
  Private Sub cmbDrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
    e.DrawBackground()
    Dim cmb As ComboBox = CType(sender, ComboBox), s As String
    ' Index -1 is the edit area, which shows the current text. The entry equal to the cell's own
    ' game number is drawn bold and vertically centred.
    If e.Index > -1 Then s = cmb.Items(e.Index).ToString() Else s = cmb.Text
    Dim fnt As Font = New Font(cmb.Font, IIf(item(cmb.Tag).GameNo = s, FontStyle.Bold, FontStyle.Regular)), br As SolidBrush = New SolidBrush(e.ForeColor)
    Dim indent As Single = (e.Bounds.Height - e.Graphics.MeasureString(s, fnt).Height) / 2
    e.Graphics.DrawString(s, fnt, br, e.Bounds.X, e.Bounds.Y + indent) : fnt.Dispose() : br.Dispose()
    e.DrawFocusRectangle()
  End Sub
  Friend Sub ResetDispNo()
    SuspendLayout()
    ' Covers the lower triangle, n(n-1)/2 cells, for example 6 with four columns. Each cell shows
    ' its game number again and is marked Lose.
    For y As Long = 0 To ColumnCount - 2
      For x As Long = y + 1 To ColumnCount - 1
        ItemText(x, y) = oItems(x, y).Gameno : oItems(x, y).Winmark = SquareShape.EnumWinmark.Lose
      Next
    Next
    ResumeLayout() : nohold.Clear()
  End Sub
  Friend Sub League5toEachGame2()
    ' Fixed order for five entrants: the ten pairings get displayed numbers 1 to 10, and those
    ' shown as 6 to 10 are marked Win and added to nohold.
    nohold.Clear() : SuspendLayout()
    ItemText(1, 0) = 1 : oItems(1, 0).Winmark = SquareShape.EnumWinmark.Lose : ItemText(2, 0) = 6 : oItems(2, 0).Winmark = SquareShape.EnumWinmark.Win
    nohold.Add(oItems(2, 0).Gameno)
    ItemText(3, 0) = 7 : oItems(3, 0).Winmark = SquareShape.EnumWinmark.Win : nohold.Add(oItems(3, 0).Gameno)
    ItemText(4, 0) = 4 : oItems(4, 0).Winmark = SquareShape.EnumWinmark.Lose
    ItemText(2, 1) = 8 : oItems(2, 1).Winmark = SquareShape.EnumWinmark.Win : nohold.Add(oItems(2, 1).Gameno)
    ItemText(3, 1) = 3 : oItems(3, 1).Winmark = SquareShape.EnumWinmark.Lose
    ItemText(4, 1) = 9 : oItems(4, 1).Winmark = SquareShape.EnumWinmark.Win : nohold.Add(oItems(4, 1).Gameno)
    ItemText(3, 2) = 5 : oItems(3, 2).Winmark = SquareShape.EnumWinmark.Lose : ItemText(4, 2) = 2 : oItems(4, 2).Winmark = SquareShape.EnumWinmark.Lose
    ItemText(4, 3) = 10 : oItems(4, 3).Winmark = SquareShape.EnumWinmark.Win : nohold.Add(oItems(4, 3).Gameno)
    ResumeLayout()
  End Sub
  Friend Sub League4toEachGame2()
    ' The same for four entrants: six pairings are numbered 1 to 6, and 5 and 6 are marked Win.
    nohold.Clear() : SuspendLayout()
    ItemText(1, 0) = 1 : oItems(1, 0).Winmark = SquareShape.EnumWinmark.Lose : ItemText(2, 0) = 5 : oItems(2, 0).Winmark = SquareShape.EnumWinmark.Win
    nohold.Add(oItems(2, 0).Gameno)
    ItemText(3, 0) = 3 : oItems(3, 0).Winmark = SquareShape.EnumWinmark.Lose
    ItemText(2, 1) = 4 : oItems(2, 1).Winmark = SquareShape.EnumWinmark.Lose
    ItemText(3, 1) = 6 : oItems(3, 1).Winmark = SquareShape.EnumWinmark.Win : nohold.Add(oItems(3, 1).Gameno)
    ItemText(3, 2) = 2 : oItems(3, 2).Winmark = SquareShape.EnumWinmark.Lose
    ResumeLayout()
  End Sub
End Class
