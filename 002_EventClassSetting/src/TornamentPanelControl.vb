' Builds a knockout bracket on a panel and fills its first-round slots with entrants.
' DrawTornament lays out the first-round text boxes and connector lines from round "1" of
' PacksCollection, then draws joining lines for each later round and sizes tp to fit. It also
' stores the boxes in each pack's text1 and text2, so it must run before the filling and saving
' methods. Entries are placed by putting a ListViewItem in a box's Tag: SetContent restores saved
' pairs, SetSingleContent and AutoSet place new ones, and SaveTornament writes them back through
' GamePair. SetTeam uses SetPartner to spread entrants so that team-mates and doubles partners
' land in different halves.
Imports EventManage, EventManage.Functions

Public Class TornamentPanelControl
    Inherits TornamentBase(Of Pack)

    ''' <summary>
    ''' Holds the Tag values pushed by SetContent, which are entrant numbers or block strings;
    ''' isMemberset looks them up here.
    ''' </summary>
    Private SettedMember As New Stack(Of Object)
    Private tp As New TornamentPanel()

    Private Const PackMargin As Integer = 5
    Private Const PackWidth As Integer = 20

    ''' <summary>
    ''' Declared without a type; DrawTornament overwrites it with the measured box width.
    ''' </summary>
    Private NameWidth = 150

    Public Sub New(ByVal num As Long, ByVal bronz As Boolean)
        MyBase.New(num, bronz)
    End Sub

    ''' <summary>
    ''' Each first-round pack gets a horizontal band whose position comes from a running offset,
    ''' right, plus a 5-pixel gap. A seed pack gets one centred box and one 40-pixel line. A normal
    ''' pack gets two stacked boxes, a 20-pixel stub from each, a vertical bar joining the stubs,
    ''' and a 20-pixel line out of the bar's midpoint. Returns the panel width.
    ''' </summary>
    Public Function DrawTornament(ByVal type As Long, ByVal mlv As ListView) As Long
        Dim m As Integer
        Dim odd As Integer
        Dim even As Integer
        Dim count As Integer = 1
        Dim left As Integer = 0
        Dim right As Integer = 0
        Dim middle As Integer = 0
        Dim packs As Object() = PacksCollection.Item("1")
        Dim pk As Pack
        Dim ls As Microsoft.VisualBasic.PowerPacks.LineShape
        Dim shapes() As Microsoft.VisualBasic.PowerPacks.Shape
        Dim ttb As TornamentPanel.TornamentTextBox
        Dim textHeight As Integer = 0
        Dim seedHeight As Integer = 0

        ' A temporary box holding sample text, used only to measure name width and text height for
        ' this type.
        ttb = New TornamentPanel.TornamentTextBox("あああああああああああ", Nothing, type, -1)
        NameWidth = ttb.Width
        textHeight = ttb.Height
        ttb = Nothing
        ' Gives a seed band of one and a half text heights; for example, a height of 20 gives 30.
        seedHeight = textHeight * 1.5
        ' x where connector lines start, 5 pixels right of the names.
        middle = left + NameWidth + 5

        For m = 0 To packs.Length - 1
            pk = packs(m)
            If pk.seed Then
                shapes = New Microsoft.VisualBasic.PowerPacks.Shape(0) {}
                ttb = New TornamentPanel.TornamentTextBox(count, mlv, type, NameWidth)
                pk.text1 = ttb
                count += 1
                tp.Controls.Add(ttb)
                ' pk.top and pk.bottom are read right after this call, and the returned value
                ' becomes the new running offset.
                right = pk.SetFirstPos(right, seedHeight)
                ttb.Left = left
                ttb.Top = pk.top + (seedHeight - ttb.Height) / 2
                even = ttb.Top + ttb.Height
                ls = New Microsoft.VisualBasic.PowerPacks.LineShape
                ls.BorderWidth = 2
                ls.X1 = middle
                ' 40 pixels matches the 20 + 20 of a normal pack, so every first-round output ends
                ' at middle + 40.
                ls.X2 = ls.X1 + 40
                ls.Y1 = (pk.top + pk.bottom) / 2
                ls.Y2 = ls.Y1
                shapes(0) = ls
            Else
                shapes = New Microsoft.VisualBasic.PowerPacks.Shape(3) {}
                ttb = New TornamentPanel.TornamentTextBox(count, mlv, type, NameWidth)
                pk.text1 = ttb
                count += 1
                tp.Controls.Add(ttb)
                ' The band holds two boxes and a 5-pixel gap; with a text height of 20 it is 45.
                right = pk.SetFirstPos(right, textHeight * 2 + 5)
                ttb.Left = left
                ttb.Top = pk.top

                ls = New Microsoft.VisualBasic.PowerPacks.LineShape
                ls.BorderWidth = 2
                ls.X1 = middle
                ls.X2 = ls.X1 + 20
                ' Vertical centre of the first box; the vertical bar starts here.
                odd = ttb.Top + ttb.Height / 2
                ls.Y1 = odd
                ls.Y2 = odd
                shapes(0) = ls

                ttb = New TornamentPanel.TornamentTextBox(count, mlv, type, NameWidth)
                pk.text2 = ttb
                count += 1
                tp.Controls.Add(ttb)
                ttb.Left = left
                ttb.Top = pk.top + textHeight + 5

                ls = New Microsoft.VisualBasic.PowerPacks.LineShape
                ls.BorderWidth = 2
                ls.X1 = middle
                ls.X2 = ls.X1 + 20
                even = ttb.Top + ttb.Height / 2
                ls.Y1 = even
                ls.Y2 = even
                shapes(1) = ls

                ls = New Microsoft.VisualBasic.PowerPacks.LineShape
                ' The bar is drawn thicker than the stubs and joins the centres of both boxes.
                ls.BorderWidth = 3
                ls.X1 = middle + 20
                ls.X2 = ls.X1
                ls.Y1 = odd
                ls.Y2 = even
                shapes(2) = ls

                ls = New Microsoft.VisualBasic.PowerPacks.LineShape
                ls.BorderWidth = 2
                ls.X1 = middle + 20
                ls.X2 = ls.X1 + 20
                ls.Y1 = (pk.top + pk.bottom) / 2
                ls.Y2 = ls.Y1
                shapes(3) = ls

            End If
            right += 5
            tp.ShapeContainer1.Shapes.AddRange(shapes)
        Next
        ' even still holds the value from the last pack: the bottom of its box if it was a seed,
        ' or the centre of its second box otherwise.
        Dim height As Integer = even + 20
        ' The shared end point of the first-round outputs becomes the left edge of round 2.
        middle = middle + 40
        ' Rounds are keyed "2" up to Count, and each one moves 20 pixels right.
        For n As Integer = 2 To PacksCollection.Count
            left = middle
            middle = left + 20
            packs = PacksCollection.Item(CStr(n))
            ' Two shapes per pack, a vertical joiner and an outgoing line, stored at m*2 and
            ' m*2+1.
            shapes = New Microsoft.VisualBasic.PowerPacks.Shape(packs.Length * 2 - 1) {}
            For m = 0 To packs.Length - 1
                pk = packs(m)
                ' pk.top and pk.bottom are read after this call, so it has to come first.
                pk.SetNextPos()
                ls = New Microsoft.VisualBasic.PowerPacks.LineShape
                ls.BorderWidth = 2
                ls.X1 = left
                ls.X2 = left
                ls.Y1 = pk.top
                ls.Y2 = pk.bottom
                shapes(m * 2) = ls
                ls = New Microsoft.VisualBasic.PowerPacks.LineShape
                ls.BorderWidth = 2
                ls.X1 = left
                ls.X2 = middle
                ls.Y1 = (pk.top + pk.bottom) / 2
                ls.Y2 = ls.Y1
                shapes(m * 2 + 1) = ls
            Next
            If n = PacksCollection.Count AndAlso packs.Length > 1 Then
                If m = 0 Then
                    shapes(0).Visible = False
                    shapes(1).Visible = False
                End If
            End If
            tp.ShapeContainer1.Shapes.AddRange(shapes)
        Next
        ' With NameWidth 150 and four rounds, middle goes 155, 195, 215, 235, 255, so the width is
        ' 265.
        Dim width As Integer = middle + 10

        tp.Height = height
        tp.Width = width

        Return width
    End Function

    ''' <summary>
    ''' Places the bracket panel inside p at (x, y).
    ''' </summary>
    Public Function SetPos(ByVal p As Panel, ByVal x As Long, ByVal y As Long) As System.Drawing.Size
        p.Controls.Add(tp)
        tp.Top = y
        tp.Left = x
    End Function

    ''' <summary>
    ''' Walks up from tp until it reaches an ancestor whose type name equals OriginalForm. If there
    ''' is no such ancestor, nothing is placed. Otherwise the item goes into one vacant first-round
    ''' box, and that box is scrolled into view.
    ''' </summary>
    Public Sub SetSingleContent(ByVal lvi As ListViewItem)
        Dim c As Control = tp
        Do
            c = c.Parent
            If c Is Nothing Then Exit Do
            If c.GetType.Name <> OriginalForm Then Continue Do
            Dim md5 As Object() = PacksCollection.Item("1")
            Dim tbtext As TornamentPanel.TornamentTextBox = Nothing
            Dim n, l, m As Long
            ' In this mode the first pack, in order, that offers a vacant box takes the item.
            If MatchSettingChecked Then
                m = md5.Length - 1
                For n = 0 To m
                    Dim pk As Pack = md5(n)
                    tbtext = pk.GetVacantTextBox(False, 0)
                    If tbtext IsNot Nothing Then
                        tbtext.Tag = lvi

                        Exit For
                    End If
                Next

            Else
                ' Starting bound for the search; only a packno below it is accepted, for example
                ' 17 when there are 8 packs.
                Dim matchno As Long = md5.Length * 2 + 1
                Dim packno As Long

                Dim ntbtext As TornamentPanel.TornamentTextBox = Nothing
                l = md5.Length - 1
                For n = 0 To l
                    Dim pk As Pack = md5(n)
                    ' The box kept is the one from the pack reporting the lowest packno.
                    ntbtext = pk.GetVacantTextBox(True, packno)
                    If (ntbtext IsNot Nothing) And (packno < matchno) Then
                        matchno = packno
                        tbtext = ntbtext
                    End If
                Next
                If tbtext IsNot Nothing Then
                    tbtext.Tag = lvi
                End If
            End If
            If tbtext IsNot Nothing Then
                ' Assumes tp sits directly in a Panel; any other parent makes the CType throw.
                Dim p As Panel = CType(tp.Parent, Panel)
                p.ScrollControlIntoView(tbtext)
            End If
            Exit Do
        Loop

    End Sub

    ''' <summary>
    ''' Rebuilds list items from the saved pairs for the class and puts them into the boxes of the
    ''' first-round pack whose index is UniqueNo. A Long entry is an entrant number, and a String
    ''' entry is a block reference.
    ''' </summary>
    Public Sub SetContent(ByVal classname As String)

        'returnオブジェクト：GamePairsTournamentのList属性しかいれないこと！！
        Dim ret As GamePairTornament = CType(GamePair.GetList(classname, EventClass.PMType.Tornament), GamePairTornament)
        If ret Is Nothing Then Exit Sub
        Dim md As Object() = PacksCollection.Item(1)
        For Each pk As GamePairTornamentPack In ret.Items
            ' Exit For stops at the first out-of-range UniqueNo, so later saved items are not
            ' restored either.
            If (md.Length <= pk.UniqueNo) Then Exit For
            For n As Integer = 0 To 1
                If pk.ent(n) Is Nothing Then Continue For

                Dim lvi As New ListViewItem
                ' The runtime type name tells an entrant number apart from a block string.
                If pk.ent(n).GetType.Name = "Long" Or pk.ent(n).GetType.Name = "Int64" Then

                    'lviに詳細設定を追加（ToolTipText,Tag)
                    Dim entry As Entrant = Entrants(CType(pk.ent(n), Long))
                    If entry.TeamName <> "" Then
                        'チームエントリー編集
                        lvi.Text = entry.TeamName
                    Else
                        'シングルエントリー編集
                        lvi.Text = entry.name1
                        lvi.UseItemStyleForSubItems = False
                        ' A name found in more than one entry is shown in dark blue, and its
                        ' sub-item Tag is set to True.
                        If Entrants.SearchMember(entry.name1, "").Length > 1 Then
                            lvi.SubItems(0).ForeColor = Color.DarkBlue
                            lvi.SubItems(0).Tag = True
                        End If

                    End If
                    lvi.ToolTipText = "ダブルクリックでシード順にセットされます"
                    lvi.Tag = entry.no

                    If entry.TeamName = "" Then
                        lvi.SubItems.Add(entry.team1)
                        If entry.name2 <> "" Then
                            lvi.SubItems.Add(entry.name2)
                            lvi.SubItems.Add(entry.team2)
                            If Entrants.SearchMember(entry.name2, "").Length > 1 Then
                                lvi.SubItems(2).ForeColor = Color.DarkBlue
                                lvi.SubItems(2).Tag = True
                            End If
                        End If
                    End If

                ElseIf pk.ent(n).GetType.Name = "String" Then
                    'ブロック編集
                    Dim sttext() As String = CType(pk.ent(n), String).Split("/"c)
                    ' The string is expected to have two parts separated by "/": the first becomes
                    ' the item text and the second the rank sub-item.
                    lvi.Text = sttext(0) & " ブロック"

                    'lviに詳細設定を追加（ToolTipText,Tag)
                    lvi.ToolTipText = "ダブルクリックでシード順にセットされます"
                    lvi.Tag = pk.ent(n)

                    lvi.SubItems.Add(sttext(1) & " 位")

                End If
                ' Side 0 goes to text1 and side 1 to text2; a missing box skips the assignment.
                If n = 0 AndAlso CType(md(pk.UniqueNo), Pack).text1 IsNot Nothing Then
                    CType(md(pk.UniqueNo), Pack).text1.Tag = lvi
                ElseIf n = 1 AndAlso CType(md(pk.UniqueNo), Pack).text2 IsNot Nothing Then
                    CType(md(pk.UniqueNo), Pack).text2.Tag = lvi
                End If
                ' Pushed even when no box received the item.
                SettedMember.Push(lvi.Tag)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Replaces the class's saved pairs with the current first-round contents. Each side saves the
    ''' Tag of the ListViewItem held in the box. A pack is saved only if at least one side is
    ''' filled, and a seed pack never reads text2.
    ''' </summary>
    Public Sub SaveTornament(ByVal classname As String)
        GamePair.Remove(classname, EventClass.PMType.Tornament)

        For Each pk As Pack In PacksCollection.Item(1)
            Dim tag1 As Object = Nothing
            Dim tag2 As Object = Nothing
            If pk.text1.Tag IsNot Nothing Then tag1 = pk.text1.Tag.Tag

            If Not pk.seed AndAlso pk.text2.Tag IsNot Nothing Then tag2 = pk.text2.Tag.Tag
            If tag1 IsNot Nothing Or tag2 IsNot Nothing Then GamePair.Add(classname, tag1, tag2, pk.GameNo, pk.UniqueNo, pk.seed)

        Next
    End Sub

    ''' <summary>
    ''' The stack uses Contains, so a Long number and a String block reference never match each
    ''' other.
    ''' </summary>
    Default Public Overloads ReadOnly Property isMemberset(ByVal no As Long) As Boolean
        Get
            Return SettedMember.Contains(no)
        End Get
    End Property

    Default Public Overloads ReadOnly Property isMemberset(ByVal no As String) As Boolean
        Get
            Return SettedMember.Contains(no)
        End Get
    End Property

    ''' <summary>
    ''' Calls the double-click handler of every first-round box, passing Nothing for sender and
    ''' arguments.
    ''' </summary>
    Public Sub ClearContent()
        Dim p As Object() = PacksCollection.Item(1)
        For n As Integer = 0 To p.Length - 1
            Dim pk As Pack = p(n)
            If pk.text1 IsNot Nothing Then
                pk.text1.TornamentTextBox_DoubleClick(Nothing, Nothing)
            End If
            If pk.text2 IsNot Nothing Then
                pk.text2.TornamentTextBox_DoubleClick(Nothing, Nothing)
            End If

        Next
    End Sub

    Public Sub AutoSet(ByVal mlv As MemberListView)
        ' Items are sorted by column 1 ascending, then placed one at a time in that order.
        mlv.SortbyColumn(1, SortOrder.Ascending)
        For Each lvi As ListViewItem In mlv.Items
            SetSingleContent(lvi)
        Next
    End Sub

    Public Sub AutoSet(ByVal lvic As ListView.ListViewItemCollection, ByVal classname As String)
        If MatchSettingChecked Then
            For Each lvi As ListViewItem In lvic
                SetSingleContent(lvi)
            Next
        Else
            ' MemberByTeam hands out members one at a time, and SetTeam places a clone of each.
            Dim mbt As MemberByTeam = New MemberByTeam(lvic)
            Dim s As New SetTeam(CType(PacksCollection.Item("1"), Object()), classname)

            Dim lvi As ListViewItem = mbt.GetNextMember()
            While lvi IsNot Nothing
                s.SetVacantPos(CloneItem(lvi))
                lvi = mbt.GetNextMember()
            End While

        End If

    End Sub

    ''' <summary>
    ''' Slot positions are numbered from 1 up to PosMax in pack order: text1, then text2 for a
    ''' non-seed pack. Empty boxes go into PosCollection. Filled ones are recorded under their team
    ''' name in TeamCollection.
    ''' </summary>
    Private Class SetTeam
        Private PosCollection As List(Of VacantPos)
        Private TeamCollection As Dictionary(Of String, List(Of Long))
        Private PartnerCollection As SetPartner
        Private PosMax As Long = 0
        Public Sub New(ByVal packs As Object(), ByVal classname As String)
            PosCollection = New List(Of VacantPos)
            TeamCollection = New Dictionary(Of String, List(Of Long))
            PartnerCollection = New SetPartner(classname)

            For n As Long = 0 To packs.Length - 1
                Dim pk As Pack = CType(packs(n), Pack)
                Dim Team As String = ""
                With pk.text1
                    PosMax += 1
                    If .Tag Is Nothing Then
                        PosCollection.Add(New VacantPos(pk.text1, PosMax))
                    Else
                        ' A single-column item, such as a team entry or block, is keyed by its
                        ' Text; other items are keyed by sub-item 1, the first team.
                        If CType(.Tag, ListViewItem).SubItems.Count = 1 Then
                            Team = CType(pk.text1.Tag, ListViewItem).Text
                        Else
                            Team = CType(pk.text1.Tag, ListViewItem).SubItems(1).Text
                        End If
                        AddTeamCollection(Team, PosMax)
                    End If
                End With
                If Not pk.seed Then
                    With pk.text2
                        PosMax += 1
                        If .Tag Is Nothing Then
                            PosCollection.Add(New VacantPos(pk.text2, PosMax))
                        Else
                            If CType(.Tag, ListViewItem).SubItems.Count = 1 Then
                                Team = CType(pk.text2.Tag, ListViewItem).Text
                            Else
                                Team = CType(pk.text2.Tag, ListViewItem).SubItems(1).Text
                            End If
                            AddTeamCollection(Team, PosMax)
                        End If
                    End With
                End If
            Next
        End Sub

        Private Sub AddTeamCollection(ByVal team As String, ByVal pos As Long)
            If TeamCollection.ContainsKey(team) Then
                TeamCollection.Item(team).Add(pos)
            Else
                Dim NewList As New List(Of Long)
                NewList.Add(pos)
                TeamCollection.Add(team, NewList)
            End If
        End Sub

        ''' <summary>
        ''' An item with more than two sub-items is a doubles pair, with names at 0 and 2 and teams
        ''' at 1 and 3. The chosen slot is random among the candidates, and it is recorded in the
        ''' team and partner maps before being removed from the vacant list.
        ''' </summary>
        Public Sub SetVacantPos(ByVal lvi As ListViewItem)
            Dim st As Long = 1
            Dim ed As Long = PosMax
            Dim pos1 As Long = PartnerCollection.GetPartnerPos(lvi.SubItems(0).Text)
            ' 0 means no partner placed; positions start at 1, so 0 falls in no range.
            Dim pos2 As Long = 0
            Dim vl As List(Of VacantPos) = Nothing
            If lvi.SubItems.Count > 2 Then
                pos2 = PartnerCollection.GetPartnerPos(lvi.SubItems(2).Text)
                vl = GetVacantList(pos1, pos2, lvi.SubItems(1).Text, lvi.SubItems(3).Text, st, ed)
            ElseIf lvi.SubItems.Count = 2 Then
                vl = GetVacantList(pos1, pos2, lvi.SubItems(1).Text, "", st, ed)
            ElseIf lvi.SubItems.Count = 1 Then
                vl = GetVacantList(pos1, pos2, lvi.Text, "", st, ed)
            End If

            ' With no candidate slot, the item stays unplaced.
            If vl Is Nothing Then Exit Sub
            ' Static keeps one generator across calls, so repeated calls do not reseed it.
            Static rnd As New Random
            ' Next is never negative, so the index stays between 0 and Count - 1.
            Dim n As Long = rnd.Next Mod vl.Count
            vl(n).text.Tag = lvi
            If lvi.SubItems.Count > 1 Then
                AddTeamCollection(lvi.SubItems(1).Text, vl(n).pos)
            Else
                AddTeamCollection(lvi.Text, vl(n).pos)
            End If
            ' Only the name in sub-item 0 is recorded as placed.
            PartnerCollection.AddMember(lvi.SubItems(0).Text, vl(n).pos)
            PosCollection.Remove(vl(n))

        End Sub

        ''' <summary>
        ''' If the range [st, ed] holds neither partner position and no member of either team, all
        ''' vacant slots in it are returned. Otherwise the range is halved and searched recursively,
        ''' preferring first the half away from the partner, then the half with fewer members of
        ''' team1, then of team2. A tie on team2 prefers the lower half.
        ''' </summary>
        Private Function GetVacantList(ByVal pos1 As Long, ByVal pos2 As Long, ByVal team1 As String, ByVal team2 As String, ByVal st As Long, ByVal ed As Long) As List(Of VacantPos)
            If Not ExistInRange(pos1, st, ed) AndAlso Not ExistInRange(pos2, st, ed) AndAlso GetTeamCount(team1, st, ed) = 0 AndAlso GetTeamCount(team2, st, ed) = 0 Then
                Dim vlist As New List(Of VacantPos)
                For Each vp In PosCollection
                    If st <= vp.pos And vp.pos <= ed Then
                        vlist.Add(vp)
                    End If
                Next
                If vlist.Count > 0 Then
                    Return vlist
                End If
            End If
            ' A single conflicting slot fails, so the caller falls back to the other half.
            If st = ed Then Return Nothing

            ' Splits with the lower half no smaller: 1 to 8 splits at 4, 1 to 5 at 3, and 5 to 6
            ' at 5.
            Dim mid As Double = Math.Ceiling((st + ed - 1) / 2)
            Dim a, b, c, d As Long
            If ExistInRange(pos1, st, ed) Then
                ' When the partner is in the upper half, the lower half st..mid is tried first;
                ' otherwise mid+1..ed is.
                a = IIf(mid < pos1, st, mid + 1)
                b = IIf(mid < pos1, mid, ed)
                c = IIf(mid < pos1, mid + 1, st)
                d = IIf(mid < pos1, ed, mid)
            ElseIf ExistInRange(pos2, st, ed) Then
                a = IIf(mid < pos2, st, mid + 1)
                b = IIf(mid < pos2, mid, ed)
                c = IIf(mid < pos2, mid + 1, st)
                d = IIf(mid < pos2, ed, mid)
            Else
                Dim tc1 As Long = GetTeamCount(team1, st, mid)
                Dim tc2 As Long = GetTeamCount(team1, mid + 1, ed)
                If tc1 <> tc2 Then
                    a = IIf(tc1 < tc2, st, mid + 1)
                    b = IIf(tc1 < tc2, mid, ed)
                    c = IIf(tc1 < tc2, mid + 1, st)
                    d = IIf(tc1 < tc2, ed, mid)
                Else
                    tc1 = GetTeamCount(team2, st, mid)
                    tc2 = GetTeamCount(team2, mid + 1, ed)
                    a = IIf(tc1 <= tc2, st, mid + 1)
                    b = IIf(tc1 <= tc2, mid, ed)
                    c = IIf(tc1 <= tc2, mid + 1, st)
                    d = IIf(tc1 <= tc2, ed, mid)
                End If
            End If

            Dim v As List(Of VacantPos) = GetVacantList(pos1, pos2, team1, team2, a, b)
            ' Nothing from both halves propagates up to the caller.
            If v Is Nothing Then v = GetVacantList(pos1, pos2, team1, team2, c, d)

            Return v

        End Function

        ''' <summary>
        ''' Positions arrive as Long and are narrowed to Integer; the bounds are inclusive.
        ''' </summary>
        Private Function ExistInRange(ByVal pos As Integer, ByVal st As Integer, ByVal ed As Integer) As Boolean
            If st <= pos AndAlso pos <= ed Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Counts the recorded positions of a team inside the inclusive range; an unknown team
        ''' counts 0.
        ''' </summary>
        Private Function GetTeamCount(ByVal team As String, ByVal st As Long, ByVal ed As Long) As Long
            Dim cnt As Long = 0
            If Not TeamCollection.ContainsKey(team) Then Return cnt
            For Each pos In TeamCollection.Item(team)
                If st <= pos And pos <= ed Then
                    cnt += 1
                End If
            Next
            Return cnt
        End Function

        ''' <summary>
        ''' Pairs a box with its slot number; it is removed from PosCollection by reference.
        ''' </summary>
        Private Class VacantPos
            Public text As TornamentPanel.TornamentTextBox
            Public pos As Long

            Public Sub New(ByVal t As TornamentPanel.TornamentTextBox, ByVal r As Long)
                text = t
                pos = r
            End Sub
        End Class
    End Class

End Class

''' <summary>
''' Maps each doubles player's name to their partner's name and records where placed members sit.
''' The constructor looks at every entrant of the class. It collects each other doubles entry that
''' shares a name with that entrant's entry.
''' </summary>
Public Class SetPartner
    Private partner As Dictionary(Of String, String)
    Private MemberPos As Dictionary(Of String, Long)

    Public Sub New(ByVal classname As String)
        partner = New Dictionary(Of String, String)
        MemberPos = New Dictionary(Of String, Long)
        For Each n1 As Long In EventClasses(classname).Member
            For Each en As Entrant In Entrants.Values
                If en.no = n1 Then Continue For
                If en.name2 = "" Then Continue For
                ' Skips en unless one of member n1's two names equals one of en's names.
                If Entrants(n1).name1 <> en.name1 AndAlso Entrants(n1).name1 <> en.name2 AndAlso Not (Entrants(n1).name2 = en.name1 OrElse Entrants(n1).name2 = en.name2) Then Continue For
                ' A name already present is not added again, so the first pairing seen for a
                ' name is kept.
                Try
                    If Not partner.ContainsKey(en.name1) Then partner.Add(en.name1, en.name2)
                    If Not partner.ContainsKey(en.name2) Then partner.Add(en.name2, en.name1)
                Catch ex As Exception
                End Try

            Next
        Next
    End Sub

    Public Sub AddMember(ByVal n As String, ByVal l As Long)
        ' Adding a name that is already present replaces its recorded position.
        MemberPos(n) = l
    End Sub

    ''' <summary>
    ''' Returns the recorded position of n's partner, or 0 if n has no partner or the partner is not
    ''' placed yet.
    ''' </summary>
    Public Function GetPartnerPos(ByVal n As String) As Long
        If partner.ContainsKey(n) AndAlso MemberPos.ContainsKey(partner.Item(n)) Then
            Return CType(MemberPos.Item(partner.Item(n)), Long)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns "" when n has no recorded partner.
    ''' </summary>
    Public Function GetPartner(ByVal n As String) As String
        If partner.ContainsKey(n) Then
            Return CType(partner.Item(n), String)
        Else
            Return ""
        End If
    End Function
End Class
