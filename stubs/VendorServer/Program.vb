' Stand-in for the vendor's web server, which these machines cannot reach. It listens on
' 127.0.0.1 and does the two things the program asks of it:
' - GET  /update?product=...  answers two lines: the newest version it was given and where to get it;
' - POST /log                 stores the log in the request body as a new file in the log folder.
' Usage: mono VendorServer.exe <port> <newest version> <log folder> [download address]
Imports System.IO
Imports System.Net
Imports System.Text

Module Program

    Sub Main(ByVal Args As String())
        If Args.Length < 3 Then
            Console.WriteLine("Usage: VendorServer <port> <newest version> <log folder> [download address]")
            Environment.Exit(2)
        End If
        Dim Port As String = Args(0)
        Dim Newest As String = Args(1)
        Dim LogFolder As String = Path.GetFullPath(Args(2))
        Dim Download As String = If(Args.Length > 3, Args(3), "http://127.0.0.1:" & Port & "/download")
        Directory.CreateDirectory(LogFolder)

        Dim Listener As New HttpListener
        Listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        Listener.Start()
        Console.WriteLine("Vendor server stand-in on http://127.0.0.1:" & Port & "/, newest version " & Newest & ", logs to " & LogFolder)
        Do
            Dim Context As HttpListenerContext = Listener.GetContext()
            Dim Request As HttpListenerRequest = Context.Request
            Dim Answer As String
            Dim Status As Integer = 200
            If Request.HttpMethod = "GET" AndAlso Request.Url.AbsolutePath = "/update" Then
                Answer = Newest & vbCrLf & Download & vbCrLf
                Console.WriteLine(Now.ToString("s") & " update check for '" & Request.QueryString("product") & "' version " & Request.QueryString("version") & ": answered " & Newest)
            ElseIf Request.HttpMethod = "POST" AndAlso Request.Url.AbsolutePath = "/log" Then
                Dim Body As String = New StreamReader(Request.InputStream, Encoding.UTF8).ReadToEnd()
                Dim FileName As String = Path.Combine(LogFolder, "log-" & Now.ToString("yyyyMMdd-HHmmss-fff") & ".txt")
                File.WriteAllText(FileName, Body)
                Answer = "stored " & Path.GetFileName(FileName)
                Console.WriteLine(Now.ToString("s") & " log received (" & Body.Length & " characters), stored as " & FileName)
            Else
                Status = 404
                Answer = "not found"
                Console.WriteLine(Now.ToString("s") & " " & Request.HttpMethod & " " & Request.Url.PathAndQuery & ": not found")
            End If
            Dim Data As Byte() = Encoding.UTF8.GetBytes(Answer)
            Context.Response.StatusCode = Status
            Context.Response.ContentType = "text/plain; charset=utf-8"
            Context.Response.ContentLength64 = Data.Length
            Context.Response.OutputStream.Write(Data, 0, Data.Length)
            Context.Response.Close()
        Loop
    End Sub

End Module
