Imports System.IO
Imports EventClass.Core
Imports EventClass.DomainModel.CL

Partial Public Class OptionInput
    Inherits System.Windows.Forms.Form

#Region "オプション設定 初期処理"
    ''' <summary>
    ''' Copies every saved option into the controls, loads the venue list and fits the form to the
    ''' screen.
    ''' </summary>
    Private Sub OptionInput_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim sEntryFile As String
        'プリンター
        Common.SetControlFont(Me, Nothing)

        ' Reloads the saved configuration so the form shows current values, not ones held from an
        ' earlier read.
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
            ' The font size comes from the current font in use, not from the loaded settings.
            txtFontSize.Text = Common.NormalFont.Size.ToString
            txtSet.Text = .defaultgames

            txtTempSingle.Text = .AwardSinglesTemplate
            txtTempDouble.Text = .AwardDoublesTemplate
            txtTempTeam.Text = .AwardTeamTemplate
            txtTempElravan.Text = .AwardElravanTemplate
            txtTempElravanTeam.Text = .AwardElravanTemplateTeam
            ' For None and any unlisted value no button is set here, so the designer's default
            ' check state stays.
            Select Case .PrintAward
                Case Common.SystemSetting.AwardType.None
                    'nop
                Case Common.SystemSetting.AwardType.WORD
                    rbWord.Checked = True
                Case Common.SystemSetting.AwardType.Elravan
                    rbElravan.Checked = True
            End Select
            chkWord.Checked = .PrintIndirect

            ' Index 0 holds the main-court setting and index 1 the sub-court setting, matching the
            ' Main and Sub radio buttons.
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

            ' In trial mode the upload group is disabled and the saved upload flag is not loaded
            ' into it.
            If Not .InTrial Then
                cbTimetableUpload.Checked = .TimetableUpload
            Else
                GroupBox11.Enabled = False
            End If
            cbPrintScore.Checked = .PrintPointSetting
            cbPrintScoreCourt.Checked = .PrintwithoutCourt

            cbLog.Checked = .Log
            ' The password box can be edited only when tablet use is on, but the saved password is
            ' filled in either way.
            txtTabPass.Enabled = .NetworkTablet
            txtTabPass.Text = .TabletPassword
            ' In trial mode the Excel option is disabled and keeps its designer state instead of
            ' the saved value.
            If Not .InTrial Then
                cbPrintScoreExcel.Checked = .PrintScorebyExcel
            Else
                cbPrintScoreExcel.Enabled = False
            End If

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
            ' Placed after lblText's text is final so the link sits directly under it.
            LinkLabel1.Top = lblText.Bottom
        End With

        ' The venue file in the config folder takes precedence. The copy in the application folder
        ' is used only when that one is absent.
        sEntryFile = Common.ConfigDir & "\" & "体育館.dat"
        If File.Exists(sEntryFile) = False Then
            sEntryFile = Common.AppDir & "\" & "体育館.dat"
        End If
        If File.Exists(sEntryFile) Then
            Dim r As New StreamReader(sEntryFile, Common.ste)
            While r.EndOfStream = False
                Dim data As String = r.ReadLine()
                Dim values() As String = data.Split(",")
                If Common.CheckCommentLine(values) Then
                    Continue While
                End If
                ' A venue needs a non-blank name and a numeric second field. Other lines are
                ' skipped without any message.
                If values(0).Trim = "" OrElse Not IsNumeric(values(1)) Then
                    Continue While
                End If
                ' The third field is optional. A blank one is accepted, but a non-blank value that
                ' is not numeric rejects the whole line.
                If values.Length > 2 AndAlso values(2).Trim <> "" AndAlso Not IsNumeric(values(2)) Then
                    Continue While
                End If
                ' Forces exactly three fields so each item matches the three list columns. A line
                ' with only name and main count gets an empty third cell, and fields past the
                ' third are dropped.
                ReDim Preserve values(2)
                lvGym.Items.Add(New ListViewItem(values))
            End While
            r.Close()

        End If
        ' Columns are sized to the edit controls below the list so each column lines up with its
        ' input box.
        lvGym.Columns(0).Width = txtGymName.Width
        lvGym.Columns(1).Width = numMain.Width
        lvGym.Columns(2).Width = numSub.Width

        Dim ver As System.Version =
        Common.SystemVersion
        lblAppliName.Text &= " " & ver.Major.ToString() & "." &
        ver.Minor.ToString() & "." & ver.Build.ToString()

        ' Only applies when the form is taller than the primary screen's working area.
        If Me.Height > Screen.PrimaryScreen.WorkingArea.Height Then
            'モニターサイズを超える場合（タブレット等）
            'フォームの大きさをモニターのそれに合わせる
            Me.AutoSize = False
            Me.Height = Screen.PrimaryScreen.WorkingArea.Height
            ' The tab control shrinks to fit the reduced client area, leaving a 5-pixel margin at
            ' the bottom.
            TabControl1.Height = Me.ClientSize.Height - TabControl1.Top - 5
            Me.Top = 0
        End If

    End Sub
#End Region

End Class
