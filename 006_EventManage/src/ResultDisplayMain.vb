' Starts the result display from an event folder given on the command line, holds the event data
' the rest of the program reads, and fills placeholders in Word award documents. Main loads the
' shared collections in a fixed order, because classes are read against the entrants and match
' results against the classes, and only then shows the ResultDisplay dialog. UpdateAwardDoc walks
' each paragraph's runs and calls ReplaceReservedWord to swap &key placeholders for values that
' List2Str lays out. When a placeholder is split across several runs, it joins their text into one
' run.
Option Explicit On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

Module ResultDisplayMain

    Public EventName As String
    Public EventDate As String

    ''' <summary>
    ''' Shared state: Main fills these collections once, and the forms read them, as SelectMember
    ''' does for classes and entrants.
    ''' </summary>
    Public EventClasses As New EventClassCollection
    Public Entrants As New EntrantCollection
    Public GamePair As New GamePairList
    Public MatchResults As New MatchResultCollection

    Public Sub Main()
        If Environment.GetCommandLineArgs.Length > 1 Then
            EventDir = Environment.GetCommandLineArgs(1)
            If IO.Directory.Exists(EventDir) Then
                ' The folder name must contain an underscore: the text before the first one
                ' becomes EventDate and the next segment EventName.
                Dim parts() As String = PathToName(EventDir, True).Split("_"c)
                EventDate = parts(0)
                EventName = parts(1)
                GetConfig()
                GetLeagueOrder()
                Entrants.ReadConfig("")
                EventClasses.ReadConfig(Entrants, "")
                GamePair.ReadConfig()
                MatchResults.ReadConfig(EventClasses)

                ' Only the dialog is guarded, so a failure while loading the configuration above
                ' is not caught here; dialog errors are logged together with the exception.
                Try
                    Dim r As New ResultDisplay
                    r.ShowDialog()
                Catch ex As Exception
                    Log("Error: " & ex.Message, PathToName(Application.ExecutablePath, True), True, ex)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces each &amp;key placeholder in the body paragraphs of DocFile with the values listed
    ''' for that key; the package is opened for editing, so the changes are saved when the Using
    ''' block disposes it.
    ''' </summary>
    Public Sub UpdateAwardDoc(DocFile As String, ReplaceWord As Dictionary(Of String, List(Of String)))
        ' Word ファイルを開く
        Using wordDoc As WordprocessingDocument = WordprocessingDocument.Open(DocFile, True)
            ' 置換対象文字列で Run を検索するとき, Run ごとに内容を取得しないといけない.
            ' そのため, 置換対象文字列が複数の Run にまたがると, いわゆる泣き別れの
            ' 現象が発生するので, ファイルを差し替えた後におかしなことがないか確認しないと
            ' いけない.
            For Each para As Paragraph In wordDoc.MainDocumentPart.Document.Body.Elements(Of Paragraph)
                If para.InnerText <> "" Then
                    ' Runs without RunProperties mark the joined runs to delete below, and the
                    ' replaced run copies them, so every run of the template gets one first.
                    For Each r As Run In para.Elements(Of Run)
                        If r.RunProperties Is Nothing Then r.RunProperties = New RunProperties
                    Next
                    Dim HangLine As String = ""
                    Dim HangIndex As Integer = 0
                    With para.Elements(Of Run)
                        For runCount = 0 To .Count - 1
                            ' 全角の＆も置換対象の印として扱う
                            Dim RunStr As String = .ElementAtOrDefault(runCount).InnerText.Replace("＆", "&")
                            If RunStr.Trim <> "" Then

                                ReplaceReservedWord(ReplaceWord, para, runCount, RunStr)

                                ' & が含まれるなら次の処理は行わない
                                If RunStr.Contains("&") Then
                                    HangLine = RunStr
                                    HangIndex = runCount
                                Else
                                    ' Example: with runs "&Na" and "me" and key Name, the first
                                    ' run sets HangLine to "&Na" at index 0; the second makes
                                    ' "&Name", which is replaced into run 0, and run 1 is marked
                                    ' for removal.
                                    If HangLine <> "" Then
                                        HangLine = HangLine & RunStr
                                        If ReplaceReservedWord(ReplaceWord, para, HangIndex, HangLine) Then
                                            ' 泣き別れ現象が発生していると置換対象文字列が複数の Run
                                            ' にまたがっている場合, 置換によって複数の Run が作られ,
                                            ' 同じ内容の Run が複数できるので, それを削除する
                                            If HangLine.Contains("&") = False Then
                                                HangLine = ""
                                            End If
                                            For iCount = HangIndex + 1 To runCount
                                                Dim Run1 As Run = .ElementAtOrDefault(iCount)
                                                Run1.RunProperties = Nothing
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        ' RunProperties = Nothing にした Run を削除する
                        Dim OLRcount As Integer = .Count
                        ' Runs from the end so that a removal does not shift runs not yet checked;
                        ' index 0 is never marked, since marking starts after HangIndex.
                        For runCount = OLRcount - 1 To 1 Step -1
                            Dim Run1 As Run = .ElementAtOrDefault(runCount)
                            '' 泣き別れが発生している場合
                            If Run1.RunProperties Is Nothing Then
                                para.RemoveChild(Run1)
                            End If
                        Next
                    End With
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Applies every key found in the text and, when anything changed, rebuilds the run at index
    ''' with a copy of its properties; OriginalText is passed by reference, so the caller sees the
    ''' replaced text whenever True is returned.
    ''' </summary>
    Private Function ReplaceReservedWord(ReplaceWord As Dictionary(Of String, List(Of String)), para As Paragraph, index As Integer, ByRef OriginalText As String) As Boolean
        Dim ReplacedText = OriginalText
        For Each key As String In ReplaceWord.Keys
            If ReplacedText.Contains("&" & key) Then
                ' Values are laid out three per line, separated by full-width spaces.
                Dim value As String = List2Str(ReplaceWord(key), 3, "　")
                ReplacedText = ReplacedText.Replace("&" & key, value)
            End If
        Next
        If ReplacedText <> OriginalText Then

            '元の プロパティ を引き継ぐ
            Try
                ' If the run cannot be rebuilt, it is left as it was and the method reports
                ' the text as not replaced.
                Dim OrignalRun As Run = para.Elements(Of Run).ElementAtOrDefault(index)
                Dim NewRun As New Run() With {
                    .RunProperties = CType(OrignalRun.RunProperties.CloneNode(True), RunProperties)
                }
                'String内の改行はSoftBreakに
                Dim lineArray As String() = ReplacedText.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
                ' 改行だけの行に2回Text要素を入れると改行が無視されるようだ
                For Lcount As Integer = 0 To lineArray.Length - 1
                    ' Each line becomes a Text element with a Break before every line after the
                    ' first, so a NewLine in the value shows as a line break in Word.
                    If Lcount > 0 Then
                        NewRun.AppendChild(Of Break)(New Break())
                    End If
                    NewRun.AppendChild(Of Text)(New Text(lineArray(Lcount)))
                Next

                ' The new run takes the old run's place, so the paragraph's run positions, which
                ' the caller indexes by, stay the same.
                para.ReplaceChild(NewRun, OrignalRun)
            Catch
                ' 置換できない Run はそのままにする
                Return False
            End Try
            OriginalText = ReplacedText
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Joins the items with separeter and puts a NewLine after every col-th item instead; five
    ''' items with col 3 give a, b, c on one line and d, e on the next. An empty list gives an empty
    ''' string.
    ''' </summary>
    Private Function List2Str(lst As List(Of String), col As Integer, separeter As String) As String
        Dim ret As String = ""
        For Lcount As Integer = 0 To lst.Count - 1
            ret = ret & lst(Lcount)
            If Lcount <> lst.Count - 1 Then
                ret = ret & IIf(Lcount Mod col = col - 1, Environment.NewLine, separeter)
            End If
        Next
        Return ret
    End Function

End Module
