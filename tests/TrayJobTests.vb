''' <summary>
''' Tray menu jobs run through their windows as the tray opens them: the Thumbnail Generator writes
''' the queued images as thumbnails, Settings stores its options for the next opening, and a full
''' log is cleared without the log window when the user opted out.
''' </summary>
Public Class TrayJobTests

    <Fact>
    Public Sub ThumbnailGeneratorWritesEachQueuedImageNamedByPrefixAndSuffix()
        ScreenGrab.Main.MyLicense = New ScreenGrabLicense.GraphicsKitLicenseValidator()
        Dim Dir As String = Path.Combine(Path.GetTempPath(), "thumbs-" & Guid.NewGuid().ToString("N"))
        Dim Dest As String = Path.Combine(Dir, "out")
        Directory.CreateDirectory(Dest)
        Dim Source As String = Path.Combine(Dir, "photo.png")
        Using B As New Bitmap(400, 300)
            B.Save(Source, Imaging.ImageFormat.Png)
        End Using
        Try
            Using F As New ScreenGrab.ThumbnailForm()
                WordExportTests.MessagesShownBy(Sub() F.Show())
                Assert.Equal("", F.LoadFileForProcessing(Source, True))
                ServerDialogsTests.Find(F, "TxtDestinationFolder").Text = Dest
                CType(ServerDialogsTests.Find(F, "RadPrefix"), RadioButton).Checked = True
                ServerDialogsTests.Find(F, "TxtPrefix").Text = "tn_"
                ServerDialogsTests.Find(F, "TxtSuffix").Text = "_s"
                CType(ServerDialogsTests.Find(F, "ChkForceWidth"), CheckBox).Checked = True
                CType(ServerDialogsTests.Find(F, "ChkForceHeight"), CheckBox).Checked = False
                ServerDialogsTests.Find(F, "TxtWidth").Text = "100"
                Dim Shown As System.Collections.Generic.List(Of String) = WordExportTests.MessagesShownBy(Sub() CType(ServerDialogsTests.Find(F, "BtnGenerate2"), Button).PerformClick())
                Assert.Equal("Your thumbnails have been saved to " & Dest, Assert.Single(Shown))
            End Using
            Using Thumb As Image = Image.FromFile(Path.Combine(Dest, "tn_photo_s.png"))
                Assert.Equal(New Size(100, 75), Thumb.Size)
            End Using
            Assert.Equal("tn_", ScreenGrab.Main.Settings.GetSetting(ScreenGrab.ScreenGrabSettings.Keys.Thumb_FilePrefix, ""))
        Finally
            Directory.Delete(Dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub ThumbnailGeneratorTakesAMetafileAndGeneratesAgainAfterAnInvalidSize()
        ScreenGrab.Main.MyLicense = New ScreenGrabLicense.GraphicsKitLicenseValidator()
        Dim Dir As String = Path.Combine(Path.GetTempPath(), "thumbs-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dir)
        Using B As New Bitmap(400, 300)
            B.Save(Path.Combine(Dir, "photo.png"), Imaging.ImageFormat.Png)
        End Using
        ' A placeable Windows metafile, 400 x 300, with one red rectangle.
        File.WriteAllBytes(Path.Combine(Dir, "drawing.wmf"), Convert.FromBase64String("183GmgAAAAAAAJABLAGgBQAAAAANUgEACQAAAygAAAABAAcAAAAAAAUAAAALAgAAAAAFAAAADAIsAZABBwAAAPwCAAD/AAAAAAAEAAAALQEAAAcAAAAbBPoAXgEyADIAAwAAAAAA"))
        Try
            Using F As New ScreenGrab.ThumbnailForm()
                WordExportTests.MessagesShownBy(Sub() F.Show())
                Assert.Equal("", F.LoadFileForProcessing(Path.Combine(Dir, "photo.png"), True))
                Assert.Equal("", F.LoadFileForProcessing(Path.Combine(Dir, "drawing.wmf"), True))
                ServerDialogsTests.Find(F, "TxtDestinationFolder").Text = Dir
                CType(ServerDialogsTests.Find(F, "RadAutoRename"), RadioButton).Checked = True
                CType(ServerDialogsTests.Find(F, "ChkForceWidth"), CheckBox).Checked = False
                CType(ServerDialogsTests.Find(F, "ChkForceHeight"), CheckBox).Checked = True
                ServerDialogsTests.Find(F, "TxtHeight").Text = "75"
                ' The second image gets a size of its own, left at 0 x 0: Generate stops there.
                CType(ServerDialogsTests.Find(F, "LstPendingImages"), ListView).Items(1).Selected = True
                CType(ServerDialogsTests.Find(F, "RadUseSpecificSize"), RadioButton).Checked = True
                Dim Generate As Button = CType(ServerDialogsTests.Find(F, "BtnGenerate2"), Button)
                Assert.Contains("Please enter a specific size", Assert.Single(WordExportTests.MessagesShownBy(Sub() Generate.PerformClick())))
                ' With the size given, the next Generate writes both images.
                ServerDialogsTests.Find(F, "TxtSpecificWidth").Text = "40"
                ServerDialogsTests.Find(F, "TxtSpecificHeight").Text = "30"
                Assert.Equal("Your thumbnails have been saved to " & Dir, Assert.Single(WordExportTests.MessagesShownBy(Sub() Generate.PerformClick())))
            End Using
            Using Thumb As Image = Image.FromFile(Path.Combine(Dir, "1.png"))
                Assert.Equal(New Size(100, 75), Thumb.Size)
            End Using
            Using Thumb As Image = Image.FromFile(Path.Combine(Dir, "2.wmf"))
                Assert.Equal(New Size(40, 30), Thumb.Size)
            End Using
        Finally
            Directory.Delete(Dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub SettingsOkStoresTheOptionsAndTheNextOpeningShowsThem()
        ScreenGrab.Main.MyLicense = New ScreenGrabLicense.GraphicsKitLicenseValidator()
        Dim S As New ScreenGrab.ScreenGrabSettings
        Using F As New ScreenGrab.SettingsForm(S)
            F.Show()
            CType(ServerDialogsTests.Find(F, "ChkFullScreen"), CheckBox).Checked = True
            CType(ServerDialogsTests.Find(F, "RadZoomTool"), RadioButton).Checked = True
            CType(ServerDialogsTests.Find(F, "RadShiftAndPrintScreen"), RadioButton).Checked = True
            CType(ServerDialogsTests.Find(F, "BtnOkay"), Button).PerformClick()
        End Using
        Assert.Equal("True", S.GetSetting(ScreenGrab.ScreenGrabSettings.Keys.DisplayFullWindow, ""))
        Assert.Equal("True", S.GetSetting(ScreenGrab.ScreenGrabSettings.Keys.RequireShiftKey, ""))
        Using F As New ScreenGrab.SettingsForm(S)
            F.Show()
            Assert.True(CType(ServerDialogsTests.Find(F, "ChkFullScreen"), CheckBox).Checked)
            Assert.True(CType(ServerDialogsTests.Find(F, "RadZoomTool"), RadioButton).Checked)
            Assert.True(CType(ServerDialogsTests.Find(F, "RadShiftAndPrintScreen"), RadioButton).Checked)
        End Using
    End Sub

    <Fact>
    Public Sub FullLogIsClearedWithoutTheLogWindowWhenTheUserOptedOut()
        Dim FileName As String = Path.GetTempFileName()
        Dim Was As String = ScreenGrab.Main.Settings.GetSetting(ScreenGrab.ScreenGrabSettings.Keys.NeverNotifyErrorLog, "")
        Dim Opened As Boolean = False
        Dim T As New Timer With {.Interval = 200}
        AddHandler T.Tick, Sub()
                               For Each F As Form In New ArrayList(Application.OpenForms)
                                   If TypeOf F Is SydaRa.IO.Trace.UploadTraceForm Then Opened = True : F.Close()
                               Next
                           End Sub
        ScreenGrab.Main.Settings.SetSetting(ScreenGrab.ScreenGrabSettings.Keys.NeverNotifyErrorLog, "True")
        ScreenGrab.Main.FileTrace = New SydaRa.IO.Trace.FileTraceListener(FileName, 100, 1000)
        T.Start()
        Try
            ScreenGrab.Main.FileTrace.WriteLine("first")
            Assert.Contains("first", ScreenGrab.Main.FileTrace.ReadLog())
            ScreenGrab.Main.FileTrace.Write(New String("x"c, 100))
            Assert.Equal("", ScreenGrab.Main.FileTrace.ReadLog())
            Assert.False(Opened)
        Finally
            T.Dispose()
            ScreenGrab.Main.FileTrace.Dispose()
            ScreenGrab.Main.FileTrace = Nothing
            ScreenGrab.Main.Settings.SetSetting(ScreenGrab.ScreenGrabSettings.Keys.NeverNotifyErrorLog, Was)
            File.Delete(FileName)
        End Try
    End Sub

    ''' <summary>
    ''' The web page window fetches the address as typed, sizes images from typed and untyped style
    ''' sheets by any of their class names, changes its controls on its own thread, and queues only
    ''' the images whose HTML size differs from their own.
    ''' </summary>
    <Fact>
    Public Sub WebPageQueuesTheImagesItsHtmlResizes()
        Dim Files As New Hashtable From {
            {"/Page.html", "<html><head><style type=""text/css"">.thumb { width: 60px; height: 30px }</style><link rel=""stylesheet"" href=""main.css""></head>" &
                "<body><img src=""photo.png"" width=""100""><img src=""small.png"" class=""frame thumb""><img src=""wide.png"" class=""Wide""></body></html>"},
            {"/main.css", ".Wide { width: 100px; height: 50px }"},
            {"/photo.png", New Size(100, 50)}, {"/small.png", New Size(120, 60)}, {"/wide.png", New Size(200, 100)}}
        Dim Port As Integer = DownloadThreadTests.FreePort()
        Dim Server As New System.Net.HttpListener
        Server.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        Server.Start()
        Dim ServerThread As New System.Threading.Thread(Sub()
                                                            Try
                                                                Do
                                                                    Dim C As System.Net.HttpListenerContext = Server.GetContext()
                                                                    Dim Item As Object = Files(C.Request.Url.AbsolutePath)
                                                                    Dim Data As New MemoryStream
                                                                    If TypeOf Item Is String Then
                                                                        Data.Write(Text.Encoding.ASCII.GetBytes(CStr(Item)), 0, Len(Item))
                                                                    ElseIf TypeOf Item Is Size Then
                                                                        Using B As New Bitmap(CType(Item, Size).Width, CType(Item, Size).Height)
                                                                            B.Save(Data, Imaging.ImageFormat.Png)
                                                                        End Using
                                                                    Else
                                                                        C.Response.StatusCode = 404
                                                                    End If
                                                                    ' Sent without a length, so the progress bar hides until each download ends.
                                                                    C.Response.SendChunked = True
                                                                    C.Response.OutputStream.Write(Data.ToArray(), 0, Data.Length)
                                                                    C.Response.Close()
                                                                Loop
                                                            Catch
                                                            End Try
                                                        End Sub)
        ServerThread.IsBackground = True
        ServerThread.Start()
        ' The history holds the address in lower case, as typed before.
        ScreenGrab.Main.Settings.SetSetting(ScreenGrab.ScreenGrabSettings.Keys.Thumb_UrlHistory, "<url>http://127.0.0.1:" & Port & "/page.html")
        Dim UIThread As Integer = System.Threading.Thread.CurrentThread.ManagedThreadId
        Dim Threads As New System.Collections.Generic.List(Of Integer)
        Dim Queued As New System.Collections.Generic.List(Of String)
        Try
            Using F As New ScreenGrab.ParseWebPageImagesForm(Sub(PI As ScreenGrab.ThumbnailForm.PendingImage) Queued.Add(PI.OriginalFileName & " " & PI.OverrideImageSize.Width & "x" & PI.OverrideImageSize.Height))
                ' Typed before the history is listed: setting the text of a list holding it would pick it.
                ServerDialogsTests.Find(F, "DrpURL").Text = "http://127.0.0.1:" & Port & "/Page.html"
                F.Show()
                AddHandler ServerDialogsTests.Find(F, "ProgressBar").VisibleChanged, Sub() Threads.Add(System.Threading.Thread.CurrentThread.ManagedThreadId)
                Assert.Empty(WordExportTests.MessagesShownBy(Sub() CType(ServerDialogsTests.Find(F, "BtnDownload"), Button).PerformClick()))
                Dim Sizes As New ArrayList
                For Each P As Control In ServerDialogsTests.Find(F, "PnlImages").Controls
                    Sizes.Add(P.Controls.Find("LblImageDimensions", True)(0))
                    AddHandler CType(Sizes(Sizes.Count - 1), Label).TextChanged, Sub() Threads.Add(System.Threading.Thread.CurrentThread.ManagedThreadId)
                Next
                Dim Until As Date = Now.AddSeconds(20)
                Do While Now < Until AndAlso Array.Exists(Sizes.ToArray(), Function(L) Not L.Text.StartsWith("Width"))
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(20)
                Loop
                Assert.Equal(3, Sizes.Count)
                ' The bar hid and showed again for the page and the style sheet, and each preview took its size.
                Assert.Equal(New Integer() {UIThread, UIThread, UIThread, UIThread, UIThread, UIThread, UIThread}, Threads)
                Assert.Empty(WordExportTests.MessagesShownBy(Sub() CType(ServerDialogsTests.Find(F, "BtnThumbnail"), Button).PerformClick()))
            End Using
            Assert.Equal(New String() {"small.png 60x30", "wide.png 100x50"}, Queued)
        Finally
            Server.Stop()
        End Try
    End Sub

End Class
