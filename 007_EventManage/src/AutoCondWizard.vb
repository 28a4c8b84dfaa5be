''' <summary>
''' 一括設定の条件を一つずつ尋ねるウィザード。AutoCondのグループボックスを借りて順に表示する
''' </summary>
Public Class AutoCondWizard
    ''' <summary>
    ''' Group boxes borrowed from the owner; this form shows them but never owns them.
    ''' </summary>
    Private Boxes() As GroupBox
    ''' <summary>表示する順：コート、種目の選択、優先順位、設定方式、対戦者決定済の扱い</summary>
    Private ReadOnly Order() As Integer = {0, 2, 1, 3, 4}
    Private ReadOnly Guide() As String = {"使用するコートを選んでください", "一括設定を行う種目を右に移してください", "種目の優先順位を決めてください", "リーグの設定方式を選んでください", "対戦者決定済の試合の扱いを選んでください"}
    Private StepNo As Integer = 0

    Public Sub New(ByVal gb() As GroupBox, ByVal arena As String)
        InitializeComponent()
        Boxes = gb
        Me.Text &= "　" & arena
    End Sub

    Private Sub AutoCondWizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Common.SetControlFont(Me, Nothing)
        Dim w As Integer = 0
        Dim h As Integer = 0
        For Each gb As GroupBox In Boxes
            w = Math.Max(w, gb.Width)
            h = Math.Max(h, gb.Height)
        Next
        Panel1.Size = New Size(w, h)
        ' The panel takes the largest box's width and height, so the form keeps one size on every
        ' step; 24 pixels allow for margins.
        Me.ClientSize = New Size(w + 24, Panel1.Bottom + btnNext.Height + 24)
        ShowStep()
    End Sub

    Private Sub ShowStep()
        ' Detaches the previous step's box without disposing it, so it can be shown again on Back.
        Panel1.Controls.Clear()
        Dim gb As GroupBox = Boxes(Order(StepNo))
        gb.Location = New Point(0, 0)
        Panel1.Controls.Add(gb)
        Label1.Text = CStr(StepNo + 1) & "/" & CStr(Order.Length) & "　" & Guide(StepNo)
        btnBack.Enabled = StepNo > 0
        btnNext.Text = IIf(StepNo = Order.Length - 1, "完了", "次へ")
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        ' Tells the owner which box was just completed before moving on; the owner must be an
        ' AutoCond, or the cast throws.
        CType(Owner, AutoCond).ClickNext(Order(StepNo))
        If StepNo = Order.Length - 1 Then
            ' Detaches the last box before DialogResult closes the form, so every borrowed box is
            ' back out of the panel.
            Panel1.Controls.Clear()
            Me.DialogResult = DialogResult.OK
            Exit Sub
        End If
        StepNo += 1
        ShowStep()
    End Sub

    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        ' Back is enabled only when StepNo is above 0, so StepNo never goes negative.
        StepNo -= 1
        ShowStep()
    End Sub

    Private Sub AutoCondWizard_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' 借りたグループボックスはAutoCondに戻すので、ここで破棄されないよう外しておく
        Panel1.Controls.Clear()
    End Sub
End Class
