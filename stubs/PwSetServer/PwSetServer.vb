' STAND-IN. This is not the product's server: it is a small local replacement for the
' password-set web server that Fcode talks to, for tests and trial runs on 127.0.0.1 only.
'
'   mono PwSetServer.exe <port> <data folder> [<login id> <login password>]
'
' It answers:
'   POST .../fc_index.php   the password-set CGI, command in the Cmd-No header
'       FC01  report: appends "yyyy/MM/dd:HHmmss:<client IP>:FC01:<Funcno>:<T|F>:<body>" to
'             log/faccess.log. T/F = the client IP is listed in fip_permission.txt.
'             Fstatus 1 when T, 0 when F (the client then treats the report as refused).
'       FC10  upload: stores the request body as the file named by the Ud-File header.
'       FC11  download: returns the file named by the Ud-File header (fip_permission.txt,
'             log/faccess.log, ...).
'       Errors: Fstatus -1 and Ferrcode (UR00006 login, FC01001, FC11001, FC11003, FC00099).
'       When a login id is given, Login-Id/Login-Pw (or Authorization: Basic) must match it.
'   GET/HEAD <path>         the file <data folder>/help/<path> (helpindex.htm, helpindex.txt,
'                           help pages), 404 otherwise.
'   Every answer carries a Date header (the clock that SystemClock.GetNetworkTime reads).
' Everything it answers comes from the data folder. On start it creates log/ and help/, and
' fip_permission.txt holding "127.0.0.1" when that file is missing. Stop it by ending the process.
Module PwSetServer

    Private DataFolder As String
    Private LoginId As String = ""
    Private LoginPw As String = ""

    Function Main(ByVal args As String()) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: PwSetServer.exe <port> <data folder> [<login id> <login password>]")
            Return 2
        End If
        DataFolder = System.IO.Path.GetFullPath(args(1))
        If args.Length >= 4 Then
            LoginId = args(2)
            LoginPw = args(3)
        End If
        System.IO.Directory.CreateDirectory(System.IO.Path.Combine(DataFolder, "log"))
        System.IO.Directory.CreateDirectory(System.IO.Path.Combine(DataFolder, "help"))
        Dim permission As String = System.IO.Path.Combine(DataFolder, "fip_permission.txt")
        If Not System.IO.File.Exists(permission) Then System.IO.File.WriteAllText(permission, "127.0.0.1" & vbLf)

        Dim listener As New System.Net.HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & CInt(args(0)) & "/")
        listener.Start()
        Console.WriteLine("PwSetServer listening on http://127.0.0.1:" & CInt(args(0)) & "/ data " & DataFolder)
        Console.Out.Flush()
        Do
            Dim ctx As System.Net.HttpListenerContext = listener.GetContext()
            Try
                If ctx.Request.Url.AbsolutePath.EndsWith("/fc_index.php", StringComparison.OrdinalIgnoreCase) Then
                    AnswerCgi(ctx)
                Else
                    AnswerFile(ctx)
                End If
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString())
                Try
                    ctx.Response.StatusCode = 500
                Catch
                End Try
            End Try
            ctx.Response.Close()
        Loop
    End Function

    ''' <summary>The CGI: FC01 report, FC10 upload, FC11 download.</summary>
    Private Sub AnswerCgi(ByVal ctx As System.Net.HttpListenerContext)
        Dim req As System.Net.HttpListenerRequest = ctx.Request
        Dim cmd As String = If(req.Headers("Cmd-No"), "").Trim
        Dim body As Byte()
        Using ms As New System.IO.MemoryStream
            req.InputStream.CopyTo(ms)
            body = ms.ToArray()
        End Using

        If Not IsLoggedIn(req) Then
            Answer(ctx, cmd, -1, "UR00006", Nothing)
            Return
        End If

        Select Case cmd
            Case "FC01"
                Dim permission As String = System.IO.Path.Combine(DataFolder, "fip_permission.txt")
                If Not System.IO.File.Exists(permission) Then
                    Answer(ctx, cmd, -1, "FC01001", Nothing)
                    Return
                End If
                Dim ip As String = req.RemoteEndPoint.Address.ToString()
                Dim allowed As Boolean = System.IO.File.ReadAllLines(permission).Any(Function(l) l.Trim = ip)
                Dim now As DateTime = DateTime.Now
                Dim line As String = now.ToString("yyyy/MM/dd") & ":" & now.ToString("HHmmss") & ":" & ip & ":" & cmd & ":" &
                                     If(req.Headers("Funcno"), "").Trim & ":" & If(allowed, "T", "F") & ":" &
                                     System.Text.Encoding.ASCII.GetString(body) & vbCrLf
                System.IO.File.AppendAllText(System.IO.Path.Combine(DataFolder, "log", "faccess.log"), line, New System.Text.UTF8Encoding(False))
                Answer(ctx, cmd, If(allowed, 1, 0), "", Nothing)

            Case "FC10"
                Dim target As String = DataPath(req.Headers("Ud-File"))
                If target Is Nothing Then
                    Answer(ctx, cmd, -1, "FC00099", Nothing)
                    Return
                End If
                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(target))
                System.IO.File.WriteAllBytes(target, body)
                Answer(ctx, cmd, 1, "", Nothing)

            Case "FC11"
                Dim target As String = DataPath(req.Headers("Ud-File"))
                If target Is Nothing OrElse Not System.IO.File.Exists(target) Then
                    Answer(ctx, cmd, -1, "FC11001", Nothing)
                ElseIf New System.IO.FileInfo(target).Length = 0 Then
                    Answer(ctx, cmd, -1, "FC11003", Nothing)
                Else
                    Answer(ctx, cmd, 1, "", System.IO.File.ReadAllBytes(target))
                End If

            Case Else
                Answer(ctx, cmd, -1, "FC00099", Nothing)
        End Select
    End Sub

    ''' <summary>Login-Id/Login-Pw headers or Basic authorization, when the server has a login.</summary>
    Private Function IsLoggedIn(ByVal req As System.Net.HttpListenerRequest) As Boolean
        If LoginId = "" Then Return True
        If req.Headers("Login-Id") = LoginId AndAlso req.Headers("Login-Pw") = LoginPw Then Return True
        Dim auth As String = If(req.Headers("Authorization"), "")
        If auth.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase) Then
            Try
                Return System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(auth.Substring(6).Trim)) = LoginId & ":" & LoginPw
            Catch
            End Try
        End If
        Return False
    End Function

    Private Sub Answer(ByVal ctx As System.Net.HttpListenerContext, ByVal cmd As String, ByVal status As Integer,
                       ByVal errCode As String, ByVal data As Byte())
        Dim res As System.Net.HttpListenerResponse = ctx.Response
        res.ContentType = "text/plain; charset=utf-8"
        res.Headers.Add("Fcommand", cmd)
        res.Headers.Add("Fstatus", status.ToString())
        res.Headers.Add("Ferrcode", errCode)
        res.Headers.Add("Fsdate", DateTime.Now.ToString("yyyyMMddHHmmss"))
        If data Is Nothing Then data = New Byte() {}
        res.ContentLength64 = data.Length
        res.OutputStream.Write(data, 0, data.Length)
    End Sub

    ''' <summary>Help files: GET/HEAD of &lt;data folder&gt;/help/&lt;path&gt;.</summary>
    Private Sub AnswerFile(ByVal ctx As System.Net.HttpListenerContext)
        Dim res As System.Net.HttpListenerResponse = ctx.Response
        Dim rel As String = Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath).TrimStart("/"c)
        Dim target As String = If(rel = "", Nothing, DataPath("help/" & rel))
        If target Is Nothing OrElse Not System.IO.File.Exists(target) Then
            res.StatusCode = 404
            Return
        End If
        Dim data As Byte() = System.IO.File.ReadAllBytes(target)
        res.ContentType = If(target.EndsWith(".htm") Or target.EndsWith(".html"), "text/html", "text/plain")
        res.ContentLength64 = data.Length
        If ctx.Request.HttpMethod <> "HEAD" Then res.OutputStream.Write(data, 0, data.Length)
    End Sub

    ''' <summary>A path inside the data folder, or Nothing for names that leave it.</summary>
    Private Function DataPath(ByVal name As String) As String
        name = If(name, "").Trim.Replace("\", "/")
        If name = "" OrElse name.StartsWith("/") OrElse name.Contains(":") OrElse name.Split("/"c).Contains("..") Then Return Nothing
        Return System.IO.Path.Combine(DataFolder, name.Replace("/", System.IO.Path.DirectorySeparatorChar))
    End Function

End Module
