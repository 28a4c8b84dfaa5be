' Stand-in for the licence server that EventManage.exe's AuthUser asks (GET auth.cgi?type=a|d&mail=
' &pass=&pcid=&info=&ver=). The real server can't be had; this one always refuses: it answers
' "NG" and a reason code, never "OK", so no licence ever comes from it. Reason 0 = the request
' lacks a field, 1 = the mail address is not registered (no user is registered here).
' Start: mono AuthServer.exe [prefix]   (default http://127.0.0.1:8095/user/, the address that
' EventManage.exe.config's AuthServer setting names). Serves until it is ended (killed).
Imports System.Net

Module AuthServerMain
    Sub Main(args As String())
        Dim listener As New HttpListener
        listener.Prefixes.Add(If(args.Length > 0, args(0), "http://127.0.0.1:8095/user/"))
        listener.Start()
        Console.WriteLine("licence server stand-in (always refuses): " & listener.Prefixes.First())
        listener.BeginGetContext(AddressOf Answer, listener)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Private Sub Answer(ar As IAsyncResult)
        Dim listener As HttpListener = ar.AsyncState
        Dim ctx As HttpListenerContext
        Try
            ctx = listener.EndGetContext(ar)
        Catch ex As Exception
            Return
        End Try
        listener.BeginGetContext(AddressOf Answer, listener)
        Dim body As String = "NG" & vbLf & Refusal(ctx.Request.QueryString) & vbLf
        Console.WriteLine(ctx.Request.RawUrl & " -> " & body.Replace(vbLf, " "))
        Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(body)
        ctx.Response.ContentType = "text/plain; charset=utf-8"
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.Close()
    End Sub

    ''' <summary>The reason code for a request: every request is refused.</summary>
    Public Function Refusal(query As Specialized.NameValueCollection) As String
        For Each key As String In {"type", "mail", "pass", "ver"}
            If String.IsNullOrEmpty(query(key)) Then Return "0"
        Next
        If query("type") <> "a" AndAlso query("type") <> "d" Then Return "0"
        Return "1"
    End Function
End Module
