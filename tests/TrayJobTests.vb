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

End Class
