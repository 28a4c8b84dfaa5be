' A dialog for choosing one team event, or all of them, and the member teams to print; on confirm
' it adds TeamNamePair entries to lstPrint and closes with OK. Load fills the combo box and
' preselects the event whose key matches the form's Tag. Changing the selection refills the list
' with that event's teams. The print button then reads the combo box, the rbOrderWhite option and
' the ticked teams.
Imports EventClass

Public Class SelectClass


    Private Sub SelectClass_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stays 0, the "全て" entry, when no event key matches Tag.
        Dim tagIdx As Integer = 0

        Common.SetControlFont(Me, Nothing)
        ComboBox1.DisplayMember = "Key"
        ComboBox1.Items.Add(New KeyValuePair(Of String, EventClass)("全て", Nothing))
        For Each cls In EventClasses.Values(True, 1)
            ComboBox1.Items.Add(New KeyValuePair(Of String, EventClass)(cls.EventName, cls))
            If cls.key = Me.Tag Then
                ' Count - 1 is the index of the item just added; with "全て" and two events already
                ' listed, Count is 4, giving index 3.
                tagIdx = ComboBox1.Items.Count - 1
            End If
        Next

        ComboBox1.SelectedIndex = tagIdx
        ComboBox1.Focus()

        If tagIdx > 0 Then
            rbOrderWhite.Checked = True
        End If

    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim cls As EventClass

        If ComboBox1.SelectedItem IsNot Nothing Then
            cls = ComboBox1.SelectedItem.Value
            ListView1.Items.Clear()
            ' The "全て" entry carries Nothing, so the list stays empty for it.
            If cls IsNot Nothing Then
                For Each m As Long In cls.Member
                    With ListView1.Items.Add(Entrants(m).TeamName)
                        ' Teams start ticked only when the form was opened with an empty Tag.
                        .Checked = (Me.Tag = "")
                        ' The entrant key kept here is what btnPrint_Click queues and sorts.
                        .Tag = m
                    End With
                Next
                ListView1.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            End If
        End If
    End Sub
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' err is True when CheckResult returns False; each queued entrant is then sorted and the
        ' entrant config rewritten.
        Dim err As Boolean = (Not (New MatchResultCollection()).CheckResult())

        ' Index 0 is "全て" and queues every team event and member; ticks are ignored.
        If ComboBox1.SelectedIndex > 0 Then
            If ListView1.CheckedItems.Count = 0 Then
                MsgBox("印刷するチームを１チーム以上選択してください", MsgBoxStyle.Exclamation, "エラー")
                Exit Sub
            End If
            If rbOrderWhite.Checked = True Then
                ' With rbOrderWhite checked, one entry with member 0 is queued for the event
                ' rather than one per ticked team, though at least one tick is still required.
                lstPrint.Add(New TeamNamePair(ComboBox1.Text, 0, ComboBox1.SelectedItem.Value.key))
            Else
                For Each item As ListViewItem In ListView1.CheckedItems
                    lstPrint.Add(New TeamNamePair(ComboBox1.Text, CLng(item.Tag), ComboBox1.SelectedItem.Value.key))
                    If err = True Then
                        Entrants(CLng(item.Tag)).Sort()
                    End If
                Next
            End If
        Else
            For Each cls As EventClass In EventClasses.Values(False, 1)
                If rbOrderWhite.Checked = True Then
                    lstPrint.Add(New TeamNamePair(cls.EventName, 0, cls.key))
                Else
                    For Each mem As Long In cls.Member
                        lstPrint.Add(New TeamNamePair(cls.EventName, mem, cls.key))
                        If err = True Then
                            Entrants(mem).Sort()
                        End If
                    Next
                End If

            Next
        End If
        If err = True Then
            Entrants.WriteConfig()
        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAll.Click, btnNone.Click
        For Each item As ListViewItem In ListView1.Items
            ' btnAll and btnNone share this handler; each button's Tag supplies the checked value.
            item.Checked = sender.Tag
        Next
    End Sub
End Class
