Imports System.Reflection

''' <summary>
''' The editor's history and Load Screenshot: closing the editor saves the picture as
''' data/yyyyMMddHHmmss.bbs, and Load Screenshot lists those files newest first. Also the
''' Presentation Creator opened on a presentation, as "edit this presentation now" does.
''' </summary>
Public Class HistoryJobTests

    <Fact>
    Public Sub ExitAndCopyToClipboardPutsThePictureOnTheClipboardAndSavesItToTheHistory()
        ScreenGrab.Main.MyLicense = New ScreenGrabLicense.GraphicsKitLicenseValidator()
        Dim Dir As String = ScreenGrab.Main.GetFileSaveDirectory()
        Dim Before As New ArrayList(Directory.GetFiles(Dir, "*.bbs"))
        Dim Shot As New Bitmap(64, 48)
        Using G As Graphics = Graphics.FromImage(Shot)
            G.Clear(Color.Green)
        End Using
        Dim Canvas As New ScreenGrab.Canvas2
        Canvas.InitialiseCanvas(Shot)
        Canvas.LoadCanvas(Shot)
        Canvas.Show()
        ' "Exit and copy to clipboard"
        GetType(ScreenGrab.Canvas2).GetMethod("MIFinish_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Canvas, New Object() {Nothing, EventArgs.Empty})

        Assert.True(Canvas.IsDisposed)
        ' Read on another thread while this one keeps serving X, in case Mono's own clipboard
        ' owns the selection.
        Dim Reading As Threading.Tasks.Task(Of IDataObject) = Threading.Tasks.Task.Run(Function() XClipboard.Clipboard.GetDataObject())
        While Not Reading.Wait(50)
            Application.DoEvents()
        End While
        Dim Copied As Bitmap = CType(Reading.Result.GetData(DataFormats.Bitmap), Bitmap)
        Assert.NotNull(Copied)
        Assert.Equal(Shot.Size, Copied.Size)
        Dim Saved As String = Assert.Single(Directory.GetFiles(Dir, "*.bbs"), Function(F) Not Before.Contains(F))
        Assert.Matches("^\d{14}\.bbs$", Path.GetFileName(Saved))
        Dim X As New Xml.XmlDocument()
        X.Load(Saved)
        Assert.NotNull(X.SelectSingleNode("screenshot/DrawablePicture"))
        File.Delete(Saved)
    End Sub

    ''' <summary>A saved screenshot with its save time, written At.</summary>
    Private Shared Function SaveShot(ByVal Name As String, ByVal At As Date) As String
        Dim Pic As New SydaRa.Graphics.Drawable.DrawablePicture()
        Pic.Add(New SydaRa.Graphics.Drawable.DrawableImg(New Bitmap(40, 30), True))
        Dim X As New Xml.XmlDocument()
        Dim Root As Xml.XmlNode = X.AppendChild(X.CreateElement("screenshot"))
        CType(Root.AppendChild(X.CreateElement("metadata")), Xml.XmlElement).SetAttribute("whensaved", CStr(At))
        Root.AppendChild(X.ImportNode(SydaRa.Objects.Serialization.Serialize(Pic, ""), True))
        Dim P As String = Path.Combine(ScreenGrab.Main.GetFileSaveDirectory(), Name)
        X.Save(P)
        File.SetLastWriteTime(P, At)
        Return P
    End Function

    ''' <summary>Shows Load Screenshot and waits until it lists the files; Loaded gets the path of what it loads.</summary>
    Private Shared Function ShowLoadScreenshot(ByVal Loaded As Action(Of String)) As ScreenGrab.LoadScreenshotForm
        Dim F As New ScreenGrab.LoadScreenshotForm
        AddHandler F.LoadPicture, Sub(XDoc, PathToDataSource) Loaded(PathToDataSource)
        F.Show()
        Dim Files As Control = F.Controls.Find("PnlFiles", True)(0)
        Dim Until As Date = Date.Now.AddSeconds(20)
        While Files.Controls.Count = 0 AndAlso Date.Now < Until
            Application.DoEvents()
        End While
        Return F
    End Function

    <Fact>
    Public Sub LoadScreenshotListsTheNewestFirstAndLoadsTheSelectedOne()
        Dim Older As String = SaveShot("29990101000000.bbs", Date.Now.AddDays(1))
        Dim Newer As String = SaveShot("29990102000000.bbs", Date.Now.AddDays(2))
        Dim Loaded As String = Nothing
        Try
            Using F As ScreenGrab.LoadScreenshotForm = ShowLoadScreenshot(Sub(Path) Loaded = Path)
                Dim Files As Control = F.Controls.Find("PnlFiles", True)(0)
                Assert.Equal(Newer, CType(Files.Controls(0), ScreenGrab.FilePreview).FileName)
                Assert.Equal(Older, CType(Files.Controls(1), ScreenGrab.FilePreview).FileName)
                CType(F.Controls.Find("BtnOkay", True)(0), Button).PerformClick()
            End Using
            Assert.Equal(Newer, Loaded)
            ' Deleting the selected screenshot leaves nothing selected, so Load loads nothing.
            Loaded = Nothing
            Using F As ScreenGrab.LoadScreenshotForm = ShowLoadScreenshot(Sub(Path) Loaded = Path)
                WordExportTests.MessagesShownBy(Sub() CType(F.Controls.Find("BtnDelete", True)(0), Button).PerformClick(), "Yes")
                Assert.False(File.Exists(Newer))
                CType(F.Controls.Find("BtnOkay", True)(0), Button).PerformClick()
            End Using
            Assert.Null(Loaded)
        Finally
            File.Delete(Older)
            File.Delete(Newer)
        End Try
    End Sub

    <Fact>
    Public Sub PresentationCreatorOpensOnThePresentationChosenBeforeShowing()
        Dim P As New ScreenGrab.Presentation With {.Title = "Chosen " & Guid.NewGuid().ToString("N"), .IsNew = True}
        P.Save(False)
        Try
            Assert.EndsWith("_" & P.LastModified.ToString("yyyyMMddHHmmss") & ".sgp", P.FileName) ' 24-hour time
            Using F As New ScreenGrab.ViewPresentationsForm
                F.BindPresentations()
                F.SetSelectedPresentation(P.FileName)
                Assert.Empty(WordExportTests.MessagesShownBy(Sub()
                                                                 F.Show()
                                                                 Application.DoEvents()
                                                             End Sub))
                Assert.Equal(P.Title, F.Controls.Find("TxtTitle", True)(0).Text)
            End Using
        Finally
            File.Delete(P.FileName)
        End Try
    End Sub

    <Fact>
    Public Sub PresentationCreatorKeepsEachChangeTheUserMakes()
        ScreenGrab.Main.MyLicense = New ScreenGrabLicense.GraphicsKitLicenseValidator()
        Dim Shot As String = SaveShot("29990103000000.bbs", Date.Now)
        Dim P As New ScreenGrab.Presentation With {.Title = "Kept " & Guid.NewGuid().ToString("N"), .IsNew = True}
        P.AddItem(Shot, "first")
        P.Save(False)
        Dim Older As String = P.FileName
        Try
            ' Saved under a new title: the older version's file goes.
            P.ExistingTitle = P.Title
            P.Title &= " renamed"
            P.Save(False)
            Assert.False(File.Exists(Older))
            Assert.True(File.Exists(P.FileName))
            P.IsNew = False

            Using F As New ScreenGrab.ViewPresentationsForm
                Dim Row As Func(Of Control) = Function() F.Controls.Find("PnlItems", True)(0).Controls(0)
                F.BindPresentations()
                F.SetSelectedPresentation(P.FileName)
                F.Show()
                ' The row glides into place first; a press during the glide starts no drag.
                Dim Until As Date = Date.Now.AddSeconds(10)
                While Row().Top <> 2 AndAlso Date.Now < Until
                    Application.DoEvents()
                End While
                Threading.Thread.Sleep(100)

                ' A press on the picture's frame drags the row too; releasing there drops it.
                Dim Dropped As Boolean = False
                AddHandler CType(Row(), ScreenGrab.PresentationItemControl).FinishedDragging, Sub(C) Dropped = True
                For Each Name As String In {"OnMouseDown", "OnMouseUp"}
                    GetType(Control).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Row().Controls("FilePreview1"), New Object() {New MouseEventArgs(MouseButtons.Left, 1, 3, 3, 0)})
                Next
                Assert.True(Dropped)

                ' Edited, the list shown again, and the same presentation opened from it with "Save
                ' changes?" answered (closing the question is not No): it shows the edit just saved.
                Row().Controls("TxtContent").Text = "first edited"
                CType(F.Controls.Find("TabControl1", True)(0), TabControl).SelectedIndex = 0
                Application.DoEvents()
                For Each It As ListViewItem In CType(F.Controls.Find("LstPresentations", True)(0), ListView).Items
                    It.Selected = CType(It.Tag, ScreenGrab.Presentation).FileName = P.FileName
                Next
                Assert.Equal("Save changes?", Assert.Single(WordExportTests.MessagesShownBy(Sub() GetType(ScreenGrab.ViewPresentationsForm).GetMethod("LoadSelectedPresentation", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, Nothing))))
                Assert.Equal("first edited", Row().Controls("TxtContent").Text)

                ' The body font two sizes up, same name: closing asks to save.
                Dim Body As Control = F.Controls.Find("LblBodyFont", True)(0)
                Dim Size As Single = Body.Font.Size
                Dim Pick As New Timer With {.Interval = 300}
                AddHandler Pick.Tick, Sub()
                                          For Each D As Form In Application.OpenForms
                                              If D.Text <> "Font" Then Continue For
                                              Pick.Stop()
                                              For Each C As Control In D.Controls
                                                  If TypeOf C Is ListBox AndAlso C.Text = CStr(Size) Then CType(C, ListBox).SelectedIndex += 2
                                                  If C.Text = "OK" Then CType(C, Button).PerformClick()
                                              Next
                                              Exit For
                                          Next
                                      End Sub
                Pick.Start()
                GetType(ScreenGrab.ViewPresentationsForm).GetMethod("BtnFontBody_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, New Object() {Nothing, EventArgs.Empty})
                Pick.Dispose()
                Assert.NotEqual(Size, Body.Font.Size)
                Assert.Contains("Would you like to save your current presentation before closing?", WordExportTests.MessagesShownBy(Sub() F.Close()))
            End Using
        Finally
            File.Delete(P.FileName)
            File.Delete(Older)
            File.Delete(Shot)
        End Try
    End Sub

End Class
