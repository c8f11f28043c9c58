Option Strict Off
Option Explicit On

' Stand-in for the outside servers that Dalnerio sends to and fetches from, all on this machine
' (127.0.0.1; the host names that the program writes are pointed here by /etc/hosts lines that
' stubs/server/setup adds):
' - the cooperative's SOAP service XWSNutriExchangeService (Soap.vb), at the address of
'   My.Settings, http://127.0.0.1:8731/nutriWebServices/v0003/XWSNutriExchangeService.asmx;
' - the association's REST web API behind the sAzure*/sAwsUrl* addresses, the QDB links and the
'   product API (Rest.vb);
' - the HTTP downloads of downloads.example and files.example: LVW.CDB and LVW.fill of this repo,
'   and the program update and the remote-support program (the stand-in program of stubs/app).
' Logins are checked against data/accounts.txt (user, tab, password); what is sent is kept in
' files under the store folder (first argument, else store/ beside Server.exe), one folder per
' user. The FTP server and the ordering server are not here: see setup.
Module Server
    Public DataDir As String
    Public StoreDir As String
    Private FilesDir As String
    Public ReadOnly StoreLock As New Object

    Sub Main(ByVal args() As String)
        Dim exeDir As String = AppDomain.CurrentDomain.BaseDirectory
        DataDir = Path.Combine(exeDir, "data")
        FilesDir = Path.Combine(exeDir, "files")
        StoreDir = Path.GetFullPath(If(args.Length > 0, args(0), Path.Combine(exeDir, "store")))
        Directory.CreateDirectory(StoreDir)
        Dim started As Integer = 0
        started += Listen("http://127.0.0.1:8731/")
        started += Listen("http://downloads.example:80/", "http://files.example:80/", "http://qdb.example:80/")
        started += Listen("https://qdb.example:443/", "https://qdb-cloud.example:443/", "https://1f-blvogqdb1-7a8480374a.vog.it:443/", "https://api.contentful.com:443/")
        started += Listen("https://qdb.vog.it:4371/")
        Console.WriteLine("Server: " & started & " listeners, store " & StoreDir)
        If started = 0 Then Environment.Exit(1)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ' One HttpListener a port; a port that can't be had (no hosts line, no root for ports under
    ' 1024, no certificate) is reported and left out.
    Private Function Listen(ByVal ParamArray prefixes() As String) As Integer
        Dim l As New HttpListener
        Try
            For Each p In prefixes
                l.Prefixes.Add(p)
            Next
            l.Start()
        Catch ex As Exception
            Console.WriteLine("Server: " & String.Join(" ", prefixes) & " not served: " & ex.Message)
            Return 0
        End Try
        Dim t As New Threading.Thread(Sub()
                                          Do
                                              Dim ctx = l.GetContext()
                                              Threading.ThreadPool.QueueUserWorkItem(Sub() Handle(ctx))
                                          Loop
                                      End Sub)
        t.IsBackground = True
        t.Start()
        Return 1
    End Function

    Private Sub Handle(ByVal ctx As HttpListenerContext)
        Dim url As Uri = ctx.Request.Url
        Try
            Console.WriteLine(ctx.Request.HttpMethod & " " & url.ToString)
            If url.Port = 8731 AndAlso url.AbsolutePath.StartsWith("/nutriWebServices/", StringComparison.OrdinalIgnoreCase) Then
                Soap.Handle(ctx)
            ElseIf url.Port = 8731 AndAlso url.AbsolutePath.StartsWith("/vog/", StringComparison.OrdinalIgnoreCase) Then
                Rest.Handle(ctx)
            ElseIf url.Host = "downloads.example" Or url.Host = "files.example" Then
                Download(ctx)
            ElseIf url.Host = "api.contentful.com" Then
                Rest.Produkte(ctx)
            ElseIf url.Host.StartsWith("qdb") Or url.Host.EndsWith(".vog.it") Then
                Rest.Qdb(ctx)
            Else
                Reply(ctx, 404, "text/plain", "404 Not Found")
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Try
                Reply(ctx, 500, "text/plain", ex.Message)
            Catch
            End Try
        End Try
    End Sub

    ' The program's downloads log in with the download account: the schema files (dbupdate,
    ' dbfill) under /download/Dalnerio/ are those of this repo (002_CreateDB/src), copied beside
    ' Server.exe; the program update and the remote-support program under /download/app/
    ' (data/app/Update.exe, Fernwartung.exe) are the stand-in program of stubs/app, copied there.
    Private Sub Download(ByVal ctx As HttpListenerContext)
        If Not BasicLogin(ctx) Then
            ctx.Response.AddHeader("WWW-Authenticate", "Basic realm=""download""")
            Reply(ctx, 401, "text/plain", "401 Unauthorized")
            Return
        End If
        Dim name As String = Path.GetFileName(ctx.Request.Url.AbsolutePath)
        Dim dir As String = If(ctx.Request.Url.AbsolutePath.StartsWith("/download/app/"), Path.Combine(DataDir, "app"), FilesDir)
        Dim file As String = Directory.GetFiles(dir).FirstOrDefault(Function(f) String.Equals(Path.GetFileName(f), name, StringComparison.OrdinalIgnoreCase))
        If file Is Nothing Or Not (ctx.Request.Url.AbsolutePath.StartsWith("/download/Dalnerio/") Or ctx.Request.Url.AbsolutePath.StartsWith("/download/app/")) Then
            Reply(ctx, 404, "text/plain", "404 Not Found")
            Return
        End If
        Reply(ctx, 200, "application/octet-stream", IO.File.ReadAllBytes(file))
    End Sub

    Private Function BasicLogin(ByVal ctx As HttpListenerContext) As Boolean
        Dim auth As String = ctx.Request.Headers("Authorization")
        If auth Is Nothing OrElse Not auth.StartsWith("Basic ") Then Return False
        Dim pair As String = Encoding.UTF8.GetString(Convert.FromBase64String(auth.Substring(6)))
        Dim colon As Integer = pair.IndexOf(":"c)
        Return colon > 0 AndAlso CheckLogin(pair.Substring(0, colon), pair.Substring(colon + 1))
    End Function

    Public Function CheckLogin(ByVal user As String, ByVal password As String) As Boolean
        For Each line In IO.File.ReadAllLines(Path.Combine(DataDir, "accounts.txt"))
            Dim parts = line.Split(ControlChars.Tab)
            If parts.Length = 2 AndAlso parts(0) = user AndAlso parts(1) = password Then Return True
        Next
        Return False
    End Function

    ''' <summary>The folder that keeps what one user has sent.</summary>
    Public Function UserStore(ByVal user As String) As String
        Dim name As New StringBuilder
        For Each c As Char In user
            name.Append(If(Char.IsLetterOrDigit(c) Or c = "-"c Or c = "_"c, c, "_"c))
        Next
        Dim dir As String = Path.Combine(StoreDir, name.ToString)
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    Public Sub Reply(ByVal ctx As HttpListenerContext, ByVal status As Integer, ByVal contentType As String, ByVal text As String)
        Reply(ctx, status, contentType & "; charset=utf-8", New UTF8Encoding(False).GetBytes(text))
    End Sub

    Public Sub Reply(ByVal ctx As HttpListenerContext, ByVal status As Integer, ByVal contentType As String, ByVal body() As Byte)
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = contentType
        ctx.Response.ContentLength64 = body.Length
        ctx.Response.OutputStream.Write(body, 0, body.Length)
        ctx.Response.Close()
    End Sub

    Public Function ReadBody(ByVal ctx As HttpListenerContext) As String
        Using r As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
            Return r.ReadToEnd()
        End Using
    End Function
End Module
