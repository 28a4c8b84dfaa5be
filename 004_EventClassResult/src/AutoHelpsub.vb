' Fills a fixed help table of operations, sizes the list and the form to fit every row, and on
' double-click passes the selected row's first-column text to the owner form's HelpCall. The
' constructor must run inz before any measuring, because the sizing reads the first and last rows.
Imports EventManage
''' <summary>
''' Help list of operations; double-clicking a row asks the owning timetable to run it.
''' </summary>
Public Class AutoHelpSub
	Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
		Me.Close()
	End Sub

	Public Sub New()
		InitializeComponent()

		inz()

		Common.SetControlFont(Me, Nothing)

		ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

		Dim R As Rectangle = ListView1.GetItemRect(0)
		' A one-pixel-wide image list whose height is the row height plus 6 makes each row taller,
		' so the last row is measured again afterwards because its bounds have changed.
		ListView1.SmallImageList = New ImageList With {
			.ImageSize = New Size(1, R.Height + 6)
		}
		R = ListView1.GetItemRect(ListView1.Items.Count - 1)

		ListView1.ClientSize = New Size(R.Right, R.Bottom)

		Me.ClientSize = ListView1.Size

		' The anchor is added only after the fixed sizing, so that later resizing of the form
		' stretches the list.
		ListView1.Anchor = ListView1.Anchor Or AnchorStyles.Bottom Or AnchorStyles.Right
	End Sub

	Private Sub inz()
		' Each row holds an operation, how to do it, and a note. The final row of 15 full-width
		' spaces only widens the first column when the columns are auto-sized.
		Dim wW()() As String = New String()() _
		  {New String() {
		    "試合結果の入力", "試合のマスをダブルクリック", ""
		    },
		    New String() {
		      "コート番号の変更", "試合のマスをクリックしたまま別のコートに移動",
		      "変更したコートで最後に試合を終了した選手が審判に設定されます"
		    },
		    New String() {
		      "スコアシートの印刷", "試合のマスを右クリックして「スコアシート印刷」をクリック", ""
		    },
		    New String() {
		      "空白のスコアシートの印刷", "メニューのスコアシート印刷－スコアシート枠線印刷をクリック", ""
		    },
		    New String() {
		      "試合中の選手の確認", "メニューの試合中選手一覧をクリック", ""
		    },
		    New String() {
		      "コールされた試合のコートの確認", "メニューの試合中選手一覧をクリック",
		      "選手検索で該当選手を検索できます"
		    },
		    New String() {
		      New String("　"c, 15) & " ", "", ""
		    }
		  }


		ListView1.Items.Clear()
		For I As Integer = 0 To wW.GetLength(0) - 1
			ListView1.Items.Add(New ListViewItem(wW(I)))
		Next
	End Sub

	Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) _
	  Handles ListView1.MouseDoubleClick

		If ListView1.SelectedItems.Count > 0 Then
			Dim RCS As Object = Me.Owner

			' The owner is the timetable that opened the list (ResultClient or ResultInputWeb's);
			' the first column text picks the operation.
			RCS.HelpCall(ListView1.SelectedItems(0).Text)
		End If
	End Sub
End Class
