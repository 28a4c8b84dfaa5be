''' <summary>
''' Uploads event results and the timetable in the background, either on a repeating five-minute
''' schedule or once on request. The timer fires once at a time, and each run waits while
''' ResultMain.ResltInputOn is set before calling WebAccess. The AutoResetEvent works as a busy
''' flag: a run that cannot take it at once is skipped, and the event is set again when the run
''' ends. Finish waits on that event before disposing the timer. WebAccessOnce runs the same upload
''' on a new thread, and the shared lock makes both paths take turns.
''' </summary>
Public Class UploadTimer
    Private Const InternetAccessSpan As Integer = 5
    Private timer As System.Threading.Timer
    Private resetevent As System.Threading.AutoResetEvent
    Private Shared ReadOnly WebAccessLock As New Object

    Sub New()
        resetevent = New System.Threading.AutoResetEvent(True)
        ' A period of Infinite makes the timer fire only once; WebAccessLoop re-arms it through
        ' Change after each run.
        Me.timer = New System.Threading.Timer(AddressOf WebAccessLoop, Nothing, 5 * 60 * 1000, Threading.Timeout.Infinite)
    End Sub

    Public Sub Finish()
        If Me.timer IsNot Nothing Then
            ' Blocks until any running upload releases the event, so the timer is not disposed in
            ' the middle of a run.
            resetevent.WaitOne()
            timer.Dispose()
            resetevent.Close()
        End If
    End Sub

    Public Function isActive() As Boolean
        Return Me.timer IsNot Nothing
    End Function

    Public Shared Sub WebAccessOnce()
        Dim ThreadMethod As System.Threading.ThreadStart = Sub()
                                                               ' Any nonzero code raises this toast, including 1
                                                               ' for a failed timetable upload.
                                                               If WebAccess(False) > 0 Then Common.ToastMessage("めざせ全自動", "インターネット接続で問題が発生しました" & vbCrLf & EventClassResult.EventClassResult.Message, False)
                                                           End Sub
        Dim MyThread As New System.Threading.Thread(ThreadMethod)
        MyThread.Start()
    End Sub

    Private Sub WebAccessLoop(parm As Object)
        If Not resetevent.WaitOne(0) Then Exit Sub
        Try
            While ResultMain.ResltInputOn
                System.Threading.Thread.Sleep(1000)
            End While
            ' Only code 2 raises a toast here, so a timetable failure (1) passes silently in
            ' automatic mode.
            If WebAccess(True) > 1 Then Common.ToastMessage("めざせ全自動 タイムテーブル", "インターネット接続でエラーが発生しました" & vbCrLf & EventClassResult.EventClassResult.Message, False)
            timer.Change(5 * 60 * 1000, Threading.Timeout.Infinite)
            resetevent.Set()
            Exit Sub
        Catch ex As ObjectDisposedException
        Catch ex As Exception
            Common.ToastMessage("めざせ全自動 タイムテーブル", "リカバリ不能なエラーが発生したため自動処理を停止します。" & vbCrLf & "再度自動で処理するにはネットワークを再起動してください。", False)
            Common.Log(ex.Message, "ResultInput:WebAccess", False, ex)
        End Try
        ' Reached only after an exception. The timer is stopped for good, and isActive then
        ' returns False.
        timer.Dispose()
        timer = Nothing
        resetevent.Close()
    End Sub

    Public Delegate Sub UpdateDelegate(ByVal gameno As String)
    ''' <summary>
    ''' インターネットアクセス (単発)
    ''' </summary>
    Private Shared Function WebAccess(blAuto As Boolean) As Integer
        SyncLock WebAccessLock
        Dim rc As Integer = 0
        If Common.setting.NetworkWeb Then
            rc = EventClassResult.EventClassResult.CallUpload(12)
            ' Files in sub are moved in sorted name order into result, replacing any file with the
            ' same name, and each is read on the UI thread. A failed upload or a missing sub
            ' folder returns 2.
            If rc = 0 AndAlso IO.Directory.Exists(Common.EventDir & "\sub") Then
                Dim fnames As String() = IO.Directory.GetFiles(Common.EventDir & "\sub", "*")
                Array.Sort(fnames)
                For Each f As String In fnames
                    Dim fn As String = IO.Path.GetFileName(f)
                    If IO.File.Exists(Common.EventDir & "\result\" & fn) Then IO.File.Delete(Common.EventDir & "\result\" & fn)
                    IO.File.Move(Common.EventDir & "\sub\" & fn, Common.EventDir & "\result\" & fn)
                    ResultMain.Mainform.Invoke(New UpdateDelegate(AddressOf EventClassResult.EventClassResult.MatchResults.ReadResult), fn)
                Next
            Else : Return 2
            End If
            EventClassResult.EventClassResult.MatchResults.WriteConfig2()
        End If
        ' 自動処理またはタイムテーブル受付未受付に関わらずアップロード設定の場合にアップロード実行する
        If Not blAuto OrElse Common.setting.TimetableUpload Then
            If rc = 0 AndAlso Not EventClassResult.EventClassResult.UploadTimetable(False) Then Return 1
        End If
        Return 0
        End SyncLock
    End Function
End Class
