' Stand-in for the result web server (result.cgi), which is not to be had here. It takes the
' multipart posts of UploadFile.exe over plain HTTP on this machine and answers each type:
'   1-4 timetable files, 11 event settings, 22 result files: stored by event key, answer OK;
'   10 mail and password: OK or an error text; 12: the stored results (each handed out once);
'   21: the stored settings (with another account's key or none: the event this account uploaded
'   last, and the sub arena PC clears its folder first); 23: the stored score sheet (a file body).
' Accounts are the lines "mail<TAB>password" of users.txt in the data folder.
' Start: ResultWebServer.exe [port (8088)] [data folder (ResultWeb beside the exe)]
Public Module ResultWebServer
    Private ReadOnly enc As Encoding = New UTF8Encoding(False)
    Private DataDir As String

    Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8088)
        Dim folder As String = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ResultWeb"))
        Start(port, folder)
        Console.WriteLine($"result.cgi: http://127.0.0.1:{port}/system/result.cgi  data: {DataDir}")
        System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
    End Sub

    ''' <summary>Listens on 127.0.0.1:port; each request is served as it comes.</summary>
    Public Function Start(port As Integer, folder As String) As HttpListener
        DataDir = folder
        Directory.CreateDirectory(DataDir)
        Dim listener As New HttpListener
        listener.Prefixes.Add($"http://127.0.0.1:{port}/system/")
        listener.Start()
        listener.BeginGetContext(AddressOf Accept, listener)
        Return listener
    End Function

    Private Sub Accept(ar As IAsyncResult)
        Dim listener As HttpListener = CType(ar.AsyncState, HttpListener)
        Try
            Dim ctx As HttpListenerContext = listener.EndGetContext(ar)
            listener.BeginGetContext(AddressOf Accept, listener)
            Serve(ctx)
        Catch ex As Exception
            ' The listener was closed.
        End Try
    End Sub

    Private Class Part
        Public Name As String
        Public FileName As String
        Public Body As Byte()
    End Class

    Private Sub Serve(ctx As HttpListenerContext)
        Dim res As HttpListenerResponse = ctx.Response
        Try
            If ctx.Request.HttpMethod <> "POST" OrElse Not ctx.Request.Url.AbsolutePath.EndsWith("/result.cgi") Then
                res.StatusCode = 404
                Return
            End If
            Dim ms As New MemoryStream
            ctx.Request.InputStream.CopyTo(ms)
            Dim boundary As String = ctx.Request.ContentType.Substring(ctx.Request.ContentType.IndexOf("boundary=") + 9)
            Dim parts As List(Of Part) = ParseMultipart(ms.ToArray, boundary)
            Dim field = Function(n As String) enc.GetString(If(parts.FirstOrDefault(Function(p) p.Name = n)?.Body, New Byte() {}))
            Dim answer As New StringBuilder
            Dim file As Byte() = Reply(CInt(Val(field("type"))), field("key"), field("mail"), field("pass"), parts.Where(Function(p) p.FileName IsNot Nothing).ToList, answer)
            If file IsNot Nothing Then
                res.ContentType = "application/octet-stream"
                res.OutputStream.Write(file, 0, file.Length)
            Else
                res.ContentType = "text/html; charset=utf-8"
                Dim b As Byte() = enc.GetBytes(answer.ToString)
                res.OutputStream.Write(b, 0, b.Length)
            End If
        Catch ex As Exception
            res.StatusCode = 500
            Console.WriteLine(ex.ToString)
        Finally
            res.Close()
        End Try
    End Sub

    ''' <summary>Does the work of one type; gives a file body (type 23) or writes the text answer.</summary>
    Private Function Reply(type As Integer, key As String, mail As String, pass As String, files As List(Of Part), answer As StringBuilder) As Byte()
        If (key = "" AndAlso type <> 21) OrElse key.IndexOfAny(Path.GetInvalidFileNameChars) >= 0 OrElse key.StartsWith(".") Then
            answer.Append("イベントキーが正しくありません")
            Return Nothing
        End If
        If (type = 10 OrElse type = 11 OrElse type = 21) AndAlso Not IsUser(mail, pass) Then
            answer.Append("メールアドレスまたはパスワードが正しくありません")
            Return Nothing
        End If
        ' 21 with a key of another account, or none yet: the event this account uploaded last,
        ' and the flag that has the sub arena PC clear its folder first.
        Dim clear As Boolean = False
        If type = 21 AndAlso Owner(key) <> mail Then
            key = Directory.GetDirectories(DataDir).Where(Function(d) Owner(Path.GetFileName(d)) = mail).
                OrderBy(Function(d) Directory.GetLastWriteTime(Path.Combine(d, "setting"))).Select(Function(d) Path.GetFileName(d)).LastOrDefault
            clear = True
        End If
        Dim dir As String = Path.Combine(DataDir, If(key, ""))
        If type >= 20 AndAlso (key Is Nothing OrElse Not Directory.Exists(Path.Combine(dir, "setting"))) Then
            answer.Append("このイベントの設定は登録されていません")
            Return Nothing
        End If
        Select Case type
            Case 1, 2, 3, 4
                Store(Path.Combine(dir, "timetable"), files, False)
            Case 11
                If Directory.Exists(Path.Combine(dir, "setting")) Then Directory.Delete(Path.Combine(dir, "setting"), True)
                Store(Path.Combine(dir, "setting"), files, False)
                IO.File.WriteAllText(Path.Combine(dir, "owner.txt"), mail, enc)
            Case 22
                Store(Path.Combine(dir, "result"), files, True)
            Case 23
                Dim xlsx As String = Path.Combine(dir, "setting", "1.xlsx")
                Return If(IO.File.Exists(xlsx), IO.File.ReadAllBytes(xlsx), New Byte() {})
            Case 10
            Case 12, 21
            Case Else
                answer.Append("不明な処理です")
                Return Nothing
        End Select
        answer.Append("OK" & vbCrLf)
        If type = 12 AndAlso Directory.Exists(Path.Combine(dir, "result")) Then
            ' Each result is handed out once: the main PC keeps it from then on.
            Dim seq As Integer = 0
            For Each f As String In Directory.GetFiles(Path.Combine(dir, "result"))
                seq += 1
                answer.Append(seq & vbCrLf & Path.GetFileName(f) & vbCrLf)
                Section(answer, f)
                IO.File.Delete(f)
            Next
        ElseIf type = 21 Then
            answer.Append(If(clear, "1", "0") & " 0" & vbCrLf)
            For i As Integer = 0 To 9
                Dim f As String = Path.Combine(dir, "setting", i & ".cfg")
                If Not IO.File.Exists(f) Then Continue For
                answer.Append(i & vbCrLf)
                Section(answer, f)
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>A text file's lines, ended by a line of a tab twice.</summary>
    Private Sub Section(answer As StringBuilder, f As String)
        For Each line As String In IO.File.ReadAllLines(f, Encoding.UTF8)
            answer.Append(line & vbCrLf)
        Next
        answer.Append(vbTab & vbCrLf & vbTab & vbCrLf)
    End Sub

    ''' <summary>Saves the file parts under their names; a named part's body starts with its real name.</summary>
    Private Sub Store(dir As String, files As List(Of Part), named As Boolean)
        Directory.CreateDirectory(dir)
        For Each p As Part In files
            Dim name As String = p.FileName
            Dim body As Byte() = p.Body
            If named Then
                Dim nl As Integer = Array.IndexOf(body, CByte(10))
                name = enc.GetString(body, 0, nl).TrimEnd(ChrW(13))
                body = body.Skip(nl + 1).ToArray
            End If
            name = Path.GetFileName(name.Replace("\", "/"))
            If name = "" OrElse name.StartsWith(".") Then Continue For
            IO.File.WriteAllBytes(Path.Combine(dir, name), body)
        Next
    End Sub

    ''' <summary>The account that uploaded the event's settings (type 11).</summary>
    Private Function Owner(key As String) As String
        Dim f As String = Path.Combine(DataDir, key, "owner.txt")
        Return If(key <> "" AndAlso IO.File.Exists(f), IO.File.ReadAllText(f, enc), "")
    End Function

    Private Function IsUser(mail As String, pass As String) As Boolean
        Dim users As String = Path.Combine(DataDir, "users.txt")
        If mail = "" OrElse Not IO.File.Exists(users) Then Return False
        Return IO.File.ReadAllLines(users, Encoding.UTF8).Contains(mail & vbTab & pass)
    End Function

    ''' <summary>Splits a multipart/form-data body into its parts (name, file name, body bytes).</summary>
    Private Function ParseMultipart(data As Byte(), boundary As String) As List(Of Part)
        Dim parts As New List(Of Part)
        Dim delim As Byte() = enc.GetBytes("--" & boundary)
        Dim pos As Integer = IndexOf(data, delim, 0)
        While pos >= 0
            Dim start As Integer = pos + delim.Length
            If start + 1 < data.Length AndAlso data(start) = 45 AndAlso data(start + 1) = 45 Then Exit While
            Dim nxt As Integer = IndexOf(data, enc.GetBytes(vbCrLf & "--" & boundary), start)
            If nxt < 0 Then Exit While
            Dim headEnd As Integer = IndexOf(data, enc.GetBytes(vbCrLf & vbCrLf), start)
            Dim head As String = enc.GetString(data, start, headEnd - start)
            Dim p As New Part With {.Body = data.Skip(headEnd + 4).Take(nxt - headEnd - 4).ToArray}
            Dim m = System.Text.RegularExpressions.Regex.Match(head, "name=""([^""]*)""(; filename=""([^""]*)"")?")
            p.Name = m.Groups(1).Value
            If m.Groups(3).Success Then p.FileName = m.Groups(3).Value
            parts.Add(p)
            pos = nxt + 2
        End While
        Return parts
    End Function

    Private Function IndexOf(data As Byte(), find As Byte(), from As Integer) As Integer
        For i As Integer = from To data.Length - find.Length
            Dim j As Integer = 0
            While j < find.Length AndAlso data(i + j) = find(j)
                j += 1
            End While
            If j = find.Length Then Return i
        Next
        Return -1
    End Function
End Module
