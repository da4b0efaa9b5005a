' Runs a hidden form whose only visible presence is a notification-area icon with a context menu,
' which the constructor builds after InitializeComponent. Each menu item's Click reaches a handler
' through its WithEvents field, and most handlers hand off to shared routines and state on Main or
' open a modal dialog that a Finally block disposes. The screen grab and color picker items both
' set flags on Main and then simulate a PrintScreen key press, so they share the capture path of a
' real key press. Exit closes the form, whose Closing handler removes the tray icon.
Imports SydaRa.Graphics

''' -----------------------------------------------------------------------------
''' Project	 : ScreenGrab
''' Class	 : SystemTrayForm
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' The system tray icon and menu
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class SystemTrayForm

    ''' <summary>
    ''' InitialiseSystemTray must run after InitializeComponent because the tray icon copies Me.Icon
    ''' as the designer code leaves it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        InitialiseSystemTray()

    End Sub

    ''' <summary>
    ''' The form is hidden on load so that the tray icon is the only thing the user sees.
    ''' </summary>
    Private Sub SystemTrayForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' These fields are created in code rather than by the designer; WithEvents is what lets the
    ''' Handles clauses below attach to them once they are assigned.
    ''' </summary>
    Private WithEvents SystemTrayIcon As System.Windows.Forms.NotifyIcon
    Private WithEvents IconMenu As System.Windows.Forms.ContextMenu
    Private WithEvents STRegister As System.Windows.Forms.MenuItem
    Private WithEvents STSettings As System.Windows.Forms.MenuItem
    Private WithEvents STCheckForUpdates As System.Windows.Forms.MenuItem
    Private WithEvents STExit As System.Windows.Forms.MenuItem
    Private WithEvents STGarbage As System.Windows.Forms.MenuItem
    Private WithEvents STGrabScreen As System.Windows.Forms.MenuItem
    Private WithEvents STLoadPresentations As System.Windows.Forms.MenuItem
    Private WithEvents STColorPicker As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Protected rather than Private, so derived forms can reach these two items.
    ''' </summary>
    Protected WithEvents STLoad As System.Windows.Forms.MenuItem
    Protected WithEvents STThumbnail As System.Windows.Forms.MenuItem

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Create the system tray icon
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub InitialiseSystemTray()

        ' The icon only appears in the notification area once Visible is set to True.
        SystemTrayIcon = New System.Windows.Forms.NotifyIcon
        SystemTrayIcon.Text = "SydaRa Screenshot Editor Pro"
        SystemTrayIcon.Icon = Me.Icon
        SystemTrayIcon.Visible = True

        IconMenu = New System.Windows.Forms.ContextMenu

        ' DefaultItem draws this entry in bold, marking it as the main action of the menu.
        STGrabScreen = New MenuItem("SydaRa &Screen Grabber (PrtSc)")
        STGrabScreen.DefaultItem = True
        IconMenu.MenuItems.Add(STGrabScreen)

        STLoadPresentations = New MenuItem("SydaRa &Presentation Creator")
        IconMenu.MenuItems.Add(STLoadPresentations)

        STColorPicker = New MenuItem("SydaRa &Color Picker")
        IconMenu.MenuItems.Add(STColorPicker)

        STThumbnail = New MenuItem("SydaRa &Thumbnail Generator")
        IconMenu.MenuItems.Add(STThumbnail)

        ' A "-" caption adds a separator, giving four tool entries, then loading, then register,
        ' settings and updates, then exit.
        IconMenu.MenuItems.Add("-")
        STLoad = New MenuItem("&Load Screenshot")
        IconMenu.MenuItems.Add(STLoad)

        IconMenu.MenuItems.Add("-")
        STRegister = New MenuItem("&Register")
        IconMenu.MenuItems.Add(STRegister)
        STSettings = New MenuItem("&Settings")
        IconMenu.MenuItems.Add(STSettings)
        STCheckForUpdates = New MenuItem("Check for &Updates")
        IconMenu.MenuItems.Add(STCheckForUpdates)
        IconMenu.MenuItems.Add("-")
        STExit = New MenuItem("E&xit")
        IconMenu.MenuItems.Add(STExit)

        ' Attaching the menu makes it open when the tray icon is right-clicked.
        SystemTrayIcon.ContextMenu = IconMenu

    End Sub

    Private Sub STGrabScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STGrabScreen.Click
        Try
            ' The flag is set before the simulated key press so it is already in place when the
            ' PrintScreen event is handled.
            Main.OverrideKeyEventChecks = True

            SydaRa.IO.KeyboardListener.SendKey(Keys.PrintScreen)
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox("The file could not be loaded: " & ex.Message)
        End Try
    End Sub

    Private Sub STRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STRegister.Click
        Dim EnterKeyForm As LicenseManager.EnterKeyForm
        Dim ReturnedKey As String

        ' The validator is shared with the key-entry dialog, so any licensee the dialog sets on it
        ' is what gets saved afterwards.
        Dim KeyValidator As New ScreenGrabLicense.GraphicsKitLicenseValidator

        Try
            Dim oRegistry As New SydaRa.RegistryEditor("ScreenshotEditorPro")
            ' The stored key is read from the registry under the name the validator supplies, then
            ' checked against the licensee name kept in settings.
            ReturnedKey = oRegistry.GetKey(KeyValidator.RegistryKey)

            KeyValidator.ExpectedLicensedTo = Main.Settings.GetSetting(ScreenGrabSettings.Keys.LicensedTo, "")
            ' If validation throws, the dialog is never shown and the catch block reports the
            ' failure.
            KeyValidator.Validate(ReturnedKey, 1)

            EnterKeyForm = New LicenseManager.EnterKeyForm(oRegistry, KeyValidator)
            EnterKeyForm.ShowDialog()

            ' The licensee is written back only after the dialog closes without an exception,
            ' after which CheckLicense(True) re-runs the licence check.
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.LicensedTo, KeyValidator.ExpectedLicensedTo)

            'The key is good, remove the trial
            Main.CheckLicense(True)


        Catch ex As Exception
            MsgBox("Your licence could not be validated (" & ex.Message & "). Please contact SydaRa Software", , Main.ApplicationTitle)
        Finally
            ' The Finally block disposes the dialog whether or not validation or the dialog threw.
            If Not EnterKeyForm Is Nothing Then
                EnterKeyForm.Dispose()
                EnterKeyForm = Nothing
            End If
        End Try
    End Sub

    Private Sub STSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STSettings.Click
        Dim oSettingsForm As SettingsForm

        Try
            oSettingsForm = New SettingsForm(Main.Settings)
            ' Main.OnSettingsChanged runs only once the modal dialog has closed and only if
            ' nothing threw, so changes are applied after the user finishes.
            oSettingsForm.ShowDialog(Me)

            Main.OnSettingsChanged()

        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox("Your settings could not be saved: " & ex.Message)
        Finally
            If Not oSettingsForm Is Nothing Then
                oSettingsForm.Dispose()
                oSettingsForm = Nothing
            End If
        End Try
    End Sub

    Private Sub STExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STExit.Click
        ' Close raises the Closing event, where the tray icon is disposed.
        Me.Close()

    End Sub

    Private Sub SystemTrayForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Disposing the icon removes it from the notification area straight away instead of
        ' leaving a stale icon behind.
        SystemTrayIcon.Dispose()
        Me.Dispose()
    End Sub

    Private Sub STLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STLoad.Click
        Main.ShowFileList()
    End Sub

    Private Sub STGarbage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STGarbage.Click
        SydaRa.Objects.MemoryManagement.FlushMemory()
    End Sub

    Private Sub STLoadPresentations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STLoadPresentations.Click
        ' An empty string is passed to ViewPresentations as its argument.
        Main.ViewPresentations("")
    End Sub

    Private Sub STColorPicker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STColorPicker.Click
        Try
            Main.OverrideKeyEventChecks = True
            ' NextPenState records the pen state for the capture triggered by the key press below,
            ' so that capture opens in color picker mode.
            Main.NextPenState = SydaRa.Graphics.Drawable.DrawablePicture.PenStates.ColorPicker

            SydaRa.IO.KeyboardListener.SendKey(Keys.PrintScreen)
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox("The file could not be loaded: " & ex.Message)
        End Try
    End Sub

    Private Sub STThumbnail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STThumbnail.Click
        Dim oThumbNailForm As ThumbnailForm

        Try

            oThumbNailForm = New ThumbnailForm
            ' The form has no owner passed to ShowDialog, so it is centred on the screen instead.
            oThumbNailForm.StartPosition = FormStartPosition.CenterScreen
            oThumbNailForm.ShowDialog()

        Catch ex As Exception
            MsgBox("The thumbnailer encountered an error: " & ex.Message)
            Trace.WriteLine(ex.ToString)

        Finally

            If Not oThumbNailForm Is Nothing Then
                oThumbNailForm.Dispose()
                oThumbNailForm = Nothing
            End If

        End Try
    End Sub


    Private Sub STCheckForUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STCheckForUpdates.Click
        ' Update checking is left entirely to Main.
        Main.CheckForUpdates()
    End Sub

End Class
