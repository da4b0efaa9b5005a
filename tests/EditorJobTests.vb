''' <summary>
''' The editor's jobs as the tray starts them.
''' </summary>
Public Class EditorJobTests

    ''' <summary>
    ''' Job 1: the tray's Screen Grabber sends Print Screen; Main's hook handler reads the capture
    ''' from the clipboard and opens the editor on it, as large as the screen, with the picture at
    ''' its top-left and the toolbox shown.
    ''' </summary>
    <Fact>
    Public Sub ScreenGrabberOpensTheEditorWithTheScreenCapture()
        Dim MainModule As Type = GetType(ScreenGrab.ScreenGrabSettings).Assembly.GetType("ScreenGrab.Main")
        MainModule.GetField("MyLicense").SetValue(Nothing, New ScreenGrabLicense.GraphicsKitLicenseValidator)
        Dim Keyboard As New SydaRa.IO.KeyboardListener
        MainModule.GetProperty("Keyboard").SetValue(Nothing, Keyboard)
        Keyboard.HookKeyboard()
        Dim Tray As New ScreenGrab.SystemTrayForm
        Dim Canvas As ScreenGrab.Canvas2 = Nothing
        Try
            CType(Tray.GetType.GetProperty("STGrabScreen", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Tray), MenuItem).PerformClick()
            Dim Until As Date = Now.AddSeconds(10)
            While Canvas Is Nothing AndAlso Now < Until
                Application.DoEvents()
                For Each F As Form In Application.OpenForms
                    If TypeOf F Is ScreenGrab.Canvas2 AndAlso F.Visible Then Canvas = CType(F, ScreenGrab.Canvas2)
                Next
            End While
            Assert.NotNull(Canvas)
            Dim ScreenBounds As Rectangle = SystemInformation.VirtualScreen
            Assert.Equal(ScreenBounds.Size, Canvas.Size)
            Assert.Equal(Point.Empty, Canvas.Controls("PBCanvas").Location)
            Dim Shot As SydaRa.Graphics.Drawable.DrawableImg = CType(Canvas.Pic.Drawables(0), SydaRa.Graphics.Drawable.DrawableImg)
            Assert.Equal(New Rectangle(0, 0, ScreenBounds.Width, ScreenBounds.Height), Rectangle.FromLTRB(Shot.X1, Shot.Y1, Shot.X2, Shot.Y2))
            Assert.Equal(ScreenBounds.Size, Shot.Img.Size)
            Assert.Contains(Canvas.OwnedForms, Function(F) TypeOf F Is ScreenGrab.ToolboxForm AndAlso F.Visible)
        Finally
            Keyboard.UnhookKeyboard()
            ' Hidden, not disposed: the tray form's Dispose ends the application.
            If Canvas IsNot Nothing Then Canvas.Hide()
            Tray.Hide()
            GC.SuppressFinalize(Tray)
        End Try
    End Sub

    ''' <summary>
    ''' The editor menu's "Edit selected item" holds copies of the selected item's own menu: for a
    ''' comment only the comment's items, with its style checked, and a copy does what its
    ''' original does. Cancelling Change Color leaves the colour as it was.
    ''' </summary>
    <Fact>
    Public Sub EditSelectedItemShowsTheSelectedCommentsItemsAndChangesItsStyle()
        Dim Canvas As New ScreenGrab.Canvas2
        Canvas.InitialiseCanvas(Nothing)
        Canvas.LoadCanvas(New Bitmap(64, 48))
        Dim C As New SydaRa.Graphics.Drawable.DrawableComment("note", 10, 10, 40, 30, Color.Red.ToArgb)
        Canvas.Pic.Add(C)
        Canvas.Pic.SelectedDrawable = C
        GetType(ContextMenu).GetMethod("OnPopup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Canvas.CMToolbox, New Object() {EventArgs.Empty})
        Dim Shown As New ArrayList
        Dim Style As MenuItem = Nothing, ChangeColor As MenuItem = Nothing
        For Each MI As MenuItem In Canvas.MIEditSelectedItem.MenuItems
            If MI.Visible Then Shown.Add(MI.Text)
            If MI.Text = "Comment Style" Then Style = MI
            If MI.Text = "Change Color..." Then ChangeColor = MI
        Next
        Assert.Equal(New String() {"&Delete", "Bring to &Front", "Send to &Back", "-", "Add Point", "Comment Style", "Change Color..."}, Shown.ToArray(GetType(String)))
        ' Arrow, the comment's style, is checked; Speech Bubble is not.
        Assert.Equal({True, False}, {Style.MenuItems(0).Checked, Style.MenuItems(1).Checked})
        Style.MenuItems(1).PerformClick()
        Assert.Equal(SydaRa.Graphics.Drawable.DrawableComment.CommentTypes.SpeechBubble, C.CommentType)
        Using CancelColorDialog As New Timer With {.Interval = 300}
            AddHandler CancelColorDialog.Tick, Sub()
                                                   For Each F As Form In New ArrayList(Application.OpenForms)
                                                       If F.Text = "Color" Then F.Close()
                                                   Next
                                               End Sub
            CancelColorDialog.Start()
            ChangeColor.PerformClick()
        End Using
        Assert.Equal(CStr(Color.Red.ToArgb), C.BorderPen.ColorARG)
        GC.SuppressFinalize(Canvas)
    End Sub

End Class
