' Starts the tray application and holds the state shared across it. Main stops if another process
' with the same name is running. It then registers the exit and unhandled-exception handlers,
' opens the trace log, checks the licence silently and hooks the keyboard. Next it shows an update
' or welcome balloon, warms up a canvas and runs the tray form's message loop. A PrintScreen press
' goes from the keyboard hook to a one-shot timer, then the clipboard, then a new canvas window.
' The exit handler calls Dispose, which unhooks the keyboard and closes the log.
Imports System.Xml
Imports SydaRa.Graphics.CS
Imports System.IO
Imports SydaRa.Forms

Module Main
    ''' <summary>
    ''' Used as the caption for message boxes and balloons and as the tray form's text.
    ''' </summary>
    Public ApplicationTitle As String = "Screenshot Editor Pro"
    Public FrmSystemTray As SystemTrayForm
    Public Settings As New ScreenGrabSettings
    ''' <summary>
    ''' Declared WithEvents so FileTrace_LogFull receives LogFull. It stays Nothing if
    ''' SetupTraceListener fails, and Dispose checks for that.
    ''' </summary>
    Public WithEvents FileTrace As SydaRa.IO.Trace.FileTraceListener
    ''' <summary>
    ''' Declared WithEvents so Keyboard_KeyPressed receives every hooked key press.
    ''' </summary>
    Public WithEvents Keyboard As SydaRa.IO.KeyboardListener
    ''' <summary>
    ''' One-shot pen state for the next canvas opened by PrintScreen. OnScreenshotTimerTick applies
    ''' it and resets it to None.
    ''' </summary>
    Public NextPenState As SydaRa.Graphics.Drawable.DrawablePicture.PenStates
    ''' <summary>
    ''' When True, the next PrintScreen skips the Shift-key requirement. Every PrintScreen outside
    ''' the two-second window resets it to False.
    ''' </summary>
    Public OverrideKeyEventChecks As Boolean
    ''' <summary>
    ''' Replaced with a new validator on each CheckLicense call.
    ''' </summary>
    Public MyLicense As ScreenGrabLicense.GraphicsKitLicenseValidator

    ''' <summary>
    ''' Main entry point for application
    ''' </summary>
    <STAThread()> Public Sub Main()
        Try
            ' The count includes the current process, so more than one means another instance is
            ' already running.
            If System.Diagnostics.Process.GetProcessesByName("ScreenGrab").Length > 1 Then
                MsgBox(ApplicationTitle & " is already running and may be accessed via the System Tray, or by pressing the Print Screen (PrtSc) key on your keyboard", , ApplicationTitle)
                Exit Sub
            End If
        Catch ex As Exception
            ' If the process query fails, startup carries on instead of stopping.
            Trace.WriteLine(ex.ToString)
        End Try

        Try
            Dim LastDate As Date
            Dim BalloonMsg As String

            ' Global error handling
            ' Global cleanup
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException
            ' Registered first so later failures are logged and the keyboard hook is released on
            ' exit.
            AddHandler Application.ApplicationExit, AddressOf OnApplicationExit

            ' The log is opened before the licence check so that any later trace output reaches
            ' the file.
            SetupTraceListener()
            ' False keeps startup quiet: an invalid licence shows nothing, and only an exception
            ' during the check shows a message.
            CheckLicense(False)

            Keyboard = New SydaRa.IO.KeyboardListener
            ' The hook stays installed until Dispose calls UnhookKeyboard.
            Keyboard.HookKeyboard()
            FrmSystemTray = New SystemTrayForm
            FrmSystemTray.Text = ApplicationTitle

            Try
                Dim Value As String = Settings.GetSetting(ScreenGrabSettings.Keys.WhenLastUpdateChecked, "")
                ' On first run today's date is stored, so the update reminder cannot appear until
                ' a month has passed.
                If Value = "" Then
                    LastDate = Now
                    Settings.SetSetting(ScreenGrabSettings.Keys.WhenLastUpdateChecked, LastDate.ToString("d MMM yyyy"))
                Else
                    LastDate = SydaRa.Conversion.ToDate(Value)
                End If
                ' A last check older than one month shows the update balloon and skips the welcome
                ' balloon for this start. For example, a check two months ago gives the update
                ' balloon, while one a week ago falls to the welcome branch.
                If LastDate < Now.AddMonths(-1) Then
                    Dim Balloon As New SystemTrayBalloon

                    AddHandler Balloon.BalloonClick, AddressOf OnCheckForUpdatesBalloonClick
                    BalloonMsg = "Updates may be available - click here to check"
                    Balloon.ShowBalloon(SystemTrayBalloon.EBalloonIcon.Info, BalloonMsg, ApplicationTitle, 15000)

                ElseIf SydaRa.Conversion.ToBoolean(Settings.GetSetting(ScreenGrabSettings.Keys.HideWelcome, "")) = False Then
                    ' Reached only when the last check is recent and HideWelcome does not read as
                    ' true.
                    Dim Balloon As New SystemTrayBalloon

                    AddHandler Balloon.BalloonClick, AddressOf OnWelcomeBalloonClick
                    BalloonMsg = "Screenshot Editor Pro is running and may be accessed via the System Tray or the PrintScreen (PrtScn) key on your keyboard. Enjoy!" & ControlChars.NewLine & ControlChars.NewLine & "Click here to hide this welcome message"
                    Balloon.ShowBalloon(SystemTrayBalloon.EBalloonIcon.Info, BalloonMsg, ApplicationTitle, 15000)
                End If

            Catch ex As Exception
                ' A bad stored date or a balloon failure only logs a hint and skips the balloons.
                ' Startup continues.
                Trace.WriteLine("Please check for new updates via the System Tray menu", "info")

            End Try


        Catch ex As Exception
            ' Failures in the earlier steps show this message, but execution still goes on to run
            ' the tray form.
            MsgBox("Initialization has encountered an error: " & ex.Message & ". This situation may be resolved by checking your settings file", , ApplicationTitle)

        End Try

        ' Preload canvases
        Try
            ' The canvas is disposed straight away. Errors are ignored because nothing later uses
            ' it.
            Dim C As New Canvas2
            C.InitialiseCanvas(Nothing)
            C.Dispose()
        Catch
            ' suppress
        End Try


        Try
            SydaRa.Objects.MemoryManagement.FlushMemory()

        Catch ex As Exception
            Trace.WriteLine("Could not flush memory: " & ex.ToString)

        End Try

        Try
            ' Blocks until the application exits. ApplicationExit then runs Dispose through
            ' OnApplicationExit.
            Application.Run(FrmSystemTray)

        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox("The application encountered an error: " & ex.Message, , ApplicationTitle)

        End Try

    End Sub

    ''' <summary>
    ''' Persists HideWelcome so that later starts skip the welcome balloon.
    ''' </summary>
    Private Sub OnWelcomeBalloonClick(ByVal sender As Object)
        Try

            Settings.SetSetting(ScreenGrabSettings.Keys.HideWelcome, "true")

        Catch
            ' suppress
        End Try
    End Sub

    Public Sub ShowFileList()
        Dim FileListForm As LoadScreenshotForm

        Try
            FileListForm = New LoadScreenshotForm
            ' While the dialog is modal, each LoadPicture it raises opens a canvas through
            ' OnFileSelected.
            AddHandler FileListForm.LoadPicture, AddressOf OnFileSelected

            FileListForm.ShowDialog()

        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox("Your files could not be displayed: " & ex.Message)

        Finally
            ' Runs even if construction or the dialog throws. The Nothing check covers a
            ' constructor failure.
            If Not IsNothing(FileListForm) Then
                RemoveHandler FileListForm.LoadPicture, AddressOf OnFileSelected
                FileListForm.Dispose()
            End If
        End Try

    End Sub

    Private Sub OnFileSelected(ByVal XDoc As XmlDocument, ByVal PathToDataSource As String)
        Try
            Dim Canvas As Canvas2
            Dim DrImg As SydaRa.Graphics.Drawable.DrawableImg
            Dim DrPic As SydaRa.Graphics.Drawable.DrawablePicture
            Dim XNode As XmlElement

            ' Expects a screenshot root element whose DrawablePicture child holds the drawing.
            XNode = XDoc.SelectSingleNode("screenshot/DrawablePicture")
            DrPic = SydaRa.Objects.Serialization.Deserialize(XNode, GetType(SydaRa.Graphics.Drawable.DrawablePicture))
            DrImg = New SydaRa.Graphics.Drawable.DrawableImg

            ' Vector files lack the originalimage node, so deserialization fails here. The blank
            ' DrawableImg created above is then kept.
            Try
                ' Vector image format may not have "originalImage" node
                XNode = XDoc.SelectSingleNode("screenshot/originalimage/DrawableImg")
                DrImg = SydaRa.Objects.Serialization.Deserialize(XNode, GetType(SydaRa.Graphics.Drawable.DrawableImg))

            Catch
                ' suppress

            End Try

            ' Pic and OriginalImage are assigned after the canvas has been shown and initialised
            ' with the background image.
            Canvas = InitialiseCanvas(DrImg.Img)
            Canvas.Pic = DrPic
            Canvas.OriginalImage = DrImg.Img

        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox("Your file could not be loaded: " & ex.Message)

        End Try

    End Sub

    Public Function InitialiseCanvas(ByVal Img As Image) As Canvas2
        ' Each call opens a separate canvas window. Its ViewPresentations event routes to this
        ' module's dialog.
        Dim Canvas As New Canvas2

        AddHandler Canvas.ViewPresentations, AddressOf ViewPresentations

        ' The canvas is shown before InitialiseCanvas shows its toolbox, so the window manager
        ' stacks the owned toolbox above it.
        Canvas.Show()
        Canvas.InitialiseCanvas(Img)
        ' Focus, Activate and BringToFront put the new window in front of other windows.
        Canvas.Focus()
        Canvas.Activate()
        Canvas.BringToFront()

        Return Canvas
    End Function

#Region "Licensing"

    Public Sub CheckLicense(ByVal ShowPrompt As Boolean)
        MyLicense = New ScreenGrabLicense.GraphicsKitLicenseValidator
        ' The expected licensee comes from settings and is written back only when validation
        ' succeeds.
        MyLicense.ExpectedLicensedTo = Settings.GetSetting(ScreenGrabSettings.Keys.LicensedTo, "")

        Try
            Dim strKey As String
            Dim RegEdit As New SydaRa.RegistryEditor("ScreenshotEditorPro")

            strKey = RegEdit.GetKey(MyLicense.RegistryKey)

            ' Validation sets IsValid and ValidationMessage, which the branches below read.
            MyLicense.Validate(strKey, 1)

            ' With ShowPrompt, an invalid licence shows the validator's message only when it is
            ' non-empty.
            If MyLicense.IsValid = False Then
                If ShowPrompt = True Then
                    If Not MyLicense.ValidationMessage = "" Then MsgBox(MyLicense.ValidationMessage)
                End If
            Else
                Settings.SetSetting(ScreenGrabSettings.Keys.LicensedTo, MyLicense.ExpectedLicensedTo)
                If ShowPrompt = True Then
                    MsgBox("Thankyou. Your software is now registered", , ApplicationTitle)
                End If
            End If

        Catch ex As Exception
            ' Exceptions always show a message, even when ShowPrompt is False.
            MsgBox("Your licence could not be validated (" & ex.Message & "). Please contact SydaRa Software", , ApplicationTitle)

        End Try
    End Sub

    Private Sub OnCheckForUpdatesBalloonClick(ByVal sender As Object)
        CheckForUpdates()
    End Sub


#End Region

#Region "Update Manager"

    Public Sub CheckForUpdates()
        Dim UpdatesForm As CheckForUpdatesForm

        Try
            ' Passes the product name and the running version to the update dialog.
            UpdatesForm = New CheckForUpdatesForm("screenshot editor pro", Application.ProductVersion.ToString)
            ' A successful check calls OnUpdatesChecked, which restarts the one-month reminder
            ' used in Main.
            AddHandler UpdatesForm.UpdatesChecked, AddressOf OnUpdatesChecked
            UpdatesForm.ShowDialog()

        Catch ex As Exception
            MsgBox("The update manager encountered an error. Please check for updates at www.sydarasoftware.com", , "Update Manager")

        Finally
            ' Disposes the dialog whether or not it threw.
            If Not UpdatesForm Is Nothing Then UpdatesForm.Dispose()

        End Try

    End Sub

    Private Sub OnUpdatesChecked()
        Try
            ' Uses the same format Main writes, so the value reads back the same way.
            Settings.SetSetting(ScreenGrabSettings.Keys.WhenLastUpdateChecked, Now.ToString("d MMM yyyy"))

        Catch ex As Exception
            Trace.WriteLine("The system could not record your update check: " & ex.Message, "error")

        End Try

    End Sub

#End Region

#Region "SetupTraceListener"

    Private Sub SetupTraceListener()
        Dim DirInfo As DirectoryInfo
        Dim StrPath As String

        Try
            ' The log folder is a "data" sibling of the executable's folder. For example, an
            ' executable in C:\App\bin logs to C:\App\data\ScreenGrabberLog.txt.
            DirInfo = New DirectoryInfo(Path.GetDirectoryName(Application.ExecutablePath))
            DirInfo = DirInfo.Parent
            DirInfo = New DirectoryInfo(DirInfo.FullName & "\data")

            If Not DirInfo.Exists Then DirInfo.Create()

            StrPath = Path.Combine(DirInfo.FullName, "ScreenGrabberLog.txt")
            FileTrace = New SydaRa.IO.Trace.FileTraceListener(StrPath, 1000000, 30000)
            Trace.Listeners.Add(FileTrace)

            ' A header line with the date and version marks the start of each session in the log.
            Trace.WriteLine(vbCrLf & "--" & Now.ToString("d MMM yyyy") & ", GDK v" & Application.ProductVersion.ToString)

        Catch
        End Try
    End Sub

    Public Function GetFileSaveDirectory() As String
        ' Static caches the path across calls. If creation fails, it stays empty, the next call
        ' retries, and an empty string is returned.
        Static StrDirectory As String = ""

        If StrDirectory = "" Then
            Try
                Dim DirInfo As DirectoryInfo

                DirInfo = New DirectoryInfo(Path.GetDirectoryName(Application.ExecutablePath))
                DirInfo = DirInfo.Parent
                DirInfo = New DirectoryInfo(DirInfo.FullName & "\data")
                If Not DirInfo.Exists Then DirInfo.Create()

                StrDirectory = DirInfo.FullName

            Catch ex As Exception
                Trace.WriteLine("Could not get file save directory: " & ex.ToString)

            End Try
        End If

        Return StrDirectory
    End Function


#End Region

    ''' <summary>
    ''' Each step has its own Try, so a failed unhook still lets the trace file be disposed. The
    ''' trace is disposed last so that the unhook failure can still be logged.
    ''' </summary>
    Public Sub Dispose()
        Try
            If Not Keyboard Is Nothing Then
                Keyboard.UnhookKeyboard()
            End If

        Catch ex As Exception
            Trace.WriteLine("Could not unhook keyboard: " & ex.ToString)

        End Try

        Try
            If Not FileTrace Is Nothing Then
                FileTrace.Dispose()
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try

    End Sub

    Public Sub OnUnhandledException(ByVal sender As Object, ByVal args As UnhandledExceptionEventArgs)
        Try
            ' The cast throws if the exception object is not an Exception. That error is
            ' swallowed.
            Dim ex As Exception = CType(args.ExceptionObject, Exception)
            Trace.WriteLine("UNHANDLED EXCEPTION: " & ex.ToString)
        Catch
            ' suppress
        End Try
    End Sub

    Private Sub OnApplicationExit(ByVal Obj As Object, ByVal E As EventArgs)
        Dispose()
    End Sub

    ''' <summary>
    ''' When the log fills up, it is cleared silently if NeverNotifyErrorLog is true. Otherwise the
    ''' upload dialog is shown.
    ''' </summary>
    Private Sub FileTrace_LogFull() Handles FileTrace.LogFull
        Dim Form As SydaRa.IO.Trace.UploadTraceForm

        If SydaRa.Conversion.ToBoolean(Settings.GetSetting(ScreenGrabSettings.Keys.NeverNotifyErrorLog, "")) = True Then
            Try

                FileTrace.ClearLog()

            Catch ex As Exception
                Trace.WriteLine(ex.ToString)

            End Try
        Else
            Try
                Form = New SydaRa.IO.Trace.UploadTraceForm(FileTrace, True, SydaRa.Conversion.ToBoolean(Settings.GetSetting(ScreenGrabSettings.Keys.NeverNotifyErrorLog, "")))
                Form.ShowDialog()

                ' Saves the user's choice, so later LogFull events may go straight to clearing.
                Settings.SetSetting(ScreenGrabSettings.Keys.NeverNotifyErrorLog, Form.NeverNotifyErrorLog.ToString)

            Catch ex As Exception
                Trace.WriteLine(ex.ToString)
                MsgBox("There was an error displaying the trace: " & ex.Message)

            Finally
                If Not Form Is Nothing Then Form.Dispose()
            End Try
        End If
    End Sub

#Region "Hook Keyboard"

    Private Sub Keyboard_KeyPressed(ByVal Hookstruct As SydaRa.IO.KeyboardListener.KBDLLHOOKSTRUCT) Handles Keyboard.KeyPressed
        ' Static keeps the time of the last accepted PrintScreen across calls. Its default value
        ' lets the first press through.
        Static LastKeyPress As Date

        ' Presses within two seconds of the last accepted one are ignored. For example, after a
        ' press at t, one at t+1s is dropped and one at t+3s passes. LastKeyPress is set before
        ' the Shift test, so a press rejected for lacking Shift still starts the window.
        If Now > DateAdd(DateInterval.Second, 2, LastKeyPress) Then
            Try
                If Hookstruct.vkCode = Keys.PrintScreen Then
                    LastKeyPress = Now

                    Dim ScreenshotTimer As System.Windows.Forms.Timer

                    If OverrideKeyEventChecks = False Then
                        Dim Shft As Boolean = CType(SydaRa.IO.KeyboardListener.GetAsyncKeyState(Keys.ShiftKey), Boolean)
                        If SydaRa.Conversion.ToBoolean(Settings.GetSetting(ScreenGrabSettings.Keys.RequireShiftKey, "")) = True And Shft = False Then Exit Sub
                    End If
                    OverrideKeyEventChecks = False

                    ' The capture happens 100 ms later on the UI thread in OnScreenshotTimerTick,
                    ' not inside the hook callback.
                    ScreenshotTimer = New System.Windows.Forms.Timer
                    ScreenshotTimer.Interval = 100
                    AddHandler ScreenshotTimer.Tick, AddressOf OnScreenshotTimerTick
                    ScreenshotTimer.Start()
                End If

            Catch ex As Exception
                MsgBox("The image could not be taken. Please try again", , ApplicationTitle)
                Trace.WriteLine("Could not grab window: " & ex.ToString)
            End Try

        End If
    End Sub

    Private Sub OnScreenshotTimerTick(ByVal Obj As Object, ByVal E As EventArgs)
        ' Each timer fires only once: it is stopped and disposed on its first tick.
        CType(Obj, System.Windows.Forms.Timer).Stop()
        CType(Obj, System.Windows.Forms.Timer).Dispose()

        Dim Canvas As Canvas2
        ' If the clipboard holds no bitmap, the user sees a message and no canvas is opened.
        Dim WinImg As Image = CType(Clipboard.GetDataObject.GetData(DataFormats.Bitmap), Image)
        If WinImg Is Nothing Then
            WinImg = CType(Clipboard.GetDataObject.GetData(DataFormats.Bitmap), Image)
            If WinImg Is Nothing Then
                MsgBox("The image could not be taken. Please try again", , ApplicationTitle)
                Exit Sub
            End If
        End If

        Canvas = InitialiseCanvas(WinImg)
        ' LoadCanvas runs after InitialiseCanvas, with the same clipboard image.
        Canvas.LoadCanvas(WinImg)
        ' A pending pen state is consumed by this canvas only.
        If NextPenState <> SydaRa.Graphics.Drawable.DrawablePicture.PenStates.None Then
            Canvas.PenState = NextPenState
            NextPenState = SydaRa.Graphics.Drawable.DrawablePicture.PenStates.None
        End If

    End Sub

#End Region

#Region "ViewPresentations"

    ''' <summary>
    ''' An empty DefaultFileName leaves the list with no preselection.
    ''' </summary>
    Public Sub ViewPresentations(ByVal DefaultFileName As String)
        Dim Frm As ViewPresentationsForm

        Try
            Frm = New ViewPresentationsForm
            Frm.BindPresentations()
            If DefaultFileName <> "" Then
                Frm.SetSelectedPresentation(DefaultFileName)
            End If
            Frm.ShowDialog()

        Catch ex As Exception
            MsgBox("Your presentations could not be displayed: " & ex.Message)

        Finally
            If Not Frm Is Nothing Then Frm.Dispose()

        End Try
    End Sub

    Public Sub OnSettingsChanged()
        Try
            ' Rebuilds the watermark after settings change. A failure is only logged.
            Watermark.Initialise()

        Catch ex As Exception
            Trace.WriteLine("The settings could not be re-initialized: " & ex.ToString())

        End Try
    End Sub

#End Region

End Module
