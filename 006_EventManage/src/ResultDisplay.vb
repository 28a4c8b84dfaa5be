' Shows, for each event class or league block, the entrants in first, second and two third places,
' lets the user replace a place by hand, and records per cell whether its award certificate has
' been printed. On load, ReadConfig fills AwardCollection from the event's ResultAward.cfg;
' SetDataGridViewRow then prefers those saved entrants over computed ranks and marks them checked,
' and WriteConfig saves the checked cells again on close or refresh. Printing writes a key=value
' file under ConfigDir for an external program or Word document, or builds a docx through
' CreateAwardDoc. CSV, HTML and team match-list exports read the same grid. A timer watches the
' result folder and rebuilds rows, passing checked awards through AwardCollection so they survive.
Imports System.ComponentModel
Imports System.IO

Public Class ResultDisplay
    ''' <summary>
    ''' Orders game IDs split on "-": IDs with more parts sort first, and equal part counts compare
    ''' their last part as an integer. Example: "A-1-3" comes before "A-10" (three parts against
    ''' two), and "A-2" before "A-10" since 2 &lt; 10. CInt throws if the last part is not numeric.
    ''' </summary>
    Private Class GameNoComparer(Of T)
        Implements IComparer(Of T)
        Public Function Compare(x As T, y As T) As Integer Implements IComparer(Of T).Compare
            Dim xs As String = x.ToString
            Dim ys As String = y.ToString
            Dim xx As String() = xs.Split("-")
            Dim yy As String() = ys.Split("-")
            Dim ret As Integer
            ' A longer split gets -1, so it is placed before shorter IDs, whatever the numbers.
            If xx.Length > yy.Length Then
                ret = -1
            ElseIf xx.Length < yy.Length Then
                ret = 1
            Else
                If CInt(xx(xx.Length - 1)) > CInt(yy(yy.Length - 1)) Then
                    ret = 1
                ElseIf CInt(xx(xx.Length - 1)) < CInt(yy(yy.Length - 1)) Then
                    ret = -1
                Else
                    ret = 0
                End If
            End If
            Return ret
        End Function
    End Class
    ''' <summary>
    ''' Keyed by class key, "-" and place number 1 to 4, holding an entrant number. ReadConfig and
    ''' the timer fill it, SetDataGridViewRow reads it, and it is cleared after each fill pass so
    ''' stale entries are not applied to a later rebuild.
    ''' </summary>
    Private AwardCollection As New Collection

    ''' <summary>
    ''' Templates start from the global settings, but ReadConfig and the template menu replace them
    ''' only for this form; WriteConfig stores them in the event folder rather than in setting.
    ''' </summary>
    Private AwardTeamTemplate As String = setting.AwardTeamTemplate
    Private AwardSinglesTemplate As String = setting.AwardSinglesTemplate
    Private AwardDoublesTemplate As String = setting.AwardDoublesTemplate
    Private AwardElravanTemplateTeam As String = setting.AwardElravanTemplateTeam
    Private AwardElravanTemplate As String = setting.AwardElravanTemplate
    ''' <summary>
    ''' Relative name: ReadConfig and WriteConfig join it to EventDir, so each event keeps its own
    ''' award file.
    ''' </summary>
    Private FileName As String = "ResultAward.cfg"

    Private Sub ResultDisplay_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Saving here keeps printed flags and template choices for the next time the form opens.
        WriteConfig()
    End Sub

    Private Sub ResultDisplay_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Must run before rows are filled, because SetDataGridViewRow takes saved entrants and
        ' printed flags from AwardCollection.
        ReadConfig()
        Common.SetControlFont(Me, Nothing)
        ' Columns 1 to 4 are the four places; their custom cell type carries the printed check box
        ' that SetDataGridViewRow, WriteConfig and the tooltips cast to.
        For i = 1 To 4
            dgvDisplay.Columns(i).CellTemplate = New DataGridViewCheckBoxLabelCell
        Next

        Dim ev() As EventClass = ResultDisplayMain.EventClasses.Values(False, 0)
        For i = 0 To ev.Length - 1
            ' A league gets one row per block, so one class key can appear on several consecutive
            ' rows; the timer relies on that order to find each row's block.
            If ev(i).PlayMethod = EventClass.PMType.League Then
                For Each lb As PM_League.PM_LeagueBlock In CType(ev(i).pm, PM_League).block
                    Dim cn As String = ev(i).EventName
                    ' The block name is appended only when the league has more than one block, so
                    ' a single-block league shows the plain event name.
                    If CType(ev(i).pm, PM_League).blocks > 1 Then
                        cn += " " & lb.name & " ブロック"
                    End If
                    ' The rank array stays empty until the block is finished, which leaves the
                    ' places blank unless an award was saved for them.
                    Dim iRank()() As Integer = {}
                    If ResultDisplayMain.MatchResults.IsLeagueFinished(ev(i).key, lb.name) Then
                        iRank = ResultDisplayMain.MatchResults.LeagueRank(ev(i).key, lb.name)
                    End If
                    SetDataGridViewRow(dgvDisplay.Rows.Add, cn, ev(i).key, iRank)
                Next
            ElseIf ev(i).PlayMethod = EventClass.PMType.LeagueLeague Then
                Dim iRank()() As Integer = {}
                ' A league-of-leagues class reads its final ranking under the block name "@".
                If ResultDisplayMain.MatchResults.IsLeagueFinished(ev(i).key, "@") Then
                    iRank = ResultDisplayMain.MatchResults.LeagueRank(ev(i).key, "@")
                End If
                SetDataGridViewRow(dgvDisplay.Rows.Add, ev(i).EventName, ev(i).key, iRank)
            Else
                ' Tournament ranks are taken as they stand, without a finished check.
                SetDataGridViewRow(dgvDisplay.Rows.Add, ev(i).EventName, ev(i).key, ResultDisplayMain.MatchResults.TornamentRank(ev(i).key))
            End If
        Next
        ' Saved entries have been applied to the rows; clearing makes the grid the only source
        ' from here on.
        AwardCollection.Clear()
        With dgvDisplay
            For Each d As DataGridViewColumn In .Columns
                If d.Index > 0 Then
                    ' Place cells wrap because doubles names are written on two lines joined by
                    ' vbCrLf.
                    d.DefaultCellStyle.WrapMode = DataGridViewTriState.True
                End If
                .AutoResizeColumn(d.Index, DataGridViewAutoSizeColumnMode.AllCells)
            Next
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            ' Mono does not re-measure the rows when cell values change, even in AllCells mode.
            .AutoResizeRows()
            For Each c As DataGridViewRow In .Rows
                ' Odd row indices get a tinted background, so rows alternate in colour.
                If c.Index Mod 2 = 1 Then
                    c.DefaultCellStyle.BackColor = Color.AliceBlue
                End If
            Next
            ' Load runs again on each btnUpdate click; removing first keeps the handler attached
            ' only once.
            RemoveHandler .ColumnWidthChanged, AddressOf GridWidthChange
            AddHandler .ColumnWidthChanged, AddressOf GridWidthChange
            ' Called once by hand so the form width fits the columns sized just above.
            GridWidthChange()
        End With
        ' Shifts all five buttons by the same amount so the first one stays 20 pixels right of
        ' Label2 and their spacing is kept.
        If btnCSV.Left < Label2.Right + 20 Then
            Dim mv As Integer = Label2.Right + 20 - btnCSV.Left
            btnCSV.Left += mv
            btnEnd.Left += mv
            btnPrintResult.Left += mv
            btnHTML.Left += mv
            btnUpdate.Left += mv
        End If
        ' Widens the client area so the last button keeps a 10-pixel margin.
        If btnEnd.Right > Me.ClientSize.Width Then
            Me.ClientSize = New Size(btnEnd.Right + 10, Me.ClientSize.Height)
        End If

        ' DoubleBuffered is not public on DataGridView, so reflection sets it to cut flicker
        ' during the frequent refreshes.
        GetType(DataGridView).GetProperty("DoubleBuffered",
               Reflection.BindingFlags.NonPublic Or
               Reflection.BindingFlags.Instance).SetValue(dgvDisplay, True, Nothing)
        ' From here the timer polls the result folder and refreshes rows when files change.
        tmUpdate.Start()
    End Sub

    ''' <summary>
    ''' Fills one row: place i takes the saved entrant if AwardCollection has one, else iRank(i)(0)
    ''' only when iRank(i)(1) equals the needed rank. With iRank {{12,1},{7,2},{3,3},{9,3}} the
    ''' places are 12, 7, 3, 9; with a tie {{12,1},{7,1}} the second place stays empty because its
    ''' rank is 1, not 2.
    ''' </summary>
    Private Sub SetDataGridViewRow(ByVal RowIndex As Integer, ByVal strClassname As String, ByVal strClassKey As String, ByVal iRank()() As Integer)
        Dim r As DataGridViewRow = dgvDisplay.Rows(RowIndex)
        ' Places 3 and 4 both need rank 3, since the grid holds two third places.
        Dim iNeedRank() As Integer = {1, 2, 3, 3}
        Dim strEntrant As String
        Dim lEntrant As Long
        Dim fAward As Boolean
        Dim eMember As Integer = CInt(ResultDisplayMain.EventClasses(strClassKey).MemberCount)
        Dim dgc As DataGridViewCell = r.Cells(0)
        ' Column 0's Tag keeps the class key, which every other handler uses to look up the class;
        ' the tooltip shows name and member count.
        dgc.ToolTipText = strClassname & "(" & eMember.ToString & ")"
        dgc.Tag = strClassKey
        dgc.Style = dgvDisplay.Columns(0).DefaultCellStyle
        For i = 0 To 3
            strEntrant = ""
            lEntrant = 0
            fAward = False
            ' The key uses the same "classkey-place" form that WriteConfig writes.
            If AwardCollection.Contains(strClassKey & "-" & (i + 1).ToString) Then
                ' A saved entrant wins over the computed rank, and finding it marks the cell as
                ' printed.
                lEntrant = AwardCollection.Item(strClassKey & "-" & (i + 1).ToString)
                fAward = True
            ElseIf i < iRank.GetLength(0) AndAlso iRank(i)(1) = iNeedRank(i) Then
                lEntrant = iRank(i)(0)
            End If

            ' lEntrant stays 0 when no entrant was found; a name is written only when the lookup
            ' returns an entrant.
            If Not ResultDisplayMain.Entrants(lEntrant) Is Nothing Then
                ' With four or fewer members the third places get no text, though their Tag still
                ' holds the entrant. Example: eMember = 4, i = 2 leaves the cell blank, so the CSV
                ' and HTML exports skip it.
                If i < 2 OrElse eMember > 4 Then
                    ' Team classes show the team name; other classes show the first long name,
                    ' plus the second on a new line when the entrant has a partner.
                    If ResultDisplayMain.EventClasses(strClassKey).type = EventClass.TYPE_TEAM Then
                        strEntrant = ResultDisplayMain.Entrants(lEntrant).TeamName
                    Else
                        strEntrant = ResultDisplayMain.Entrants(lEntrant).LongName(1)
                        If ResultDisplayMain.Entrants(lEntrant).name2 <> "" Then
                            strEntrant = strEntrant + vbCrLf + ResultDisplayMain.Entrants(lEntrant).LongName(2)
                        End If
                    End If
                End If
            End If
            ' The cast works because Load gave columns 1 to 4 the check box cell template.
            Dim cell As DataGridViewCheckBoxLabelCell = r.Cells(i + 1)
            cell.Value = strEntrant
            ' Tag carries the entrant number; 0 marks an empty place, and exports, printing and
            ' WriteConfig all skip such cells.
            cell.Tag = lEntrant
            cell.Checked = fAward
            cell.TextAlign = HorizontalAlignment.Left
        Next
        ' Row Tag holds the class type; the rest of the form reads 0 as team, 1 as singles and 2
        ' as doubles.
        dgvDisplay.Rows(RowIndex).Tag = ResultDisplayMain.EventClasses(strClassKey).type
    End Sub
    Private Sub 変更ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 変更ToolStripMenuItem.Click
        CellChange()
    End Sub

    Private Sub dgvDisplay_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDisplay.CellDoubleClick
        '対象の列か調べる
        CellChange()
    End Sub

    Private Sub DataGridView1_CellMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvDisplay.CellMouseDown
        ' Right-click selects the cell under the mouse, because the context menu and its items act
        ' on SelectedCells(0).
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            Select Case e.Button
                Case MouseButtons.Right
                    '右クリックされていれば選択状態にする
                    dgvDisplay.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
            End Select
        End If
    End Sub


    Private Sub 印刷ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 印刷ToolStripMenuItem.Click
        ' Prints one certificate with the player list starting at member 0.
        AwardPrint(0)
    End Sub

    ''' <summary>
    ''' Used only by the item that Opening adds for team classes: prints one certificate per member,
    ''' rotating the start of the player list. The printer from the first call is passed to the rest
    ''' so the dialog appears once, and "NONE" stops the loop.
    ''' </summary>
    Private Sub 印刷_Click(sender As Object, e As EventArgs)
        Dim Printer As String = ""
        If Not ResultDisplayMain.Entrants(dgvDisplay.SelectedCells(0).Tag) Is Nothing Then
            ' With Word printing and the indirect option, one document is opened instead of a copy
            ' per member.
            If setting.PrintAward = 1 AndAlso setting.PrintIndirect Then
                AwardPrint(0)
                Exit Sub
            End If
            For i As Integer = 0 To CInt(ResultDisplayMain.Entrants(dgvDisplay.SelectedCells(0).Tag).Count - 1)
                Printer = AwardPrint(i, Printer)
                If Printer = "NONE" Then
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub クリアToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles クリアToolStripMenuItem.Click
        ' Tag 0 and an unchecked box make exports, printing and WriteConfig treat the place as
        ' empty.
        Dim dgc As DataGridViewCheckBoxLabelCell = dgvDisplay.SelectedCells(0)
        dgc.Value = ""
        dgc.Tag = 0
        dgc.Checked = False
    End Sub

    Private Sub CellChange()
        '対象の列か調べる
        Dim c As DataGridViewCell = dgvDisplay.SelectedCells(0)
        ' Column 0 holds the class name, so only place columns can be changed.
        If c.RowIndex >= 0 AndAlso c.ColumnIndex >= 1 Then
            ' SelectMember receives the class key from column 0's Tag.
            Dim sc As New SelectMember(dgvDisplay.Rows(c.RowIndex).Cells(0).Tag)
            If sc.ShowDialog = DialogResult.OK Then
                Dim newMember As Long = sc.SelectedMember
                ' Row Tag 0 is a team row, so it shows the team name; other rows show one or two
                ' long names as in SetDataGridViewRow.
                If dgvDisplay.Rows(c.RowIndex).Tag = 0 Then
                    c.Value = ResultDisplayMain.Entrants(newMember).TeamName
                Else
                    c.Value = ResultDisplayMain.Entrants(newMember).LongName(1)
                    If ResultDisplayMain.Entrants(newMember).name2 <> "" Then
                        c.Value &= vbCrLf & ResultDisplayMain.Entrants(newMember).LongName(2)
                    End If
                End If
                ' Storing the entrant number in Tag is what exports, printing and WriteConfig
                ' read; the text alone is not used.
                c.Tag = newMember
                ' Rows are not auto-sized while the column resizes; setting AllCells again
                ' re-measures row heights for the new text.
                dgvDisplay.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                dgvDisplay.AutoResizeColumn(c.ColumnIndex, DataGridViewAutoSizeColumnMode.AllCells)
                dgvDisplay.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets the form width to the sum of column widths and dividers, scroll bar plus 4, the grid's
    ''' left margin on both sides and the window frame, but never below btnEnd.Right + 30. Example:
    ''' five 100-pixel columns, 17-pixel scroll bar, Left 12 and frame 16 give 561; with
    ''' btnEnd.Right at 600 the width becomes 630.
    ''' </summary>
    Private Sub GridWidthChange()
        Dim w As Integer = 0
        With dgvDisplay
            '列の幅を合計する
            For Each c As DataGridViewColumn In .Columns
                w += c.Width + c.DividerWidth
            Next

            'バーティカルスクロールバーの幅を足す
            w += SystemInformation.VerticalScrollBarWidth + 4

            'フォームの左右の余白と、コントロール間の余白分を足す
            w += .Left * 2 + ((Me.Width - Me.ClientSize.Width))
            Me.Width = IIf(w > btnEnd.Right + 30, w, btnEnd.Right + 30)
            'フォームの幅を変更
        End With
    End Sub
    ''' <summary>
    ''' Writes the certificate data file for the selected place and starts the print program;
    ''' returns the printer used, or "NONE" when nothing was chosen or printed. head picks which
    ''' member the team list starts with.
    ''' </summary>
    Private Function AwardPrint(ByVal head As Integer, Optional ByVal Printer As String = "") As String
        ' Static, so the process started by one call is still known to the next, which waits for
        ' it.
        Static PrintProcess As Process = Nothing
        Dim strPrinter As String = "NONE"

        ' An empty place (Tag 0 or unset) has nothing to print.
        If dgvDisplay.SelectedCells(0).Tag Is Nothing OrElse dgvDisplay.SelectedCells(0).Tag = 0 Then
            Return strPrinter
        End If

        ' The wait cursor doubles as a busy flag: DoEvents in the wait loop below can let another
        ' click reach here.
        If Me.Cursor Is Cursors.WaitCursor Then Return strPrinter
        Me.Cursor = Cursors.WaitCursor
        Dim SR As StreamWriter = Nothing
        Dim SO As Exception = Nothing
        ' Indexed by column - 1, so columns 3 and 4 both get the third-place label.
        Dim strAward() As String = {"優勝", "準優勝", "第三位", "第三位"}
        Dim msopt As String = ""
        Dim ms As Form
        If setting.PrintAward = 1 Then
            ' Only Word printing needs the extension, which chooses the document opened after the
            ' file is written.
            msopt = GetDocExt()
        End If

        Try
            Dim dgc As DataGridViewCheckBoxLabelCell = dgvDisplay.SelectedCells(0)
            ' Without Word, a docx copy is built and opened instead; the cell is not marked
            ' printed and "NONE" is returned, which also ends 印刷_Click's loop.
            If msopt = ".docx" Then
                ms = MessageDialog.Show(Me, "Microsoft Word(PC版)が見つかりませんでした。" + vbNewLine + "テンプレートとしてdocxファイルを使用します。" + vbNewLine + "印刷はワープロソフトで行ってください。")
                CreateAwardDoc(strAward(dgc.ColumnIndex - 1))
                Me.Cursor = Cursors.Default
                ms.Close()
                Return strPrinter
            End If
            ' The printer dialog appears only on the first call, and only for the external program
            ' or when indirect printing is off; otherwise the file receives print=NONE.
            If Printer = "" Then
                If setting.PrintAward = 2 OrElse Not setting.PrintIndirect Then
                    Dim PrintD As New PrintDialog
                    PrintD.Document = New Printing.PrintDocument
                    PrintD.UseEXDialog = True
                    If PrintD.ShowDialog = Windows.Forms.DialogResult.OK Then
                        strPrinter = PrintD.Document.PrinterSettings.PrinterName
                        PrintD.Dispose()
                    Else
                        Me.Cursor = Cursors.Default
                        Return strPrinter
                    End If
                End If
            End If

            ' Later calls in a batch reuse the printer from the first call.
            If Printer <> "" Then
                strPrinter = Printer
            End If

            ' Waits until the previous print process exits so the data file is not rewritten while
            ' it is still running.
            If Not PrintProcess Is Nothing Then
                Do Until PrintProcess.HasExited
                    Application.DoEvents()
                Loop
            End If

            ' The file is overwritten on each call, so it always holds just one certificate.
            SR = New StreamWriter(ConfigDir & "\賞状.txt", False, ste)
            SR.WriteLine("print=" & strPrinter)
            SR.WriteLine("種目=" & dgvDisplay.Rows(dgc.RowIndex).Cells(0).Value)
            SR.WriteLine("順位=" & strAward(dgc.ColumnIndex - 1))
            ' Each section also writes its template path and a type number matching the row type;
            ' an entrant not found writes type=-1 only.
            If Not ResultDisplayMain.Entrants(dgc.Tag) Is Nothing Then
                If dgvDisplay.Rows(dgc.RowIndex).Tag = 0 Then
                    SR.WriteLine("file=" & AwardTeamTemplate)
                    SR.WriteLine("チーム名=" & ResultDisplayMain.Entrants(dgc.Tag).TeamName)
                    For i As Integer = 0 To CInt(ResultDisplayMain.Entrants(dgc.Tag).Count - 1)
                        ' Writes every member once, starting at head and wrapping. Example: Count
                        ' 3, head 1 gives members 1, 2, 0.
                        SR.WriteLine(".選手=" & ResultDisplayMain.Entrants(dgc.Tag).SortValues(head)(0))
                        head += 1
                        If head = ResultDisplayMain.Entrants(dgc.Tag).Count Then
                            head = 0
                        End If
                    Next
                    SR.WriteLine("type=0")
                ElseIf dgvDisplay.Rows(dgc.RowIndex).Tag = 1 Then
                    SR.WriteLine("file=" & AwardSinglesTemplate)
                    SR.WriteLine("選手単=" & ResultDisplayMain.Entrants(dgc.Tag).name1)
                    SR.WriteLine("所属単=" & ResultDisplayMain.Entrants(dgc.Tag).team1)
                    SR.WriteLine("type=1")
                ElseIf dgvDisplay.Rows(dgc.RowIndex).Tag = 2 Then
                    SR.WriteLine("file=" & AwardDoublesTemplate)
                    SR.WriteLine("選手複１=" & ResultDisplayMain.Entrants(dgc.Tag).name1)
                    SR.WriteLine("所属複１=" & ResultDisplayMain.Entrants(dgc.Tag).team1)
                    SR.WriteLine("選手複２=" & ResultDisplayMain.Entrants(dgc.Tag).name2)
                    SR.WriteLine("所属複２=" & ResultDisplayMain.Entrants(dgc.Tag).team2)
                    SR.WriteLine("type=2")
                End If
            Else
                SR.WriteLine("type=-1")
            End If
            SR.WriteLine("大会=" & ResultDisplayMain.EventClasses.FormalEventName)
            ' A Japanese culture with the Japanese calendar makes "gg" the era name and "y" the
            ' year within the era.
            Dim jpCalendar As New Globalization.CultureInfo("ja-JP")
            jpCalendar.DateTimeFormat.Calendar = New Globalization.JapaneseCalendar()
            Dim day As String = Convert.ToDateTime(ResultDisplayMain.EventDate).ToString("ggy年M月d日", jpCalendar)
            ' StrConv with Wide turns the digits and letters into full-width characters.
            SR.WriteLine("年月日=" & StrConv(day, VbStrConv.Wide))
            Dim seirekiDay As String = Convert.ToDateTime(ResultDisplayMain.EventDate).ToString("yyyy年M月d日")
            SR.WriteLine("年月日西暦=" & StrConv(seirekiDay, VbStrConv.Wide))
            ' Two-digit year within the era, not the Western year.
            Dim yr As String = Convert.ToDateTime(ResultDisplayMain.EventDate).ToString("yy", jpCalendar)
            SR.WriteLine("開催年=" & StrConv(yr, VbStrConv.Wide))
            SR.WriteLine("開催年西暦=" & StrConv(Convert.ToDateTime(ResultDisplayMain.EventDate).Year.ToString("0000"), VbStrConv.Wide))
            SR.WriteLine("開催月=" & StrConv(Convert.ToDateTime(ResultDisplayMain.EventDate).Month.ToString("00"), VbStrConv.Wide))
            SR.WriteLine("開催日=" & StrConv(Convert.ToDateTime(ResultDisplayMain.EventDate).Day.ToString("00"), VbStrConv.Wide))
            SR.WriteLine("協会=" & setting.AssociationName)
            SR.WriteLine("会長=" & setting.AssociationLeader)
            ' The printed flag is set only after every line was written without an exception.
            dgc.Checked = True
        Catch ex As Exception
            SO = ex
            Common.Log("Write:" & SO.Message, "賞状.txt", True, SO)
        End Try
        ' Closing outside the Try releases the file even when writing failed.
        If Not SR Is Nothing Then
            SR.Close()
        End If
        Me.Cursor = Cursors.Default
        If setting.PrintAward = 1 Then
            ' Word printing opens the 賞状 document whose extension GetDocExt chose; the external
            ' program instead receives the template path, quoted.
            PrintProcess = Process.Start(ConfigDir & "\賞状" & msopt)
        ElseIf setting.PrintAward = 2 Then
            ' Team rows use the team template; singles and doubles share one.
            Dim templatefile As String = IIf(dgvDisplay.Rows(dgvDisplay.SelectedCells(0).RowIndex).Tag = 0, AwardElravanTemplateTeam, AwardElravanTemplate)
            ' Path.Combine: under Mono a "\" in the exe path hides its folder, and its DLLs are not found.
            PrintProcess = Process.Start(Path.Combine(AppDir, "PrintAward.exe"), """" & templatefile & """")
        End If
        Return strPrinter
    End Function
    ''' <summary>
    ''' Starts Word over COM to read its version, then quits and releases it. No Word gives ".docx";
    ''' version 12 or higher gives ".docm", any lower version ".doc". Example: version "16.0" parses
    ''' to 16 and gives ".docm".
    ''' </summary>
    Private Function GetDocExt() As String
        Dim appVer As Object = Nothing
        ' Word が無い PC では CreateObject が例外になる
        Try
            appVer = CreateObject("Word.Application")
        Catch ex As Exception
        End Try
        If appVer Is Nothing Then
            Return ".docx"
        End If

        Dim wordVer As Decimal = CType(appVer.Version.ToString, Decimal)
        appVer.Quit()
        System.Runtime.InteropServices.Marshal.ReleaseComObject(appVer)
        If wordVer >= 12 Then
            Return ".docm"
        ElseIf wordVer >= 11 Then
            Return ".doc"
        ElseIf wordVer >= 10 Then
            Return ".doc"
        ElseIf wordVer >= 9 Then
            Return ".doc"
        Else
            Return ".doc"
        End If
    End Function
    ''' <summary>
    ''' Builds a map of placeholder to values, copies the row type's template into EventDir and lets
    ''' UpdateAwardDoc fill it before opening it. Only docx templates are accepted; team members are
    ''' listed in stored order without rotation.
    ''' </summary>
    Private Sub CreateAwardDoc(ByVal strAward As String)
        Dim ReplaceWord As New Dictionary(Of String, List(Of String))
        Dim TemplateFile As String = ""
        Dim ers As Entrant = ResultDisplayMain.Entrants(dgvDisplay.SelectedCells(0).Tag)
        If Not ers Is Nothing Then
            AddList(ReplaceWord, "順位", strAward)
            AddList(ReplaceWord, "種目", CStr(dgvDisplay.Rows(dgvDisplay.SelectedCells(0).RowIndex).Cells(0).Value))
            Select Case dgvDisplay.Rows(dgvDisplay.SelectedCells(0).RowIndex).Tag
                Case 0
                    TemplateFile = AwardTeamTemplate
                    AddList(ReplaceWord, "チーム名", ers.TeamName)
                    For m As Integer = 0 To ers.Count - 1
                        AddList(ReplaceWord, ".選手", ers.SortValues(m)(0))
                    Next
                Case 1
                    TemplateFile = AwardSinglesTemplate
                    AddList(ReplaceWord, "選手単", ers.name1)
                    AddList(ReplaceWord, "所属単", ers.team1)
                Case 2
                    TemplateFile = AwardDoublesTemplate
                    AddList(ReplaceWord, "選手複１", ers.name1)
                    AddList(ReplaceWord, "所属複１", ers.team1)
                    AddList(ReplaceWord, "選手複２", ers.name2)
                    AddList(ReplaceWord, "所属複２", ers.team2)
                ' A row type other than 0, 1 or 2 produces no document.
                Case Else
                    Exit Sub
            End Select
            If Path.GetExtension(TemplateFile).ToLower <> ".docx" Then
                MsgBox("テンプレートはdocxファイルを使用してください")
                Exit Sub
            End If
            AddList(ReplaceWord, "大会", ResultDisplayMain.EventClasses.FormalEventName)
            Dim jpCalendar As New Globalization.CultureInfo("ja-JP")
            jpCalendar.DateTimeFormat.Calendar = New Globalization.JapaneseCalendar()
            ' Uses "yy", so the era year has two digits here.
            AddList(ReplaceWord, "年月日", Convert.ToDateTime(ResultDisplayMain.EventDate).ToString("ggyy年M月d日", jpCalendar))
            AddList(ReplaceWord, "開催年", Convert.ToDateTime(ResultDisplayMain.EventDate).ToString("yy", jpCalendar))
            AddList(ReplaceWord, "開催月", Convert.ToDateTime(ResultDisplayMain.EventDate).Month.ToString)
            AddList(ReplaceWord, "開催日", Convert.ToDateTime(ResultDisplayMain.EventDate).Day.ToString)
            AddList(ReplaceWord, "協会", setting.AssociationName)
            AddList(ReplaceWord, "会長", setting.AssociationLeader)

            ' The copy lands in EventDir under the template's file name and overwrites any earlier
            ' copy.
            Dim DocFile As String = EventDir & "\" & Path.GetFileName(TemplateFile)
            Try
                File.Copy(TemplateFile, DocFile, True)
            Catch ex As IOException
                MsgBox("賞状ドキュメントが使用中です。Microsoft Wordを終了後もう一度印刷してください")
                Exit Sub
            End Try
            Try
                ResultDisplayMain.UpdateAwardDoc(DocFile, ReplaceWord)
                ' Mono's shell opens no document (it throws "Access denied"): there xdg-open (xdg-utils) does.
                If Environment.OSVersion.Platform = PlatformID.Unix Then
                    Process.Start("xdg-open", """" & DocFile.Replace("\"c, "/"c) & """")
                Else
                    Process.Start(DocFile)
                End If
            Catch ex As Exception
                Common.Log(ex.Message, "ResultDisplay:CreateAwardDoc", True, Nothing)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Each key can collect several values, as ".選手" does for team members; every value is stored
    ''' in full-width form.
    ''' </summary>
    Private Sub AddList(ByVal ReplaceWord As Dictionary(Of String, List(Of String)), ByVal key As String, ByVal value As String)
        If Not ReplaceWord.ContainsKey(key) Then
            ReplaceWord.Add(key, New List(Of String))
        End If
        ReplaceWord.Item(key).Add(StrConv(value, VbStrConv.Wide))
    End Sub

    Private Sub btnCSV_Click(sender As Object, e As EventArgs) Handles btnCSV.Click
        ' Named from the event date with dots removed and written to the data folder; each
        ' non-empty place gives one line, doubles two.
        Dim FileName As String = ResultDisplayMain.EventDate.Replace(".", "") & "結果.csv"
        Dim SO As Exception = Nothing
        Dim SR As StreamWriter = Nothing
        Try
            SR = New StreamWriter(setting.DataDir & "\" & FileName, False, ste)
            SR.WriteLine("種別,S/D/X,クラス,クラス２,チーム,名前,順位,非掲載フラグ")
            Dim strInfo() As String
            For Each dgr As DataGridViewRow In dgvDisplay.Rows
                For Each c As DataGridViewCell In dgr.Cells
                    ' Skips the class column and empty places, including third places that have a
                    ' Tag but no text.
                    If c.ColumnIndex = 0 OrElse c.Tag = 0 OrElse c.Value = "" Then Continue For
                    strInfo = New String() {"", "", "", "", "", "", ""}
                    ' Splits the class key into its first character, second character and the
                    ' rest. Example: "ABCD" gives "A", "B", "CD".
                    strInfo(0) = CStr(dgr.Cells(0).Tag).Substring(0, 1)
                    strInfo(1) = CStr(dgr.Cells(0).Tag).Substring(1, 1)
                    strInfo(2) = CStr(dgr.Cells(0).Tag).Substring(2)
                    ' Team rows put the team name in the name field and leave the team field
                    ' blank.
                    If dgr.Tag = 0 Then
                        strInfo(5) = """" & ResultDisplayMain.Entrants(c.Tag).TeamName & """"
                        ' Column 4 is the second third place, so its rank is written as 3.
                        strInfo(6) = IIf(c.ColumnIndex = 4, 3, c.ColumnIndex)
                        ' Join with no delimiter argument separates the fields with a space.
                        SR.WriteLine(Join(strInfo))
                    Else
                        strInfo(4) = """" & ResultDisplayMain.Entrants(c.Tag).team1 & """"
                        strInfo(5) = """" & ResultDisplayMain.Entrants(c.Tag).name1 & """"
                        strInfo(6) = IIf(c.ColumnIndex = 4, 3, c.ColumnIndex)
                        SR.WriteLine(Join(strInfo))
                        ' Doubles repeat the line with the partner's team and name, keeping the
                        ' same rank.
                        If dgr.Tag = 2 Then
                            strInfo(4) = """" & ResultDisplayMain.Entrants(c.Tag).team2 & """"
                            strInfo(5) = """" & ResultDisplayMain.Entrants(c.Tag).name2 & """"
                            SR.WriteLine(Join(strInfo))
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            SO = ex
            Common.Log("Write:" & SO.Message, FileName, True, SO)
        End Try
        If Not SR Is Nothing Then
            SR.Close()
        End If
        MsgBox("めざせ全自動フォルダにCSVファイルを作成しました", MsgBoxStyle.OkOnly, "処理完了")

    End Sub

    ''' <summary>
    ''' Writes an HTML results table built from the resource template. The user may give a detail
    ''' file to link; the default is the date plus ".pdf", Cancel stops, and a blank entry leaves
    ''' the link out.
    ''' </summary>
    Private Sub btnHTML_Click(sender As Object, e As EventArgs) Handles btnHTML.Click
        Dim FileName As String = ResultDisplayMain.EventDate.Replace(".", "") & "結果.html"
        Dim SO As Exception = Nothing
        Dim SR As StreamWriter = Nothing
        Dim detailfile As String = ""
        Dim newIB As New NewInputBox("詳細結果として表示するファイル名を指定してください" + vbCrLf + "指定がない時は詳細結果を表示しません", "大会結果一覧html作成", ResultDisplayMain.EventDate.Replace(".", "") & ".pdf")
        If newIB.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        If newIB.GetText.Trim <> "" Then
            detailfile = "<b>※詳細結果は<a href=""" & newIB.GetText.Trim & """ target=""_blank"">こちら</a></b>"
        End If
        newIB = Nothing
        Dim chtml As String
        Try
            Try
                Try
                    ' result.css comes from the program folder and overwrites; if that copy fails
                    ' it comes from ConfigDir without overwriting, and an IOException there, such
                    ' as the file already existing, is ignored.
                    File.Copy(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) & "\result.css", setting.DataDir & "\result.css", True)
                Catch ex As Exception
                    File.Copy(ConfigDir & "\result.css", setting.DataDir & "\result.css", False)
                End Try
            Catch ex As IOException
            End Try
            SR = New StreamWriter(setting.DataDir & "\" & FileName, False, ste)
            chtml = My.Resources.HTML
            ' "!" placeholders in the template are replaced with event name, date with slashes and
            ' fixed column widths.
            chtml = chtml.Replace("!大会名", ResultDisplayMain.EventName)
            chtml = chtml.Replace("!日付", ResultDisplayMain.EventDate.Replace(".", "/"))
            chtml = chtml.Replace("!種目幅", "142")
            chtml = chtml.Replace("!名前幅", "108")
            If detailfile <> "" Then
                chtml = chtml.Replace("<!--詳細結果-->", detailfile)
            End If
            SR.WriteLine(chtml)
            With dgvDisplay
                For Each d As DataGridViewRow In .Rows
                    ' Row 0 gets "odd", so the CSS classes count rows from one.
                    Dim evenodd As String = CStr(IIf(d.Index Mod 2 = 0, "odd", "even"))
                    ' The class name is shortened and shown only on the first HTML row of each
                    ' grid row; later rows get a full-width space.
                    Dim label As String = d.Cells(0).Value.replace("ダブルス", "複").replace("シングルス", "単")
                    ' Each grid row gives up to three HTML rows: first names, second names, teams.
                    For i As Integer = 0 To 2
                        If i > 0 Then
                            label = "　"
                        End If
                        ' The last HTML row of the last grid row is marked final_row; i = 2 is
                        ' reached for every row type.
                        SR.WriteLine(" <tr" & CStr(IIf(d.Index = .RowCount - 1 AndAlso i = 2, " class=""final_row"">", ">")))
                        SR.WriteLine("  <td class=""" & evenodd & "_left"">" & label & "</td>")
                        For j As Integer = 1 To 4
                            Dim n As Long = CLng(d.Cells(j).Tag)
                            ' Places with a Tag but blank text, such as hidden third places, print
                            ' as a full-width space.
                            If n > 0 AndAlso d.Cells(j).Value <> "" Then
                                Select Case i
                                    Case 0
                                        label = ResultDisplayMain.Entrants(n).name1
                                    Case 1
                                        label = ResultDisplayMain.Entrants(n).name2
                                    Case 2
                                        If d.Tag <> 0 Then
                                            ' Shows the team in brackets, adding the partner's
                                            ' team for doubles only when it differs.
                                            label = "(" & ResultDisplayMain.Entrants(n).team1
                                            If d.Tag = 2 AndAlso ResultDisplayMain.Entrants(n).team1 <> ResultDisplayMain.Entrants(n).team2 Then
                                                label += "," & ResultDisplayMain.Entrants(n).team2
                                            End If
                                            label += ")"
                                        End If
                                        ' With no team on either entry the team row stays blank.
                                        If ResultDisplayMain.Entrants(n).team1 = "" AndAlso ResultDisplayMain.Entrants(n).team2 = "" Then
                                            label = "　"
                                        End If
                                        ' Labels longer than 12 characters are wrapped in small
                                        ' tags.
                                        If label.Length > 12 Then
                                            label = "<small>" & label & "</small>"
                                        End If
                                End Select
                            Else
                                label = "　"
                            End If
                            SR.Write("  <td class=""" & evenodd & "_middle"">")
                            SR.WriteLine(label & "</td>")
                        Next
                        ' The right column shows the class member count in full-width digits on
                        ' the first row only.
                        SR.Write("  <td class=""" & evenodd & "_right"">　" & CStr(IIf(i = 0, StrConv(ResultDisplayMain.EventClasses(d.Cells(0).Tag).MemberCount.ToString, VbStrConv.Wide), "　")))
                        SR.WriteLine("</td>" + vbCrLf + "  </tr>")
                        ' Team and singles rows skip i = 1, so they emit only the name row and the
                        ' team row.
                        If d.Tag = 0 OrElse d.Tag = 1 Then
                            i += 1
                        End If
                    Next
                Next
            End With
            ' Closes the table and page structure that the template opened.
            SR.WriteLine("</table></div></td></tr>" + vbCrLf + "</tbody>" + vbCrLf + "</table></div>" + vbCrLf + vbCrLf + "</body></html>")
            MsgBox("めざせ全自動フォルダにHTMLファイルを作成しました", MsgBoxStyle.OkOnly, "処理完了")
        Catch ex As Exception
            SO = ex
            Common.Log("Write:" & SO.Message, FileName, True, SO)
        End Try
        If Not SR Is Nothing Then
            SR.Close()
        End If
    End Sub

    ''' <summary>
    ''' Undoes what Opening added for team classes: the second item of the print submenu and the
    ''' last menu item. It must mirror Opening exactly or items pile up or the wrong ones go.
    ''' </summary>
    Private Sub ContextMenuStrip1_Closed(sender As Object, e As ToolStripDropDownClosedEventArgs) Handles ContextMenuStrip1.Closed
        Dim c As DataGridViewCell = dgvDisplay.SelectedCells(0)
        If c.RowIndex >= 0 AndAlso c.ColumnIndex >= 0 Then
            If ResultDisplayMain.EventClasses(dgvDisplay.Rows(c.RowIndex).Cells(0).Tag).type = EventClass.TYPE_TEAM Then
                賞状印刷ToolStripMenuItem.DropDownItems.RemoveAt(1)
                ContextMenuStrip1.Items.RemoveAt(ContextMenuStrip1.Items.Count - 1)
            End If
        End If
    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStrip1.Opening
        Dim c As DataGridViewCell = dgvDisplay.SelectedCells(0)
        ' The menu opens only for a place cell.
        If c.RowIndex < 0 OrElse c.ColumnIndex < 1 Then
            e.Cancel = True
            Exit Sub
        End If
        ' Team classes get a per-member print item and a match list item, which Closed removes
        ' again.
        If ResultDisplayMain.EventClasses(dgvDisplay.Rows(c.RowIndex).Cells(0).Tag).type = EventClass.TYPE_TEAM Then
            賞状印刷ToolStripMenuItem.DropDownItems.Insert(1, New ToolStripMenuItem("賞状印刷(チーム人数分)", Nothing, AddressOf 印刷_Click))
            ContextMenuStrip1.Items.Add("対戦結果表印刷", Nothing, AddressOf PrintTeamGameList_Click)
        End If
        Dim template As String = ""
        ' The row type picks which template field the menu item shows, and is kept in its Tag for
        ' the click handler.
        Dim prtype As Integer = dgvDisplay.Rows(dgvDisplay.SelectedCells(0).RowIndex).Tag
        If setting.PrintAward = 1 Then
            If prtype = 0 Then
                template = AwardTeamTemplate
            ElseIf prtype = 1 Then
                template = AwardSinglesTemplate
            ElseIf prtype = 2 Then
                template = AwardDoublesTemplate
            End If
        ElseIf setting.PrintAward = 2 Then
            If prtype = 0 Then
                template = AwardElravanTemplateTeam
            Else
                template = AwardElravanTemplate
            End If
        End If
        設定ToolStripMenuItem.Text = "テンプレート：" & Path.GetFileNameWithoutExtension(template)
        設定ToolStripMenuItem.ToolTipText = template
        設定ToolStripMenuItem.Tag = prtype
    End Sub

    ''' <summary>
    ''' Lets the user pick a new template for the row type stored in the menu's Tag; the choice
    ''' changes only this form's fields, which WriteConfig saves. Any exception is swallowed.
    ''' </summary>
    Private Sub 設定ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 設定ToolStripMenuItem.Click
        Try
            Dim ofd As New OpenFileDialog
            Dim oldtemplate As String = CType(sender, ToolStripMenuItem).ToolTipText
            Dim tempitem As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)
            With ofd
                ' The dialog opens at the current template's folder and file.
                .FileName = Path.GetFileName(oldtemplate)
                .InitialDirectory = Path.GetDirectoryName(oldtemplate)
                If setting.PrintAward = 1 Then
                    .Filter = "Word文書|*.doc;*.docx"
                    .DefaultExt = "doc"
                ElseIf setting.PrintAward = 2 Then
                    ' Both cases: Mono's file dialog matches the pattern case-sensitively.
                    .Filter = "賞状設定ファイル|*.cfg;*.CFG"
                    .DefaultExt = "cfg"
                End If
                .Title = "ファイル選択"
                .ReadOnlyChecked = True
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    If setting.PrintAward = 1 Then
                        If tempitem = 0 Then
                            AwardTeamTemplate = .FileName
                        ElseIf tempitem = 1 Then
                            AwardSinglesTemplate = .FileName
                        ElseIf tempitem = 2 Then
                            AwardDoublesTemplate = .FileName
                        End If
                    ElseIf setting.PrintAward = 2 Then
                        If tempitem = 0 Then
                            AwardElravanTemplateTeam = .FileName
                        Else
                            AwardElravanTemplate = .FileName
                        End If
                    End If
                End If
            End With
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Writes PrintList.txt with the class's team matches in game order, and starts
    ''' PrintTeamGameList.exe on it. Each match lists its teams, a DropOut flag when winner is 2,
    ''' and per team game the players and points.
    ''' </summary>
    Private Sub PrintTeamGameList_Click(sender As Object, e As EventArgs)
        Dim SO As Exception = Nothing
        Dim SR As StreamWriter = Nothing
        Try
            Dim c As DataGridViewCell = dgvDisplay.SelectedCells(0)
            If c.RowIndex < 0 OrElse c.ColumnIndex < 0 Then Exit Sub
            SR = New StreamWriter(ConfigDir & "\PrintList.txt", False, ste)
            SR.WriteLine("Mode=1")
            SR.WriteLine("EventName=" & ResultDisplayMain.EventClasses.FormalEventName)
            SR.WriteLine("EventDate=" & Convert.ToDateTime(ResultDisplayMain.EventDate).ToString("yyyy年M月d日"))
            SR.WriteLine("ClassName=" & dgvDisplay.Rows(c.RowIndex).Cells(0).Value)
            ' The selected row's class key goes to MatchResultInClass.
            Dim col As IEnumerable(Of KeyValuePair(Of String, MatchResult)) = ResultDisplayMain.MatchResults.MatchResultInClass(dgvDisplay.Rows(c.RowIndex).Cells(0).Tag, 0, False)
            'ソートを行う
            Dim comp As IComparer(Of String) = New GameNoComparer(Of String)
            ' Orders the matches by key with GameNoComparer.
            For Each mr As KeyValuePair(Of String, MatchResult) In col.OrderBy(Function(pred) pred.Key, comp)
                Dim GameID As String = mr.Key
                Dim players() As Integer = {ResultDisplayMain.MatchResults.GetPlayers(GameID, 0, False), ResultDisplayMain.MatchResults.GetPlayers(GameID, 1, False)}
                ' Matches without both teams assigned are left out.
                If players(0) = 0 Or players(1) = 0 Then
                    Continue For
                End If
                SR.WriteLine("Gameno=" & GameID)
                SR.WriteLine("Team0=" & ResultDisplayMain.Entrants(players(0)).TeamName)
                SR.WriteLine("Team1=" & ResultDisplayMain.Entrants(players(1)).TeamName)
                If ResultDisplayMain.MatchResults(GameID).winner = 2 Then
                    SR.WriteLine("DropOut=1")
                End If

                ' The part of the game ID before the first "-" is the class key, whose format
                ' gives the number of team games.
                Dim tg As TeamGameFormat = ResultDisplayMain.EventClasses(GameID.Split("-")(0)).TeamGame
                For i As Integer = 0 To tg.Count - 1
                    'チーム対戦一件分
                    SR.WriteLine("No=" & i.ToString)
                    ' One slot per game; slots left unfilled are empty, so Join still yields one
                    ' field per game.
                    Dim points(tg.Games(i) - 1) As String
                    Dim player0 As String = ""
                    Dim player1 As String = ""
                    If Not ResultDisplayMain.MatchResults(GameID).TeamResult Is Nothing Then
                        With ResultDisplayMain.MatchResults(GameID).TeamResult.Items(i)
                            ' A player number of 0 means no player; a doubles game joins two names
                            ' with a comma.
                            If .LPlayer0 > 0 Then
                                player0 = ResultDisplayMain.Entrants(players(0)).Values(.LPlayer0)(0)
                            End If
                            If tg.GameType(i) = 2 Then
                                player0 += ","
                            End If
                            If .LPlayer1 > 0 Then
                                player0 += ResultDisplayMain.Entrants(players(0)).Values(.LPlayer1)(0)
                            End If
                            If .RPlayer0 > 0 Then
                                player1 = ResultDisplayMain.Entrants(players(1)).Values(.RPlayer0)(0)
                            End If
                            If tg.GameType(i) = 2 Then
                                player1 += ","
                            End If
                            If .RPlayer1 > 0 Then
                                player1 += ResultDisplayMain.Entrants(players(1)).Values(.RPlayer1)(0)
                            End If
                            For j As Integer = 0 To .PointString(False, 0).Length - 1
                                points(j) = .PointString(False, 0)(j)
                            Next
                        End With
                    End If
                    SR.WriteLine("Player0=" & player0)
                    SR.WriteLine("Player1=" & player1)
                    SR.WriteLine("Point=" & Join(points))
                Next
            Next
            c = Nothing
            ' Closed here so the file is complete before the program reads it; StreamWriter allows
            ' the second Close below.
            SR.Close()
            Process.Start(Path.Combine(AppDir, "PrintTeamGameList.exe"), " """ & ConfigDir & "\PrintList.txt""")
        Catch ex As Exception
            SO = ex
            Common.Log("Write:" & SO.Message, "PrintList.txt", True, SO)
        End Try
        If Not SR Is Nothing Then
            SR.Close()
        End If
    End Sub
    ''' <summary>賞状印刷情報の設定ファイルを読みこむ 起動時専用</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReadConfig() As Boolean
        ' Returns True when the file was read without error, and False when it is missing or
        ' reading failed.
        Dim SO As Exception = Nothing

        ' Without a file the setting defaults stay and no awards are restored.
        If Not File.Exists(EventDir & "\" & FileName) Then
            Return False
        End If

        Dim sr As StreamReader = Nothing
        Try
            sr = New StreamReader(EventDir & "\" & FileName, ste)
            While Not sr.EndOfStream
                Dim s() As String = sr.ReadLine.Split(",")

                ' CheckCommentLine decides which lines are skipped as comments.
                If CheckCommentLine(s) Then Continue While

                ' A numeric second field under an unseen key is a saved award, and the first one
                ' for a key wins; otherwise a non-empty value may set a template. Example:
                ' "XYZ-1,15" stores entrant 15 for place 1 of class XYZ. A line without a comma
                ' throws here, which ends reading and is logged.
                If Not AwardCollection.Contains(s(0)) AndAlso IsNumeric(s(1)) Then
                    AwardCollection.Add(s(1), s(0))
                ElseIf s(1) <> "" Then
                    Select Case s(0)
                        Case "AwardTeamTemplate"
                            AwardTeamTemplate = s(1)
                        Case "AwardSinglesTemplate"
                            AwardSinglesTemplate = s(1)
                        Case "AwardDoublesTemplate"
                            AwardDoublesTemplate = s(1)
                        Case "AwardElravanTemplateTeam"
                            AwardElravanTemplateTeam = s(1)
                        Case "AwardElravanTemplate"
                            AwardElravanTemplate = s(1)
                    End Select
                End If
            End While
        Catch ex As Exception
            SO = ex
            Common.Log("設定ファイルに誤りがあります:" & ex.Message, FileName, True, SO)
        End Try
        If Not sr Is Nothing Then
            sr.Close()
        End If
        Return SO Is Nothing
    End Function
    Private Sub WriteConfig()
        '賞状印刷情報の設定ファイルを保存する----------------------------------------------------------------------
        Dim SO As Exception = Nothing
        Dim SR As StreamWriter = Nothing
        Try
            ' Overwrites the file: award lines first, then the five template paths, matching what
            ' ReadConfig expects.
            SR = New StreamWriter(EventDir & "\" & FileName, False, ste)
            For Each c As DataGridViewRow In dgvDisplay.Rows
                For k As Integer = 1 To 4
                    ' Only checked places with an entrant are saved, under "classkey-column".
                    If Not c.Cells(k) Is Nothing AndAlso c.Cells(k).Tag <> 0 AndAlso CType(c.Cells(k), DataGridViewCheckBoxLabelCell).Checked Then
                        SR.WriteLine(c.Cells(0).Tag & "-" & k & "," & c.Cells(k).Tag)
                    End If
                Next
            Next
            SR.WriteLine("AwardTeamTemplate," & AwardTeamTemplate)
            SR.WriteLine("AwardSinglesTemplate," & AwardSinglesTemplate)
            SR.WriteLine("AwardDoublesTemplate," & AwardDoublesTemplate)
            SR.WriteLine("AwardElravanTemplateTeam," & AwardElravanTemplateTeam)
            SR.WriteLine("AwardElravanTemplate," & AwardElravanTemplate)
        Catch ex As Exception
            SO = ex
            Common.Log("Write:" & ex.Message, FileName, True, SO)
        End Try
        If Not SR Is Nothing Then
            SR.Close()
        End If
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        ' Saving first lets the Load call below restore the checked awards through ReadConfig.
        WriteConfig()
        ' Rereads match results so ranks reflect the latest input before the grid is rebuilt.
        ResultDisplayMain.MatchResults.ReadConfig(ResultDisplayMain.EventClasses)
        ' The form is hidden while rows are cleared and refilled.
        Me.Visible = False
        dgvDisplay.Rows.Clear()
        ResultDisplay_Load(Nothing, Nothing)
        Me.Visible = True
    End Sub

    Private Sub dgvDisplay_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles dgvDisplay.CellValueNeeded
        ' Column 0 shows the class's event name from its Tag; place columns show their tooltip
        ' text. Failures leave the value unset.
        Try
            If e.ColumnIndex > 0 Then
                e.Value = dgvDisplay.Item(e.ColumnIndex, e.RowIndex).ToolTipText
            Else
                e.Value = ResultDisplayMain.EventClasses(dgvDisplay.Item(e.ColumnIndex, e.RowIndex).Tag).EventName
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the grid's own tooltip with ToolTip1 for 3.5 seconds: place cells show whether the
    ''' certificate is printed, next to the check box; column 0 shows its class tooltip at the
    ''' cell's right edge.
    ''' </summary>
    Private Sub dgvDisplay_CellToolTipTextNeeded(sender As Object, e As DataGridViewCellToolTipTextNeededEventArgs) Handles dgvDisplay.CellToolTipTextNeeded
        If e.ColumnIndex > 0 AndAlso e.RowIndex >= 0 Then
            Dim c As DataGridViewCheckBoxLabelCell = dgvDisplay.Item(e.ColumnIndex, e.RowIndex)
            If c.Value <> "" Then
                ' The grid's own tooltips stay off until the mouse leaves the cell, so only one
                ' tooltip appears.
                dgvDisplay.ShowCellToolTips = False
                Dim rct As Rectangle
                rct = dgvDisplay.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
                ' Places the tip at the check box's right edge, halfway down it.
                rct.Offset(c.CheckBoxArea.Right, c.CheckBoxArea.Top + c.CheckBoxArea.Height \ 2)
                ToolTip1.Show(IIf(c.Checked, "賞状印刷済み", "賞状未印刷"), dgvDisplay, rct.Location, 3500)
            End If
        ElseIf e.RowIndex >= 0 Then
            dgvDisplay.ShowCellToolTips = False
            Dim rct As Rectangle
            rct = dgvDisplay.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
            ToolTip1.Show(e.ToolTipText, dgvDisplay, rct.Right, rct.Top + rct.Height \ 2, 3500)
            ' Clearing the text keeps the grid from showing the same tooltip itself.
            e.ToolTipText = ""
        End If

    End Sub

    Private Sub dgvDisplay_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDisplay.CellMouseLeave
        ' Restores the built-in tooltips that CellToolTipTextNeeded switched off.
        If Not dgvDisplay.ShowCellToolTips Then
            ToolTip1.Hide(dgvDisplay)
            dgvDisplay.ShowCellToolTips = True
        End If
    End Sub

    Private Sub btnPrintResultDetail_Click(sender As Object, e As EventArgs) Handles btnPrintResult.Click
        ' Starts ResultInput.exe with the event folder, in quotes, and mode 2. The program path
        ' goes unquoted: Mono does not find a quoted file name.
        Dim tp As String = Path.Combine(AppDir, "ResultInput.exe")
        Process.Start(tp, """" & EventDir & """ 2")
    End Sub

    Private Sub tmUpdate_Tick(sender As Object, e As EventArgs) Handles tmUpdate.Tick
        ' Starts at the default Date, so the first tick with any result file refreshes.
        Static LastWriteTime As Date
        Dim EventInfo As New IO.DirectoryInfo(EventDir + "\result")
        ' A missing or empty result folder means nothing to refresh.
        If Not EventInfo.Exists OrElse EventInfo.EnumerateFiles.Count = 0 Then
            Exit Sub
        End If
        ' Only the newest write time in the folder matters; nothing happens until a file is newer
        ' than the last refresh.
        Dim LastUpdateTime As Date = EventInfo.EnumerateFiles.OrderByDescending(Function(pred) pred.LastWriteTime).First.LastWriteTime
        If LastUpdateTime <= LastWriteTime Then
            Exit Sub
        End If
        LastWriteTime = LastUpdateTime
        ' Rereads results before rows are rebuilt from them.
        ResultDisplayMain.MatchResults.ReadConfig(ResultDisplayMain.EventClasses)
        dgvDisplay.SuspendLayout()
        For Each dgr As DataGridViewRow In dgvDisplay.Rows
            For k As Integer = 1 To 4
                ' Checked awards go back into AwardCollection so SetDataGridViewRow restores them
                ' instead of overwriting them with computed ranks.
                If Not dgr.Cells(k) Is Nothing AndAlso dgr.Cells(k).Tag <> 0 AndAlso CType(dgr.Cells(k), DataGridViewCheckBoxLabelCell).Checked Then
                    AwardCollection.Add(dgr.Cells(k).Tag, dgr.Cells(0).Tag & "-" & k)
                End If
            Next
            Dim ec As EventClass = ResultDisplayMain.EventClasses(dgr.Cells(0).Tag)
            If ec.PlayMethod = EventClass.PMType.League Then
                ' The rows of a league's blocks follow each other in block order, so the row's
                ' place among the rows of its class gives its block.
                Dim bi As Integer = dgvDisplay.Rows.Cast(Of DataGridViewRow).Count(Function(r) r.Index < dgr.Index AndAlso r.Cells(0).Tag = dgr.Cells(0).Tag)
                For Each lb As PM_League.PM_LeagueBlock In CType(ec.pm, PM_League).block.Skip(bi).Take(1)
                    Dim cn As String = ec.EventName
                    If CType(ec.pm, PM_League).blocks > 1 Then
                        cn += " " & lb.name & " ブロック"
                    End If
                    Dim iRank()() As Integer = {}
                    If ResultDisplayMain.MatchResults.IsLeagueFinished(ec.key, lb.name) Then
                        iRank = ResultDisplayMain.MatchResults.LeagueRank(ec.key, lb.name)
                    End If
                    SetDataGridViewRow(dgr.Index, cn, ec.key, iRank)
                Next
            ElseIf ec.PlayMethod = EventClass.PMType.LeagueLeague Then
                Dim iRank()() As Integer = {}
                If ResultDisplayMain.MatchResults.IsLeagueFinished(ec.key, "@") Then
                    iRank = ResultDisplayMain.MatchResults.LeagueRank(ec.key, "@")
                End If
                SetDataGridViewRow(dgr.Index, ec.EventName, ec.key, iRank)
            Else
                SetDataGridViewRow(dgr.Index, ec.EventName, ec.key, ResultDisplayMain.MatchResults.TornamentRank(ec.key))
            End If
            ' Each row takes back only its own awards; blocks of one league share the key.
            AwardCollection.Clear()
        Next
        ' Leaves the collection empty for the next refresh.
        AwardCollection.Clear()
        With dgvDisplay
            For Each d As DataGridViewColumn In .Columns
                If d.Index > 0 Then
                    d.DefaultCellStyle.WrapMode = DataGridViewTriState.True
                End If
                .AutoResizeColumn(d.Index, DataGridViewAutoSizeColumnMode.AllCells)
            Next
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            ' Mono does not re-measure the rows when cell values change, even in AllCells mode.
            .AutoResizeRows()
            For Each c As DataGridViewRow In .Rows
                If c.Index Mod 2 = 1 Then
                    c.DefaultCellStyle.BackColor = Color.AliceBlue
                End If
            Next
            RemoveHandler .ColumnWidthChanged, AddressOf GridWidthChange
            AddHandler .ColumnWidthChanged, AddressOf GridWidthChange
            GridWidthChange()
        End With
        dgvDisplay.ResumeLayout()
        ' Button positions and form width are adjusted again, because refreshed names can change
        ' column widths.
        If btnCSV.Left < Label2.Right + 20 Then
            Dim mv As Integer = Label2.Right + 20 - btnCSV.Left
            btnCSV.Left += mv
            btnEnd.Left += mv
            btnPrintResult.Left += mv
            btnHTML.Left += mv
            btnUpdate.Left += mv
        End If
        If btnEnd.Right > Me.ClientSize.Width Then
            Me.ClientSize = New Size(btnEnd.Right + 10, Me.ClientSize.Height)
        End If
    End Sub
End Class
