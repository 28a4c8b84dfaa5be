' Shows one row per court column of the timetable grid passed to the constructor. Each row holds
' the court number, whether it is in play, the game in play, the last entered game with its
' players and teams, and the last update time. The list is built on load and rebuilt whenever the
' timetable raises CellStyleContentChanged while this form is visible. Each rebuild resizes the
' form to fit and sorts rows by time.
Imports EventClass
Imports EventClassResult

Public Class CourtQry
    Private WithEvents Timetable As DataGridView   '自分で使う時間割

    Public Sub New(ByVal d As DataGridView)
        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' Kept WithEvents so OngameChanged receives this grid's style-change events.
        Timetable = d

    End Sub

    '----- フォームロード
    Private Sub CourtQry_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetControlFont(Me, Nothing)
        UpdateList()
    End Sub

    Private Sub UpdateList()
        DataGridView1.Rows.Clear()

        Dim t As String = ""
        For Each dgvcc As EventClassResult.DataGridViewCourtColumn In Timetable.Columns
            t = ""
            ' Court numbers are the column index plus one, and the timetable's parent must be a
            ' ResultTimeTable for the cast to succeed.
            Dim OnGameno As String = IIf((dgvcc.OnGame), CType(Timetable.Parent, ResultTimeTable).GetOngameCourt(dgvcc.Index + 1), "")

            ' Courts whose last game has no stored result keep an empty player cell.
            If EventClassResult.MatchResults.ContainsKey(dgvcc.LastInputGame) Then
                For i As Integer = 0 To 1              'チームごと
                    Dim p As String = "" '１チーム分の選手名
                    Dim t1 As String = ""

                    p = Entrants(EventClassResult.MatchResults.GetPlayers(dgvcc.LastInputGame, i)).name1 '１人目
                    If Entrants(EventClassResult.MatchResults.GetPlayers(dgvcc.LastInputGame, i)).name2 <> "" Then p &= "/" & Entrants(EventClassResult.MatchResults.GetPlayers(dgvcc.LastInputGame, i)).name2   '２人目
                    If Entrants(EventClassResult.MatchResults.GetPlayers(dgvcc.LastInputGame, i)).team1 <> "" Then t1 = Entrants(EventClassResult.MatchResults.GetPlayers(dgvcc.LastInputGame, i)).team1
                    If Entrants(EventClassResult.MatchResults.GetPlayers(dgvcc.LastInputGame, i)).team2 <> "" Then
                        If t1 <> "" Then t1 &= "/"
                        t1 &= Entrants(EventClassResult.MatchResults.GetPlayers(dgvcc.LastInputGame, i)).team2
                    End If

                    ' Team names go on their own line in brackets only when present, e.g. "A/B"
                    ' with teams "X/Y" gives "A/B", a newline, then "(X/Y)".
                    t &= p & IIf(t1 = "", "", vbCrLf & "(") & t1 & IIf(t1 = "", "", ")")
                    ' The break goes only after the first side, so the text has no trailing
                    ' newline.
                    If i = 0 Then t &= vbCrLf        'チーム区切り

                Next

            End If
            DataGridView1.Rows.Add(dgvcc.Index + 1, IIf((dgvcc.OnGame), "試合中", "空き"), OnGameno, dgvcc.LastInputGame, t, dgvcc.LastUpdateDate.ToShortTimeString)

        Next


        DataGridView1.Columns("clmPlayer").Width = 500
        ' Reuses the Shown handler so the form refits the new row count.
        CourtQry_Shown(DataGridView1, Nothing)
        DataGridView1.Sort(DataGridView1.Columns("clmTime"), System.ComponentModel.ListSortDirection.Ascending)


    End Sub

    Private Sub OngameChanged(ByVal sender As Object, e As System.Windows.Forms.DataGridViewCellStyleContentChangedEventArgs) Handles Timetable.CellStyleContentChanged
        '試合中コートが変わったとき（試合開始・終了）
        If Visible = False Then Exit Sub

        UpdateList()

    End Sub

    Private Sub CourtQry_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim w As Integer = 0
        Dim h As Integer = 0
        DataGridView1.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        DataGridView1.Columns("clmPlayer").AutoSizeMode = DataGridViewAutoSizeColumnMode.None   '選手名一覧幅を情報消失しないようにセット
        For Each dgvc As DataGridViewColumn In DataGridView1.Columns
            w += dgvc.Width
        Next
        ' Adds a 25-pixel margin and the grid's left offset so the client area holds every column.
        w += 25 + DataGridView1.Left
        For Each dgvr As DataGridViewRow In DataGridView1.Rows
            h += dgvr.Height
        Next
        h += 25 + DataGridView1.Top + DataGridView1.ColumnHeadersHeight
        Me.ClientSize = New Size(w, h)

    End Sub

End Class
