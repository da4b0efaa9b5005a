Imports System.Reflection
Imports System.Collections.Generic

''' <summary>
''' ScreenGrab's windows open with their resources, the naming dialog's rules, and the licence
''' check's answer to a refused key.
''' </summary>
Public Class ScreenGrabFormsTests

    <Fact>
    Public Sub EachWindowOpensWithItsResources()
        Dim Windows As Control() = {New ScreenGrab.Canvas2, New ScreenGrab.ColorPickerForm, New ScreenGrab.LoadScreenshotForm,
            New ScreenGrab.ParseWebPageImagesForm(Nothing), New ScreenGrab.SettingsForm(New ScreenGrab.ScreenGrabSettings),
            New ScreenGrab.SpecifyScreenshotTypeForm(""), New ScreenGrab.SplashScreen, New ScreenGrab.SystemTrayForm,
            New ScreenGrab.ThumbnailForm, New ScreenGrab.ToolboxForm, New ScreenGrab.ViewPresentationsForm,
            New ScreenGrab.WelcomeForm, New ScreenGrab.TextPrompt("text"), New ScreenGrab.CreatePresentationForm,
            New ScreenGrab.ColorSummaryControl, New ScreenGrab.ImagePreviewControl(Path.GetTempPath),
            New LicenseManager.EnterKeyForm(New SydaRa.RegistryEditor("ScreenshotEditorPro"), New ScreenGrabLicense.GraphicsKitLicenseValidator)}
        For Each W As Control In Windows
            Assert.Empty(WordExportTests.MessagesShownBy(Sub()
                                             W.Show()
                                             Application.DoEvents()
                                         End Sub))
            ' Disposing the tray form ends the application, and Canvas2's Dispose fails under Mono
            ' (it disposes menu items while enumerating them), so these two are only hidden.
            If TypeOf W Is ScreenGrab.SystemTrayForm OrElse TypeOf W Is ScreenGrab.Canvas2 Then
                W.Hide()
                GC.SuppressFinalize(W)
            Else
                W.Dispose()
            End If
        Next
    End Sub

    <Fact>
    Public Sub NamingDialogAddsTheListedExtensionRefusesABadOneAndCancelsWhenEmpty()
        Using D As New ScreenGrab.SpecifyScreenshotTypeForm("")
            D(True) = "last.png"
            D.Show()
            Dim Name As TextBox = CType(D.Controls("TxtFilename"), TextBox)
            ' "last" plus ".png", selected in the list from the suggested name.
            Assert.Equal("last.png", D(False))

            Name.Text = "shot.xyz"
            Dim Shown As List(Of String) = WordExportTests.MessagesShownBy(Sub() CType(D.Controls("BtnOk"), Button).PerformClick())
            Assert.Contains("invalid image format", Shown(0))
            Assert.True(D.Visible)
            Assert.True(String.IsNullOrEmpty(D(False)))

            Name.Text = ""
            Assert.Equal("", D(False))
        End Using
    End Sub

    <Fact>
    Public Sub NamingDialogOkTellsItsCallerTheNameIsConfirmed()
        Using D As New ScreenGrab.SpecifyScreenshotTypeForm(""), T As New Timer With {.Interval = 200}
            AddHandler T.Tick, Sub()
                                   T.Stop()
                                   D.Controls("TxtFilename").Text = "shot.png"
                                   CType(D.Controls("BtnOk"), Button).PerformClick()
                               End Sub
            T.Start()
            Assert.Equal(DialogResult.OK, D.ShowDialog())
            Assert.Equal("shot.png", D(False))
        End Using
    End Sub

    <Fact>
    Public Sub CheckLicenseWithARefusedKeyKeepsTheTrial()
        Dim Validator As New ScreenGrabLicense.GraphicsKitLicenseValidator
        ' A key that does not decode: Validate refuses it without a message.
        Dim Refused As String = "bm90IGEga2V5"
        Dim Reg As New SydaRa.RegistryEditor("ScreenshotEditorPro")
        Dim Stored As String = Reg.GetKey(Validator.RegistryKey)
        Dim MainModule As Type = GetType(ScreenGrab.ScreenGrabSettings).Assembly.GetType("ScreenGrab.Main")
        Reg.SetKey(Validator.RegistryKey, Refused)
        Try
            Dim Shown As List(Of String) = WordExportTests.MessagesShownBy(Sub() MainModule.GetMethod("CheckLicense").Invoke(Nothing, New Object() {True}))
            ' No thanks for registering, and nothing else to say.
            Assert.Empty(Shown)
            Assert.False(CType(MainModule.GetField("MyLicense").GetValue(Nothing), LicenseManager.BaseLicenseValidator).IsValid)
        Finally
            Reg.SetKey(Validator.RegistryKey, Stored)
        End Try
    End Sub

End Class
