' Shows the stored options in an options dialog and writes them back when the user confirms. On
' load, Common.GetConfig fills the shared setting object, its values are copied into the controls,
' and a comma-separated gym list is read from the config folder or, failing that, the application
' folder. The OK button copies the controls back into the same setting object, rebuilds the shared
' fonts from the chosen size, saves with SetConfig, and rewrites the gym file only when
' blGymListChanged says the list was edited. MainPrinter and SubPrinter carry printer choices from
' load through the printer dialog to OK. The other handlers keep dependent controls and the
' licence display in step.
Imports EventClass
Imports System.IO
Imports EventClass.Core
Imports EventClass.DomainModel.CL

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OptionInput
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Each printed form has a position X/Y box and a rate box; load fills their Text and
    ''' btnOk_Click reads their Value.
    ''' </summary>
    Friend WithEvents txtTimetableRate As NumericTextBox
    Friend WithEvents Label29 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents txtScorePosX As NumericTextBox
    Friend WithEvents txtScorePosY As NumericTextBox
    Friend WithEvents txtScoreRate As NumericTextBox
    Friend WithEvents GroupBox15 As GroupBox
    Friend WithEvents Label40 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents Label42 As Label
    Friend WithEvents Label43 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents txtMatchPosX As NumericTextBox
    Friend WithEvents txtMatchPosY As NumericTextBox
    Friend WithEvents txtMatchRate As NumericTextBox
    Friend WithEvents GroupBox14 As GroupBox
    Friend WithEvents Label35 As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents txtOrderPosX As NumericTextBox
    Friend WithEvents txtOrderPosY As NumericTextBox
    Friend WithEvents txtOrderRate As NumericTextBox
    Friend WithEvents Label46 As Label
    Friend WithEvents Label47 As Label
    Friend WithEvents Label48 As Label
    Friend WithEvents Label49 As Label
    Friend WithEvents Label50 As Label
    Friend WithEvents Label51 As Label
    Friend WithEvents txtScoreSubPosX As NumericTextBox
    Friend WithEvents txtScoreSubPosY As NumericTextBox
    Friend WithEvents txtScoreSubRate As NumericTextBox
    Friend WithEvents Label45 As Label

    ''' <summary>
    ''' Working copies of the two printer names: filled from the setting on load, replaced by
    ''' btnPrinter_Click, and written back to the setting only in btnOk_Click.
    ''' </summary>
    Dim MainPrinter As String
    Dim SubPrinter As String
    ''' <summary>
    ''' radioupdate is the re-entry flag for radio_CheckedChanged, used as a Boolean.
    ''' blGymListChanged is set by adding or deleting a gym, and btnOk_Click saves the gym file only
    ''' when it is True.
    ''' </summary>
    Dim radioupdate As Object, blGymListChanged As Boolean


#Region "オプション設定 初期処理"
    Private Sub OptionInput_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim sEntryFile As String
        'プリンター
        Common.SetControlFont(Me, Nothing)

        ' The setting object must be refreshed before the With block reads it, so the controls
        ' show the stored configuration.
        Common.GetConfig()
        With Common.setting
            MainPrinter = .MainPrinter
            SubPrinter = .SubPrinter
            txtMarginLeft.Text = .PrintMargin.Left
            txtMarginRight.Text = .PrintMargin.Right
            txtMarginTop.Text = .PrintMargin.Top
            txtMarginBottom.Text = .PrintMargin.Bottom

            txtScorePosX.Text = .PrintPosScore.X
            txtScorePosY.Text = .PrintPosScore.Y
            txtScoreRate.Text = .PrintRateScore
            txtScoreSubPosX.Text = .PrintPosScoreSub.X
            txtScoreSubPosY.Text = .PrintPosScoreSub.Y
            txtScoreSubRate.Text = .PrintRateScoreSub
            txtMatchPosX.Text = .PrintPosTeamGame.X
            txtMatchPosY.Text = .PrintPosTeamGame.Y
            txtMatchRate.Text = .PrintRateTeamGame
            txtOrderPosX.Text = .PrintPosTeam.X
            txtOrderPosY.Text = .PrintPosTeam.Y
            txtOrderRate.Text = .PrintRateTeam
            txtTimetablePosX.Text = .PrintPosTimetable.X
            txtTimetablePosY.Text = .PrintPosTimetable.Y
            txtTimetableRate.Text = .PrintRateTimetable
            txtAssociation.Text = .AssociationName
            txtLeader.Text = .AssociationLeader
            txtPoint.Text = .defaultpoint
            txtMaxPoint.Text = .defaultmaxpoint
            txtFontSize.Text = Common.NormalFont.Size.ToString
            txtSet.Text = .defaultgames

            txtTempSingle.Text = .AwardSinglesTemplate
            txtTempDouble.Text = .AwardDoublesTemplate
            txtTempTeam.Text = .AwardTeamTemplate
            txtTempElravan.Text = .AwardElravanTemplate
            txtTempElravanTeam.Text = .AwardElravanTemplateTeam
            ' When PrintAward is None, neither rbWord nor rbElravan is checked, and the template
            ' controls stay in their designer state.
            Select Case .PrintAward
                Case Common.SystemSetting.AwardType.None
                    'nop
                Case Common.SystemSetting.AwardType.WORD
                    rbWord.Checked = True
                Case Common.SystemSetting.AwardType.Elravan
                    rbElravan.Checked = True
            End Select
            chkWord.Checked = .PrintIndirect

            ' The TTAutoWay, UmpireSet and UmpireCheck arrays use index 0 for the main set of
            ' controls and index 1 for the sub set. Each value checks the one matching radio
            ' button, which unchecks the others in its group.
            Select Case .TTAutoWay(0)
                Case Common.SystemSetting.AutoWay.LeagueCourt
                    rbAutoLeagueCourtMain.Checked = True
                Case Common.SystemSetting.AutoWay.Court
                    rbAutoCourtMain.Checked = True
                Case Common.SystemSetting.AutoWay.Order
                    rbAutoTimetableMain.Checked = True
                Case Common.SystemSetting.AutoWay.PrintOnly
                    rbAutoPossibleMain.Checked = True
                Case Common.SystemSetting.AutoWay.None
                    rbAutoHandMain.Checked = True
            End Select
            Select Case .TTAutoWay(1)
                Case Common.SystemSetting.AutoWay.LeagueCourt
                    rbAutoLeagueCourtSub.Checked = True
                Case Common.SystemSetting.AutoWay.Court
                    rbAutoCourtSub.Checked = True
                Case Common.SystemSetting.AutoWay.Order
                    rbAutoTimetableSub.Checked = True
                Case Common.SystemSetting.AutoWay.PrintOnly
                    rbAutoPossibleSub.Checked = True
                Case Common.SystemSetting.AutoWay.None
                    rbAutoHandSub.Checked = True
            End Select

            Select Case .UmpireSet(0)
                Case Common.SystemSetting.UmpireSetWay.LoserChief
                    rbUmpireSetLoserChiefMain.Checked = True
                Case Common.SystemSetting.UmpireSetWay.LoserLine
                    rbUmpireSetLoserLineMain.Checked = True
                Case Common.SystemSetting.UmpireSetWay.LoserWiner
                    rbUmpireSetLoserWinnerMain.Checked = True
                Case Common.SystemSetting.UmpireSetWay.None
                    rbUmpireSetNoneMain.Checked = True
            End Select
            Select Case .UmpireCheck(0)
                Case Common.SystemSetting.AutoUmpireCheckWay.ChiefOnly
                    rbUmpireCheckChiefMain.Checked = True
                Case Common.SystemSetting.AutoUmpireCheckWay.ChiefLine
                    rbUmpireCheckLineMain.Checked = True
                Case Common.SystemSetting.AutoUmpireCheckWay.None
                    rbUmpireCheckNoneMain.Checked = True
            End Select
            Select Case .UmpireSet(1)
                Case Common.SystemSetting.UmpireSetWay.LoserChief
                    rbUmpireSetLoserChiefSub.Checked = True
                Case Common.SystemSetting.UmpireSetWay.LoserLine
                    rbUmpireSetLoserLineSub.Checked = True
                Case Common.SystemSetting.UmpireSetWay.LoserWiner
                    rbUmpireSetLoserWinnerSub.Checked = True
                Case Common.SystemSetting.UmpireSetWay.None
                    rbUmpireSetNoneSub.Checked = True
            End Select
            Select Case .UmpireCheck(1)
                Case Common.SystemSetting.AutoUmpireCheckWay.ChiefOnly
                    rbUmpireCheckChiefSub.Checked = True
                Case Common.SystemSetting.AutoUmpireCheckWay.ChiefLine
                    rbUmpireCheckLineSub.Checked = True
                Case Common.SystemSetting.AutoUmpireCheckWay.None
                    rbUmpireCheckNoneSub.Checked = True
            End Select

            txtAutoTermMain.Text = .AutoTermMain
            txtAutoTermSub.Text = .AutoTermSub

            cbKindsFinishMain.Checked = .AutoKindsFinishMain
            cbKindsFinishSub.Checked = .AutoKindsFinishSub

            cbNetwork.Checked = .Network
            cbNetworkGamepair.Checked = .NetworkGamePair
            cbTablet.Checked = .NetworkTablet
            cbClientWeb.Checked = .NetworkWeb

            ' In trial mode, timetable upload and Excel score printing are disabled, and their
            ' check boxes keep their designer value instead of the stored one.
            If Not .InTrial Then
                cbTimetableUpload.Checked = .TimetableUpload
            Else
                GroupBox11.Enabled = False
            End If
            cbPrintScore.Checked = .PrintPointSetting
            cbPrintScoreCourt.Checked = .PrintwithoutCourt

            cbLog.Checked = .Log
            txtTabPass.Enabled = .NetworkTablet
            txtTabPass.Text = .TabletPassword
            If Not .InTrial Then
                cbPrintScoreExcel.Checked = .PrintScorebyExcel
            Else
                cbPrintScoreExcel.Enabled = False
            End If

            ' Button caption, update button, status label and heading all switch on InTrial.
            ' btnProduct_Click repeats this after licensing changes.
            btnProduct.Text = IIf(.InTrial, "制限解除", "認証更新")
            btnUpdate.Visible = Not .InTrial
            lblStatus.Visible = .InTrial
            Label23.Text = IIf(.InTrial, "アプリの使用にあたってのお願い", "ユーザー登録ありがとうございます")
            '　ラベルタグ(制限解除後クリック時メッセージ書き換えよう）
            lblText.Tag = lblText.Text
            If Not .InTrial Then
                lblText.Text = "有効期限：" & Common.setting.UserLimitDate
            End If
            LinkLabel1.Text = IIf(.InTrial, "ユーザー登録", "ユーザー情報変更／お問い合わせ／ご要望　等")
            LinkLabel1.Top = lblText.Bottom
        End With

        ' The copy in the config folder takes precedence. The application folder copy is read only
        ' when the config copy is absent.
        sEntryFile = Common.ConfigDir & "\" & "体育館.dat"
        If File.Exists(sEntryFile) = False Then
            sEntryFile = Common.AppDir & "\" & "体育館.dat"
        End If
        If File.Exists(sEntryFile) Then
            Dim r As New StreamReader(sEntryFile, Common.ste)
            While r.EndOfStream = False
                Dim data As String = r.ReadLine()
                Dim values() As String = data.Split(",")
                ' Lines are skipped if they are comment lines, have a blank name, have a
                ' non-numeric second field, or have a non-blank third field that is not numeric.
                If Common.CheckCommentLine(values) Then
                    Continue While
                End If
                If values(0).Trim = "" OrElse Not IsNumeric(values(1)) Then
                    Continue While
                End If
                If values.Length > 2 AndAlso values(2).Trim <> "" AndAlso Not IsNumeric(values(2)) Then
                    Continue While
                End If
                ' Pads or trims the fields to exactly three (name, main courts, sub courts). For
                ' example, "HallA,4" becomes {"HallA","4",Nothing}, and fields after the third are
                ' dropped.
                ReDim Preserve values(2)
                lvGym.Items.Add(New ListViewItem(values))
            End While
            r.Close()

        End If
        ' The list columns are sized to match the name, main and sub input boxes, so the entries
        ' line up with the inputs.
        lvGym.Columns(0).Width = txtGymName.Width
        lvGym.Columns(1).Width = numMain.Width
        lvGym.Columns(2).Width = numSub.Width

        Dim ver As System.Version =
        Common.SystemVersion
        lblAppliName.Text &= " " & ver.Major.ToString() & "." &
        ver.Minor.ToString() & "." & ver.Build.ToString()

        ' On short screens the form is cut to the working-area height, and the tab control is
        ' stretched to fill the client area less a 5-pixel margin.
        If Me.Height > Screen.PrimaryScreen.WorkingArea.Height Then
            'モニターサイズを超える場合（タブレット等）
            'フォームの大きさをモニターのそれに合わせる
            Me.AutoSize = False
            Me.Height = Screen.PrimaryScreen.WorkingArea.Height
            TabControl1.Height = Me.ClientSize.Height - TabControl1.Top - 5
            Me.Top = 0
        End If

    End Sub
#End Region


    ''' <summary>
    ''' Copies every control into the shared setting object, builds the fonts, saves with SetConfig,
    ''' and then saves the gym list if it was edited.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' 初期設定書込み処理
        With setting
            .MainPrinter = MainPrinter
            .SubPrinter = SubPrinter
            .PrintMargin.Left = txtMarginLeft.Value
            .PrintMargin.Right = txtMarginRight.Value
            .PrintMargin.Top = txtMarginTop.Value
            .PrintMargin.Bottom = txtMarginBottom.Value
            .PrintPosScore.X = txtScorePosX.Value
            .PrintPosScore.Y = txtScorePosY.Value
            .PrintRateScore = txtScoreRate.Value
            .PrintPosScoreSub.X = txtScoreSubPosX.Value
            .PrintPosScoreSub.Y = txtScoreSubPosY.Value
            .PrintRateScoreSub = txtScoreSubRate.Value
            .PrintPosTeamGame.X = txtMatchPosX.Value
            .PrintPosTeamGame.Y = txtMatchPosY.Value
            .PrintRateTeamGame = txtMatchRate.Value
            .PrintPosTeam.X = txtOrderPosX.Value
            .PrintPosTeam.Y = txtOrderPosY.Value
            .PrintRateTeam = txtOrderRate.Value
            .PrintPosTimetable.X = txtTimetablePosX.Value
            .PrintPosTimetable.Y = txtTimetablePosY.Value
            .PrintRateTimetable = txtTimetableRate.Value
            .AssociationName = txtAssociation.Text
            .AssociationLeader = txtLeader.Text
            .defaultpoint = txtPoint.Value
            .defaultgames = txtSet.Value
            .defaultmaxpoint = txtMaxPoint.Value
            .AwardSinglesTemplate = txtTempSingle.Text
            .AwardDoublesTemplate = txtTempDouble.Text
            .AwardTeamTemplate = txtTempTeam.Text
            .AwardElravanTemplate = txtTempElravan.Text
            .AwardElravanTemplateTeam = txtTempElravanTeam.Text
            ' Stores 1 when rbWord is checked and 2 otherwise.
            .PrintAward = IIf(rbWord.Checked, 1, 2)
            .PrintIndirect = chkWord.Checked
            ' In each radio group only the checked button assigns a value. If no button in a group
            ' is checked, the previous value in the setting is kept.
            If rbAutoPossibleMain.Checked Then .TTAutoWay(0) = SystemSetting.AutoWay.PrintOnly
            If rbAutoHandMain.Checked Then .TTAutoWay(0) = SystemSetting.AutoWay.None
            If rbAutoTimetableMain.Checked Then .TTAutoWay(0) = SystemSetting.AutoWay.Order
            If rbAutoCourtMain.Checked Then .TTAutoWay(0) = SystemSetting.AutoWay.Court
            If rbAutoLeagueCourtMain.Checked Then .TTAutoWay(0) = SystemSetting.AutoWay.LeagueCourt
            If rbAutoPossibleSub.Checked Then .TTAutoWay(1) = SystemSetting.AutoWay.PrintOnly
            If rbAutoHandSub.Checked Then .TTAutoWay(1) = SystemSetting.AutoWay.None
            If rbAutoTimetableSub.Checked Then .TTAutoWay(1) = SystemSetting.AutoWay.Order
            If rbAutoCourtSub.Checked Then .TTAutoWay(1) = SystemSetting.AutoWay.Court
            If rbAutoLeagueCourtSub.Checked Then .TTAutoWay(1) = SystemSetting.AutoWay.LeagueCourt

            If rbUmpireSetLoserWinnerMain.Checked Then .UmpireSet(0) = SystemSetting.UmpireSetWay.LoserWiner
            If rbUmpireSetLoserChiefMain.Checked Then .UmpireSet(0) = SystemSetting.UmpireSetWay.LoserChief
            If rbUmpireSetLoserLineMain.Checked Then .UmpireSet(0) = SystemSetting.UmpireSetWay.LoserLine
            If rbUmpireSetNoneMain.Checked Then .UmpireSet(0) = SystemSetting.UmpireSetWay.None
            If rbUmpireCheckChiefMain.Checked Then .UmpireCheck(0) = SystemSetting.AutoUmpireCheckWay.ChiefOnly
            If rbUmpireCheckLineMain.Checked Then .UmpireCheck(0) = SystemSetting.AutoUmpireCheckWay.ChiefLine
            If rbUmpireCheckNoneMain.Checked Then .UmpireCheck(0) = SystemSetting.AutoUmpireCheckWay.None
            If rbUmpireSetLoserWinnerSub.Checked Then .UmpireSet(1) = SystemSetting.UmpireSetWay.LoserWiner
            If rbUmpireSetLoserChiefSub.Checked Then .UmpireSet(1) = SystemSetting.UmpireSetWay.LoserChief
            If rbUmpireSetLoserLineSub.Checked Then .UmpireSet(1) = SystemSetting.UmpireSetWay.LoserLine
            If rbUmpireSetNoneSub.Checked Then .UmpireSet(1) = SystemSetting.UmpireSetWay.None
            If rbUmpireCheckChiefSub.Checked Then .UmpireCheck(1) = SystemSetting.AutoUmpireCheckWay.ChiefOnly
            If rbUmpireCheckLineSub.Checked Then .UmpireCheck(1) = SystemSetting.AutoUmpireCheckWay.ChiefLine
            If rbUmpireCheckNoneSub.Checked Then .UmpireCheck(1) = SystemSetting.AutoUmpireCheckWay.None


            .AutoTermMain = txtAutoTermMain.Value
            .AutoTermSub = txtAutoTermSub.Value
            .AutoKindsFinishMain = cbKindsFinishMain.Checked
            .AutoKindsFinishSub = cbKindsFinishSub.Checked

            .Network = cbNetwork.Checked
            .NetworkGamePair = cbNetworkGamepair.Checked
            .NetworkTablet = cbTablet.Checked
            .NetworkWeb = cbClientWeb.Checked
            .TimetableUpload = cbTimetableUpload.Checked
            .PrintPointSetting = cbPrintScore.Checked
            .PrintwithoutCourt = cbPrintScoreCourt.Checked
            .PrintScorebyExcel = cbPrintScoreExcel.Checked
            .TabletPassword = txtTabPass.Text

            .Log = cbLog.Checked
        End With

        ' The fonts come from one size value. For example, size 10 gives Normal 10, Title 14
        ' regular, TitleBold 14 bold and Small 9. They must be rebuilt before SetConfig so the new
        ' size is what gets saved.
        NormalFont = New Font(NormalFont.OriginalFontName, txtFontSize.Value, FontStyle.Regular)
        TitleFont = New Font(NormalFont.OriginalFontName, txtFontSize.Value + 4, FontStyle.Regular)
        TitleBoldFont = New Font(NormalFont.OriginalFontName, txtFontSize.Value + 4, FontStyle.Bold)
        SmallFont = New Font(NormalFont.OriginalFontName, txtFontSize.Value - 1, FontStyle.Regular)
        SetConfig()

        ' Gym file: an empty list deletes the file, and otherwise each item is written as name,
        ' main and sub. The file is always written to the config folder, so it then takes
        ' precedence over the application folder copy on the next load.
        If blGymListChanged Then
            Dim path = ConfigDir & "\体育館.dat"
            If lvGym.Items.Count = 0 Then
                System.IO.File.Delete(path)
            Else
                Dim file = New System.IO.StreamWriter(path, False, ste)
                For n = 0 To lvGym.Items.Count - 1
                    file.WriteLine(Join({lvGym.Items(n).Text, lvGym.Items(n).SubItems(1).Text, lvGym.Items(n).SubItems(2).Text}))
                Next
                file.Close()
            End If
        End If

        For Each tp As TabPage In TabControl1.TabPages
            For Each ctl As Control In tp.Controls

            Next
        Next

    End Sub

    ''' <summary>
    ''' Both boxes share this check. A standard point value above the cut-off value shows an error
    ''' and cancels the focus change. For example, 21 against 15 is rejected, and equal values are
    ''' allowed.
    ''' </summary>
    Private Sub txtPoint_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPoint.Validating, txtMaxPoint.Validating
        If txtPoint.Value > txtMaxPoint.Value Then
            MsgBox("打切りの点数が標準の点数以上になるよう設定してください", MsgBoxStyle.Exclamation, "エラー")
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The printer radio button picks which of the two stored names is passed to the dialog and
    ''' which one is replaced. Cancelling changes neither name.
    ''' </summary>
    Private Sub btnPrinter_Click(sender As Object, e As EventArgs) Handles btnPrinter.Click
        Dim dlg As New PrintSettingDialog(IIf(rbPrinterMain.Checked, MainPrinter, SubPrinter))
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            If rbPrinterMain.Checked Then
                MainPrinter = dlg.PrinterName
            Else
                SubPrinter = dlg.PrinterName
            End If
        End If


    End Sub

    Private Sub btnRef_Click(sender As Object, e As EventArgs) Handles btnRefS.Click, btnRefT.Click, btnRefD.Click
        Dim Target As TextBox = Nothing

        ' The last letter of the button name picks the target text box. For example, btnRefS ends
        ' in "S", which selects txtTempSingle.
        Select Case sender.Name.ToString().Last
            Case "S" : Target = txtTempSingle
            Case "D" : Target = txtTempDouble
            Case "T" : Target = txtTempTeam
        End Select


        ' The folder part of the current path becomes the initial directory. For example,
        ' "C:\t\a.docx" gives "C:\t". A path with no backslash opens the desktop instead.
        Dim dirpoint As Integer
        With Me.ofdTemplate
            '初期表示するファイルを指定地
            .FileName = PathToName(Target.Text, False)
            'initialDirがnullの時の動作を推奨
            dirpoint = Target.Text.LastIndexOf("\")
            If dirpoint < 0 Then
                .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            Else
                .InitialDirectory = Target.Text.Substring(0, dirpoint)
            End If
            'ダイアログを表示する
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Target.Text = .FileName
            End If

        End With
    End Sub

    ''' <summary>
    ''' Serves both award-settings buttons. A comparison with btnRefA decides which path seeds the
    ''' dialog and which box gets the chosen file. A new dialog, limited to .cfg files, is created
    ''' on each click.
    ''' </summary>
    Private Sub btnRefA_Click(sender As Object, e As EventArgs) Handles btnRefA.Click, btnRefAt.Click
        Dim Target As String = IIf(sender.Equals(btnRefA), txtTempElravan.Text, txtTempElravanTeam.Text)
        Dim now As New OpenFileDialog
        With now
            '初期表示するファイルを指定地
            .FileName = PathToName(Target, False)
            'initialDirがnullの時の動作を推奨
            Dim dirpoint = Target.LastIndexOf("\")
            If dirpoint < 0 Then
                .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            Else
                .InitialDirectory = Target.Substring(0, dirpoint)
            End If
            .Filter = "賞状設定ファイル|*.cfg"
            .DefaultExt = "cfg"
            .Title = "ファイル選択"
            .ReadOnlyChecked = True
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                If sender.Equals(btnRefA) Then
                    txtTempElravan.Text = .FileName
                Else
                    txtTempElravanTeam.Text = .FileName
                End If
            End If
        End With
    End Sub

    Private Sub radio_CheckedChanged(sender As Object, e As EventArgs) Handles rbWord.CheckedChanged, rbElravan.CheckedChanged
        ' radioupdate stops re-entry: setting rbWord or rbElravan Checked below raises this same
        ' handler again, and the nested call must return at once so that the two buttons are
        ' flipped to opposite states without recursion.
        If radioupdate Then Exit Sub
        radioupdate = True
        txtTempElravan.Enabled = rbElravan.Checked
        txtTempElravanTeam.Enabled = rbElravan.Checked
        btnRefA.Enabled = rbElravan.Checked
        btnRefAt.Enabled = rbElravan.Checked
        txtTempDouble.Enabled = rbWord.Checked
        btnRefD.Enabled = rbWord.Checked
        txtTempSingle.Enabled = rbWord.Checked
        btnRefS.Enabled = rbWord.Checked
        txtTempTeam.Enabled = rbWord.Checked
        btnRefT.Enabled = rbWord.Checked
        chkWord.Enabled = rbWord.Checked

        ' The button that raised the event is the source, and the other button is set to the
        ' opposite state. Template boxes and their browse buttons are enabled only for the
        ' selected award method.
        If sender.name = "rbElravan" Then
            rbWord.Checked = Not rbElravan.Checked
        Else
            rbElravan.Checked = Not rbWord.Checked
        End If
        radioupdate = False
    End Sub

    ''' <summary>
    ''' Unchecking the network option also unchecks the tablet option, which raises
    ''' cbTablet_CheckedChanged and disables the password box.
    ''' </summary>
    Private Sub cbNetwork_CheckedChanged(sender As Object, e As EventArgs) Handles cbNetwork.CheckedChanged
        cbTablet.Enabled = cbNetwork.Checked
        If Not cbNetwork.Checked Then cbTablet.Checked = False
    End Sub

    Private Sub cbTablet_CheckedChanged(sender As Object, e As EventArgs) Handles cbTablet.CheckedChanged
        txtTabPass.Enabled = cbTablet.Checked
    End Sub

    ''' <summary>
    ''' The name is trimmed and must be non-empty, must be new, and needs a non-zero main court
    ''' count. The sub count may be zero.
    ''' </summary>
    Private Sub btnAddGym_Click(sender As Object, e As EventArgs) Handles btnAddGym.Click
        txtGymName.Text = txtGymName.Text.Trim
        If txtGymName.Text = "" Then
            MsgBox("体育館名を入力してください", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' FindItemWithText matches any item whose text begins with the given name. For example,
        ' "Hall" is refused when "Hall A" already exists.
        If lvGym.FindItemWithText(txtGymName.Text) IsNot Nothing Then
            MsgBox("すでに体育館が登録済です", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If numMain.Value = 0 Then
            MsgBox("メインコート数を入力してください", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' New gyms go to the top of the list, and the input boxes are cleared through their
        ' TextBox base.
        lvGym.Items.Insert(0, New ListViewItem({txtGymName.Text, numMain.Value, numSub.Value}))
        blGymListChanged = True
        txtGymName.Text = ""
        DirectCast(numMain, TextBox).Text = ""
        DirectCast(numSub, TextBox).Text = ""

    End Sub

    ''' <summary>
    ''' The Delete key removes only the first selected gym.
    ''' </summary>
    Private Sub lvGym_KeyUp(sender As Object, e As KeyEventArgs) Handles lvGym.KeyUp
        If lvGym.SelectedItems.Count > 0 AndAlso e.KeyCode = Keys.Delete Then
            lvGym.Items.RemoveAt(lvGym.SelectedIndices(0))
            blGymListChanged = True
        End If
    End Sub

    ''' <summary>
    ''' After the licensing dialog closes, the trial-dependent controls are re-derived from InTrial.
    ''' A return to trial also turns Excel score printing off.
    ''' </summary>
    Private Sub btnProduct_Click(sender As Object, e As EventArgs) Handles btnProduct.Click
        Dim frmusr As New AuthUser
        frmusr.ShowDialog(Me)
        cbPrintScoreExcel.Enabled = Not setting.InTrial
        GroupBox11.Enabled = Not setting.InTrial
        If setting.InTrial Then setting.PrintScorebyExcel = False
        btnProduct.Text = IIf(setting.InTrial, "制限解除", "認証更新")
        btnUpdate.Visible = Not setting.InTrial
        lblStatus.Visible = setting.InTrial
        Label23.Text = IIf(setting.InTrial, "ソフト使用にあたってのお願い", "ユーザー登録ありがとうございます")
        ' In trial mode, lblText gets back the text saved in Tag at load. Otherwise it shows the
        ' expiry date.
        lblText.Text = IIf(setting.InTrial, lblText.Tag, "有効期限：" & setting.UserLimitDate)
        LinkLabel1.Text = IIf(setting.InTrial, "ユーザー登録", "ユーザー情報変更／お問い合わせ／ご要望　等")
        LinkLabel1.Top = lblText.Bottom
        ' SetConfig saves the licence state at once, whether or not OK is later pressed. The other
        ' edits on this form reach the setting object only in btnOk_Click.
        SetConfig()
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        ' Starts update.exe from the application folder and passes this process's id as its
        ' argument. The path is quoted so that folders with spaces work.
        Process.Start(Chr(34) & AppDir & "\update.exe" & Chr(34), Process.GetCurrentProcess.Id.ToString)
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Trial users are sent to the terms page. Registered users get the user page with their
        ' access key appended as the query string.
        Process.Start("https://www.vendor.example/user/" & IIf(setting.InTrial, "e_terms.cgi", "u_index.cgi?" & setting.WebAccesskey))
    End Sub

End Class
