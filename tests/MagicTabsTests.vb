''' <summary>
''' The program's tabbed windows on the Magic tab stand-in: a page's VisibleChanged, which the
''' forms rely on, fires as its tab is selected.
''' </summary>
Public Class MagicTabsTests

    <Fact>
    Public Sub AdvancedThumbnailTabIsRefusedWhenUnlicensed()
        ScreenGrab.Main.MyLicense = New ScreenGrabLicense.GraphicsKitLicenseValidator()
        Using F As New ScreenGrab.ThumbnailForm()
            Dim Boxes As Integer = 0
            Dim T As New Timer With {.Interval = 200}
            AddHandler T.Tick, Sub()
                                   Dim Fs(Application.OpenForms.Count - 1) As Form
                                   CType(Application.OpenForms, ICollection).CopyTo(Fs, 0)
                                   For Each D As Form In Fs
                                       If D IsNot F Then Boxes += 1 : D.Close()
                                   Next
                               End Sub
            T.Start()
            F.Show()
            Application.DoEvents()
            Dim Tabs As Crownwood.Magic.Controls.TabControl = CType(F.Controls.Find("TabControl1", True)(0), Crownwood.Magic.Controls.TabControl)
            Dim Advanced As Control = F.Controls.Find("TabAdvanced", True)(0)
            Assert.True(Advanced.Enabled)
            Assert.Equal(0, Boxes)
            Tabs.SelectedTab = CType(Advanced, Crownwood.Magic.Controls.TabPage)
            Application.DoEvents()
            T.Stop()
            Assert.False(Advanced.Enabled)
            Assert.Equal(1, Boxes)
        End Using
    End Sub
End Class
