' The main menu of the event-management program. Each button either opens a dialog in this process
' or starts a separate executable from AppDir, passing the quoted event folder EventDir as its
' argument. Programs started through PgmCall, and the member-editing chain, hide the menu until
' they exit. The status strip normally shows the system version and switches to a button's Tag
' text while the mouse is over that button. The member-list button reads Entrants and EventClasses
' from config and writes a CSV into the event folder.
Imports EventClass
Imports System.IO

Public Class Menu

	'フォーム読込時
	Private Sub Menu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		SetControlFont(Me)

		Dim ver As Version = SystemVersion
		tssl.Text = " Version " & ver.Major.ToString & "." & ver.Minor.ToString & "." & ver.Build.ToString
		ver = Nothing
	End Sub

	'参加者編集
	Private Sub btnMemberEdit_Click(sender As System.Object, e As System.EventArgs) Handles btnMemberEdit.Click
		' The menu is hidden while the child program runs and shown again once it exits. Exit code
		' 1 from MemberEdit chains into MemberTeamEdit before the menu reappears.
		' Program paths go unquoted: Mono takes the quotes as part of the file name.
		Dim p As Process = Process.Start(IO.Path.Combine(AppDir, "MemberEdit.exe"), """" & EventDir & """")
		Me.Visible = False
		p.WaitForExit()
		If p.ExitCode = 1 Then
			' The second program gets the same event folder, and its exit code is ignored.
			p = Process.Start(IO.Path.Combine(AppDir, "MemberTeamEdit.exe"), """" & EventDir & """")
			p.WaitForExit()
		End If
		Me.Visible = True
	End Sub

	'組み合わせ設定
	Private Sub btnGamePair_Click(sender As System.Object, e As System.EventArgs) Handles btnGamePair.Click
		PgmCall("MatchSetting")
	End Sub

	'終了
	Private Sub btnEnd_Click(sender As Object, e As EventArgs) Handles btnEnd.Click
		Me.Close()
	End Sub

	'大会選択
	Private Sub btnEventSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEventSelect.Click
		Dim es As New EventSelect
		es.ShowDialog()
		' The title is rebuilt whenever the dialog closes, whatever its result, from the EventDate
		' and EventName values current at that moment.
		Me.Text = EventDate & " " & EventName & " - 大会運営システム -"
	End Sub

	'タイムテーブル作成
	Private Sub btnTimeTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTimeTable.Click
		PgmCall("TimeTable")
	End Sub

	'結果入力
	Private Sub btnResultInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResultInput.Click
		PgmCall("ResultInput")
	End Sub

	'組み合わせの印刷
	Private Sub btnPrintGamePair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintGamePair.Click
		' Unlike PgmCall, the menu stays visible and does not wait here. A second argument "1"
		' follows the quoted folder, and ResultInput.exe receives both.
		Dim p As Process = Process.Start(IO.Path.Combine(AppDir, "ResultInput.exe"), """" & EventDir & """ 1")
	End Sub

	'結果表示・印刷
	Private Sub btnResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResult.Click
		PgmCall("ResultDisplay")
	End Sub

	'審判設定
	Private Sub btnUmpire_Click(sender As System.Object, e As System.EventArgs) Handles btnUmpire.Click
		PgmCall("UmpireSetting")
	End Sub

	''' <summary>
	''' No return type is declared, so the exit code comes back as Object. Every caller in this form
	''' discards it.
	''' </summary>
	Private Function PgmCall(ByVal pgm As String)
		' The event folder is wrapped in quotes so a space in it does not split the argument; the
		' program's path is given bare (Mono does not strip quotes from a file name). The event
		' folder is the only argument passed.
		Dim p As Process = Process.Start(IO.Path.Combine(AppDir, pgm & ".exe"), """" & EventDir & """")
		Me.Visible = False
		p.WaitForExit()
		Me.Visible = True
		Return p.ExitCode
	End Function

	'設定のクリア
	Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
		Dim cc As New ConfigClear
		cc.ShowDialog()
	End Sub

	'オプション設定
	Private Sub btnOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOption.Click
		Dim oi As New OptionInput
		oi.ShowDialog()
	End Sub

	'タイムテーブルの印刷
	Private Sub btnPrintTimeTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintTimeTable.Click
		Dim pt As New PrintTimeTable
		pt.ShowDialog(Me)
	End Sub

	'団体戦メンバー表作成印刷
	Private Sub btnTeamMember_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTeamMember.Click
		PgmCall("PrintTeamList")
	End Sub

	'種目編集
	Private Sub btnClassEdit_Click(sender As System.Object, e As System.EventArgs) Handles btnClassEdit.Click
		' Entrants must be loaded first, because EventClasses.ReadConfig takes it as input.
		Entrants.ReadConfig()
		EventClasses.ReadConfig(Entrants)
		Dim ec As New EventCreate(True)
		If ec.ShowDialog() = DialogResult.OK Then
			' Class changes are saved only on OK. Entrants is not written back here.
			EventClasses.WriteConfig()
		End If
	End Sub

	'参加者一覧表の作成
	Private Sub btnMemList_Click(sender As System.Object, e As System.EventArgs) Handles btnMemList.Click
		Entrants.ReadConfig()
		EventClasses.ReadConfig(Entrants)

		Dim pname As String
		Dim sw As StreamWriter = Nothing

		pname = "参加者一覧.csv"

		Try
			' The append flag is False, so an existing list is overwritten. The file is written
			' with the encoding held in ste.
			sw = New StreamWriter(EventDir & "\" & pname, False, ste)

			For Each ec As EventClass In EventClasses.Values(False)
				' For a team class, the class name comes first as a heading line. Then each team
				' gets one line: the team name followed by the non-empty first field of each
				' member record. For example, team T with members X and Y gives "T,X,Y". A blank
				' line follows each class.
				If ec.type = EventClass.TYPE_TEAM Then
					sw.WriteLine(ec.EventName)
					For Each mno As Long In ec.Member
						Dim en As Entrant = Entrants.Item(mno)
						sw.Write(en.TeamName)
						For Each p As String() In en.Values.Values
							If p(0) <> "" Then sw.Write("," & p(0))
						Next
						sw.WriteLine()
					Next
					sw.WriteLine()
				Else
					' For any other class, each member record with a non-empty first field becomes
					' its own line. The line holds ec.key, field 0, field 1 converted to katakana,
					' and field 2, joined by Common.Join.
					For Each mno As Long In ec.Member
						Dim p As Entrant = Entrants.Item(mno)
						For Each m As String() In p.Values.Values
							If m(0) <> "" Then sw.WriteLine(Common.Join({ec.key, m(0), StrConv(m(1), VbStrConv.Katakana), m(2)}))
						Next
					Next
				End If
			Next
			' The writer is closed before the prompt so the file is complete when opened. It is
			' set to Nothing so the close after the Try is skipped.
			sw.Close()
			sw = Nothing
			If MsgBox(pname & " を作成しました" & vbNewLine & "今すぐ開きますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
				Dim prc As New Process
				' The shell opener of Linux takes "/" paths only, and Mono's shell opens no document: there it goes to xdg-open.
				prc.StartInfo.FileName = (EventDir & "\" & pname).Replace("\"c, IO.Path.DirectorySeparatorChar)
				If Environment.OSVersion.Platform = PlatformID.Unix Then
					prc.StartInfo.Arguments = """" & prc.StartInfo.FileName & """"
					prc.StartInfo.FileName = "xdg-open"
				End If
				prc.Start()
			End If
		Catch ex As Exception
			MsgBox("作成できませんでした" & vbNewLine & ex.Message)
		End Try
		' This close runs only when an exception left the writer open.
		If sw IsNot Nothing Then sw.Close()
	End Sub

	'めざせ全自動フォルダ
	Private Sub btnUmpList_Click(sender As System.Object, e As System.EventArgs) Handles btnUmpList.Click
		Dim prc As New Process
		' Backslashes in the data folder path are turned into the platform separator before the
		' folder is opened.
		prc.StartInfo.FileName = setting.DataDir.Replace("\"c, IO.Path.DirectorySeparatorChar)
		' Mono's shell opens no folder (it throws): there the folder goes to xdg-open (xdg-utils).
		If Environment.OSVersion.Platform = PlatformID.Unix Then
			prc.StartInfo.Arguments = """" & prc.StartInfo.FileName & """"
			prc.StartInfo.FileName = "xdg-open"
		End If
		prc.Start()
	End Sub

	Private Sub btn_MouseEnter(sender As Object, e As EventArgs) _
				Handles btnEventSelect.MouseEnter, btnTimeTable.MouseEnter, btnGamePair.MouseEnter _
				, btnPrintTimeTable.MouseEnter, btnMemberEdit.MouseEnter, btnPrintGamePair.MouseEnter _
				, btnResultInput.MouseEnter, btnEnd.MouseEnter, btnClear.MouseEnter, btnOption.MouseEnter _
				, btnResult.MouseEnter, btnUmpire.MouseEnter, btnClassEdit.MouseEnter, btnUmpList.MouseEnter _
				, btnTeamMember.MouseEnter, btnMemList.MouseEnter

		' Tag is read late-bound from the Object sender. A button whose Tag is empty blanks the
		' status text.
		tssl.Text = sender.Tag

	End Sub

	Private Sub btn_MouseLeave(sender As Object, e As EventArgs) _
				Handles btnEventSelect.MouseLeave, btnTimeTable.MouseLeave, btnGamePair.MouseLeave _
				, btnPrintTimeTable.MouseLeave, btnMemberEdit.MouseLeave, btnPrintGamePair.MouseLeave _
				, btnResultInput.MouseLeave, btnEnd.MouseLeave, btnClear.MouseLeave, btnOption.MouseLeave _
				, btnResult.MouseLeave, btnUmpire.MouseLeave, btnClassEdit.MouseLeave, btnUmpList.MouseLeave _
				, btnTeamMember.MouseLeave, btnMemList.MouseLeave

		' This restores the version text shown at load, so the button hint disappears when the
		' mouse leaves.
		Dim ver As Version = SystemVersion
		tssl.Text = " Version " & ver.Major.ToString & "." & ver.Minor.ToString & "." & ver.Build.ToString
		ver = Nothing

	End Sub
End Class
