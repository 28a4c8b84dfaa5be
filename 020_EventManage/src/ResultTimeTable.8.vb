Option Explicit On

Imports EventClass
Imports EventClassResult
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Imports System.Drawing.Printing

Partial Public Class ResultTimeTable
    Inherits System.Windows.Forms.Form

#Region "変数宣言"
    ''' <summary>
    ''' The constructor sets only None and Disable. The other colours stay Color.Empty until
    ''' SetColor runs.
    ''' </summary>
    Structure StatusColor
        Public Finish, OnGame, CanInput, None, DropOut, Postpone, Temporary, Disable As Color
        Public Sub New(defaultcolor As Color)
            None = Color.DarkGray
            Disable = defaultcolor
        End Sub
        Public Sub SetColor(can As Color, fin As Color, ong As Color, drop As Color, post As Color, temp As Color)
            Finish = fin
            OnGame = ong
            CanInput = can
            DropOut = drop
            Postpone = post
            Temporary = temp
        End Sub
    End Structure
    Private Class ReasonPair
        Public reason As SkipReason
        Public gameno As String
        Public info As Object
        Public Sub New(r As SkipReason, gn As String, Optional inf As Object = Nothing)
            reason = r
            gameno = gn
            info = inf
        End Sub
    End Class
    Private Class Reasons

        Friend Skips As Dictionary(Of SkipReason, Dictionary(Of String, Object))
        Public Sub New()
            Skips = New Dictionary(Of SkipReason, Dictionary(Of String, Object))
        End Sub
        ''' <summary>
        ''' The first info stored for a game under a reason is kept and duplicates are ignored. One
        ''' game can still be listed under several reasons.
        ''' </summary>
        Public Sub Add(s As ReasonPair)
            If Skips.ContainsKey(s.reason) = False Then
                Skips.Add(s.reason, New Dictionary(Of String, Object))
            End If
            If Skips(s.reason).ContainsKey(s.gameno) = False Then
                Skips(s.reason).Add(s.gameno, s.info)
            End If

        End Sub
        ''' <summary>
        ''' When this set lacks a reason, the other set's inner dictionary is taken over as the same
        ''' object, so later adds or removes through either set affect both.
        ''' </summary>
        Public Sub Add(r As Reasons)
            If r.Exists Then
                For Each sk In r.Skips
                    If Skips.ContainsKey(sk.Key) = False Then
                        Skips.Add(sk.Key, sk.Value)
                    Else
                        For Each v In sk.Value
                            If Skips(sk.Key).ContainsKey(v.Key) = False Then
                                Skips(sk.Key).Add(v.Key, v.Value)
                            End If
                        Next
                    End If
                Next
            End If
        End Sub
        Public Sub Clear()
            Skips.Clear()
        End Sub
        ''' <summary>
        ''' With no game number this checks only whether any reason key exists. A reason whose games
        ''' were all removed still counts.
        ''' </summary>
        Public Function Exists(Optional gameno As String = "") As Boolean
            If Skips.Count = 0 Then Return False
            If gameno = "" Then Return True
            For Each v In Skips.Values
                If v.ContainsKey(gameno) Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Games under A as M2 and M1 and under B as W3 give "M1,M2(A)、W3(B)". Sorting is by
        ''' string, so "M10" comes before "M2".
        ''' </summary>
        Public Function Message() As String
            Dim mes As String = ""
            If Exists() = False Then
                Return mes
            End If
            For Each r In Skips
                Dim detail As String = ""
                For Each g In (From pred As String In r.Value.Keys Order By pred)
                    detail &= IIf(detail = "", "", ",") & g
                Next
                mes &= IIf(mes = "", "", "、") & detail & "(" & r.Key.ToString & ")"
            Next
            Return mes
        End Function
        ''' <summary>
        ''' Returns the first reason found for the game, or "" when it has none.
        ''' </summary>
        Public Function Item(gameno As String) As String
            If Skips.Count > 0 Then

                For Each d In Skips
                    If d.Value.ContainsKey(gameno) Then
                        Return d.Key.ToString
                    End If
                Next
            End If
            Return ""

        End Function
        ''' <summary>
        ''' An unknown reason returns a new empty dictionary, and adding to it does not register
        ''' anything in Skips.
        ''' </summary>
        Public Function GetGames(reason As SkipReason) As Dictionary(Of String, Object)
            If Skips.ContainsKey(reason) Then
                Return Skips(reason)
            End If
            Return New Dictionary(Of String, Object)
        End Function
        ''' <summary>
        ''' Drops the game from every reason but leaves the reason keys in place.
        ''' </summary>
        Public Sub Remove(gameno As String)
            If Skips.Count > 0 Then

                For Each d In Skips
                    If d.Value.ContainsKey(gameno) Then
                        d.Value.Remove(gameno)
                    End If
                Next
            End If

        End Sub

    End Class

#End Region

#Region "メニュー処理"
    Private Sub tsmiNetworkReset_Click(sender As System.Object, e As System.EventArgs) Handles tsmiNetworkReset.Click

        ' The item stays disabled while the link is reopened so it cannot be clicked again
        ' meanwhile.
        If MsgBox("大会管理システムとの通信を再起動します", MsgBoxStyle.OkCancel, "確認") = MsgBoxResult.Cancel Then Exit Sub
        tsmiNetworkReset.Enabled = False
        If ResultMain.Net.isEnable Then ResultMain.Net.ReOpen()

        If ResultMain.tmInternetAccess IsNot Nothing Then
            ' A new timer is made only when one exists and is inactive; a missing timer is not
            ' created here.
            If ResultMain.tmInternetAccess.isActive = False Then
                ResultMain.tmInternetAccess = New UploadTimer
            End If
        End If
        tsmiNetworkReset.Enabled = True
    End Sub

    Private Sub tsmiReceiveResult_Click(sender As System.Object, e As System.EventArgs) Handles tsmiReceiveResult.Click, tsmiUploadTimetable.Click

        ' One handler serves both menu items, and the sender selects the title.
        Dim msgtitle As String = IIf(sender Is tsmiReceiveResult, "結果ダウンロード", "タイムテーブルアップロード")
        If ResultMain.ResltInputOn Then
            MsgBox("結果入力を完了してください", MsgBoxStyle.Information, msgtitle)
            Exit Sub
        End If
        UploadTimer.WebAccessOnce()
    End Sub

    Private Sub tsmiHelpforAuto_Click(sender As System.Object, e As System.EventArgs) Handles tsmiHelpforAuto.Click, tsmiHelpforManipulate.Click
        Dim f As New AutoHelp(sender.Text, sender.Tag)
        f.Show(Me)
    End Sub

    Public Sub HelpCall(key As String)

        Select Case key
            Case "試合結果の入力"
                Call DataGridView1_CellDoubleClick(Me, New DataGridViewCellEventArgs(DataGridView1.SelectedCells(0).ColumnIndex, DataGridView1.SelectedCells(0).RowIndex))
            Case "スコアシートの印刷"
                Call 印刷ToolStripMenuItem_Click(Me, Nothing)

            Case "空白のスコアシートの印刷"
                Call tsmiBlankScoreSheet_Click(Me, Nothing)
            Case "試合中の選手の確認", "コールされた試合のコートの確認", "試合中のチームの確認"
                Call tmsiOnGameQry_Click(Me, Nothing)

            Case "選手の名前、チームの変更"
                Call tsmiNameChange_Click(Me, Nothing)

            Case "賞状の印刷"
                frmParent.btnResult.PerformClick()
            Case "自動進行で一時的に試合を飛ばす"
                Call 保留ToolStripMenuItem_Click(Me, Nothing)
            Case "リーグの順位の手動変更", "決勝に進出した選手の変更"
                ' Toggling TopMost brings the parent form to the front without keeping it on top.
                frmParent.TopMost = True
                frmParent.TopMost = False

            Case "試合番号を指定して試合を確認"

                Dim f As New NewInputBox("試合番号を入力してください(小文字OK)", "試合番号入力", "")
                f.input.CharacterCasing = CharacterCasing.Upper
                AddHandler f.input.TextChanged, AddressOf InputTextChange
                f.ShowDialog(Me)
        End Select
    End Sub

    Private Sub tmsiOnGameQry_Click(sender As System.Object, e As System.EventArgs) Handles tsmiOnGameQry.Click
        Dim f As New OnGameQry(Me.Name)
        f.Show(Me)
    End Sub

    Private Sub tsmiDropout_Click(sender As System.Object, e As System.EventArgs) Handles tsmiDropout.Click
        Dim f As New DropOutQry
        f.Show(Me)
    End Sub

    Private Sub tsmiNameChange_Click(sender As System.Object, e As System.EventArgs) Handles tsmiNameChange.Click
        Dim f As New NameChange
        f.ShowDialog()

    End Sub

    Private Sub tsmiUnuseCourt_Click(sender As System.Object, e As System.EventArgs) Handles tsmiUnuseCourt.Click
        Dim f As New CourtQry(DataGridView1)
        f.Show(Me)
    End Sub

    Private Sub tsmiPrinterSetting_Click(sender As System.Object, e As System.EventArgs) Handles tsmiPrinterSetting.Click
        Dim f As New PrintSettingDialog(setting.MainPrinter)
        If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            setting.MainPrinter = f.PrinterName
        End If
    End Sub

    Private Sub tsmiBlankScoreSheet_Click(sender As System.Object, e As System.EventArgs) Handles tsmiBlankScoreSheet.Click
        ' OkCancel (1) Or AbortRetryIgnore (2) gives 3, the Yes/No/Cancel buttons, with Cancel as
        ' default. Yes prints singles and No prints doubles.
        Dim ans As DialogResult = MsgBox("枠線(シングル)のみのスコアシートを印刷しますか？" & vbNewLine & "はい：シングルス" & vbNewLine & "いいえ：ダブルス", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.DefaultButton3, "確認")
        If ans = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        ' A single space for doubles and an empty string for singles; it fills two quoted
        ' positional arguments below.
        Dim sin As String = IIf(ans = Windows.Forms.DialogResult.No, " ", "")
        ' Arguments are positional, so each empty "" pair keeps the slots after it in place.
        Dim arg As String = " """ & setting.MainPrinter & """ " & """" & setting.AssociationName & """ " & """" & EventClassResult.EventClassResult.EventName & """" & " """" """" " & EventClassResult.EventClassResult.EventDate & " """" """" """" """" """ & sin & """" & " """" """" """" """ & sin & """" & " """" """" """" """" """" """" """""

        Try
            ' Waits at most 500 ms for the printer program, then carries on while it keeps
            ' running.
            Call Shell("PrintScoreSheet.exe" & arg, AppWinStyle.MinimizedFocus, True, 500)
        Catch ex As Exception
            Call Log("ResultTimeTable.vb: " & arg & vbNewLine & ex.Message, "PrintScoreSheet(BLANK)", True, ex)
        End Try


    End Sub

    ''' <summary>
    ''' Only turning drag editing on asks for confirmation; turning it off does not.
    ''' </summary>
    Private Sub cbDragEdit_Click(sender As Object, e As EventArgs) Handles cbDragEdit.Click
        If cbDragEdit.Checked Then
            If MsgBox("試合を移動できるようにしますか？", MsgBoxStyle.OkCancel, "確認") = MsgBoxResult.Cancel Then
                cbDragEdit.Checked = False
            End If
        End If
    End Sub


    Private Sub ResultTimeTable_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        ' Upper-casing lets a lowercase key open the search too.
        Dim key As String = StrConv(e.KeyChar, VbStrConv.Uppercase)
        Select Case key
            Case "M", "W", "X", "F" 'Add v1.5.3
                Dim f As New NewInputBox("試合番号を入力してください(小文字OK)", "検索中...", key)
                f.input.CharacterCasing = CharacterCasing.Upper
                f.input.SelectionStart = key.Length
                AddHandler f.input.KeyDown, AddressOf InputKeyDown
                AddHandler f.input.TextChanged, AddressOf InputTextChange
                f.ShowDialog(Me)
                ' Tag holds the highlighted cell, whose style is restored once the dialog closes.
                If f.input.Tag IsNot Nothing Then
                    With CType(f.input.Tag, DataGridViewCell).Style
                        .Font = Nothing
                        .SelectionForeColor = Color.Empty

                    End With

                End If
                f = Nothing

        End Select
    End Sub
    Private Sub InputKeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyData = Keys.Back OrElse e.KeyData = Keys.Delete Then
            DelHifn = 1
            If CType(sender, TextBox).Text.EndsWith("-") Then DelHifn = 2
        End If
    End Sub
    Private Sub InputTextChange(sender As Object, e As EventArgs)

        Dim tb As TextBox = CType(sender, TextBox)
        ' Clears the highlight from the previous match before searching again.
        If tb.Tag IsNot Nothing Then
            With CType(tb.Tag, DataGridViewCell).Style
                .Font = Nothing
                .SelectionForeColor = Color.Empty
                tb.Tag = Nothing
            End With

        End If
        ' Setting Text here raises TextChanged again; DelHifn is then 1, which resets it to 0
        ' without auto-completing.
        If DelHifn = 2 Then
            DelHifn = 1
            tb.Text = tb.Text.Substring(0, tb.Text.Length - 1)
        ElseIf DelHifn = 1 Then
            DelHifn = 0
        Else
            ' A full event class code gets "-" appended so the block or game part can be typed
            ' next.
            If EventClasses.Contains(tb.Text) Then
                tb.Text = tb.Text & "-"
            ElseIf MatchResults.ContainsKey(tb.Text) Then

                Dim r As DataGridViewCell = DataGridView1.FindCell(tb.Text)
                If r IsNot Nothing Then CType(DataGridView1, DataGridView).CurrentCell = r  'Upd v1.2.0 塗りつぶす
                ' A known game with no cell in this grid belongs to another arena.
                tb.Parent.Text = IIf(r Is Nothing, "アリーナが違います", "見つかりました")

                tb.Tag = r 'Upd v1.2.0 塗りつぶす
                If r IsNot Nothing Then
                    r.Style.Font = New Font(DataGridView1.Font, FontStyle.Underline Or FontStyle.Bold)
                    r.Style.SelectionForeColor = Color.DarkRed
                End If

                ' Leaves early so the caret move and title reset below do not overwrite "found".
                Exit Sub
            ElseIf tb.Text.EndsWith("-") Then
            Else
                ' Handles "class-block". The league indexer throws when the block does not exist,
                ' and that is reported in the title.
                Dim tmp As String() = tb.Text.Split("-")
                If tmp.Length = 2 Then
                    If GamePair.Contains(tmp(0), EventClass.PMType.League) Then
                        Dim gp As GamePairLeague = CType(GamePair.GetList(tmp(0), EventClass.PMType.League), GamePairLeague)
                        Try
                            Dim f As String = gp(tmp(1)).ToString
                            tb.Text = tb.Text & "-"

                        Catch
                            tb.Parent.Text = "ブロックが見つかりません"
                            Exit Sub
                        End Try
                    End If
                End If
            End If
        End If
        ' Assigning Text moves the caret, so it is put back at the end.
        tb.SelectionStart = tb.Text.Length
        tb.Parent.Text = "検索中..." 'Add V1.2.0
    End Sub

    Private Sub tsmiResultWrite_Click(sender As Object, e As EventArgs) Handles tsmiResultWrite.Click

        Dim ans As String = Path.GetTempPath & "結果.mtr" '保存

        Dim gameno As New List(Of String)
        ' Element 0 is the form name. On import it selects whether the main or the sub table is
        ' refreshed.
        gameno.Add(Me.Name)
        For i = 0 To DataGridView1.RowCount - 1
            For j As Integer = 0 To CourtNum - 1
                Dim gn As String = DataGridView1(j, i).Value
                If gn <> "" Then
                    If MatchResults.GetGameStat(gn) = MatchResult.GameStatus.GameFinished OrElse MatchResults.GetGameStat(gn) = MatchResult.GameStatus.DropOut Then
                        gameno.Add(gn)
                    End If
                End If

            Next
        Next
        Try
            ' A count of 1 means only the form name, so no finished or dropped-out games exist to
            ' export.
            If gameno.Count = 1 Then Exit Sub
            Dim gz As New GZip(ans, True)
            If gz.Compress(EventDir & "\result", gameno.ToArray) = False Then Exit Sub
            'DESKTOPに移動
            Dim desk As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & Path.GetFileName(ans)
            ' An existing file on the desktop with the same name is replaced.
            If File.Exists(desk) Then File.Delete(desk)
            File.Move(ans, desk)
            MsgBox("デスクトップに結果データを作成しました")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub tsmiResultRead_Click(sender As Object, e As EventArgs) Handles tsmiResultRead.Click
        Dim ofd As New OpenFileDialog With {.Title = "結果データを選択してください", _
                .FileName = "結果", .DefaultExt = ".mtr",
                                            .Filter = "結果データ|*.mtr", .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop), .ReadOnlyChecked = True}
        If ofd.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim ans As String = ofd.FileName

        ' Extraction works on a copy renamed to .gz in the temp folder. Every "mtr" in the file
        ' name is replaced.
        Dim tmp As String = Path.GetTempPath & Path.GetFileName(ans).Replace("mtr", "gz")
        Dim gameno As String() = New String() {}
        Try
            If File.Exists(tmp) Then File.Delete(tmp)
            File.Copy(ans, tmp)
            Dim gz As New GZip(tmp, False)
            gameno = gz.Extract(EventDir & "\result", True)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        If File.Exists(tmp) Then File.Delete(tmp)
        ' Results are reread from disk so that the refreshed table shows the extracted files.
        MatchResults.ReadConfig(EventClasses)
        If gameno(0) = "メイン" Then
            frmParent.ttMain.UpdateTable()
        Else
            If frmParent.ttSub IsNot Nothing Then frmParent.ttSub.UpdateTable()
        End If
        File.Delete(tmp)
        ' The chosen file is deleted after a successful import.
        File.Delete(ans)
        MsgBox("結果を読み込みました")
    End Sub


    Private Sub UpdateTable()

        DataGridView1.SuspendLayout()
        For r As Integer = 0 To DataGridView1.RowCount - 1
            For c As Integer = 0 To CourtNum - 1
                Dim cell As DataGridViewCell = DataGridView1(c, r)
                ' Cell colour carries the game status, so UpdateCell must run before the colour
                ' test below.
                If cell.Value <> "" Then UpdateCell(cell)

                If cell.Style.BackColor = sc.Finish OrElse cell.Style.BackColor = sc.DropOut Then
                    MatchResults.CheckLeagueFinished(cell.Value)
                End If

            Next
        Next

        ' The config is written once after every cell has been checked.
        MatchResults.WriteConfig2()
        CheckOnGameCourt()
        DataGridView1.ResumeLayout()
    End Sub

    Private Sub DataGridView1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles DataGridView1.Paint

        ' A negative value means no pause mark. Otherwise it is the row index from which automatic
        ' progress is paused.
        If SuspendRowinAutoMode >= 0 Then
            With DataGridView1
                If .Rows(SuspendRowinAutoMode).HeaderCell.Displayed Then
                    ' Assumes every row is as tall as row 0. With row height 20, header 24 and i =
                    ' 2, y is 74 and a 10-pixel red band covers 74 to 84, the lower half of the
                    ' row.
                    Dim i As Integer = SuspendRowinAutoMode - .FirstDisplayedScrollingRowIndex
                    Dim h As Integer = .Rows(0).Height \ 2
                    Dim x As Integer = .RowHeadersWidth
                    Dim y As Integer = .ColumnHeadersHeight + .Rows(0).Height * i + h

                    Dim p As New Pen(Brushes.Red, h)
                    e.Graphics.DrawLine(p, x, y + h \ 2, .Width, y + h \ 2)
                    p.Dispose()
                    Dim s As SizeF = e.Graphics.MeasureString("これ以降一時中断(解除は←の時間を右クリック)", DataGridView1.Font)
                    ' Centres the text between the row headers and the right edge of the grid.
                    Dim sx As Double = ((DataGridView1.Width - x) - s.Width) / 2 + x

                    e.Graphics.DrawString("これ以降一時中断(解除は←の時間を右クリック)", DataGridView1.Font, Brushes.White, CSng(sx), CSng(y))
                End If

            End With
        End If

    End Sub


#End Region

End Class
