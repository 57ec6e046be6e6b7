' STAND-IN, not the real server: the program's web server cannot be had on this machine. This small
' local server answers at the address the program's server setting (htpFol) points to:
' - GET .../version{e|j|}.txt: the version file VerCheck downloads (five integer lines, then the web
'   message line), served from the folder given on the command line, where the run writes the
'   version numbers it wants to test;
' - every licence registration (any path containing "regist"): always refused ("NG").
' Start: LocalServer <folder> [prefix]   (prefix default http://127.0.0.1:8765/)
Public Module LocalServer

    Public Const DefaultPrefix As String = "http://127.0.0.1:8765/"

    Sub Main(ByVal args() As String)
        Dim folder As String = If(args.Length > 0, args(0), Directory.GetCurrentDirectory())
        Dim prefix As String = If(args.Length > 1, args(1), DefaultPrefix)
        Start(folder, prefix)
        Console.WriteLine("Local server stand-in at " & prefix & " serving " & folder & "; it refuses every licence registration.")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Starts listening at Prefix and answers requests on a background thread until the listener
    ''' is stopped.
    ''' </summary>
    Public Function Start(ByVal Folder As String, ByVal Prefix As String) As HttpListener
        Dim listener As New HttpListener
        listener.Prefixes.Add(Prefix)
        listener.Start()
        Dim t As New Threading.Thread(Sub() Serve(listener, Folder))
        t.IsBackground = True
        t.Start()
        Return listener
    End Function

    Private Sub Serve(ByVal Listener As HttpListener, ByVal Folder As String)
        Do While Listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = Listener.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            Dim path As String = ctx.Request.Url.AbsolutePath
            Dim name As String = path.Substring(path.LastIndexOf("/"c) + 1)
            Dim body() As Byte = Nothing
            If path.ToLower.Contains("regist") Then
                body = Text.Encoding.ASCII.GetBytes("NG")
            ElseIf name.StartsWith("version") And name.EndsWith(".txt") And File.Exists(IO.Path.Combine(Folder, name)) Then
                body = File.ReadAllBytes(IO.Path.Combine(Folder, name))
            Else
                ctx.Response.StatusCode = 404
            End If
            Console.WriteLine(ctx.Request.HttpMethod & " " & ctx.Request.Url.PathAndQuery & " -> " & ctx.Response.StatusCode)
            If body IsNot Nothing Then ctx.Response.OutputStream.Write(body, 0, body.Length)
            ctx.Response.Close()
        Loop
    End Sub

End Module
