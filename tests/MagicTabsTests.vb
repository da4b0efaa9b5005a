''' <summary>
''' The program's tabbed windows on the Magic tab stand-in: a page's VisibleChanged, which the
''' forms rely on, fires as its tab is selected.
''' </summary>
Public Class MagicTabsTests

    <Fact>
    Public Sub AdvancedThumbnailTabIsRefusedWhenUnlicensed()
        ScreenGrab.Main.MyLicense = New ScreenGrabLicense.GraphicsKitLicenseValidator()
        Using F As New ScreenGrab.ThumbnailForm()
            Assert.Empty(WordExportTests.MessagesShownBy(Sub()
                                                             F.Show()
                                                             Application.DoEvents()
                                                         End Sub))
            Dim Advanced As Crownwood.Magic.Controls.TabPage = CType(F.Controls.Find("TabAdvanced", True)(0), Crownwood.Magic.Controls.TabPage)
            Assert.True(Advanced.Enabled)
            Dim Shown As System.Collections.Generic.List(Of String) = WordExportTests.MessagesShownBy(Sub() Advanced.Selected = True)
            Assert.False(Advanced.Enabled)
            Assert.Contains("only available in the registered version", Assert.Single(Shown))
        End Using
    End Sub
End Class
