Partial Class Canvas2

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            Dim MI As MenuItem
            For Each MI In New ArrayList(Me.CMSelectedItem.MenuItems)
                If Not MI Is Nothing Then
                    MI.Dispose()
                    MI = Nothing
                End If
            Next
            For Each MI In New ArrayList(Me.CMToolbox.MenuItems)
                If Not MI Is Nothing Then
                    MI.Dispose()
                    MI = Nothing
                End If
            Next
            If Not Me.Undo Is Nothing Then
                Me.Undo.Dispose()
                Me.Undo = Nothing
            End If

            If Not Me.FrmToolbox Is Nothing Then
                Me.RemoveOwnedForm(Me.FrmToolbox)
                Me.FrmToolbox.Dispose()
            End If
            If Not Me.FrmColorPicker Is Nothing Then
                Me.RemoveOwnedForm(Me.FrmColorPicker)
                Me.FrmColorPicker.Dispose()
            End If
            If Not Me.Pic Is Nothing Then
                Me.Pic.Dispose()
                Me.Pic = Nothing
            End If
            If Not Me.OriginalImage Is Nothing Then Me.OriginalImage.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PBCanvas As System.Windows.Forms.PictureBox
    Friend WithEvents CMToolbox As System.Windows.Forms.ContextMenu
    Friend WithEvents MIDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MIDraw As System.Windows.Forms.MenuItem
    Friend WithEvents MIZoom As System.Windows.Forms.MenuItem
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MIFinish As System.Windows.Forms.MenuItem
    Friend WithEvents MIUndo As System.Windows.Forms.MenuItem
    Friend WithEvents MISpacer1 As System.Windows.Forms.MenuItem
    Friend WithEvents MIMarquee As System.Windows.Forms.MenuItem
    Friend WithEvents MIFullScreen As System.Windows.Forms.MenuItem
    Friend WithEvents MIPen As System.Windows.Forms.MenuItem
    Friend WithEvents MISaveToFile As System.Windows.Forms.MenuItem
    Friend WithEvents MIBringToFront As System.Windows.Forms.MenuItem
    Friend WithEvents MISendToBack As System.Windows.Forms.MenuItem
    Friend WithEvents MIEditSelectedItem As System.Windows.Forms.MenuItem
    Friend WithEvents MISpacer2 As System.Windows.Forms.MenuItem
    Friend WithEvents MIExit As System.Windows.Forms.MenuItem
    Friend WithEvents MIReloadScreenshot As System.Windows.Forms.MenuItem
    Friend WithEvents MIBreakSpecialised As System.Windows.Forms.MenuItem
    Friend WithEvents MICommentTypeArrow As System.Windows.Forms.MenuItem
    Friend WithEvents MIAddArrow As System.Windows.Forms.MenuItem
    Friend WithEvents MIRemoveArrow As System.Windows.Forms.MenuItem
    Friend WithEvents CMSelectedItem As System.Windows.Forms.ContextMenu
    Friend WithEvents MICropSelection As System.Windows.Forms.MenuItem
    Friend WithEvents MIBlurSelection As System.Windows.Forms.MenuItem
    Friend WithEvents MIViewToolbox As System.Windows.Forms.MenuItem
    Friend WithEvents MIZoomLevel As System.Windows.Forms.MenuItem
    Friend WithEvents MIZoom150 As System.Windows.Forms.MenuItem
    Friend WithEvents MiZoom200 As System.Windows.Forms.MenuItem
    Friend WithEvents MiZoom300 As System.Windows.Forms.MenuItem
    Friend WithEvents MiZoom500 As System.Windows.Forms.MenuItem
    Friend WithEvents MISaveToPresentation As System.Windows.Forms.MenuItem
    Friend WithEvents MICreateNewPresentation As System.Windows.Forms.MenuItem
    Friend WithEvents MIColorPicker As System.Windows.Forms.MenuItem
    Friend WithEvents CtlColorSummary As ColorSummaryControl
    Friend WithEvents MISpacerEditSelectedItem As System.Windows.Forms.MenuItem
    Friend WithEvents CMColorPicker As System.Windows.Forms.ContextMenu
    Friend WithEvents MICPCopyHex As System.Windows.Forms.MenuItem
    Friend WithEvents MICPCopyARGB As System.Windows.Forms.MenuItem
    Friend WithEvents MICPCopyBrightness As System.Windows.Forms.MenuItem
    Friend WithEvents MICPCopyHue As System.Windows.Forms.MenuItem
    Friend WithEvents MICPCopySaturation As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MICPExitAndReturn As System.Windows.Forms.MenuItem
    Friend WithEvents MICPExitColorPicker As System.Windows.Forms.MenuItem
    Friend WithEvents MIEmail As System.Windows.Forms.MenuItem
    Friend WithEvents MILabelTool As System.Windows.Forms.MenuItem
    Friend WithEvents MILabelSize As System.Windows.Forms.MenuItem
    Friend WithEvents MISetSmallLabels As System.Windows.Forms.MenuItem
    Friend WithEvents MISetMediumLabels As System.Windows.Forms.MenuItem
    Friend WithEvents MISetLargeLabels As System.Windows.Forms.MenuItem
    Friend WithEvents MIThumbnail As System.Windows.Forms.MenuItem
    Friend WithEvents MIChangeColor As System.Windows.Forms.MenuItem
    Friend WithEvents MIChangeCommentStyle As System.Windows.Forms.MenuItem
    Friend WithEvents MICommentTypeSpeechBubble As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Canvas2))
        Me.PBCanvas = New System.Windows.Forms.PictureBox
        Me.CMToolbox = New System.Windows.Forms.ContextMenu
        Me.MIEditSelectedItem = New System.Windows.Forms.MenuItem
        Me.MISpacerEditSelectedItem = New System.Windows.Forms.MenuItem
        Me.MIMarquee = New System.Windows.Forms.MenuItem
        Me.MIDraw = New System.Windows.Forms.MenuItem
        Me.MIPen = New System.Windows.Forms.MenuItem
        Me.MIZoom = New System.Windows.Forms.MenuItem
        Me.MIColorPicker = New System.Windows.Forms.MenuItem
        Me.MILabelTool = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MIUndo = New System.Windows.Forms.MenuItem
        Me.MIFullScreen = New System.Windows.Forms.MenuItem
        Me.MIReloadScreenshot = New System.Windows.Forms.MenuItem
        Me.MISpacer2 = New System.Windows.Forms.MenuItem
        Me.MIViewToolbox = New System.Windows.Forms.MenuItem
        Me.MISpacer1 = New System.Windows.Forms.MenuItem
        Me.MIFinish = New System.Windows.Forms.MenuItem
        Me.MISaveToFile = New System.Windows.Forms.MenuItem
        Me.MISaveToPresentation = New System.Windows.Forms.MenuItem
        Me.MICreateNewPresentation = New System.Windows.Forms.MenuItem
        Me.MIEmail = New System.Windows.Forms.MenuItem
        Me.MIThumbnail = New System.Windows.Forms.MenuItem
        Me.MIExit = New System.Windows.Forms.MenuItem
        Me.MIDelete = New System.Windows.Forms.MenuItem
        Me.MIBringToFront = New System.Windows.Forms.MenuItem
        Me.MISendToBack = New System.Windows.Forms.MenuItem
        Me.MIBreakSpecialised = New System.Windows.Forms.MenuItem
        Me.MIAddArrow = New System.Windows.Forms.MenuItem
        Me.MIRemoveArrow = New System.Windows.Forms.MenuItem
        Me.MIChangeCommentStyle = New System.Windows.Forms.MenuItem
        Me.MICommentTypeArrow = New System.Windows.Forms.MenuItem
        Me.MICommentTypeSpeechBubble = New System.Windows.Forms.MenuItem
        Me.MICropSelection = New System.Windows.Forms.MenuItem
        Me.MIBlurSelection = New System.Windows.Forms.MenuItem
        Me.CMSelectedItem = New System.Windows.Forms.ContextMenu
        Me.MIZoomLevel = New System.Windows.Forms.MenuItem
        Me.MIZoom150 = New System.Windows.Forms.MenuItem
        Me.MiZoom200 = New System.Windows.Forms.MenuItem
        Me.MiZoom300 = New System.Windows.Forms.MenuItem
        Me.MiZoom500 = New System.Windows.Forms.MenuItem
        Me.MILabelSize = New System.Windows.Forms.MenuItem
        Me.MISetSmallLabels = New System.Windows.Forms.MenuItem
        Me.MISetMediumLabels = New System.Windows.Forms.MenuItem
        Me.MISetLargeLabels = New System.Windows.Forms.MenuItem
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar
        Me.CtlColorSummary = New ColorSummaryControl
        Me.CMColorPicker = New System.Windows.Forms.ContextMenu
        Me.MICPCopyHex = New System.Windows.Forms.MenuItem
        Me.MICPCopyARGB = New System.Windows.Forms.MenuItem
        Me.MICPCopyBrightness = New System.Windows.Forms.MenuItem
        Me.MICPCopyHue = New System.Windows.Forms.MenuItem
        Me.MICPCopySaturation = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MICPExitAndReturn = New System.Windows.Forms.MenuItem
        Me.MICPExitColorPicker = New System.Windows.Forms.MenuItem
        Me.MIChangeColor = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'PBCanvas
        '
        Me.PBCanvas.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PBCanvas.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PBCanvas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBCanvas.Location = New System.Drawing.Point(0, -8)
        Me.PBCanvas.Name = "PBCanvas"
        Me.PBCanvas.Size = New System.Drawing.Size(432, 400)
        Me.PBCanvas.TabIndex = 1
        Me.PBCanvas.TabStop = False
        '
        'CMToolbox
        '
        Me.CMToolbox.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIEditSelectedItem, Me.MISpacerEditSelectedItem, Me.MIMarquee, Me.MIDraw, Me.MIPen, Me.MIZoom, Me.MIColorPicker, Me.MILabelTool, Me.MenuItem1, Me.MIUndo, Me.MIFullScreen, Me.MIReloadScreenshot, Me.MISpacer2, Me.MIViewToolbox, Me.MISpacer1, Me.MIFinish, Me.MISaveToFile, Me.MISaveToPresentation, Me.MIEmail, Me.MIThumbnail, Me.MIExit})
        '
        'MIEditSelectedItem
        '
        Me.MIEditSelectedItem.Index = 0
        Me.MIEditSelectedItem.Text = "&Edit selected item"
        '
        'MISpacerEditSelectedItem
        '
        Me.MISpacerEditSelectedItem.Index = 1
        Me.MISpacerEditSelectedItem.Text = "-"
        '
        'MIMarquee
        '
        Me.MIMarquee.Index = 2
        Me.MIMarquee.Text = "Select / &Marquee Tool"
        '
        'MIDraw
        '
        Me.MIDraw.Index = 3
        Me.MIDraw.Text = "C&omment Tool"
        '
        'MIPen
        '
        Me.MIPen.Index = 4
        Me.MIPen.Text = "&Pen Tool"
        '
        'MIZoom
        '
        Me.MIZoom.Index = 5
        Me.MIZoom.Text = "&Magnify Tool"
        '
        'MIColorPicker
        '
        Me.MIColorPicker.Index = 6
        Me.MIColorPicker.Text = "&Color Picker"
        '
        'MILabelTool
        '
        Me.MILabelTool.Index = 7
        Me.MILabelTool.Text = "&Label Tool"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 8
        Me.MenuItem1.Text = "-"
        '
        'MIUndo
        '
        Me.MIUndo.Index = 9
        Me.MIUndo.Text = "&Undo"
        '
        'MIFullScreen
        '
        Me.MIFullScreen.Index = 10
        Me.MIFullScreen.Text = "Full S&creen Mode"
        '
        'MIReloadScreenshot
        '
        Me.MIReloadScreenshot.Index = 11
        Me.MIReloadScreenshot.Text = "&Reload original screenshot"
        '
        'MISpacer2
        '
        Me.MISpacer2.Index = 12
        Me.MISpacer2.Text = "-"
        '
        'MIViewToolbox
        '
        Me.MIViewToolbox.Index = 13
        Me.MIViewToolbox.Text = "View &Toolbox"
        '
        'MISpacer1
        '
        Me.MISpacer1.Index = 14
        Me.MISpacer1.Text = "-"
        '
        'MIFinish
        '
        Me.MIFinish.Index = 15
        Me.MIFinish.Text = "Exit and copy to c&lipboard"
        '
        'MISaveToFile
        '
        Me.MISaveToFile.Index = 16
        Me.MISaveToFile.Text = "Exit and &save to file"
        '
        'MISaveToPresentation
        '
        Me.MISaveToPresentation.Index = 17
        Me.MISaveToPresentation.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MICreateNewPresentation})
        Me.MISaveToPresentation.Text = "Exit and save to &Presentation"
        '
        'MICreateNewPresentation
        '
        Me.MICreateNewPresentation.Index = 0
        Me.MICreateNewPresentation.Text = "&New Presentation..."
        '
        'MIEmail
        '
        Me.MIEmail.Index = 18
        Me.MIEmail.Text = "Exit and &email"
        '
        'MIThumbnail
        '
        Me.MIThumbnail.Index = 19
        Me.MIThumbnail.Text = "Exit and create thumbnail..."
        '
        'MIExit
        '
        Me.MIExit.Index = 20
        Me.MIExit.Text = "E&xit"
        '
        'MIDelete
        '
        Me.MIDelete.Index = 0
        Me.MIDelete.Text = "&Delete"
        '
        'MIBringToFront
        '
        Me.MIBringToFront.Index = 1
        Me.MIBringToFront.Text = "Bring to &Front"
        '
        'MISendToBack
        '
        Me.MISendToBack.Index = 2
        Me.MISendToBack.Text = "Send to &Back"
        '
        'MIBreakSpecialised
        '
        Me.MIBreakSpecialised.Index = 3
        Me.MIBreakSpecialised.Text = "-"
        '
        'MIAddArrow
        '
        Me.MIAddArrow.Index = 4
        Me.MIAddArrow.Text = "Add Point"
        '
        'MIRemoveArrow
        '
        Me.MIRemoveArrow.Index = 5
        Me.MIRemoveArrow.Text = "Remove Point"
        '
        'MIChangeCommentStyle
        '
        Me.MIChangeCommentStyle.Index = 6
        Me.MIChangeCommentStyle.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MICommentTypeArrow, Me.MICommentTypeSpeechBubble})
        Me.MIChangeCommentStyle.Text = "Comment Style"
        '
        'MICommentTypeArrow
        '
        Me.MICommentTypeArrow.Index = 0
        Me.MICommentTypeArrow.Text = "Arrow"
        '
        'MICommentTypeSpeechBubble
        '
        Me.MICommentTypeSpeechBubble.Index = 1
        Me.MICommentTypeSpeechBubble.Text = "Speech Bubble"
        '
        'MICropSelection
        '
        Me.MICropSelection.Index = 7
        Me.MICropSelection.Text = "Crop selected area"
        '
        'MIBlurSelection
        '
        Me.MIBlurSelection.Index = 8
        Me.MIBlurSelection.Text = "Blur selected area"
        '
        'CMSelectedItem
        '
        Me.CMSelectedItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIDelete, Me.MIBringToFront, Me.MISendToBack, Me.MIBreakSpecialised, Me.MIAddArrow, Me.MIRemoveArrow, Me.MIChangeCommentStyle, Me.MICropSelection, Me.MIBlurSelection, Me.MIZoomLevel, Me.MILabelSize, Me.MIChangeColor})
        '
        'MIZoomLevel
        '
        Me.MIZoomLevel.Index = 9
        Me.MIZoomLevel.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIZoom150, Me.MiZoom200, Me.MiZoom300, Me.MiZoom500})
        Me.MIZoomLevel.Text = "Zoom"
        '
        'MIZoom150
        '
        Me.MIZoom150.Index = 0
        Me.MIZoom150.Text = "150%"
        '
        'MiZoom200
        '
        Me.MiZoom200.Index = 1
        Me.MiZoom200.Text = "200%"
        '
        'MiZoom300
        '
        Me.MiZoom300.Index = 2
        Me.MiZoom300.Text = "300%"
        '
        'MiZoom500
        '
        Me.MiZoom500.Index = 3
        Me.MiZoom500.Text = "500%"
        '
        'MILabelSize
        '
        Me.MILabelSize.Index = 10
        Me.MILabelSize.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MISetSmallLabels, Me.MISetMediumLabels, Me.MISetLargeLabels})
        Me.MILabelSize.Text = "Label Size"
        '
        'MISetSmallLabels
        '
        Me.MISetSmallLabels.Index = 0
        Me.MISetSmallLabels.Text = "Small"
        '
        'MISetMediumLabels
        '
        Me.MISetMediumLabels.Index = 1
        Me.MISetMediumLabels.Text = "Medium"
        '
        'MISetLargeLabels
        '
        Me.MISetLargeLabels.Index = 2
        Me.MISetLargeLabels.Text = "Large"
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VScrollBar1.Location = New System.Drawing.Point(479, 0)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(17, 368)
        Me.VScrollBar1.TabIndex = 3
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HScrollBar1.Location = New System.Drawing.Point(0, 372)
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(480, 17)
        Me.HScrollBar1.TabIndex = 4
        '
        'CtlColorSummary
        '
        Me.CtlColorSummary.BackgroundImage = CType(resources.GetObject("CtlColorSummary.BackgroundImage"), System.Drawing.Image)
        Me.CtlColorSummary.Font = New System.Drawing.Font("Century Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtlColorSummary.Location = New System.Drawing.Point(-16, 256)
        Me.CtlColorSummary.Name = "CtlColorSummary"
        Me.CtlColorSummary.Size = New System.Drawing.Size(222, 49)
        Me.CtlColorSummary.TabIndex = 5
        '
        'CMColorPicker
        '
        Me.CMColorPicker.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MICPCopyHex, Me.MICPCopyARGB, Me.MICPCopyBrightness, Me.MICPCopyHue, Me.MICPCopySaturation, Me.MenuItem2, Me.MICPExitAndReturn, Me.MICPExitColorPicker})
        '
        'MICPCopyHex
        '
        Me.MICPCopyHex.Index = 0
        Me.MICPCopyHex.Text = "Copy HE&X to clipboard"
        '
        'MICPCopyARGB
        '
        Me.MICPCopyARGB.Index = 1
        Me.MICPCopyARGB.Text = "Copy &ARGB to clipboard"
        '
        'MICPCopyBrightness
        '
        Me.MICPCopyBrightness.Index = 2
        Me.MICPCopyBrightness.Text = "Copy &BRIGHTNESS to clipboard"
        '
        'MICPCopyHue
        '
        Me.MICPCopyHue.Index = 3
        Me.MICPCopyHue.Text = "Copy &HUE to clipboard"
        '
        'MICPCopySaturation
        '
        Me.MICPCopySaturation.Index = 4
        Me.MICPCopySaturation.Text = "Copy &SATURATION to clipboard"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 5
        Me.MenuItem2.Text = "-"
        '
        'MICPExitAndReturn
        '
        Me.MICPExitAndReturn.Index = 6
        Me.MICPExitAndReturn.Text = "Exit and return to s&creenshot"
        '
        'MICPExitColorPicker
        '
        Me.MICPExitColorPicker.Index = 7
        Me.MICPExitColorPicker.Text = "E&xit color picker"
        '
        'MIChangeColor
        '
        Me.MIChangeColor.Index = 11
        Me.MIChangeColor.Text = "Change Color..."
        '
        'Canvas2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(432, 388)
        Me.Controls.Add(Me.CtlColorSummary)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.PBCanvas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Canvas2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "  SydaRa Screen Grabber"
        Me.ResumeLayout(False)

    End Sub

End Class
