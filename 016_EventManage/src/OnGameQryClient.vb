' Fills the lvQry list view from text given to the constructor, one row per CRLF-separated line of
' four comma-separated fields.
Imports EventClassResult

Public Class OnGameQryClient
	Inherits clsOnGameQry

	Private strOnGameList As String
	Private Sub OnGameQryClient_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Common.SetControlFont(Me, Nothing)

		Dim Lst() As String = strOnGameList.Split(New String() {vbCrLf}, StringSplitOptions.None)

		For P As Integer = 0 To Lst.Length - 1
			Dim L() As String = Lst(P).Split(","c)

			' Empty lines and lines without exactly four fields are skipped.
			If L.Length <> 4 Then Continue For

			Dim ListViewItem1 As ListViewItem = New ListViewItem(L(0))

			ListViewItem1.SubItems.Add(L(1))
			ListViewItem1.SubItems.Add(L(2))
			ListViewItem1.SubItems.Add(L(3))
			lvQry.Items.Add(ListViewItem1)
		Next

		SetListView()

	End Sub

	Public Sub New(ByVal message As String)
		MyBase.New("サブ")
		' Kept as raw text and parsed only when Load fires.
		strOnGameList = message
	End Sub
End Class
