''' <summary>
''' Holds the program's shared state and helpers: fixed file names and defaults, the screen and
''' print fonts, the SystemSetting object, and routines for logging, notifications and control
''' fonts. GetConfig must run first. It sets ConfigDir and creates setting with defaults, whose
''' DataDir copies ConfigDir. When main.cfg exists, GetConfigFile loads class.cfg into ClassName and
''' then overlays each key=value line of main.cfg onto setting and the screen fonts. SetConfig
''' writes setting back to main.cfg using the key names the reader matches, so the two must change
''' together; Log appends to message.log under EventDir or, when that is empty, setting.DataDir.
''' </summary>
Public Module Common
    ''' <summary>
    ''' Base size for the screen and print fonts, and the threshold SetControlFont uses: a control
    ''' whose current font is smaller than 9 gets SmallFont.
    ''' </summary>
    Public Const DesignFontSize As Integer = 9
    ''' <summary>
    ''' When set, Log writes here instead of setting.DataDir, and GetEventkey encodes the last part
    ''' of this path.
    ''' </summary>
    Public EventDir As String
    Public AppDir As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath)
    ''' <summary>
    ''' Filled by GetConfig from the user's application data folder and empty until then, so a
    ''' SystemSetting built earlier would get an empty DataDir.
    ''' </summary>
    Public ConfigDir As String
    ''' <summary>
    ''' Main settings file in ConfigDir, read line by line by GetConfigFile and rewritten in full by
    ''' SetConfig.
    ''' </summary>
    Private Const FileName As String = "main.cfg"
    Public Const PassCfg As String = "pass.cfg"
    Public Const PrintEXE As String = "PrintScoreSheet.exe"
    Public Const GymFileName As String = "体育館.dat"
    ''' <summary>
    ''' Written into message.log by Log ahead of an exception's stack traces.
    ''' </summary>
    Public SystemVersion As Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
    Public Const ScoreSheetFile As String = "ScoreSheet.xlsx"
    ''' <summary>
    ''' Copied into the SystemSetting fields, so they are the values kept when main.cfg lacks the
    ''' key or holds a non-numeric value.
    ''' </summary>
    Public Const DefaultPoint As Integer = 21
    Public Const DefaultMaxPoint As Integer = 30
    Public Const DefaultGames As Integer = 3
    ''' <summary>
    ''' Encoding for every config and log file read or written here, and for the bytes GetEventkey
    ''' turns into hex.
    ''' </summary>
    Public ste As System.Text.Encoding = System.Text.Encoding.UTF8
    ''' <summary>
    ''' The four screen fonts are rebuilt from the FontSize key of main.cfg with the same +4 and -2
    ''' offsets; the three Print fonts keep DesignFontSize.
    ''' </summary>
    Public NormalFont As New Font("ＭＳ ゴシック", DesignFontSize, FontStyle.Regular)
    Public TitleFont As New Font("ＭＳ ゴシック", NormalFont.Size + 4, FontStyle.Regular)
    Public TitleBoldFont As New Font("ＭＳ ゴシック", TitleFont.Size, FontStyle.Bold)
    Public SmallFont As New Font("ＭＳ ゴシック", NormalFont.Size - 2, FontStyle.Regular)
    Public PrintNormalFont As New Font("ＭＳ ゴシック", DesignFontSize, FontStyle.Regular)
    Public PrintBigFont As New Font("ＭＳ ゴシック", PrintNormalFont.Size + 2, FontStyle.Regular)
    Public PrintTitleFont As New Font("ＭＳ ゴシック", PrintNormalFont.Size + 4, FontStyle.Regular)

    ''' <summary>
    ''' Entries from class.cfg keyed by shortname; stays Nothing when class.cfg is absent.
    ''' </summary>
    Public ClassName As Collection

    ''' <summary>
    ''' One line of class.cfg: the first three comma-separated fields, in the order name, pos,
    ''' shortname.
    ''' </summary>
    Public Structure ClassNameInfo
        Dim name As String
        Dim pos As String
        Dim shortname As String
    End Structure

    ''' <summary>
    ''' Nothing until GetConfig runs; Log and GetLeagueOrder check for this before using it.
    ''' </summary>
    Public setting As SystemSetting = Nothing
    ''' <summary>
    ''' Every setting stored in main.cfg plus the fields decoded from its LimitDate key; the field
    ''' initializers supply the values used when a key is missing.
    ''' </summary>
    Public Class SystemSetting
        Public lastpath As String
        Public defaultpoint As Long = Common.DefaultPoint
        Public defaultgames As Long = Common.DefaultGames
        Public defaultmaxpoint As Long = Common.DefaultMaxPoint
        ''' <summary>
        ''' Filled only by GetLeagueOrder, which does nothing unless GetConfig has already created
        ''' setting.
        ''' </summary>
        Public LeagueOrder As Dictionary(Of Long, Long())

        Public MainPrinter As String
        Public SubPrinter As String
        Public AssociationName As String
        Public AssociationLeader As String
        Public PrintPointSetting As Boolean = False
        ''' <summary>
        ''' Margins takes left, right, top, bottom, so the default bottom margin is 40 and the other
        ''' three are 50.
        ''' </summary>
        Public PrintMargin As System.Drawing.Printing.Margins = New System.Drawing.Printing.Margins(50, 50, 50, 40)
        Public PrintPosScore As Point = New Point(0, 0)
        Public PrintRateScore As Integer = 100
        Public PrintPosScoreSub As Point = New Point(0, 0)
        Public PrintRateScoreSub As Integer = 100
        Public PrintPosTeamGame As Point = New Point(0, 0)
        Public PrintRateTeamGame As Integer = 100
        Public PrintPosTeam As Point = New Point(0, 0)
        Public PrintRateTeam As Integer = 100
        Public PrintPosTimetable As Point = New Point(0, 0)
        Public PrintRateTimetable As Integer = 100
        Public PrintAward As Integer = 1
        Public AwardDoublesTemplate As String
        Public AwardSinglesTemplate As String
        Public AwardTeamTemplate As String
        Public AwardElravanTemplate As String
        Public AwardElravanTemplateTeam As String
        Public PrintIndirect As Boolean = True

        ''' <summary>
        ''' Two-element arrays, indexes 0 and 1, saved as TTAutoWay0/1, UmpireSet0/1 and
        ''' AutoUmpireCheck0/1; TTAutoWay and UmpireCheck start at their 0 member, None.
        ''' </summary>
        Public TTAutoWay(1) As AutoWay
        Public AutoTermMain As Integer
        Public AutoTermSub As Integer
        Public AutoKindsFinishMain As Boolean
        Public AutoKindsFinishSub As Boolean
        Public UmpireSet(1) As UmpireSetWay
        Public UmpireCheck(1) As AutoUmpireCheckWay
        Public PrintwithoutCourt As Boolean
        Public PrintScorebyExcel As Boolean
        Public Network As Boolean = False
        Public NetworkGamePair As Boolean
        Public NetworkTablet As Boolean
        Public NetworkWeb As Boolean
        Public TimetableUpload As Boolean
        Public TabletPassword As String
        Public Log As Boolean = False
        ''' <summary>
        ''' Evaluated when the object is built, which is why GetConfig sets ConfigDir before calling
        ''' New; the DataDir key can replace it.
        ''' </summary>
        Public DataDir As String = Common.ConfigDir
        Public IPV6 As Boolean = False
        ''' <summary>
        ''' VoiceChat: the microphone level (dB) that starts and stops a call by voice, the seconds it
        ''' must last to start, and the seconds of quiet that end it; 0 seconds turns this off.
        ''' </summary>
        Public VoiceChat_Volume As Integer = 0
        Public VoiceChat_Ontime As Integer = 0
        Public VoiceChat_Offtime As Integer = 0
        ''' <summary>
        ''' Stays True unless CheckTrial decodes a limit date that today has not passed.
        ''' </summary>
        Public InTrial As Boolean = True
        ''' <summary>
        ''' The raw encoded LimitDate value, kept so SetConfig can write it back unchanged; cleared
        ''' when decoding fails.
        ''' </summary>
        Friend LimitDate As String
        Public UserLimitDate As String
        Public WebAccesskey As String
        Public AssociateID As Integer


        Public Enum UmpireSetWay
            None
            LoserWiner
            LoserChief
            LoserLine
        End Enum
        Public Enum AutoUmpireCheckWay
            None
            ChiefOnly
            ChiefLine
        End Enum
        Public Enum AwardType
            None
            WORD
            Elravan
        End Enum
        ''' <summary>
        ''' PrintOnly is -1 and None is 0, so Order, Court and LeagueCourt are 1, 2 and 3; these
        ''' numbers are what TTAutoWay0/1 hold in main.cfg.
        ''' </summary>
        Public Enum AutoWay
            PrintOnly = -1
            None = 0
            Order
            Court
            LeagueCourt
        End Enum
        ''' <summary>
        ''' UmpireSet is the only array given non-zero defaults: both entries start as LoserWiner.
        ''' </summary>
        Public Sub New()
            UmpireSet = {UmpireSetWay.LoserWiner, UmpireSetWay.LoserWiner}
        End Sub
        Public Function CheckTrial(ByVal value As String) As Boolean
            Try
                ' Sends an empty value to the Catch, so it ends the same way as malformed input.
                If value = "" Then Throw New Exception
                Dim s1 = ste.GetString(Convert.FromBase64String(value))
                Dim sl = s1.Split(vbLf.ToCharArray)
                Dim s2 = Convert.ToInt32(sl(0), 16)
                UserLimitDate = s2.ToString.Substring(0, 4) & "/" & s2.ToString.Substring(4, 2) & "/" & s2.ToString.Substring(6, 2)
                ' A limit date equal to today still counts as valid; only a later day sets
                ' InTrial.
                InTrial = Today > CDate(UserLimitDate)
                LimitDate = value
                WebAccesskey = sl(1)
                ' The third line is optional; without it AssociateID keeps its earlier value, 0 by
                ' default.
                If sl.Length > 2 Then
                    AssociateID = sl(2)
                End If
            Catch ex As Exception
                InTrial = True
                LimitDate = ""
                Return False
            End Try
            Return True
        End Function
    End Class

    ''' <summary>
    ''' Always replaces setting with a freshly defaulted object, so unsaved changes in memory are
    ''' lost. Returns False, leaving the defaults, when main.cfg is missing. Returns True once the
    ''' file exists, even if reading it stopped part way.
    ''' </summary>
    Public Function GetConfig() As Boolean
        ' Must come before New SystemSetting, whose DataDir initializer copies ConfigDir.
        ConfigDir = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\めざせ全自動"
        setting = New SystemSetting()
        If System.IO.File.Exists(ConfigDir & "\" & FileName) Then
            GetConfigFile()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reads class.cfg, when present, and then main.cfg. An exception in either is shown and logged
    ''' through Log and ends the reading of that file; values read before it are kept.
    ''' </summary>
    Private Sub GetConfigFile()
        Dim reader As System.IO.StreamReader = Nothing

        If System.IO.File.Exists(ConfigDir & "\class.cfg") Then
            Try
                ' Rebuilt on each read. Lines with fewer than three fields or starting with # are
                ' skipped, so a blank line, which splits into one field, never reaches the
                ' indexing.
                ClassName = New Collection
                reader = New System.IO.StreamReader(ConfigDir & "\class.cfg", Common.ste)
                While reader.EndOfStream = False
                    Dim temp As String() = reader.ReadLine.Split(",")
                    If temp.Length >= 3 AndAlso temp(0)(0) <> "#" Then
                        Dim info As ClassNameInfo
                        info.name = temp(0)
                        info.pos = temp(1)
                        info.shortname = temp(2)
                        ' Collection.Add throws on an existing key, so a repeated shortname ends
                        ' the read at that line through the Catch.
                        ClassName.Add(info, info.shortname)

                    End If
                End While
            Catch ex As Exception
                Log(ex.Message, "class.cfg", True, ex)
            End Try
            If reader IsNot Nothing Then reader.Close()
        End If


        Try
            reader = New System.IO.StreamReader(ConfigDir & "\" & FileName, Common.ste)
            While reader.EndOfStream = False
                Dim buffer As String = reader.ReadLine
                ' Keys match case-insensitively after ToLower, which is why SetConfig's
                ' AutoKindsFinishsub still matches. Except for LimitDate, only the text between
                ' the first and second = is taken as the value.
                Dim temp As String() = buffer.Split("=")

                If temp(0)(0) <> "#" Then
                    Select Case temp(0).ToLower
                        Case "lastpath"
                            setting.lastpath = temp(1)
                        Case "datadir"
                            setting.DataDir = temp(1)
                        Case "defaultpoint"
                            ' Numeric keys keep their current value when the text fails IsNumeric,
                            ' and keys not listed here are ignored.
                            If IsNumeric(temp(1)) Then
                                setting.defaultpoint = temp(1)
                            End If
                        Case "defaultgames"
                            If IsNumeric(temp(1)) Then
                                setting.defaultgames = temp(1)
                            End If
                        Case "defaultmaxpoint"
                            If IsNumeric(temp(1)) Then
                                setting.defaultmaxpoint = temp(1)
                            End If
                        Case "printpointsetting"
                            ' Flags are read two ways. Keys compared with "1" are on only for
                            ' exactly 1, while the IIf keys below are on for any non-zero number,
                            ' so Log=2 is off but Network=2 is on.
                            setting.PrintPointSetting = temp(1) = "1"
                        Case "printnotcourt"
                            setting.PrintwithoutCourt = temp(1) = "1"
                        Case "printscorebyexcel"
                            setting.PrintScorebyExcel = temp(1) = "1"
                        Case "mainprinter"
                            setting.MainPrinter = temp(1)
                        Case "subprinter"
                            setting.SubPrinter = temp(1)
                        Case "associationname"
                            setting.AssociationName = temp(1)
                        Case "associationleader"
                            setting.AssociationLeader = temp(1)
                        Case "awarddoublestemplate"
                            setting.AwardDoublesTemplate = temp(1)
                        Case "awardsinglestemplate"
                            setting.AwardSinglesTemplate = temp(1)
                        Case "awardteamtemplate"
                            setting.AwardTeamTemplate = temp(1)
                        Case "awardelravantemplate"
                            setting.AwardElravanTemplate = temp(1)
                        Case "awardelravantemplateteam"
                            setting.AwardElravanTemplateTeam = temp(1)
                        Case "printaward"
                            If IsNumeric(temp(1)) Then setting.PrintAward = CLng(temp(1))
                        Case "printindirect"
                            If IsNumeric(temp(1)) Then setting.PrintIndirect = IIf(temp(1) = 0, False, True)
                        Case "ttautoway0"
                            If IsNumeric(temp(1)) Then setting.TTAutoWay(0) = CLng(temp(1))
                        Case "ttautoway1"
                            If IsNumeric(temp(1)) Then setting.TTAutoWay(1) = CLng(temp(1))
                        Case "umpireset0"
                            If IsNumeric(temp(1)) Then setting.UmpireSet(0) = CLng(temp(1))
                        Case "umpireset1"
                            If IsNumeric(temp(1)) Then setting.UmpireSet(1) = CLng(temp(1))
                        Case "autoumpirecheck0"
                            If IsNumeric(temp(1)) Then setting.UmpireCheck(0) = CLng(temp(1))
                        Case "autoumpirecheck1"
                            If IsNumeric(temp(1)) Then setting.UmpireCheck(1) = CLng(temp(1))
                        Case "autotermmain"
                            If IsNumeric(temp(1)) Then setting.AutoTermMain = CLng(temp(1))
                        Case "autotermsub"
                            If IsNumeric(temp(1)) Then setting.AutoTermSub = CLng(temp(1))
                        Case "autokindsfinishmain"
                            ' Trim lets a value with spaces around the 1, which IsNumeric accepts,
                            ' still count as on.
                            If IsNumeric(temp(1)) Then setting.AutoKindsFinishMain = (temp(1).Trim = "1")
                        Case "autokindsfinishsub"
                            If IsNumeric(temp(1)) Then setting.AutoKindsFinishSub = (temp(1).Trim = "1")
                        Case "network"
                            If IsNumeric(temp(1)) Then setting.Network = IIf(temp(1) = 0, False, True)
                        Case "networkgamepair"
                            If IsNumeric(temp(1)) Then setting.NetworkGamePair = IIf(temp(1) = 0, False, True)
                        Case "networktablet"
                            If IsNumeric(temp(1)) Then setting.NetworkTablet = IIf(temp(1) = 0, False, True)
                        Case "networkweb"
                            If IsNumeric(temp(1)) Then setting.NetworkWeb = IIf(temp(1) = 0, False, True)
                        Case "timetableupload"
                            If IsNumeric(temp(1)) Then setting.TimetableUpload = IIf(temp(1) = 0, False, True)
                        Case "tabpassword"
                            setting.TabletPassword = temp(1)
                        Case "printmargin"
                            ' Stored as Left,Top,Right,Bottom, but the Margins constructor takes
                            ' left, right, top, bottom, hence the 0,2,1,3 order. Example:
                            ' 50,60,70,40 gives Top 60 and Right 70.
                            temp = temp(1).Split(",")
                            If temp.Length = 4 Then
                                If IsNumeric(temp(0)) AndAlso IsNumeric(temp(1)) AndAlso IsNumeric(temp(2)) AndAlso IsNumeric(temp(3)) Then
                                    setting.PrintMargin = New System.Drawing.Printing.Margins(temp(0), temp(2), temp(1), temp(3))
                                End If
                            End If
                        Case "printposscore"
                            ' Each position is X,Y; anything other than exactly two numbers keeps
                            ' the previous point.
                            temp = temp(1).Split(",")
                            If temp.Length = 2 Then
                                If IsNumeric(temp(0)) AndAlso IsNumeric(temp(1)) Then
                                    setting.PrintPosScore = New Point(temp(0), temp(1))
                                End If
                            End If
                        Case "printposscoresub"
                            temp = temp(1).Split(",")
                            If temp.Length = 2 Then
                                If IsNumeric(temp(0)) AndAlso IsNumeric(temp(1)) Then
                                    setting.PrintPosScoreSub = New Point(temp(0), temp(1))
                                End If
                            End If
                        Case "printposteamgame"
                            temp = temp(1).Split(",")
                            If temp.Length = 2 Then
                                If IsNumeric(temp(0)) AndAlso IsNumeric(temp(1)) Then
                                    setting.PrintPosTeamGame = New Point(temp(0), temp(1))
                                End If
                            End If
                        Case "printposteam"
                            temp = temp(1).Split(",")
                            If temp.Length = 2 Then
                                If IsNumeric(temp(0)) AndAlso IsNumeric(temp(1)) Then
                                    setting.PrintPosTeam = New Point(temp(0), temp(1))
                                End If
                            End If
                        Case "printpostimetable"
                            temp = temp(1).Split(",")
                            If temp.Length = 2 Then
                                If IsNumeric(temp(0)) AndAlso IsNumeric(temp(1)) Then
                                    setting.PrintPosTimetable = New Point(temp(0), temp(1))
                                End If
                            End If
                        Case "printratescore"
                            If IsNumeric(temp(1)) Then setting.PrintRateScore = CLng(temp(1))
                        Case "printratescoresub"
                            If IsNumeric(temp(1)) Then setting.PrintRateScoreSub = CLng(temp(1))
                        Case "printrateteamgame"
                            If IsNumeric(temp(1)) Then setting.PrintRateTeamGame = CLng(temp(1))
                        Case "printrateteam"
                            If IsNumeric(temp(1)) Then setting.PrintRateTeam = CLng(temp(1))
                        Case "printratetimetable"
                            If IsNumeric(temp(1)) Then setting.PrintRateTimetable = CLng(temp(1))
                        Case "log"
                            setting.Log = (temp(1) = "1")
                        Case "ipv6"
                            setting.IPV6 = (temp(1) = "1")
                        Case "voicechat_volume"
                            If IsNumeric(temp(1)) Then setting.VoiceChat_Volume = CInt(temp(1))
                        Case "voicechat_ontime"
                            If IsNumeric(temp(1)) Then setting.VoiceChat_Ontime = CInt(temp(1))
                        Case "voicechat_offtime"
                            If IsNumeric(temp(1)) Then setting.VoiceChat_Offtime = CInt(temp(1))
                        Case "limitdate"
                            ' Takes everything after the first = instead of temp(1), because
                            ' Base64 text can end in = padding that the Split would cut off.
                            setting.CheckTrial(buffer.Substring(buffer.IndexOf("="c) + 1))
                        Case "fontsize"
                            If IsNumeric(temp(1)) Then
                                ' Only the four screen fonts follow FontSize: for example, 10
                                ' gives Title and TitleBold 14 and Small 8.
                                NormalFont = New Font(NormalFont.OriginalFontName, CInt(temp(1)), FontStyle.Regular)
                                TitleFont = New Font(NormalFont.OriginalFontName, CInt(temp(1)) + 4, FontStyle.Regular)
                                TitleBoldFont = New Font(NormalFont.OriginalFontName, CInt(temp(1)) + 4, FontStyle.Bold)
                                SmallFont = New Font(NormalFont.OriginalFontName, CInt(temp(1)) - 2, FontStyle.Regular)
                            End If
                    End Select
                End If
            End While

        Catch ex As Exception
            Log(ex.Message, FileName, True, ex)
        End Try
        If reader IsNot Nothing Then reader.Close()
    End Sub

    ''' <summary>
    ''' Overwrites main.cfg with every setting, creating ConfigDir first if needed. The key names
    ''' and value formats mirror GetConfigFile so the file reads back the same. A write failure is
    ''' shown and logged, and the lines written before it stay in the file.
    ''' </summary>
    Public Sub SetConfig()
        Dim writer As System.IO.StreamWriter = Nothing
        Try

            If Not System.IO.Directory.Exists(ConfigDir) Then
                System.IO.Directory.CreateDirectory(ConfigDir)
            End If
            writer = New System.IO.StreamWriter(ConfigDir & "\" & FileName, False, Common.ste)

            writer.WriteLine("LastPath=" & setting.lastpath)
            writer.WriteLine("DataDir=" & setting.DataDir)
            writer.WriteLine("DefaultPoint=" & setting.defaultpoint)
            writer.WriteLine("DefaultGames=" & setting.defaultgames)
            writer.WriteLine("DefaultMaxPoint=" & setting.defaultmaxpoint)
            writer.WriteLine("PrintPointSetting=" & IIf(setting.PrintPointSetting, "1", "0"))
            writer.WriteLine("PrintNotCourt=" & IIf(setting.PrintwithoutCourt, "1", "0"))
            writer.WriteLine("PrintScorebyExcel=" & IIf(setting.PrintScorebyExcel, "1", "0"))
            writer.WriteLine("MainPrinter=" & setting.MainPrinter)
            writer.WriteLine("SubPrinter=" & setting.SubPrinter)
            writer.WriteLine("AssociationName=" & setting.AssociationName)
            writer.WriteLine("AssociationLeader=" & setting.AssociationLeader)
            ' Written in the order Left,Top,Right,Bottom, matching the index swap in
            ' GetConfigFile.
            writer.WriteLine("PrintMargin=" & setting.PrintMargin.Left & "," & setting.PrintMargin.Top & "," & setting.PrintMargin.Right & "," & setting.PrintMargin.Bottom)
            writer.WriteLine("PrintPosScore=" & setting.PrintPosScore.X & "," & setting.PrintPosScore.Y)
            writer.WriteLine("PrintRateScore=" & setting.PrintRateScore)
            writer.WriteLine("PrintPosScoreSub=" & setting.PrintPosScoreSub.X & "," & setting.PrintPosScoreSub.Y)
            writer.WriteLine("PrintRateScoreSub=" & setting.PrintRateScoreSub)
            writer.WriteLine("PrintPosTeamGame=" & setting.PrintPosTeamGame.X & "," & setting.PrintPosTeamGame.Y)
            writer.WriteLine("PrintRateTeamGame=" & setting.PrintRateTeamGame)
            writer.WriteLine("PrintPosTeam=" & setting.PrintPosTeam.X & "," & setting.PrintPosTeam.Y)
            writer.WriteLine("PrintRateTeam=" & setting.PrintRateTeam)
            writer.WriteLine("PrintPosTimetable=" & setting.PrintPosTimetable.X & "," & setting.PrintPosTimetable.Y)
            writer.WriteLine("PrintRateTimetable=" & setting.PrintRateTimetable)
            writer.WriteLine("AwardDoublesTemplate=" & setting.AwardDoublesTemplate)
            writer.WriteLine("AwardSinglesTemplate=" & setting.AwardSinglesTemplate)
            writer.WriteLine("AwardTeamTemplate=" & setting.AwardTeamTemplate)
            writer.WriteLine("AwardElravanTemplate=" & setting.AwardElravanTemplate)
            writer.WriteLine("AwardElravanTemplateTeam=" & setting.AwardElravanTemplateTeam)
            writer.WriteLine("PrintAward=" & setting.PrintAward.ToString)
            writer.WriteLine("PrintIndirect=" & IIf(setting.PrintIndirect, "1", "0"))
            writer.WriteLine("TTAutoWay0=" & setting.TTAutoWay(0))
            writer.WriteLine("TTAutoWay1=" & setting.TTAutoWay(1))
            writer.WriteLine("UmpireSet0=" & setting.UmpireSet(0))
            writer.WriteLine("UmpireSet1=" & setting.UmpireSet(1))
            writer.WriteLine("AutoUmpireCheck0=" & setting.UmpireCheck(0))
            writer.WriteLine("AutoUmpireCheck1=" & setting.UmpireCheck(1))
            writer.WriteLine("AutoTermMain=" & setting.AutoTermMain)
            writer.WriteLine("AutoTermSub=" & setting.AutoTermSub)
            writer.WriteLine("AutoKindsFinishMain=" & IIf(setting.AutoKindsFinishMain, "1", "0"))
            writer.WriteLine("AutoKindsFinishsub=" & IIf(setting.AutoKindsFinishSub, "1", "0"))

            writer.WriteLine("Network=" & IIf(setting.Network, "1", "0"))
            writer.WriteLine("NetworkGamePair=" & IIf(setting.NetworkGamePair, "1", "0"))
            writer.WriteLine("NetworkTablet=" & IIf(setting.NetworkTablet, "1", "0"))
            writer.WriteLine("NetworkWeb=" & IIf(setting.NetworkWeb, "1", "0"))
            writer.WriteLine("TimetableUpload=" & IIf(setting.TimetableUpload, "1", "0"))
            writer.WriteLine("TabPassword=" & setting.TabletPassword)
            writer.WriteLine("Log=" & IIf(setting.Log, "1", "0"))
            writer.WriteLine("IPV6=" & IIf(setting.IPV6, "1", "0"))
            writer.WriteLine("VoiceChat_Volume=" & setting.VoiceChat_Volume.ToString)
            writer.WriteLine("VoiceChat_Ontime=" & setting.VoiceChat_Ontime.ToString)
            writer.WriteLine("VoiceChat_Offtime=" & setting.VoiceChat_Offtime.ToString)
            ' Left out when LimitDate is empty, so a value that failed to decode is dropped on the
            ' next save.
            If setting.LimitDate <> "" Then writer.WriteLine("LimitDate=" & setting.LimitDate)
            ' NormalFont.Size is the current screen size, so a FontSize read earlier is saved
            ' back.
            writer.WriteLine("FontSize=" & NormalFont.Size.ToString)
        Catch ex As Exception
            Log(ex.Message, FileName, True, ex)
        End Try
        If writer IsNot Nothing Then writer.Close()
    End Sub

    ''' <summary>
    ''' A path the runtime returned on Linux has "/", so both separators count. With neither, the
    ''' whole string is returned. A Nothing path returns "" after the optional message box.
    ''' </summary>
    Public Function PathToName(ByVal path As String, Optional ByVal DisplayMessage As Boolean = True) As String
        Try
            Return path.Substring(path.LastIndexOfAny({"\"c, "/"c}) + 1)
        Catch ex As Exception
            If DisplayMessage Then MsgBox(ex.Message, , "ファイル名エラー")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Takes a line already split into fields and returns True for lines to ignore: no fields, one
    ''' blank field, or a first field starting with #. The length check lets a line such as ",x",
    ''' whose first field is empty, return False without indexing past the end.
    ''' </summary>
    Public Function CheckCommentLine(ByVal l As String()) As Boolean
        If l.Length = 0 Then
            Return True
        ElseIf l.Length = 1 AndAlso l(0).Trim = "" Then
            Return True
        ElseIf l(0).Length > 0 AndAlso l(0)(0) = "#" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Shows the message first when blMsgbox is set, then appends a timestamped entry. Nothing is
    ''' written when setting is Nothing and EventDir is empty. A failure to create the folder gets
    ''' its own message box instead of a log entry.
    ''' </summary>
    Public Sub Log(ByVal msg As String, ByVal Title As String, Optional ByVal blMsgbox As Boolean = True, Optional ByVal exInner As Exception = Nothing)
        If blMsgbox Then MsgBox(msg, MsgBoxStyle.Exclamation, Title)
        If setting Is Nothing AndAlso EventDir = "" Then Exit Sub
        Dim writer As System.IO.StreamWriter = Nothing
        Dim retry As Boolean = False
        Dim retrycount As Integer = 0
        Dim changeDir As String = EventDir
        ' EventDir wins when set; otherwise setting.DataDir is used, which defaults to ConfigDir.
        If EventDir = "" Then changeDir = setting.DataDir
        Try
            If Not System.IO.Directory.Exists(changeDir) Then
                System.IO.Directory.CreateDirectory(changeDir)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ログ出力エラー")
            Exit Sub
        End Try
        ' Retries the whole entry up to 10 times, 100 ms apart, so a log file briefly held by
        ' another writer can still get it; after the tenth failure the entry is dropped without a
        ' message.
        Do
            Try
                retry = False
                writer = New System.IO.StreamWriter(changeDir & "\message.log", True, Common.ste)
                writer.WriteLine(Format(Now(), "yy/MM/dd HH:mm:ss") & " " & Title)
                writer.WriteLine(msg)
                If exInner IsNot Nothing Then
                    Dim bufstack As New Stack(Of String)
                    ' Cuts each stack trace at its last CRLF, dropping the final line; a trace
                    ' with no CRLF is kept whole.
                    Dim i As Integer = exInner.StackTrace.LastIndexOf(vbCrLf)
                    If i = -1 Then i = exInner.StackTrace.Length
                    bufstack.Push(exInner.StackTrace.Substring(0, i))
                    ' The outer trace is pushed first and inner ones after, so popping writes the
                    ' innermost exception's trace first, right after the Version line.
                    While exInner.InnerException IsNot Nothing
                        exInner = exInner.InnerException
                        i = exInner.StackTrace.LastIndexOf(vbCrLf)
                        If i = -1 Then
                            bufstack.Push(exInner.StackTrace)
                        Else
                            bufstack.Push(exInner.StackTrace.Substring(0, i))
                        End If
                    End While
                    writer.WriteLine("Version:" & SystemVersion.ToString())
                    While bufstack.Count > 0
                        writer.WriteLine(bufstack.Pop())
                    End While

                End If
                ' Writing vbCrLf through WriteLine leaves blank lines that separate entries.
                writer.WriteLine(vbCrLf)
            Catch
                retry = True
                retrycount += 1
                System.Threading.Thread.Sleep(100)
            End Try

        Loop While retry AndAlso retrycount < 10


        If writer IsNot Nothing Then writer.Close()
    End Sub

    ''' <summary>
    ''' Uses the same entry format as Log but always writes to the user's Documents folder, without
    ''' the Version line and without retries. It never reads setting or EventDir, and a failure is
    ''' reported by a message box.
    ''' </summary>
    Public Sub ClientLog(ByVal msg As String, ByVal Title As String, Optional ByVal blMsgbox As Boolean = True, Optional ByVal exInner As Exception = Nothing)
        If blMsgbox Then MsgBox(msg, MsgBoxStyle.Exclamation, Title)
        Dim writer As System.IO.StreamWriter = Nothing
        Dim targetdir = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Try
            writer = New System.IO.StreamWriter(targetdir & "\めざせ全自動.log", True, Common.ste)
            writer.WriteLine(Format(Now(), "yy/MM/dd HH:mm:ss") & " " & Title)
            writer.WriteLine(msg)
            If exInner IsNot Nothing Then
                Dim bufstack As New Stack(Of String)
                Dim i As Integer = exInner.StackTrace.LastIndexOf(vbCrLf)
                If i = -1 Then i = exInner.StackTrace.Length
                bufstack.Push(exInner.StackTrace.Substring(0, i))
                While exInner.InnerException IsNot Nothing
                    exInner = exInner.InnerException
                    i = exInner.StackTrace.LastIndexOf(vbCrLf)
                    If i = -1 Then
                        bufstack.Push(exInner.StackTrace)
                    Else
                        bufstack.Push(exInner.StackTrace.Substring(0, i))
                    End If
                End While
                While bufstack.Count > 0
                    writer.WriteLine(bufstack.Pop())
                End While
            End If
            writer.WriteLine(vbCrLf)
        Catch
            MsgBox("ログ情報を書き出せません", MsgBoxStyle.Critical, "エラー")
        End Try
        If writer IsNot Nothing Then writer.Close()
    End Sub

    ''' <summary>
    ''' Joins with commas. A Nothing first item becomes "" and later Nothing items concatenate as
    ''' empty, so Join("a", Nothing, "b") gives "a,,b", and no arguments give "".
    ''' </summary>
    Public Function Join(ByVal ParamArray str As String()) As String
        If str.Length = 0 Then Return ""
        Dim result As String = IIf(str(0) Is Nothing, "", str(0))
        For i As Integer = 1 To str.Length - 1
            result &= "," & str(i)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Builds fixed order tables keyed by counts 2 to 10. The array for count n has n(n-1)/2
    ''' entries, for example 4 gives 6 and 10 gives 45. Each call replaces the dictionary, and
    ''' nothing happens while setting is Nothing.
    ''' </summary>
    Public Sub GetLeagueOrder()
        If setting IsNot Nothing Then
            With setting
                .LeagueOrder = New Dictionary(Of Long, Long())

                .LeagueOrder.Add(2, {1})
                .LeagueOrder.Add(3, {1, 2, 3})
                .LeagueOrder.Add(4, {1, 3, 5, 6, 4, 2})
                .LeagueOrder.Add(5, {1, 3, 6, 9, 10, 4, 7, 8, 5, 2})
                .LeagueOrder.Add(6, {1, 4, 8, 10, 15, 14, 11, 5, 9, 2, 7, 12, 13, 6, 3})
                .LeagueOrder.Add(7, {1, 8, 12, 18, 14, 4, 5, 9, 19, 11, 15, 2, 13, 21, 17, 6, 16, 20, 3, 10, 7})
                .LeagueOrder.Add(8, {1, 5, 9, 13, 17, 20, 25, 10, 6, 26, 23, 15, 19, 2, 21, 28, 24, 16, 18, 14, 27, 22, 3, 7, 11, 12, 8, 4})
                .LeagueOrder.Add(9, {1, 10, 15, 24, 18, 32, 27, 5, 6, 11, 20, 29, 34, 23, 14, 2, 16, 35, 25, 19, 31, 7, 26, 21, 30, 36, 3, 12, 33, 28, 8, 13, 22, 4, 17, 9})
                .LeagueOrder.Add(10, {1, 6, 41, 11, 36, 16, 31, 21, 26, 15, 37, 24, 28, 35, 19, 45, 10, 2, 20, 42, 25, 38, 29, 33, 7, 32, 12, 27, 17, 22, 3, 30, 43, 34, 39, 8, 23, 13, 18, 4, 40, 44, 9, 14, 5})

            End With
        End If
    End Sub
    ''' <summary>
    ''' Shows a tray balloon with a new NotifyIcon on each call. The icon rides in the Timer's Tag
    ''' so Timer_Tick can dispose it after 6 seconds, which takes it off the tray before the
    ''' 10-second balloon timeout.
    ''' </summary>
    Public Sub NotifyMessage(ByVal strMessage As String)
        Dim ni As New System.Windows.Forms.NotifyIcon
        ni.Icon = My.Resources.shuttle48
        ni.Visible = True
        ni.BalloonTipIcon = ToolTipIcon.Warning
        ni.BalloonTipTitle = "メッセージ"
        ni.BalloonTipText = strMessage
        ni.ShowBalloonTip(10000)


        Dim t As New System.Windows.Forms.Timer
        AddHandler t.Tick, AddressOf Timer_Tick
        t.Interval = 6000  ' 6,000msec
        t.Tag = ni
        t.Start()
    End Sub

    ''' <summary>
    ''' Stops the timer first so it fires once, then disposes the NotifyIcon held in Tag through
    ''' late binding.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim t As Timer = CType(sender, Timer)
        t.Stop()
        t.Tag.Dispose()
    End Sub

    ''' <summary>
    ''' Shows a Windows toast under a fixed application ID. An empty message selects ToastText01,
    ''' which has one text element for the title; otherwise ToastText02 gives two, for title and
    ''' body. blLong sets duration to long on the root element.
    ''' </summary>
    Public Sub ToastMessage(ByVal strTitle As String, ByVal strMessage As String, Optional ByVal blLong As Boolean = False)


        Dim toastXml As Windows.Data.Xml.Dom.XmlDocument = Windows.UI.Notifications.ToastNotificationManager.GetTemplateContent(IIf(strMessage = "", Windows.UI.Notifications.ToastTemplateType.ToastText01, Windows.UI.Notifications.ToastTemplateType.ToastText02))

        If blLong Then
            toastXml.DocumentElement.SetAttribute("duration", "long")
        End If

        Dim elementsText As Windows.Data.Xml.Dom.XmlNodeList = toastXml.GetElementsByTagName("text")
        elementsText(0).AppendChild(toastXml.CreateTextNode(strTitle))
        ' Guarded because the one-line template has no second text element.
        If strMessage <> "" Then elementsText(1).AppendChild(toastXml.CreateTextNode(strMessage))

        Dim toast = New Windows.UI.Notifications.ToastNotification(toastXml)
        Windows.UI.Notifications.ToastNotificationManager.CreateToastNotifier("AutoBad.EventManage").Show(toast)
    End Sub

    ''' <summary>
    ''' Sets a control's font and recurses through its child controls, tab pages and context menu. A
    ''' control whose current font is under DesignFontSize gets SmallFont; any other gets f or, when
    ''' f is Nothing, NormalFont. The same f is passed down to every child.
    ''' </summary>
    Public Sub SetControlFont(ByVal c As Control, Optional ByVal f As Font = Nothing)
        c.Font = IIf(c.Font.Size < DesignFontSize, SmallFont, IIf(f Is Nothing, NormalFont, f))
        ' Comes after the first assignment, so an error setting the parent's own font still
        ' raises; errors later in the children, casts or measuring are skipped.
        On Error Resume Next
        For Each cc As Control In c.Controls
            SetControlFont(cc, f)
        Next

        ' Matches the type or its direct base by name, so a class derived one level from
        ' DataGridView or TabControl is handled too; rows and columns then size to their contents
        ' in the new font.
        If c.GetType.Name = "DataGridView" OrElse c.GetType.BaseType.Name = "DataGridView" Then
            CType(c, DataGridView).AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            For Each col As DataGridViewColumn In CType(c, DataGridView).Columns
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            Next
        ElseIf c.GetType.Name = "TabControl" OrElse c.GetType.BaseType.Name = "TabControl" Then
            For Each t As Control In CType(c, TabControl).TabPages
                SetControlFont(t, f)
            Next
        ElseIf c.GetType.Name = "CheckBox" Then
            ' Refits a check box that runs past its parent's right edge. Example: parent width
            ' 200, Left 150 and Width 80 give 50 < 80, so Width becomes 45 and Height the wrapped
            ' text height plus 1.
            If c.Parent.Width - c.Left < c.Width Then
                c.AutoSize = False
                c.Width = c.Parent.Width - c.Left - 5
                Dim g As Graphics = c.CreateGraphics
                c.Height = g.MeasureString(c.Text, NormalFont, c.Width).Height + 1
                g.Dispose()
            End If
        End If

        If c.ContextMenuStrip IsNot Nothing Then
            SetControlFont(c.ContextMenuStrip, f)
        End If
    End Sub
    ''' <summary>
    ''' Builds AssociateID, an underscore and the hex of the UTF-8 bytes of EventDir's last path
    ''' part. Each byte uses "x" format with no padding, so 0x0A gives "a"; for example, AssociateID
    ''' 12 and folder "AB" give "12_4142".
    ''' </summary>
    Public Function GetEventkey() As String
        Dim eventkey As String = setting.AssociateID.ToString & "_"
        For Each b As Byte In ste.GetBytes(IO.Path.GetFileName(EventDir))
            eventkey &= b.ToString("x")
            ' Checked after each byte is appended, so the key is cut to exactly 50 characters once
            ' it grows past that.
            If eventkey.Length > 50 Then
                eventkey = eventkey.Substring(0, 50)
                Exit For
            End If
        Next
        Return eventkey
    End Function
End Module
