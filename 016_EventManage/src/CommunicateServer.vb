''' <summary>
''' Opens a remote client, asks the server for game status data, and waits for the reply in SetList.
''' SetList copies the header settings into ResultClientMain, the Common fonts and the timetable
''' list, then closes the form. A 6-second timer started on Load closes the form if no reply
''' arrives. The outcome is left in result: No when the connection fails, OK or Yes after a parsed
''' reply, and Cancel from the button.
''' </summary>
Public Class CommunicateServer
	Private WithEvents tm As New Timer() With {.Interval = 6000, .Enabled = False}
	Public result As DialogResult = DialogResult.None

	Public Sub Open()
		ResultClientMain.rcRemote = New RemoteClient(clsRemoteClient.ClientType.ResultClient)
		If Not ResultClientMain.rcRemote.Open(0) Then
			result = DialogResult.No
			Exit Sub
		End If
		ResultClientMain.rcRemote.SetDelegate(New RemoteClient.SetTextDelegate(AddressOf SetList), DataType.SetGameStatus)
		ResultClientMain.rcRemote.GetData(DataType.SetGameStatus, "2")
	End Sub

	Private Sub SetList(ByVal message As String)

		tm.Stop()
		Dim Lst As New List(Of KeyValuePair(Of String, Integer))
		Dim sblkfound As Boolean = False

		Try
			' The first line is a header that needs at least eight comma fields. A short header or
			' a non-numeric value throws and ends in the catch, which logs the error.
			Dim Ary() As String = message.Split(New String() {vbCrLf}, StringSplitOptions.None)
			Dim SBuf() As String = Ary(0).Split(","c)

			ResultClientMain.CourtNum = CInt(SBuf(0)) '変更出来るようにしておく

			EventClassResult.EventClassResult.TimeTableList.SetTime(CInt(SBuf(1)), CInt(SBuf(2)))

			EventClassResult.EventClassResult.TimeTableList.GameTerm = CInt(SBuf(3))

			If IsNumeric(SBuf(6)) Then

				If Common.NormalFont.Size <> CInt(SBuf(6)) Then

					Try

						Common.NormalFont.Dispose()
						Common.TitleFont.Dispose()
						Common.TitleBoldFont.Dispose()
						Common.SmallFont.Dispose()
						Common.NormalFont = New Font(Common.NormalFont.OriginalFontName, CInt(SBuf(6)), FontStyle.Regular)

					Catch
						Common.NormalFont = New Font("ＭＳ ゴシック", 9, FontStyle.Regular)
					End Try

					' The derived sizes follow the normal size: a 10-point normal font gives a
					' 14-point title font and a 9-point small font.
					Common.TitleFont = New Font(
					  Common.NormalFont.OriginalFontName,
					  Common.NormalFont.Size + 4,
					  FontStyle.Regular
					  )

					Common.TitleBoldFont = New Font(Common.TitleFont, FontStyle.Bold)

					Common.SmallFont = New Font(
					  Common.NormalFont.OriginalFontName,
					  Common.NormalFont.Size - 1,
					  FontStyle.Regular
					  )
				End If
			End If

			ResultClientMain.PrintScoresheetStr = SBuf(7)

			For Ctr As Integer = 1 To Ary.Length - 1
				SBuf = Ary(Ctr).Split(","c)
				If Common.CheckCommentLine(SBuf) Then Continue For

				If IsNumeric(SBuf(2)) Then

					If Not IsNumeric(SBuf(1)) Then SBuf(1) = "0"

					Lst.Add(New KeyValuePair(Of String, Integer)(
					  SBuf(0), CInt(SBuf(1))))
					' Only the first status seen for a key is stored, and later duplicates are
					' ignored. Rows with fewer than three fields throw and abandon the whole
					' parse.
					If Not ResultClientMain.GameStatusList.ContainsKey(SBuf(0)) Then ResultClientMain.GameStatusList.Add(SBuf(0), CInt(SBuf(2)))
				End If

				If Not sblkfound AndAlso SBuf(0) <> "" Then
					sblkfound = True
				End If
			Next

			EventClassResult.EventClassResult.TimeTableList.SubList = Lst.ToArray
			' The result is OK when any data row, numeric or not, has a non-empty first field, and
			' Yes when none does.
			result = CInt(IIf(
			  sblkfound, DialogResult.OK, DialogResult.Yes)
			  )
		Catch ex As Exception
			DialogResult = DialogResult.Abort
			Common.ClientLog("Error: " & ex.Message, Common.PathToName(Application.ExecutablePath, True), False, ex)
		End Try
		Me.Close()
	End Sub

	Private Sub CommunicateServer_Load(sender As Object, e As EventArgs) Handles Me.Load

		tm.Start()
		tm.Enabled = True
	End Sub

	Private Sub tm_tick(sender As Timer, e As EventArgs) Handles tm.Tick
		tm.Stop()
		Me.Close()
	End Sub

	Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
		result = DialogResult.Cancel
	End Sub
End Class
