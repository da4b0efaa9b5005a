Imports System.Collections.Generic
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports SydaRa.IO

Public Class KeyboardListenerTests
    Private Events As New List(Of Integer())

    Private Sub Record(ByVal Hookstruct As KeyboardListener.KBDLLHOOKSTRUCT)
        ' vkCode, whether it is the key-up event (LLKHF_UP), the key's state seen inside the hook
        Events.Add(New Integer() {Hookstruct.vkCode, Hookstruct.flags And &H80, KeyboardListener.GetAsyncKeyState(CType(Hookstruct.vkCode, Keys))})
    End Sub

    <Fact>
    Public Sub SendKeyRaisesKeyPressedDownThenUpUntilUnhooked()
        Dim Listener As New KeyboardListener
        AddHandler Listener.KeyPressed, AddressOf Record
        Listener.HookKeyboard()
        KeyboardListener.SendKey(Keys.F24)
        Listener.UnhookKeyboard()
        KeyboardListener.SendKey(Keys.F24)

        Assert.Equal(2, Events.Count)
        Assert.All(Events, Sub(E) Assert.Equal(CInt(Keys.F24), E(0)))
        ' As on Windows the hook runs before the key's state changes: up while going down, down
        ' while going up, up again afterwards.
        Assert.Equal(0, Events(0)(1))
        Assert.Equal(0, Events(0)(2))
        Assert.NotEqual(0, Events(1)(1))
        Assert.NotEqual(0, Events(1)(2))
        Assert.Equal(0, KeyboardListener.GetAsyncKeyState(Keys.F24))
    End Sub

    ''' <summary>
    ''' The X clipboard's image as PNG bytes (xclip -o ends once it has given the data).
    ''' </summary>
    Private Shared Function ClipboardPng() As Byte()
        Dim P As Process = Process.Start(New ProcessStartInfo("xclip", "-selection clipboard -t image/png -o") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim MS As New MemoryStream
        P.StandardOutput.BaseStream.CopyTo(MS)
        P.WaitForExit()
        Return MS.ToArray()
    End Function

    <Fact>
    Public Sub PrintScreenPutsTheScreenOnTheClipboardBeforeTheHook()
        ' Text first, so an image found afterwards is the capture; xclip -i stays behind serving it.
        Process.Start("sh", "-c ""echo text | xclip -selection clipboard -i >/dev/null 2>&1""").WaitForExit()
        Dim Seen As Byte() = Nothing
        Dim Listener As New KeyboardListener
        AddHandler Listener.KeyPressed, Sub(H As KeyboardListener.KBDLLHOOKSTRUCT)
                                            If H.vkCode = 44 AndAlso Seen Is Nothing Then Seen = ClipboardPng()
                                        End Sub
        Listener.HookKeyboard()
        Try
            KeyboardListener.SendKey(Keys.PrintScreen)
        Finally
            Listener.UnhookKeyboard()
        End Try
        Using Img As Image = Image.FromStream(New MemoryStream(Seen))
            Assert.Equal(Screen.PrimaryScreen.Bounds.Size, Img.Size)
        End Using
    End Sub

    <Fact>
    Public Sub PrintScreenPressedOnTheDisplayReachesTheHookOnItsThreadWithShift()
        ' vkCode, LLKHF_UP, the thread the hook ran on, Shift's state inside the hook
        Dim Listener As New KeyboardListener
        AddHandler Listener.KeyPressed, Sub(H As KeyboardListener.KBDLLHOOKSTRUCT) Events.Add(New Integer() {H.vkCode, H.flags And &H80, Thread.CurrentThread.ManagedThreadId, KeyboardListener.GetAsyncKeyState(Keys.ShiftKey)})
        Listener.HookKeyboard()
        Try
            Process.Start("xdotool", "keydown shift key Print keyup shift").WaitForExit()
            Dim Until As Date = Now.AddSeconds(10)
            While Events.Count < 2 AndAlso Now < Until
                Application.DoEvents()
            End While
        Finally
            Listener.UnhookKeyboard()
        End Try
        Assert.Equal(2, Events.Count)
        Dim Hooking As Integer = Thread.CurrentThread.ManagedThreadId
        Assert.All(Events, Sub(E) Assert.Equal(New Integer() {CInt(Keys.PrintScreen), Hooking}, New Integer() {E(0), E(2)}))
        Assert.All(Events, Sub(E) Assert.NotEqual(0, E(3)))
        Assert.Equal(0, Events(0)(1))
        Assert.NotEqual(0, Events(1)(1))
        Assert.Equal(0, KeyboardListener.GetAsyncKeyState(Keys.ShiftKey))
    End Sub
End Class

Public Class FileTraceListenerTests
    <Fact>
    Public Sub WritesRaisesLogFullOnceAtTheLimitAndClears()
        Dim FileName As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        Dim Listener As New SydaRa.IO.Trace.FileTraceListener(FileName, 100, 1000)
        Dim Raised As Integer = 0
        ' The handler writes to the log itself, as Main's does on an error; that must not raise again.
        AddHandler Listener.LogFull, Sub()
                                         Raised += 1
                                         Listener.WriteLine("handler")
                                     End Sub
        Try
            Listener.Write(New String("a"c, 60))
            Listener.WriteLine("hello")
            Assert.Equal(0, Raised)
            Listener.Write(New String("b"c, 40))
            Assert.Equal(1, Raised)
            Listener.Write(New String("c"c, 40))
            Assert.Equal(1, Raised)
            Assert.Contains(" hello" & Environment.NewLine, Listener.ReadLog())

            Listener.ClearLog()
            Assert.Equal("", Listener.ReadLog())
            Listener.Write(New String("d"c, 101))
            Assert.Equal(2, Raised)
        Finally
            Listener.Dispose()
            File.Delete(FileName)
        End Try
    End Sub
End Class

Public Class DownloadThreadTests
    Friend Shared Function FreePort() As Integer
        Dim L As New TcpListener(IPAddress.Loopback, 0)
        L.Start()
        FreePort = CType(L.LocalEndpoint, IPEndPoint).Port
        L.Stop()
    End Function

    ''' <summary>
    ''' Runs a download on its own thread as the callers do; returns the number of CompleteCallback
    ''' calls and the last progress report.
    ''' </summary>
    Private Shared Function Run(ByVal Url As String, ByRef Completes As Integer, ByRef LastProgress As Integer()) As SydaRa.IO.WebDownload.DownloadThread
        Dim DL As New SydaRa.IO.WebDownload.DownloadThread
        Dim Count As Integer = 0
        Dim Last As Integer() = Nothing
        DL.DownloadUrl = Url
        DL.CompleteCallback = Sub(D As SydaRa.IO.WebDownload.DownloadThread)
                                  Assert.Same(DL, D)
                                  Interlocked.Increment(Count)
                              End Sub
        DL.ProgressCallback = Sub(SoFar As Integer, Total As Integer) Last = New Integer() {SoFar, Total}
        Dim T As New Thread(AddressOf DL.Download)
        T.Start()
        Assert.True(T.Join(20000))
        Completes = Count
        LastProgress = Last
        Return DL
    End Function

    <Fact>
    Public Sub DownloadsDataAndReportsErrorsWithOneCallback()
        Dim Port As Integer = FreePort()
        Dim Server As New HttpListener
        Server.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        Server.Start()
        Dim Data(99999) As Byte
        Call New Random(1).NextBytes(Data)
        Dim ServerThread As New Thread(Sub()
                                           Try
                                               While True
                                                   Dim C As HttpListenerContext = Server.GetContext()
                                                   If C.Request.Url.AbsolutePath = "/data" Then
                                                       C.Response.ContentLength64 = Data.Length
                                                       C.Response.OutputStream.Write(Data, 0, Data.Length)
                                                   Else
                                                       C.Response.StatusCode = 404
                                                   End If
                                                   C.Response.Close()
                                               End While
                                           Catch
                                           End Try
                                       End Sub)
        ServerThread.IsBackground = True
        ServerThread.Start()
        Dim Completes As Integer
        Dim Progress As Integer()
        Try
            Dim DL As SydaRa.IO.WebDownload.DownloadThread = Run("http://127.0.0.1:" & Port & "/data", Completes, Progress)
            Assert.Equal("", DL.Err)
            Assert.Equal(Data, DL.DataDownloaded)
            Assert.Equal(1, Completes)
            Assert.Equal(New Integer() {Data.Length, Data.Length}, Progress)

            DL = Run("http://127.0.0.1:" & Port & "/missing", Completes, Progress)
            Assert.Contains("404", DL.Err)
            Assert.Null(DL.DataDownloaded)
            Assert.Equal(1, Completes)
        Finally
            Server.Stop()
        End Try

        Dim Refused As SydaRa.IO.WebDownload.DownloadThread = Run("http://127.0.0.1:" & FreePort() & "/data", Completes, Progress)
        Assert.NotEqual("", Refused.Err)
        Assert.Null(Refused.DataDownloaded)
        Assert.Equal(1, Completes)
    End Sub
End Class
