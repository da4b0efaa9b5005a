' Builds a queue of images from files, folders, rendered screenshots, presentations and web pages,
' previews one of them, and writes resized thumbnails to a destination folder. Each queued image
' is a PendingImage stored in the Tag of a list view item, so the list view is the only store of
' the queue and every handler reads images back from there. BindPreview runs after most changes to
' the queue or the selection. It also copies the item's per-image size into the size boxes, with
' AllowSpecificSizeUpdate turned off so those writes are not stored back. Settings are read from
' Main.Settings when the form loads and are written back by SaveSettings only after a generation
' run finishes its loop.
Imports SydaRa.Graphics.CS
Imports SydaRa.Graphics
Imports SydaRa.Graphics.Drawable
Imports SydaRa.Graphics.Serializable
Imports SydaRa.Objects

Public Class ThumbnailForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Classes"
    ''' <summary>
    ''' One queued image, with its source name and an optional output size of its own. Disposing it
    ''' releases the bitmap, so an item must not be used after it is removed from the list.
    ''' </summary>
    Public Class PendingImage
        Implements System.IDisposable
        ''' <summary>
        ''' Owned bitmap; for files it is a copy, so the source file is not held open.
        ''' </summary>
        Public Img As Bitmap
        ''' <summary>
        ''' Full path for files, or a name the user chose for screenshots; its file name and
        ''' extension decide the output name and the save format.
        ''' </summary>
        Public OriginalFileName As String
        ''' <summary>
        ''' When True, OverrideImageSize replaces the form's default width and height settings for
        ''' this image only.
        ''' </summary>
        Public OverrideSize As Boolean
        ''' <summary>
        ''' When OverrideSize is set, both dimensions must be above zero by the time thumbnails are
        ''' generated.
        ''' </summary>
        Public OverrideImageSize As Size

        Public Sub Dispose() Implements System.IDisposable.Dispose
            If Not Img Is Nothing Then Img.Dispose()
        End Sub
    End Class
#End Region

#Region "Private Fields"
    ''' <summary>
    ''' Becomes True when the destination text box changes for any reason, including code assigning
    ''' it, through its TextChanged handler. While it is False, the folder of the first loaded file
    ''' is proposed as the destination.
    ''' </summary>
    Private DestinationFolderHasBeenSet As Boolean = False
    ''' <summary>
    ''' Lower-case extensions without the dot, compared against a file's lower-cased extension, so
    ''' "Photo.JPG" matches "jpg".
    ''' </summary>
    Public Shared AcceptedFileTypes() As String = New String() {"gif", "jpg", "jpeg", "png", "tiff", "tif", "wmf", "bmp"}
#End Region

#Region "Form Events"

    ''' <summary>
    ''' Restores the last-used settings into the controls. Any failure is only traced, so controls
    ''' that come after the failing step keep their designer defaults.
    ''' </summary>
    Private Sub ThumbnailForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Load gray scale picture blocks
            BtnGenerate2.LoadGrayScaleImage()
            BtnOpenFolder2.LoadGrayScaleImage()
            BtnOpenFile2.LoadGrayScaleImage()
            BtnOpenWebpage2.LoadGrayScaleImage()
            BtnOpenScreenshot2.LoadGrayScaleImage()
            BtnOpenPresentation.LoadGrayScaleImage()

            'Find all presentations
            BindPresentations()

            'Load border color
            Dim storedBorderColor As String = Main.Settings.GetSetting(ScreenGrabSettings.Keys.Thumb_BorderColor, "")
            ' The border color is stored as an ARGB integer written by SaveSettings; an empty or
            ' unparsable value falls back to black.
            Try
                If storedBorderColor = "" Then
                    PnlBorderColor.BackColor = Color.Black
                Else
                    PnlBorderColor.BackColor = Color.FromArgb(CInt(storedBorderColor))
                End If
            Catch
                PnlBorderColor.BackColor = Color.Black
            End Try

            'Load whether borders are to be shown or not
            Dim storedShowBorder As String = Main.Settings.GetSetting(ScreenGrabSettings.Keys.Thumb_ShowBorder, "")
            ChkCreateBorder.Checked = SydaRa.Conversion.ToBoolean(storedShowBorder)
            ' Called directly because assigning Checked raises CheckedChanged only when the value
            ' changes, so this keeps the border panel's enabled state in step either way.
            ChkCreateBorder_CheckedChanged(Nothing, Nothing)

            'Load font information
            Dim LoadedFont As Font
            ' The font is stored as the XML of a SerializableFont; a missing or malformed value
            ' falls back to FontDefault.
            Try
                Dim fnt As String = Main.Settings.GetSetting(ScreenGrabSettings.Keys.Thumb_WatermarkFont, "")
                If fnt = "" Then
                    LoadedFont = FontDefault
                Else
                    Dim fontXdoc As New Xml.XmlDocument
                    fontXdoc.LoadXml(fnt)

                    ' The first child node is the serialized element that SaveSettings wrote as
                    ' OuterXml.
                    Dim sfont As SerializableFont = SydaRa.Objects.Serialization.Deserialize(fontXdoc.ChildNodes(0), GetType(SerializableFont))
                    LoadedFont = sfont.GetFont
                End If
            Catch ex As Exception
                LoadedFont = FontDefault
            End Try
            LblFont.Font = LoadedFont
            LblFont.Text = LoadedFont.Name

            'Load prefix and suffix settings
            TxtPrefix.Text = SydaRa.Conversion.ToText(Main.Settings.GetSetting(ScreenGrabSettings.Keys.Thumb_FilePrefix, ""))
            TxtSuffix.Text = SydaRa.Conversion.ToText(Main.Settings.GetSetting(ScreenGrabSettings.Keys.Thumb_FileSuffix, ""))

            'Load watermark caption settings
            TxtWatermarkCaption.Text = SydaRa.Conversion.ToText(Main.Settings.GetSetting(ScreenGrabSettings.Keys.Thumb_WatermarkText, ""))

            'Load whether watermark has been specified
            ChkWatermark.Checked = SydaRa.Conversion.ToBoolean(Main.Settings.GetSetting(ScreenGrabSettings.Keys.Thumb_ShowWatermark, ""))
            ' Same direct call as for the border, so the watermark panel's enabled state matches
            ' the restored check box.
            ChkWatermark_CheckedChanged(Nothing, Nothing)

            'Load border settings
            Dim BorderWidth As Integer = SydaRa.Conversion.ToInteger(Main.Settings.GetSetting(ScreenGrabSettings.Keys.Thumb_BorderWidth, ""))
            ' Clamped to at least 1, so a missing setting or a stored 0 shows as 1.
            If BorderWidth < 1 Then BorderWidth = 1
            TxtBorderWidth.Text = BorderWidth

            'Load destination folder if any specified
            TxtDestinationFolder.Text = SydaRa.Conversion.ToText(Main.Settings.GetSetting(ScreenGrabSettings.Keys.Thumb_DestinationDirectory, ""))
            '..but note that it has not yet been set actively by the user
            DestinationFolderHasBeenSet = False

            ' Uses a default of "0" when no width has been stored yet.
            Dim LastThumbWidth As Integer = SydaRa.Conversion.ToInteger(Main.Settings.GetSetting(ScreenGrabSettings.Keys.Thumb_LastThumbnailWidth, "0"))
            TxtWidth.Text = LastThumbWidth
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' One handler for the button, a click on the empty-preview message, a double-click on the list
    ''' and the menu item. Files are loaded in OnFileSelected, which runs from the dialog's FileOk
    ''' event while the dialog is still open.
    ''' </summary>
    Private Sub BtnOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenFile2.Click, LblPreviewMsg.Click, LstPendingImages.DoubleClick, MIAddImages.Click
        Dim ofd As New OpenFileDialog
        ofd.Multiselect = True
        AddHandler ofd.FileOk, AddressOf OnFileSelected
        ofd.ShowDialog()
    End Sub

    ''' <summary>
    ''' Loads every chosen file. A failure is caught and recorded for each file on its own, so one
    ''' bad file does not stop the rest, and all messages are shown together in one box afterwards.
    ''' </summary>
    Private Sub OnFileSelected(ByVal Obj As Object, ByVal E As System.ComponentModel.CancelEventArgs)
        Dim ofd As OpenFileDialog = Obj

        'Store whether any files are not loaded and why
        Dim ErrorString As New SydaRa.Text.StringBuilder(vbCrLf, 100)
        Try

            ' Starting with an empty comment shows the busy indicator before the first file name
            ' is known.
            Me.SystemWorking("") = True
            For Each fName As String In ofd.FileNames
                Me.SystemWorking("Loading " & System.IO.Path.GetFileName(fName)) = True


                'Load this file for processing
                Try
                    ' An empty return means success or a silent skip; anything else is a message
                    ' to collect.
                    Dim loadError As String = LoadFileForProcessing(fName)
                    If Not loadError = "" Then
                        ErrorString.Append(loadError)
                    End If
                Catch ex As Exception
                    'Can't load the file
                    ErrorString.Append(fName & ": " & ex.Message)
                End Try
            Next

            If ErrorString.Length > 0 Then
                MsgBox(ErrorString.ToString)
            End If

        Catch ex As Exception
            MsgBox("Some of your files may not have been loaded: " & ex.Message)
        Finally
            ' Runs even when the outer Catch fires, so the busy indicator and the wait cursor are
            ' cleared.
            SystemWorking("") = False
        End Try

        'Update preview
        BindPreview()
    End Sub

    ''' <summary>
    ''' Adds one file to the queue and returns "" on success, or a message for the caller to
    ''' collect. Paths ending in .db and paths that do not exist return "" silently, so folder
    ''' imports skip them without a message. SupressHighlight stops the destination hint balloon.
    ''' SelectItemInList selects the new item, which raises SelectedIndexChanged and so refreshes
    ''' the preview.
    ''' </summary>
    Public Function LoadFileForProcessing(ByVal FileName As String, Optional ByVal SupressHighlight As Boolean = False, Optional ByVal SelectItemInList As Boolean = False) As String
        Dim fInfo As New System.IO.FileInfo(FileName)

        If System.IO.Path.GetExtension(FileName).ToLower = ".db" Then
            Return ""
        End If

        If fInfo.Exists Then
            ' Replace removes the leading dot, so ".png" is compared as "png". An unsupported type
            ' returns a message instead of throwing.
            If Array.IndexOf(AcceptedFileTypes, System.IO.Path.GetExtension(FileName).Replace(".", "").ToLower) = -1 Then
                Return "Sorry, files of type " & System.IO.Path.GetExtension(FileName) & " are not supported"
            End If

            Try
                Dim lvi As New ListViewItem(fInfo.Name)
                Dim newImage As New PendingImage
                newImage.OriginalFileName = fInfo.FullName
                ' Copied into a bitmap: a .wmf loads as a metafile, and the loaded file stays
                ' locked until disposed, which would stop a thumbnail replacing its source.
                Using Loaded As Image = Image.FromFile(fInfo.FullName)
                    newImage.Img = New Bitmap(Loaded)
                End Using
                lvi.Tag = newImage

                ' The item is added only after the bitmap has loaded, so a file that fails to load
                ' never reaches the queue.
                LstPendingImages.Items.Add(lvi)
                If SelectItemInList Then lvi.Selected = True

                'set destination directory
                If Not DestinationFolderHasBeenSet Then
                    ' Only the first item in the queue proposes a folder. Assigning the text fires
                    ' TxtDestinationFolder_TextChanged, which sets DestinationFolderHasBeenSet, so
                    ' later files never overwrite it.
                    If LstPendingImages.Items.Count = 1 Then
                        TxtDestinationFolder.Text = System.IO.Path.GetDirectoryName(fInfo.FullName)
                        If SupressHighlight = False Then
                            SydaRa.Forms.Highlight.ShowHighlight(Me, TxtDestinationFolder, SydaRa.Forms.Highlight.HighlightAlign.Beneath, "Your thumbnails will be saved in the same folder as the first file you have selected, unless you specify a different directory here", False)
                        End If
                    End If
                End If
            Catch Ex As Exception
                ' The failure comes back as a message naming the file, and the caller keeps going
                ' with the next one.
                Return fInfo.Name & " could not be loaded: " & Ex.Message
            End Try
        End If
        Return ""
    End Function

#End Region

    ''' <summary>
    ''' Fallback watermark font, used when no stored font loads or the font dialog fails.
    ''' </summary>
    Private FontDefault As New Font("Century Gothic", 8.5!, FontStyle.Regular, GraphicsUnit.Point)
    ''' <summary>
    ''' Shows a scaled copy of the selected image, or of the first queued image when nothing is
    ''' selected, and loads that image's per-image size into the size controls. With an empty queue
    ''' only the prompt label is shown.
    ''' </summary>
    Private Sub BindPreview()
        Try
            LblPreviewMsg.Visible = False
            PBPreview.Visible = False

            'If there are no items then show the message
            If LstPendingImages.Items.Count = 0 Then
                LblPreviewMsg.Visible = True
                Exit Sub
            End If

            'Get the selected pending image
            Dim PendingImg As PendingImage
            If LstPendingImages.SelectedItems.Count > 0 Then
                PendingImg = LstPendingImages.SelectedItems(0).Tag
            ElseIf LstPendingImages.Items.Count > 0 Then
                PendingImg = LstPendingImages.Items(0).Tag
            Else
                Exit Sub
            End If

            'Set pending image data
            AllowSpecificSizeUpdate = False
            TxtSpecificHeight.Text = PendingImg.OverrideImageSize.Height
            TxtSpecificWidth.Text = PendingImg.OverrideImageSize.Width
            AllowSpecificSizeUpdate = True
            ' Setting a radio raises RadSize_CheckedChanged, which writes the same OverrideSize
            ' back to the selected item and enables the matching size panel.
            If PendingImg.OverrideSize Then
                RadUseSpecificSize.Checked = True
            Else
                RadUseDefaultSize.Checked = True
            End If

            'Generate thumbnail
            Dim HeightDivisor As Double = PendingImg.Img.Height / PBPreview.Height
            Dim WidthDivisor As Double = PendingImg.Img.Width / PBPreview.Width
            ' The larger ratio sets the scale, so the whole image fits the picture box and keeps
            ' its aspect ratio. Example: an 800x600 image in a 200x200 box gives ratios 3 and 4,
            ' so the divisor is 4 and the preview is 200x150. A 100x50 image gives 0.5 and 0.25,
            ' so the divisor is 0.5 and it is enlarged to 200x100.
            Dim divisor As Double = Math.Max(HeightDivisor, WidthDivisor)
            Dim NewImage As Image = PendingImg.Img.GetThumbnailImage(PendingImg.Img.Width / divisor, PendingImg.Img.Height / divisor, Nothing, Nothing)

            'Else set the preview image
            If Not PBPreview.Image Is Nothing Then PBPreview.Image.Dispose()
            ' The previous preview was disposed just before this, because the picture box does not
            ' dispose an image that is replaced.
            PBPreview.Image = NewImage
            PBPreview.Visible = True

        Catch Ex As Exception
            ' Preview failures are only traced, and the picture box stays hidden.
            Trace.WriteLine("Could not generate preview: " & Ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the folder picker at the current destination when that folder exists. An invalid path
    ''' makes DirectoryInfo throw, which is ignored, so the picker opens at its default location.
    ''' </summary>
    Private Sub BtnBrowseDestination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBrowseDestination.Click
        Dim fbd As FolderBrowserDialog
        Dim startFolder As String = ""
        'First set root directory
        Try
            Dim dDir As New System.IO.DirectoryInfo(TxtDestinationFolder.Text)
            If dDir.Exists Then
                startFolder = dDir.FullName
            End If
        Catch
        End Try

        'Let the user pick the folder
        Try
            fbd = New FolderBrowserDialog
            If Not startFolder = "" Then fbd.SelectedPath = startFolder
            ' Cancelling leaves the destination unchanged; the Finally block still disposes the
            ' dialog.
            If fbd.ShowDialog() <> DialogResult.OK Then Exit Sub

            'Set destination folder
            TxtDestinationFolder.Text = fbd.SelectedPath
        Catch Ex As Exception
            Trace.WriteLine(Ex.ToString)
        Finally
            If Not fbd Is Nothing Then fbd.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Checks the settings, makes sure the destination folder exists, writes one thumbnail per
    ''' queued item, then saves settings and closes the form. Problems found while checking are
    ''' gathered into ErrorString and shown together. The folder-creation prompt comes before they
    ''' are shown, so a folder can be created even when other settings then fail.
    ''' </summary>
    Private Sub BtnGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGenerate2.Click
        'If there are no items then show the message
        Dim ErrorString As New SydaRa.Text.StringBuilder(vbCrLf, 100)

        'Cannot continue if there are no items
        If LstPendingImages.Items.Count = 0 Then
            MsgBox("Please use the main menu to select images to create thumbnails for")
            Exit Sub
        End If

        'Check border settings
        If ChkCreateBorder.Checked Then
            If SydaRa.Conversion.ToInteger(TxtBorderWidth.Text) <= 0 Then
                ErrorString.Append("Please specify a width for your border which is greater than zero")
            End If
        End If

        'Check size settings
        Dim specificWidth As Integer = 0
        Dim specificHeight As Integer = 0

        'Find out whether any image keeps the default size
        Dim AnyImageUsesDefaultSize As Boolean = False
        ' The default sizes only need checking when at least one image has no size of its own.
        For Each lvi As ListViewItem In LstPendingImages.Items
            If Not CType(lvi.Tag, PendingImage).OverrideSize Then
                AnyImageUsesDefaultSize = True
                Exit For
            End If
        Next

        If AnyImageUsesDefaultSize Then
            If ChkForceWidth.Checked Then specificWidth = SydaRa.Conversion.ToInteger(TxtWidth.Text)
            If ChkForceHeight.Checked Then specificHeight = SydaRa.Conversion.ToInteger(TxtHeight.Text)
            ' At least one forced dimension must be positive. One is enough, because the other is
            ' worked out for each image from its aspect ratio.
            If specificWidth <= 0 And specificHeight <= 0 Then ErrorString.Append("Please specify the default size you would like the outputted thumbnails to be, or enter a specific size for each image")
        End If

        'Check destination folder
        TxtDestinationFolder.Text = Trim(TxtDestinationFolder.Text)
        Dim dDir As System.IO.DirectoryInfo
        If TxtDestinationFolder.Text = "" Then
            ErrorString.Append("Please specify a destination directory for your images")
        Else
            'Check it exists (or prompt to create it)
            Try
                dDir = New System.IO.DirectoryInfo(TxtDestinationFolder.Text)
            Catch ex As Exception
                ErrorString.Append("Please specify a destination directory")
            End Try

            ' Yes creates the folder and continues; No returns so the user can pick another
            ' folder.
            If dDir Is Nothing OrElse Not dDir.Exists Then
                Select Case MsgBox("The destination directory must be created before continuing. Click Yes to create the folder, or No to select another destination", MsgBoxStyle.YesNo, "Create Folder")
                    Case MsgBoxResult.Yes
                        Try
                            dDir.Create()
                        Catch ex As Exception
                            MsgBox("Your destination directory could not be created: " & ex.Message & ". Please try creating manually")
                            Exit Sub
                        End Try
                    Case MsgBoxResult.No
                        Exit Sub
                End Select
            End If
        End If

        'If there is an error string then show it
        If ErrorString.Length > 0 Then
            MsgBox(ErrorString.ToString, , "Please check your settings")
            Exit Sub
        End If

        ' Opens the folder in the shell before writing; a failure here is ignored and does not
        ' stop generation.
        Try
            'Show this destination folder in an explorer window
            System.Diagnostics.Process.Start(dDir.FullName)
        Catch
        End Try

        'Run through the pictures now and resize them to the destination folder
        Try
            ' The item's position, counting from 1, used for auto-renamed output names.
            Dim counter As Integer = 0
            For Each lvi As ListViewItem In LstPendingImages.Items
                Dim pI As PendingImage = lvi.Tag
                counter += 1
                ' Reset on every pass so one image's override size does not carry over into the
                ' next image.
                specificWidth = 0
                specificHeight = 0

                If pI.OverrideSize Then
                    ' Throwing here ends the whole loop in the outer Catch. Later images are
                    ' skipped, thumbnails already written stay on disk, settings are not saved and
                    ' the form stays open with every image still queued, so Generate can run again.
                    If pI.OverrideImageSize.Width <= 0 OrElse pI.OverrideImageSize.Height <= 0 Then Throw New Exception("Please enter a specific size for " & pI.OriginalFileName & ", or use the default thumbnail dimensions")
                    specificWidth = pI.OverrideImageSize.Width
                    specificHeight = pI.OverrideImageSize.Height
                Else
                    If ChkForceWidth.Checked Then specificWidth = SydaRa.Conversion.ToInteger(TxtWidth.Text)
                    If ChkForceHeight.Checked Then specificHeight = SydaRa.Conversion.ToInteger(TxtHeight.Text)


                    Dim divis As Double
                    ' With only one forced dimension, the other keeps the source aspect ratio.
                    ' Example: an 800x600 image forced to width 100 gives a divisor of 8 and a
                    ' height of 75. When both are forced, both values are used as typed, which can
                    ' change the aspect ratio.
                    If ChkForceWidth.Checked And Not ChkForceHeight.Checked Then
                        'find divisor and apply
                        divis = pI.Img.Width / specificWidth
                        specificHeight = pI.Img.Height / divis
                    ElseIf Not ChkForceWidth.Checked And ChkForceHeight.Checked Then
                        'find divisor and apply
                        divis = pI.Img.Height / specificHeight
                        specificWidth = pI.Img.Width / divis
                    End If
                End If


                ' Example for "photo.jpg" as the third item: prefix "th_" with suffix "_s" gives
                ' "th_photo_s.jpg", auto-rename gives "3.jpg", and the original-name option keeps
                ' "photo.jpg". If no naming option is checked, the name stays empty before the
                ' folder is combined in.
                Dim FileName As String = ""
                'Thumbnail appears based on the specified prefix/suffix
                If RadPrefix.Checked Then
                    FileName = TxtPrefix.Text & System.IO.Path.GetFileNameWithoutExtension(pI.OriginalFileName) & TxtSuffix.Text & System.IO.Path.GetExtension(pI.OriginalFileName)
                ElseIf RadAutoRename.Checked Then
                    FileName = counter & System.IO.Path.GetExtension(pI.OriginalFileName)
                ElseIf RadUseOriginalFileName.Checked Then
                    FileName = System.IO.Path.GetFileName(pI.OriginalFileName)
                End If

                FileName = System.IO.Path.Combine(dDir.FullName, FileName)

                Dim destFInf As New System.IO.FileInfo(FileName)
                ' Before a file of the same name is overwritten, it is copied once to
                ' name_original.ext. An existing copy is kept, so repeated runs do not replace the
                ' first backup.
                If destFInf.Exists Then
                    'Save the original file as an _original image
                    Dim OriginalName As String = System.IO.Path.Combine(dDir.FullName, System.IO.Path.GetFileNameWithoutExtension(FileName) & "_original" & System.IO.Path.GetExtension(FileName))
                    Dim OriginalInf As New System.IO.FileInfo(OriginalName)
                    If Not OriginalInf.Exists Then
                        System.IO.File.Copy(FileName, OriginalName, True)
                    End If
                End If

                'Generate new thumbnail and save
                Try
                    Me.SystemWorking("Generating " & FileName) = True
                    Dim img As Image
                    img = pI.Img.GetThumbnailImage(specificWidth, specificHeight, Nothing, Nothing)

                    'Create watermarks and borders if using pro version
                    If Main.MyLicense.IsValid AndAlso (ChkCreateBorder.Checked Or ChkWatermark.Checked) Then
                        ' Borders and watermarks are drawn only when the license is valid;
                        ' otherwise the plain thumbnail is saved whatever the check boxes say.
                        Dim g As Graphics = Graphics.FromImage(img)
                        If ChkCreateBorder.Checked Then
                            'Draw border
                            Dim borderWidth As Integer = SydaRa.Conversion.ToInteger(TxtBorderWidth.Text)
                            ' A width of zero or less draws no border.
                            If borderWidth > 0 Then
                                Dim p As New Pen(PnlBorderColor.BackColor, borderWidth)
                                Dim r As New Rectangle(0, 0, img.Width, img.Height)
                                g.DrawRectangle(p, r)
                                p.Dispose()
                            End If
                        End If

                        If ChkWatermark.Checked AndAlso Not TxtWatermarkCaption.Text = "" Then
                            ' An alpha of 170 out of 255 leaves both brushes partly transparent,
                            ' so the image shows through the caption and its box.
                            Dim shadowBrush As New SolidBrush(Color.FromArgb(170, 255, 255, 255))
                            Dim NewBrush As SolidBrush = New SolidBrush(Color.FromArgb(170, 200, 200, 255))
                            Dim NewPen As New Pen(Color.Black, 1)

                            Dim fnt As Font = LblFont.Font
                            Dim stringSize As SizeF = g.MeasureString(TxtWatermarkCaption.Text, fnt)
                            ' Shrinks the font one point at a time while the caption is wider than
                            ' the image minus 5 pixels on each side, and stops once the size drops
                            ' below 11. Example: a 14-point caption that stays too wide goes to
                            ' 13, 12, 11 and 10, then stops at 10 even if it is still too wide.
                            Do While stringSize.Width > (img.Width - 10)
                                fnt = New Font(fnt.FontFamily, fnt.Size - 1, fnt.Style, GraphicsUnit.Point, CType(0, Byte))
                                stringSize = g.MeasureString(TxtWatermarkCaption.Text, fnt)
                                If fnt.Size < 11 Then Exit Do
                            Loop

                            'Create offset for shadow text
                            Dim shadowRect As New RectangleF(5, 5, img.Width - 10, img.Height - 10)
                            ' Measuring with a width limit gives the caption's wrapped size, so
                            ' the box drawn behind it matches the text drawn in shadowRect.
                            stringSize = g.MeasureString(TxtWatermarkCaption.Text, fnt, CInt(shadowRect.Width))

                            'Define Rectangle To be drawn
                            'Horizontally align to be in the center
                            Dim watermarkRect As RectangleF = New RectangleF((img.Width / 2) - (stringSize.Width / 2), 5, stringSize.Width, stringSize.Height)

                            'Draw slightly offset shadow rectangle
                            g.FillRectangle(NewBrush, watermarkRect)

                            'Draw border around watermark
                            g.DrawRectangle(NewPen, watermarkRect.Left, watermarkRect.Top, watermarkRect.Width, watermarkRect.Height)

                            'Draw shadow text then text color
                            Dim sFormat As New StringFormat
                            ' Centering the text in shadowRect lines it up with watermarkRect,
                            ' which is centered on the image and has the same top of 5.
                            sFormat.Alignment = StringAlignment.Center
                            g.DrawString(TxtWatermarkCaption.Text, fnt, shadowBrush, shadowRect, sFormat)

                            NewBrush.Dispose()
                            NewPen.Dispose()
                            shadowBrush.Dispose()
                        End If
                        g.Dispose()
                    End If

                    ' The save format follows the output file's extension, so a ".png" source is
                    ' saved as PNG.
                    Dim imgFormat As Drawing.Imaging.ImageFormat = SydaRa.Graphics.Library.GetImageFormat(System.IO.Path.GetExtension(FileName))
                    img.Save(FileName, imgFormat)
                    img.Dispose()
                Catch ex As Exception
                    ' A failed save is recorded and the loop carries on with the next image.
                    ErrorString.Append(FileName & ": " & ex.Message)
                End Try
            Next

            ' Shown after the loop even when some images recorded errors. Those errors appear in a
            ' separate box after the form closes.
            MsgBox("Your thumbnails have been saved to " & dDir.FullName, , "Thumbnails Created Successfully")
            SaveSettings()
            Me.Close()

        Catch ex As Exception
            MsgBox("Some of your images may have failed to generate: " & ex.Message)
            Trace.WriteLine(ex.ToString)
        Finally
            ' Clears the busy indicator whether the loop finished or threw.
            SystemWorking = False
        End Try

        If ErrorString.Length > 0 Then
            MsgBox(ErrorString.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Writes the current control values under the same keys the load handler reads. The color is
    ''' stored as an ARGB integer and the font as serialized XML, so both come back intact in
    ''' ThumbnailForm_Load.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            'Save changes
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.Thumb_WatermarkText, TxtWatermarkCaption.Text)
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.Thumb_ShowWatermark, ChkWatermark.Checked.ToString)
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.Thumb_ShowBorder, ChkCreateBorder.Checked.ToString)
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.Thumb_BorderColor, PnlBorderColor.BackColor.ToArgb)
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.Thumb_BorderWidth, SydaRa.Conversion.ToInteger(TxtBorderWidth.Text))
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.Thumb_DestinationDirectory, TxtDestinationFolder.Text)
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.Thumb_FilePrefix, TxtPrefix.Text)
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.Thumb_FileSuffix, TxtSuffix.Text)
            ' Stores the width box text as typed; the load handler converts it back to an integer.
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.Thumb_LastThumbnailWidth, TxtWidth.Text)

            Dim fontXdoc As Xml.XmlElement = SydaRa.Objects.Serialization.Serialize(New SerializableFont(LblFont.Font), "")
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.Thumb_WatermarkFont, fontXdoc.OuterXml)
        Catch ex As Exception
            MsgBox("Your settings could not be saved: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removal is enabled only when at least one item is selected.
    ''' </summary>
    Private Sub CMPendingImages_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMPendingImages.Popup
        If LstPendingImages.SelectedItems.Count = 0 Then
            MIRemovePendingImage.Enabled = False
        Else
            MIRemovePendingImage.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Removes each selected item and disposes its PendingImage, which releases the bitmap, then
    ''' refreshes the preview for what is left in the queue. The Delete key also calls this, with no
    ''' sender.
    ''' </summary>
    Private Sub MIRemovePendingImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIRemovePendingImage.Click
        Try
            For Each lvi As ListViewItem In LstPendingImages.SelectedItems
                LstPendingImages.Items.Remove(lvi)
                CType(lvi.Tag, PendingImage).Dispose()
            Next
            BindPreview()
        Catch ex As Exception
            MsgBox("Your images may not have been removed: " & ex.Message)
        End Try
    End Sub

    Private Sub LstPendingImages_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstPendingImages.SelectedIndexChanged
        BindPreview()
    End Sub

    Private Sub ChkForceWidth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkForceWidth.CheckedChanged
        TxtWidth.Enabled = ChkForceWidth.Checked
    End Sub

    Private Sub ChkForceHeight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkForceHeight.CheckedChanged
        TxtHeight.Enabled = ChkForceHeight.Checked
    End Sub

    ''' <summary>
    ''' Queues every file directly inside the chosen folder; subfolders are not searched. Each
    ''' unsupported file adds its own line to the error message.
    ''' </summary>
    Private Sub BtnOpenFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenFolder2.Click
        Dim fbd As FolderBrowserDialog
        Try
            fbd = New FolderBrowserDialog
            fbd.ShowDialog()

            ' A new dialog starts with an empty SelectedPath, so cancelling leaves it empty and
            ' nothing is loaded. Exiting here also skips the preview refresh at the end.
            If fbd.SelectedPath = "" Then Exit Sub

            'Try directory
            Dim dInfo As System.IO.DirectoryInfo
            Try
                dInfo = New System.IO.DirectoryInfo(fbd.SelectedPath)
            Catch ex As Exception
                MsgBox("Please specify a valid directory")
                Exit Sub
            End Try

            ' A path that parses but does not exist is reported, and no files are loaded.
            If Not dInfo.Exists Then
                MsgBox("The specified directory does not exist")
                Exit Sub
            End If

            Dim ErrorString As New SydaRa.Text.StringBuilder(vbCrLf, 100)

            Try
                Me.SystemWorking("Loading files") = True
                Dim fInfo As System.IO.FileInfo
                Dim loadError As String
                For Each fInfo In dInfo.GetFiles
                    loadError = LoadFileForProcessing(fInfo.FullName)
                    If Not loadError = "" Then
                        ErrorString.Append(loadError)
                    End If
                Next
            Finally
                ' Cleared even when a load throws; the outer Catch then reports the error.
                Me.SystemWorking = False
            End Try

            If ErrorString.Length > 0 Then
                MsgBox(ErrorString.ToString, , "Import")
            End If

        Catch ex As Exception
            MsgBox("Some of your files may not have opened correctly: " & ex.Message)
        Finally
            If Not fbd Is Nothing Then fbd.Dispose()
        End Try
        BindPreview()
    End Sub

    ''' <summary>
    ''' Kept so repeated clicks reuse one screenshot window instead of opening more.
    ''' </summary>
    Private WithEvents FrmLoadScreenshot As LoadScreenshotForm
    Private Sub BtnOpenScreenshot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenScreenshot2.Click
        Try
            ' A new window is made only when none exists or the previous one has been disposed.
            ' Making it an owned form keeps it above this form and closes it together with this
            ' form.
            If FrmLoadScreenshot Is Nothing OrElse FrmLoadScreenshot.IsDisposed Then
                FrmLoadScreenshot = New LoadScreenshotForm()
                FrmLoadScreenshot.AllowImagesToBeDragged = True
                AddHandler FrmLoadScreenshot.LoadPicture, AddressOf OnLoadScreenshot
                Me.AddOwnedForm(FrmLoadScreenshot)
            End If

            FrmLoadScreenshot.Show()
        Catch ex As Exception
            MsgBox("Your screenshots could not be displayed: " & ex.Message)
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a serialized screenshot document into a bitmap, asks the user for a name and queues
    ''' the result. It is used by the screenshot window, by drag and drop, and by presentation
    ''' loading.
    ''' </summary>
    Private Sub OnLoadScreenshot(ByVal DataSource As Xml.XmlDocument, ByVal PathToDataSource As String)
        ' Static, so the last name entered is offered again on the next call for this form
        ' instance.
        Static LastScreenshotName As String = ""
        Try
            Me.SystemWorking("Loading screenshot") = True
            'Convert 'DataSource' into a bitmap first
            Dim p As New PendingImage
            Dim DrawablePictureElement As Xml.XmlElement = DataSource.SelectSingleNode("screenshot/DrawablePicture")
            Dim dp As DrawablePicture = Serialization.Deserialize(DrawablePictureElement, GetType(DrawablePicture))

            'Get image dimensions
            Dim img As New Bitmap(SystemInformation.VirtualScreen.Width, SystemInformation.VirtualScreen.Height)
            ' The picture is drawn onto a canvas the size of the whole virtual screen, which spans
            ' every monitor, and is then cropped to the picture's bounding rectangle.
            Dim g As Graphics = Graphics.FromImage(img)

            dp.Draw(g)
            g.Dispose()

            'Crop image
            Dim gp As New Drawing2D.GraphicsPath(Drawing2D.FillMode.Alternate)
            gp.AddRectangle(dp.GetBounds)
            gp.CloseAllFigures()
            img = SydaRa.Graphics.Library.Crop(img, gp)

            gp.Dispose()
            dp.Dispose()

            Dim dialog As SpecifyScreenshotTypeForm
            Try
                'Ask user for file name that is different from any that are currently in the queue
                dialog = New SpecifyScreenshotTypeForm("")
                dialog(False) = LastScreenshotName
                dialog.Img = img
                ' Cancelling or entering an empty name leaves the screenshot out of the queue; the
                ' Finally blocks still dispose the dialog and clear the busy indicator.
                If dialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                If dialog(False) = "" Then Exit Sub

                ' The name the user entered becomes OriginalFileName, so its extension later
                ' decides the output format.
                p.OriginalFileName = dialog(False)

                Try
                    LastScreenshotName = dialog(False)
                Catch Ex As Exception
                    Trace.WriteLine(Ex.ToString)
                End Try
            Catch ex As Exception
                MsgBox("Your file could not be named: " & ex.Message & ". Please try again")
                Exit Sub
            Finally
                If Not dialog Is Nothing Then dialog.Dispose()
            End Try

            ' The list shows only the file-name part of the chosen name, while OriginalFileName
            ' keeps the whole name for output naming.
            Dim lvi As New ListViewItem(System.IO.Path.GetFileName(p.OriginalFileName))
            p.Img = img
            lvi.Tag = p
            LstPendingImages.Items.Add(lvi)
            BindPreview()

        Catch ex As Exception
            MsgBox("Your screenshot could not be loaded: " & ex.Message)
        Finally
            SystemWorking = False
        End Try
    End Sub

    ''' <summary>
    ''' Accepts drags that carry a FilePreview or an Image. For any other data the effect is left
    ''' unset, so the drop is refused.
    ''' </summary>
    Private Sub LstPendingImages_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstPendingImages.DragEnter
        If e.Data.GetDataPresent(GetType(FilePreview)) Or e.Data.GetDataPresent(GetType(System.Drawing.Image)) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub LstPendingImages_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstPendingImages.DragDrop
        'Find out what type it is
        If e.Data.GetDataPresent(GetType(FilePreview)) Then
            'Load screenshot
            Dim p As FilePreview = e.Data.GetData(GetType(FilePreview))

            ' A dropped screenshot takes the same path as one picked in the screenshot window.
            OnLoadScreenshot(p.DataSource, p.PathToDataSource)

        ElseIf e.Data.GetDataPresent(GetType(System.Drawing.Image)) Then
            Dim p As System.Drawing.Image = e.Data.GetData(GetType(System.Drawing.Image))
        End If

    End Sub

    ''' <summary>
    ''' Web images arrive through OnLoadWebImage while the modal dialog is open. Afterwards, naming
    ''' switches to original file names.
    ''' </summary>
    Private Sub BtnOpenWebpage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenWebpage2.Click
        Try
            Dim oform As New ParseWebPageImagesForm(AddressOf OnLoadWebImage)
            oform.ShowDialog()
            RadUseOriginalFileName.Checked = True
        Catch ex As Exception
            MsgBox("The URL request encountered some errors: " & ex.Message)
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Queues a PendingImage built by the web page dialog. Unlike loading a file, it does not
    ''' change the destination folder or refresh the preview.
    ''' </summary>
    Private Sub OnLoadWebImage(ByVal PI As PendingImage)
        Try
            Dim lvi As New ListViewItem(PI.OriginalFileName)
            lvi.Tag = PI
            LstPendingImages.Items.Add(lvi)
        Catch ex As Exception
            MsgBox("Your web image could not be added: " & ex.Message)
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Both radios share this handler, so one switch can raise it for each radio. The last call
    ''' leaves the selected item and both panels matching the final selection.
    ''' </summary>
    Private Sub RadSize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadUseSpecificSize.CheckedChanged, RadUseDefaultSize.CheckedChanged
        If LstPendingImages.SelectedItems.Count > 0 Then
            CType(LstPendingImages.SelectedItems(0).Tag, PendingImage).OverrideSize = RadUseSpecificSize.Checked
        End If

        PnlDefaultSize.Enabled = RadUseDefaultSize.Checked
        PnlSpecificDimensions.Enabled = RadUseSpecificSize.Checked
    End Sub

    ''' <summary>
    ''' Guard that BindPreview turns off while it fills the size boxes, so those writes are not
    ''' stored back into an item.
    ''' </summary>
    Private AllowSpecificSizeUpdate As Boolean = True
    ''' <summary>
    ''' Any edit to either box builds a size from both boxes and stores it on the first selected
    ''' item. With nothing selected, the edit is not kept.
    ''' </summary>
    Private Sub TxtSpecificSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSpecificHeight.TextChanged, TxtSpecificWidth.TextChanged
        If Not AllowSpecificSizeUpdate Then Exit Sub

        If LstPendingImages.SelectedItems.Count > 0 Then
            Dim sel As ListViewItem = LstPendingImages.SelectedItems(0)
            Try
                Dim size As New Size(SydaRa.Conversion.ToInteger(TxtSpecificWidth.Text), SydaRa.Conversion.ToInteger(TxtSpecificHeight.Text))
                CType(sel.Tag, PendingImage).OverrideImageSize = size
            Catch ex As Exception
                Trace.WriteLine(ex.ToString)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' If the dialog is cancelled, its Color keeps the value copied in, so the panel keeps its
    ''' color. The panel's BackColor is the border color that SaveSettings stores.
    ''' </summary>
    Private Sub PnlBorderColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PnlBorderColor.Click
        Dim cd As ColorDialog
        Try
            cd = New ColorDialog
            cd.Color = PnlBorderColor.BackColor
            cd.ShowDialog()

            PnlBorderColor.BackColor = cd.Color

        Catch ex As Exception
            MsgBox("Your color could not be loaded: " & ex.Message)
            Trace.WriteLine(ex.ToString)
        Finally
            If Not cd Is Nothing Then cd.Dispose()
        End Try
    End Sub

    Private Sub ChkCreateBorder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkCreateBorder.CheckedChanged
        PnlBorder.Enabled = ChkCreateBorder.Checked
    End Sub

    Private Sub ChkWatermark_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkWatermark.CheckedChanged
        PnlWatermark.Enabled = ChkWatermark.Checked
    End Sub

    ''' <summary>
    ''' If the dialog is cancelled, its Font stays the label's font, so nothing changes. The label's
    ''' font is the one used for the watermark and the one SaveSettings stores.
    ''' </summary>
    Private Sub BtnFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFont.Click
        Dim oFontDialog As FontDialog
        Dim oFont As Font
        Try
            oFontDialog = New FontDialog
            oFontDialog.AllowVectorFonts = False
            oFontDialog.AllowVerticalFonts = False
            oFontDialog.FontMustExist = True
            oFontDialog.ShowColor = False
            oFontDialog.ShowEffects = False
            oFontDialog.Font = LblFont.Font

            oFontDialog.ShowDialog()

            oFont = oFontDialog.Font
        Catch ex As Exception
            MsgBox("Your font could not be loaded: " & ex.Message)
            oFont = FontDefault
        Finally
            If Not oFontDialog Is Nothing Then oFontDialog.Dispose()
        End Try

        LblFont.Text = oFont.Name
        LblFont.Font = oFont
    End Sub

    Private Sub BtnOpenPresentation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenPresentation.Click
        'Show the list of presentations if there are any
        If CMPresentations.MenuItems.Count > 0 Then
            ' Shows the menu built by BindPresentations near the button's lower-right corner.
            CMPresentations.Show(BtnOpenPresentation, New Point(BtnOpenPresentation.Width - 5, BtnOpenPresentation.Height - 5))
        Else
            MsgBox("Before using this function, please create a presentation via the SydaRa Presentation Creator", , "No presentations were found")
        End If
    End Sub

#Region "Presentations"
    ''' <summary>
    ''' Builds the menu once, when the form loads, so presentations created later are not listed by
    ''' this form instance.
    ''' </summary>
    Private Sub BindPresentations()
        Dim mi As MenuItem
        For Each p As Presentation In Presentation.GetPresentations
            mi = New MenuItem
            mi.Text = p.Title
            AddHandler mi.Click, AddressOf OnSelectPresentation
            CMPresentations.MenuItems.Add(mi)
        Next
    End Sub

    ''' <summary>
    ''' Looks the presentation up again by the clicked menu text and passes each item's screenshot
    ''' document to OnLoadScreenshot, so the user names each screenshot in turn. A document that
    ''' fails to load ends the loop; errors inside OnLoadScreenshot are reported there, and the loop
    ''' continues.
    ''' </summary>
    Private Sub OnSelectPresentation(ByVal sender As Object, ByVal E As EventArgs)
        'Load the selected presentation
        Dim sTitle As String = CType(sender, MenuItem).Text
        Try
            Dim pres As Presentation = Presentation.GetPresentation(sTitle)
            If pres Is Nothing Then
                MsgBox("Your presentation '" & sTitle & "' could not be found. Please try editing manually via the system tray")
                Exit Sub
            End If

            'Load each item of the presentation
            For Each pInf As Presentation.PresentationItem In pres.PresentationItems
                Dim doc As New Xml.XmlDocument
                doc.Load(pInf.PathToXDoc)
                OnLoadScreenshot(doc, pInf.PathToXDoc)
            Next
        Catch Ex As Exception
            MsgBox("Your presentation could not be loaded: " & Ex.Message, , "Presentation Load Error")
            Trace.WriteLine(Ex.ToString)
        End Try
    End Sub
#End Region

    Private Sub TabAdvanced_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabAdvanced.VisibleChanged
        ' Static, so the license check runs only the first time the tab becomes visible in this
        ' form instance. Without a valid license the tab is disabled and the message is shown
        ' once.
        Static TabInstantiation As Boolean = False
        If TabAdvanced.Visible And TabInstantiation = False Then
            'Check whether the user is running in demo mode
            If Not Main.MyLicense.IsValid Then
                TabAdvanced.Enabled = False
                MsgBox("Advanced options are only available in the registered version, available from www.vendor.example")
            End If
            TabInstantiation = True
        End If
    End Sub

    Private Sub ThumbnailForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        SydaRa.Objects.MemoryManagement.FlushMemory()
    End Sub

    Private Sub TxtDestinationFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDestinationFolder.TextChanged
        ' This also fires when code assigns the text, which is why the load handler resets the
        ' flag after filling the box.
        DestinationFolderHasBeenSet = True
    End Sub


    Private Sub LstPendingImages_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstPendingImages.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' The Delete key reuses the context menu's remove handler.
            MIRemovePendingImage_Click(Nothing, Nothing)
        End If
    End Sub

#Region "UI Manipulation"
    ''' <summary>
    ''' Shows or hides the busy indicator, and Comment becomes its description. Setting True while
    ''' it is already running only updates the description, so the per-file messages in the loops do
    ''' not restart it.
    ''' </summary>
    Private WriteOnly Property SystemWorking(Optional ByVal Comment As String = "") As Boolean
        Set(ByVal Value As Boolean)
            If Value Then
                If Not SystemWorking1.IsRunning Then
                    SystemWorking1.Visible = True
                    SystemWorking1.StartWorking()
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                End If
                SystemWorking1.Description = Comment
                ' DoEvents lets the form repaint the indicator during the long loops that run on
                ' the UI thread; it also processes any other pending input.
                Application.DoEvents()
            Else
                SystemWorking1.StopWorking()
                SystemWorking1.Description = ""
                SystemWorking1.Visible = False
                Application.DoEvents()
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End If
        End Set
    End Property

#End Region

End Class
