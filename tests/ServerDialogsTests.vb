Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text

''' <summary>
''' The dialogs that talk to servers, each against a server on loopback made here.
''' </summary>
Public Class ServerDialogsTests

    Friend Shared Function Find(ByVal F As Form, ByVal Name As String) As Control
        Return F.Controls.Find(Name, True)(0)
    End Function

    ' Answers every request with Answer and keeps "METHOD url" and the body of each in Seen.
    Private Shared Function StartHttp(ByVal Port As Integer, ByVal Answer As String, ByVal Seen As ArrayList) As HttpListener
        Dim L As New HttpListener
        L.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        L.Start()
        Dim T As New Thread(Sub()
                                Try
                                    Do
                                        Dim C As HttpListenerContext = L.GetContext()
                                        SyncLock Seen
                                            Seen.Add(C.Request.HttpMethod & " " & C.Request.Url.ToString)
                                            Seen.Add(New StreamReader(C.Request.InputStream).ReadToEnd())
                                        End SyncLock
                                        Dim Data As Byte() = Encoding.UTF8.GetBytes(Answer)
                                        C.Response.OutputStream.Write(Data, 0, Data.Length)
                                        C.Response.Close()
                                    Loop
                                Catch
                                End Try
                            End Sub)
        T.IsBackground = True
        T.Start()
        Return L
    End Function

    ' A one-connection SMTP server: says 250 to every command, 354 to DATA, and keeps the whole
    ' conversation the client sent in Received.
    Private Shared Function StartSmtp(ByVal Port As Integer, ByVal Received As StringBuilder) As Thread
        Dim L As New TcpListener(IPAddress.Loopback, Port)
        L.Start()
        Dim T As New Thread(Sub()
                                Using Client As TcpClient = L.AcceptTcpClient()
                                    Dim S As NetworkStream = Client.GetStream()
                                    Dim R As New StreamReader(S)
                                    Dim W As New StreamWriter(S) With {.NewLine = vbCrLf, .AutoFlush = True}
                                    W.WriteLine("220 test ready")
                                    Dim InData As Boolean = False
                                    Do
                                        Dim Line As String = R.ReadLine()
                                        If Line Is Nothing Then Exit Do
                                        SyncLock Received
                                            Received.AppendLine(Line)
                                        End SyncLock
                                        If InData Then
                                            If Line = "." Then InData = False : W.WriteLine("250 queued")
                                        ElseIf Line.ToUpper.StartsWith("DATA") Then
                                            InData = True : W.WriteLine("354 go ahead")
                                        ElseIf Line.ToUpper.StartsWith("QUIT") Then
                                            W.WriteLine("221 bye") : Exit Do
                                        Else
                                            W.WriteLine("250 ok")
                                        End If
                                    Loop
                                End Using
                                L.Stop()
                            End Sub)
        T.IsBackground = True
        T.Start()
        Return T
    End Function

    <Fact>
    Public Sub SendEmailSendsTheMessageWithItsAttachmentThenReportsTheSettings()
        Dim Port As Integer = DownloadThreadTests.FreePort()
        Dim Received As New StringBuilder
        Dim Server As Thread = StartSmtp(Port, Received)
        Dim Attachment As String = Path.Combine(Path.GetTempPath(), "shot-" & Port & ".png")
        File.WriteAllBytes(Attachment, New Byte() {137, 80, 78, 71, 1, 2, 3, 4, 5, 6})
        Dim Settings As String() = Nothing
        Using F As New SydaRa.Forms.SendEmailForm("me@example.com", "", "127.0.0.1:" & Port, "Screenshot", "Look", "-- Me", "old@example.com")
            F.AddAttachment(Attachment)
            AddHandler F.SettingsChanged, Sub(A, B, C, D, E) Settings = New String() {A, B, C, D, E}
            F.Show()
            Find(F, "CboTo").Text = "you@example.com"
            CType(Find(F, "BtnSend"), Button).PerformClick()
            Assert.True(F.Success)
        End Using
        Assert.True(Server.Join(5000))
        Dim Mail As String = Received.ToString
        Assert.Contains("RCPT TO:<you@example.com>", Mail)
        Assert.Contains("shot-" & Port & ".png", Mail)
        Assert.Contains(Convert.ToBase64String(File.ReadAllBytes(Attachment)), Mail)
        Assert.Contains("-- Me", Mail)
        Assert.Equal(New String() {"me@example.com", "Screenshot", "-- Me", "127.0.0.1:" & Port, "you@example.com;old@example.com"}, Settings)
        ' The caller deletes the attachment as soon as the dialog is gone.
        File.Delete(Attachment)
    End Sub

    <Fact>
    Public Sub SendEmailRefusesAnEmptyOrBadAddressWithAMessage()
        ' Nothing listens on the port: a refused address must not even try to send.
        Using F As New SydaRa.Forms.SendEmailForm("me@example.com", "", "127.0.0.1:" & DownloadThreadTests.FreePort(), "Screenshot", "", "", "")
            F.Show()
            For Each Address As String In New String() {"", "you at example", "you@example.com; nobody"}
                Find(F, "CboTo").Text = Address
                CType(Find(F, "BtnSend"), Button).PerformClick()
                Assert.False(F.Success)
                Assert.True(F.Visible)
                Assert.Contains(If(Address = "", "at least one recipient", "not a valid"), Find(F, "LblMessage").Text)
            Next
            Find(F, "CboTo").Text = "you@example.com"
            CType(Find(F, "TxtFrom"), TextBox).Text = "me"
            CType(Find(F, "BtnSend"), Button).PerformClick()
            Assert.Contains("sender", Find(F, "LblMessage").Text)
        End Using
    End Sub

    ' Runs the update check of a CheckForUpdatesForm against Url; gives the message and whether
    ' UpdatesChecked was raised.
    Private Shared Function CheckUpdates(ByVal Url As String, ByVal Version As String, ByRef Raised As Boolean, Optional ByRef Link As String = Nothing) As String
        Raised = False
        Dim WasRaised As Boolean = False
        Using F As New SydaRa.Forms.CheckForUpdatesForm("screenshot editor pro", Version)
            F.ServerUrl = Url
            AddHandler F.UpdatesChecked, Sub() WasRaised = True
            F.Show()
            Raised = WasRaised
            Link = If(Find(F, "LnkDownload").Visible, Find(F, "LnkDownload").Text, Nothing)
            Return Find(F, "LblStatus").Text
        End Using
    End Function

    <Fact>
    Public Sub CheckForUpdatesSaysCurrentOrWhereTheNewerVersionIs()
        Dim Port As Integer = DownloadThreadTests.FreePort()
        Dim Seen As New ArrayList
        Dim Server As HttpListener = StartHttp(Port, "2.1.0" & vbCrLf & "http://127.0.0.1/get/2.1.0" & vbCrLf, Seen)
        Try
            Dim Raised As Boolean, Link As String
            Dim Message As String = CheckUpdates("http://127.0.0.1:" & Port & "/update", "1.0.0+2a80cda", Raised, Link)
            Assert.Contains("newer version (2.1.0)", Message)
            Assert.Equal("http://127.0.0.1/get/2.1.0", Link)
            Assert.True(Raised)
            Assert.Contains("product=screenshot editor pro", CStr(Seen(0)))
            Message = CheckUpdates("http://127.0.0.1:" & Port & "/update", "2.1.0.0", Raised, Link)
            Assert.Contains("is the newest version", Message)
            Assert.Null(Link)
            Assert.True(Raised)
        Finally
            Server.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CheckForUpdatesReportsAnUnreachableServerWithoutRaising()
        Dim Raised As Boolean
        Dim Message As String = CheckUpdates("http://127.0.0.1:" & DownloadThreadTests.FreePort() & "/update", "1.0.0", Raised)
        Assert.Contains("could not be reached", Message)
        Assert.False(Raised)
    End Sub

    <Fact>
    Public Sub UploadTraceSendsTheLogAndClearsItOnlyOnceSent()
        Dim LogFile As String = Path.GetTempFileName()
        Dim Port As Integer = DownloadThreadTests.FreePort()
        Dim Seen As New ArrayList
        Dim Listener As New SydaRa.IO.Trace.FileTraceListener(LogFile, 1000000, 30000)
        Listener.WriteLine("something went wrong")
        Try
            Using F As New SydaRa.IO.Trace.UploadTraceForm(Listener, True, True)
                Assert.True(F.NeverNotifyErrorLog)
                Assert.Contains("something went wrong", Find(F, "TxtLog").Text)
                F.Show()
                F.ServerUrl = "http://127.0.0.1:" & Port & "/log"
                CType(Find(F, "BtnSend"), Button).PerformClick()
                Assert.Contains("could not be sent", Find(F, "LblInfo").Text)
                Assert.Contains("something went wrong", Listener.ReadLog())

                Dim Server As HttpListener = StartHttp(Port, "stored", Seen)
                Try
                    CType(Find(F, "BtnSend"), Button).PerformClick()
                Finally
                    Server.Close()
                End Try
                CType(Find(F, "ChkNeverNotify"), CheckBox).Checked = False
                Assert.False(F.NeverNotifyErrorLog)
            End Using
            Assert.StartsWith("POST ", CStr(Seen(0)))
            Assert.Contains("something went wrong", CStr(Seen(1)))
            Assert.Equal("", Listener.ReadLog())
        Finally
            Listener.Dispose()
            File.Delete(LogFile)
        End Try
    End Sub

End Class
