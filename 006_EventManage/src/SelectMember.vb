' Dialog that lists the members of one event class, read from the shared EventClasses and
' Entrants, and returns the member the user double-clicks. Load picks the columns by class type:
' type 2 adds a second name and team, and team classes drop the second column. Callers read
' SelectedMember after a DialogResult of OK; it stays 0 if the dialog is closed another way.
Option Explicit On

Public Class SelectMember

    Public Sub New(ClassKey As String)
        InitializeComponent()
        SetControlFont(Me, Nothing)
        strClassKey = ClassKey
    End Sub
    Private strClassKey As String
    Private lMember As Long
    Public ReadOnly Property SelectedMember()
        Get
            Return lMember
        End Get
    End Property

    Private Sub SelectMember_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If EventClasses.Item(strClassKey).type = 2 Then
            lvMember.Columns.Add("名前")
            lvMember.Columns.Add("チーム")
        ElseIf EventClasses.Item(strClassKey).type = EventClass.TYPE_TEAM Then
            lvMember.Columns.RemoveAt(1)
        End If

        Dim lvi As ListViewItem
        For Each member As Long In EventClasses.Item(strClassKey).Member
            lvi = New ListViewItem(Entrants(member).name1)
            ' The Tag keeps the member key that the double-click handler reads back.
            lvi.Tag = member
            If EventClasses.Item(strClassKey).type <> EventClass.TYPE_TEAM Then
                lvi.SubItems.Add(Entrants(member).team1)
                If EventClasses.Item(strClassKey).type = 2 Then
                    lvi.SubItems.Add(Entrants(member).name2)
                    lvi.SubItems.Add(Entrants(member).team2)
                End If
            End If
            lvMember.Items.Add(lvi)
        Next
        For Each ch As ColumnHeader In lvMember.Columns
            ch.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        Next
    End Sub

    Private Sub lvMember_DoubleClick(sender As Object, e As EventArgs) Handles lvMember.DoubleClick
        lMember = CLng(lvMember.SelectedItems(0).Tag)
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
