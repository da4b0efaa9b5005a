Partial Class ThumbnailForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If

            If Not FrmLoadScreenshot Is Nothing Then
                Me.RemoveOwnedForm(FrmLoadScreenshot)
                FrmLoadScreenshot.Dispose()
            End If

            ' The queued images stay usable until the form goes, even after a Generate that stopped.
            For Each lvi As ListViewItem In LstPendingImages.Items
                CType(lvi.Tag, PendingImage).Dispose()
            Next
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents SystemWorking1 As SydaRa.Forms.SystemWorking
    Friend WithEvents PBPreview As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox1 As System.Windows.Forms.Panel
    Friend WithEvents TxtDestinationFolder As System.Windows.Forms.TextBox
    Friend WithEvents BtnBrowseDestination As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As Crownwood.Magic.Controls.TabControl
    Friend WithEvents TabGeneral As Crownwood.Magic.Controls.TabPage
    Friend WithEvents TabAdvanced As Crownwood.Magic.Controls.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RadPrefix As System.Windows.Forms.RadioButton
    Friend WithEvents RadUseOriginalFileName As System.Windows.Forms.RadioButton
    Friend WithEvents RadAutoRename As System.Windows.Forms.RadioButton
    Friend WithEvents LblPreviewMsg As System.Windows.Forms.Label
    Friend WithEvents TxtSuffix As System.Windows.Forms.TextBox
    Friend WithEvents LstPendingImages As System.Windows.Forms.ListView
    Friend WithEvents CMPendingImages As System.Windows.Forms.ContextMenu
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents MIRemovePendingImage As System.Windows.Forms.MenuItem
    Friend WithEvents MIAddImages As System.Windows.Forms.MenuItem
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkForceWidth As System.Windows.Forms.CheckBox
    Friend WithEvents TxtWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtHeight As System.Windows.Forms.TextBox
    Friend WithEvents ChkForceHeight As System.Windows.Forms.CheckBox
    Friend WithEvents PnlDefaultSize As System.Windows.Forms.Panel
    Friend WithEvents PnlSpecificDimensions As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtSpecificWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtSpecificHeight As System.Windows.Forms.TextBox
    Friend WithEvents RadUseDefaultSize As System.Windows.Forms.RadioButton
    Friend WithEvents RadUseSpecificSize As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BtnOpenFile2 As SydaRa.Forms.Controls.RolloverButton
    Friend WithEvents BtnOpenWebpage2 As SydaRa.Forms.Controls.RolloverButton
    Friend WithEvents BtnOpenFolder2 As SydaRa.Forms.Controls.RolloverButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents BtnOpenScreenshot2 As SydaRa.Forms.Controls.RolloverButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents BtnGenerate2 As SydaRa.Forms.Controls.RolloverButton
    Friend WithEvents ChkCreateBorder As System.Windows.Forms.CheckBox
    Friend WithEvents PnlBorderColor As System.Windows.Forms.Panel
    Friend WithEvents BtnFont As System.Windows.Forms.Button
    Friend WithEvents LblFont As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxtBorderWidth As System.Windows.Forms.TextBox
    Friend WithEvents ChkWatermark As System.Windows.Forms.CheckBox
    Friend WithEvents PnlBorder As System.Windows.Forms.Panel
    Friend WithEvents PnlWatermark As System.Windows.Forms.Panel
    Friend WithEvents TxtWatermarkCaption As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents BtnOpenPresentation As SydaRa.Forms.Controls.RolloverButton
    Friend WithEvents CMPresentations As System.Windows.Forms.ContextMenu
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ThumbnailForm))
        Me.ChkCreateBorder = New System.Windows.Forms.CheckBox()
        Me.SystemWorking1 = New SydaRa.Forms.SystemWorking()
        Me.PBPreview = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PnlBorderColor = New System.Windows.Forms.Panel()
        Me.BtnOpenScreenshot2 = New SydaRa.Forms.Controls.RolloverButton()
        Me.BtnOpenFolder2 = New SydaRa.Forms.Controls.RolloverButton()
        Me.BtnOpenWebpage2 = New SydaRa.Forms.Controls.RolloverButton()
        Me.BtnOpenFile2 = New SydaRa.Forms.Controls.RolloverButton()
        Me.BtnOpenPresentation = New SydaRa.Forms.Controls.RolloverButton()
        Me.GroupBox1 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LstPendingImages = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.CMPendingImages = New System.Windows.Forms.ContextMenu()
        Me.MIRemovePendingImage = New System.Windows.Forms.MenuItem()
        Me.MIAddImages = New System.Windows.Forms.MenuItem()
        Me.LblPreviewMsg = New System.Windows.Forms.Label()
        Me.TxtDestinationFolder = New System.Windows.Forms.TextBox()
        Me.BtnBrowseDestination = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New Crownwood.Magic.Controls.TabControl()
        Me.TabGeneral = New Crownwood.Magic.Controls.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RadUseSpecificSize = New System.Windows.Forms.RadioButton()
        Me.RadUseDefaultSize = New System.Windows.Forms.RadioButton()
        Me.PnlSpecificDimensions = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtSpecificHeight = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtSpecificWidth = New System.Windows.Forms.TextBox()
        Me.PnlDefaultSize = New System.Windows.Forms.Panel()
        Me.TxtHeight = New System.Windows.Forms.TextBox()
        Me.ChkForceHeight = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtWidth = New System.Windows.Forms.TextBox()
        Me.ChkForceWidth = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TxtSuffix = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtPrefix = New System.Windows.Forms.TextBox()
        Me.RadUseOriginalFileName = New System.Windows.Forms.RadioButton()
        Me.RadPrefix = New System.Windows.Forms.RadioButton()
        Me.RadAutoRename = New System.Windows.Forms.RadioButton()
        Me.TabAdvanced = New Crownwood.Magic.Controls.TabPage()
        Me.PnlWatermark = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxtWatermarkCaption = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LblFont = New System.Windows.Forms.Label()
        Me.BtnFont = New System.Windows.Forms.Button()
        Me.PnlBorder = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxtBorderWidth = New System.Windows.Forms.TextBox()
        Me.ChkWatermark = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.BtnGenerate2 = New SydaRa.Forms.Controls.RolloverButton()
        Me.CMPresentations = New System.Windows.Forms.ContextMenu()
        Me.GroupBox1.SuspendLayout()
        Me.TabGeneral.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PnlSpecificDimensions.SuspendLayout()
        Me.PnlDefaultSize.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabAdvanced.SuspendLayout()
        Me.PnlWatermark.SuspendLayout()
        Me.PnlBorder.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChkCreateBorder
        '
        Me.ChkCreateBorder.Location = New System.Drawing.Point(8, 8)
        Me.ChkCreateBorder.Name = "ChkCreateBorder"
        Me.ChkCreateBorder.Size = New System.Drawing.Size(156, 24)
        Me.ChkCreateBorder.TabIndex = 4
        Me.ChkCreateBorder.Text = "Create border"
        '
        'SystemWorking1
        '
        Me.SystemWorking1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SystemWorking1.BackColor = System.Drawing.Color.Transparent
        Me.SystemWorking1.Description = ""
        Me.SystemWorking1.Font = New System.Drawing.Font("Century Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SystemWorking1.Location = New System.Drawing.Point(4, 468)
        Me.SystemWorking1.Name = "SystemWorking1"
        Me.SystemWorking1.Size = New System.Drawing.Size(620, 32)
        Me.SystemWorking1.TabIndex = 6
        '
        'PBPreview
        '
        Me.PBPreview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBPreview.Location = New System.Drawing.Point(12, 36)
        Me.PBPreview.Name = "PBPreview"
        Me.PBPreview.Size = New System.Drawing.Size(202, 184)
        Me.PBPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PBPreview.TabIndex = 7
        Me.PBPreview.TabStop = False
        '
        'PnlBorderColor
        '
        Me.PnlBorderColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PnlBorderColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PnlBorderColor.Location = New System.Drawing.Point(4, 4)
        Me.PnlBorderColor.Name = "PnlBorderColor"
        Me.PnlBorderColor.Size = New System.Drawing.Size(32, 20)
        Me.PnlBorderColor.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.PnlBorderColor, "Click to change border color")
        '
        'BtnOpenScreenshot2
        '
        Me.BtnOpenScreenshot2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOpenScreenshot2.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOpenScreenshot2.ForeColor = System.Drawing.Color.DimGray
        Me.BtnOpenScreenshot2.Image = CType(resources.GetObject("BtnOpenScreenshot2.Image"), System.Drawing.Image)
        Me.BtnOpenScreenshot2.Location = New System.Drawing.Point(208, 4)
        Me.BtnOpenScreenshot2.Name = "BtnOpenScreenshot2"
        Me.BtnOpenScreenshot2.Size = New System.Drawing.Size(62, 62)
        Me.BtnOpenScreenshot2.TabIndex = 3
        Me.BtnOpenScreenshot2.Text = "Screenshot"
        Me.ToolTip1.SetToolTip(Me.BtnOpenScreenshot2, "Open a screenshot you have taken with SydaRa Screen Grabber")
        '
        'BtnOpenFolder2
        '
        Me.BtnOpenFolder2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOpenFolder2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOpenFolder2.ForeColor = System.Drawing.Color.DimGray
        Me.BtnOpenFolder2.Image = CType(resources.GetObject("BtnOpenFolder2.Image"), System.Drawing.Image)
        Me.BtnOpenFolder2.Location = New System.Drawing.Point(72, 4)
        Me.BtnOpenFolder2.Name = "BtnOpenFolder2"
        Me.BtnOpenFolder2.Size = New System.Drawing.Size(62, 62)
        Me.BtnOpenFolder2.TabIndex = 2
        Me.BtnOpenFolder2.Text = "Folder"
        Me.ToolTip1.SetToolTip(Me.BtnOpenFolder2, "Open all images files from a folder on your computer")
        '
        'BtnOpenWebpage2
        '
        Me.BtnOpenWebpage2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOpenWebpage2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOpenWebpage2.ForeColor = System.Drawing.Color.DimGray
        Me.BtnOpenWebpage2.Image = CType(resources.GetObject("BtnOpenWebpage2.Image"), System.Drawing.Image)
        Me.BtnOpenWebpage2.Location = New System.Drawing.Point(140, 4)
        Me.BtnOpenWebpage2.Name = "BtnOpenWebpage2"
        Me.BtnOpenWebpage2.Size = New System.Drawing.Size(62, 62)
        Me.BtnOpenWebpage2.TabIndex = 1
        Me.BtnOpenWebpage2.Text = "Webpage"
        Me.ToolTip1.SetToolTip(Me.BtnOpenWebpage2, "Download all the images from a webpage of your choice")
        '
        'BtnOpenFile2
        '
        Me.BtnOpenFile2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOpenFile2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOpenFile2.ForeColor = System.Drawing.Color.DimGray
        Me.BtnOpenFile2.Image = CType(resources.GetObject("BtnOpenFile2.Image"), System.Drawing.Image)
        Me.BtnOpenFile2.Location = New System.Drawing.Point(4, 4)
        Me.BtnOpenFile2.Name = "BtnOpenFile2"
        Me.BtnOpenFile2.Size = New System.Drawing.Size(62, 62)
        Me.BtnOpenFile2.TabIndex = 0
        Me.BtnOpenFile2.Text = "File (s)"
        Me.ToolTip1.SetToolTip(Me.BtnOpenFile2, "Select a file or files to create thumbnails for")
        '
        'BtnOpenPresentation
        '
        Me.BtnOpenPresentation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOpenPresentation.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOpenPresentation.ForeColor = System.Drawing.Color.DimGray
        Me.BtnOpenPresentation.Image = CType(resources.GetObject("BtnOpenPresentation.Image"), System.Drawing.Image)
        Me.BtnOpenPresentation.Location = New System.Drawing.Point(276, 4)
        Me.BtnOpenPresentation.Name = "BtnOpenPresentation"
        Me.BtnOpenPresentation.Size = New System.Drawing.Size(62, 62)
        Me.BtnOpenPresentation.TabIndex = 5
        Me.BtnOpenPresentation.Text = "Presentation"
        Me.ToolTip1.SetToolTip(Me.BtnOpenPresentation, "Get all the images from a SydaRa presentation")
        '
        'GroupBox1
        '
        Me.GroupBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.LstPendingImages)
        Me.GroupBox1.Controls.Add(Me.LblPreviewMsg)
        Me.GroupBox1.Controls.Add(Me.PBPreview)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 84)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(224, 380)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.Text = "Files to be thumbnailed"
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.BackColor = System.Drawing.Color.DarkGray
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(-4, -4)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(228, 28)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Selected Images"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LstPendingImages
        '
        Me.LstPendingImages.AllowDrop = True
        Me.LstPendingImages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LstPendingImages.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LstPendingImages.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.LstPendingImages.ContextMenu = Me.CMPendingImages
        Me.LstPendingImages.FullRowSelect = True
        Me.LstPendingImages.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstPendingImages.HideSelection = False
        Me.LstPendingImages.Location = New System.Drawing.Point(8, 224)
        Me.LstPendingImages.Name = "LstPendingImages"
        Me.LstPendingImages.Size = New System.Drawing.Size(206, 150)
        Me.LstPendingImages.TabIndex = 9
        Me.LstPendingImages.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 190
        '
        'CMPendingImages
        '
        Me.CMPendingImages.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIRemovePendingImage, Me.MIAddImages})
        '
        'MIRemovePendingImage
        '
        Me.MIRemovePendingImage.Index = 0
        Me.MIRemovePendingImage.Text = "&Remove selected images"
        '
        'MIAddImages
        '
        Me.MIAddImages.Index = 1
        Me.MIAddImages.Text = "&Add new images"
        '
        'LblPreviewMsg
        '
        Me.LblPreviewMsg.AllowDrop = True
        Me.LblPreviewMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblPreviewMsg.Location = New System.Drawing.Point(16, 32)
        Me.LblPreviewMsg.Name = "LblPreviewMsg"
        Me.LblPreviewMsg.Size = New System.Drawing.Size(194, 184)
        Me.LblPreviewMsg.TabIndex = 8
        Me.LblPreviewMsg.Text = "Click here to select the images you wish to thumbnail"
        Me.LblPreviewMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtDestinationFolder
        '
        Me.TxtDestinationFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtDestinationFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDestinationFolder.Location = New System.Drawing.Point(64, 8)
        Me.TxtDestinationFolder.Name = "TxtDestinationFolder"
        Me.TxtDestinationFolder.Size = New System.Drawing.Size(288, 21)
        Me.TxtDestinationFolder.TabIndex = 0
        Me.TxtDestinationFolder.Text = ""
        '
        'BtnBrowseDestination
        '
        Me.BtnBrowseDestination.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.BtnBrowseDestination.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBrowseDestination.Location = New System.Drawing.Point(356, 8)
        Me.BtnBrowseDestination.Name = "BtnBrowseDestination"
        Me.BtnBrowseDestination.Size = New System.Drawing.Size(24, 23)
        Me.BtnBrowseDestination.TabIndex = 5
        Me.BtnBrowseDestination.Text = "..."
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 23)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Save to"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Appearance = Crownwood.Magic.Controls.TabControl.VisualAppearance.MultiBox
        Me.TabControl1.BackColor = System.Drawing.Color.Gainsboro
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.TabControl1.HideTabsMode = Crownwood.Magic.Controls.TabControl.HideTabsModes.ShowAlways
        Me.TabControl1.Location = New System.Drawing.Point(236, 84)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.PositionTop = True
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.SelectedTab = Me.TabGeneral
        Me.TabControl1.Size = New System.Drawing.Size(388, 332)
        Me.TabControl1.TabIndex = 9
        Me.TabControl1.TabPages.AddRange(New Crownwood.Magic.Controls.TabPage() {Me.TabGeneral, Me.TabAdvanced})
        '
        'TabGeneral
        '
        Me.TabGeneral.Controls.Add(Me.GroupBox3)
        Me.TabGeneral.Controls.Add(Me.GroupBox2)
        Me.TabGeneral.Controls.Add(Me.TxtDestinationFolder)
        Me.TabGeneral.Controls.Add(Me.BtnBrowseDestination)
        Me.TabGeneral.Controls.Add(Me.Label1)
        Me.TabGeneral.Location = New System.Drawing.Point(0, 0)
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.Size = New System.Drawing.Size(388, 302)
        Me.TabGeneral.TabIndex = 0
        Me.TabGeneral.Title = "Quick Settings"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.RadUseSpecificSize)
        Me.GroupBox3.Controls.Add(Me.RadUseDefaultSize)
        Me.GroupBox3.Controls.Add(Me.PnlSpecificDimensions)
        Me.GroupBox3.Controls.Add(Me.PnlDefaultSize)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 148)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(368, 148)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Dimensions"
        '
        'RadUseSpecificSize
        '
        Me.RadUseSpecificSize.Location = New System.Drawing.Point(8, 96)
        Me.RadUseSpecificSize.Name = "RadUseSpecificSize"
        Me.RadUseSpecificSize.Size = New System.Drawing.Size(284, 24)
        Me.RadUseSpecificSize.TabIndex = 17
        Me.RadUseSpecificSize.Text = "Override dimensions for this selected image"
        '
        'RadUseDefaultSize
        '
        Me.RadUseDefaultSize.Checked = True
        Me.RadUseDefaultSize.Location = New System.Drawing.Point(8, 20)
        Me.RadUseDefaultSize.Name = "RadUseDefaultSize"
        Me.RadUseDefaultSize.Size = New System.Drawing.Size(156, 24)
        Me.RadUseDefaultSize.TabIndex = 16
        Me.RadUseDefaultSize.TabStop = True
        Me.RadUseDefaultSize.Text = "Use default dimensions"
        '
        'PnlSpecificDimensions
        '
        Me.PnlSpecificDimensions.BackColor = System.Drawing.Color.Transparent
        Me.PnlSpecificDimensions.Controls.Add(Me.Label6)
        Me.PnlSpecificDimensions.Controls.Add(Me.TxtSpecificHeight)
        Me.PnlSpecificDimensions.Controls.Add(Me.Label5)
        Me.PnlSpecificDimensions.Controls.Add(Me.TxtSpecificWidth)
        Me.PnlSpecificDimensions.Enabled = False
        Me.PnlSpecificDimensions.Location = New System.Drawing.Point(12, 116)
        Me.PnlSpecificDimensions.Name = "PnlSpecificDimensions"
        Me.PnlSpecificDimensions.Size = New System.Drawing.Size(168, 28)
        Me.PnlSpecificDimensions.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(84, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 23)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Height"
        '
        'TxtSpecificHeight
        '
        Me.TxtSpecificHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSpecificHeight.Location = New System.Drawing.Point(128, 4)
        Me.TxtSpecificHeight.Name = "TxtSpecificHeight"
        Me.TxtSpecificHeight.Size = New System.Drawing.Size(36, 21)
        Me.TxtSpecificHeight.TabIndex = 13
        Me.TxtSpecificHeight.Text = ""
        Me.TxtSpecificHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 23)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Width"
        '
        'TxtSpecificWidth
        '
        Me.TxtSpecificWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSpecificWidth.Location = New System.Drawing.Point(44, 4)
        Me.TxtSpecificWidth.Name = "TxtSpecificWidth"
        Me.TxtSpecificWidth.Size = New System.Drawing.Size(36, 21)
        Me.TxtSpecificWidth.TabIndex = 11
        Me.TxtSpecificWidth.Text = ""
        Me.TxtSpecificWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PnlDefaultSize
        '
        Me.PnlDefaultSize.BackColor = System.Drawing.Color.Transparent
        Me.PnlDefaultSize.Controls.Add(Me.TxtHeight)
        Me.PnlDefaultSize.Controls.Add(Me.ChkForceHeight)
        Me.PnlDefaultSize.Controls.Add(Me.Label3)
        Me.PnlDefaultSize.Controls.Add(Me.TxtWidth)
        Me.PnlDefaultSize.Controls.Add(Me.ChkForceWidth)
        Me.PnlDefaultSize.Controls.Add(Me.Label4)
        Me.PnlDefaultSize.Location = New System.Drawing.Point(12, 44)
        Me.PnlDefaultSize.Name = "PnlDefaultSize"
        Me.PnlDefaultSize.Size = New System.Drawing.Size(188, 52)
        Me.PnlDefaultSize.TabIndex = 14
        '
        'TxtHeight
        '
        Me.TxtHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtHeight.Enabled = False
        Me.TxtHeight.Location = New System.Drawing.Point(104, 28)
        Me.TxtHeight.Name = "TxtHeight"
        Me.TxtHeight.Size = New System.Drawing.Size(36, 21)
        Me.TxtHeight.TabIndex = 12
        Me.TxtHeight.Text = ""
        Me.TxtHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ChkForceHeight
        '
        Me.ChkForceHeight.Location = New System.Drawing.Point(0, 28)
        Me.ChkForceHeight.Name = "ChkForceHeight"
        Me.ChkForceHeight.Size = New System.Drawing.Size(108, 24)
        Me.ChkForceHeight.TabIndex = 11
        Me.ChkForceHeight.Text = "Force height to"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(148, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 23)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "pixels"
        '
        'TxtWidth
        '
        Me.TxtWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtWidth.Location = New System.Drawing.Point(104, 0)
        Me.TxtWidth.Name = "TxtWidth"
        Me.TxtWidth.Size = New System.Drawing.Size(36, 21)
        Me.TxtWidth.TabIndex = 9
        Me.TxtWidth.Text = ""
        Me.TxtWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ChkForceWidth
        '
        Me.ChkForceWidth.Checked = True
        Me.ChkForceWidth.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkForceWidth.Location = New System.Drawing.Point(0, 0)
        Me.ChkForceWidth.Name = "ChkForceWidth"
        Me.ChkForceWidth.TabIndex = 0
        Me.ChkForceWidth.Text = "Force width to"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(148, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 23)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "pixels"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.TxtSuffix)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TxtPrefix)
        Me.GroupBox2.Controls.Add(Me.RadUseOriginalFileName)
        Me.GroupBox2.Controls.Add(Me.RadPrefix)
        Me.GroupBox2.Controls.Add(Me.RadAutoRename)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(368, 100)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "File Names"
        '
        'TxtSuffix
        '
        Me.TxtSuffix.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSuffix.Location = New System.Drawing.Point(192, 24)
        Me.TxtSuffix.Name = "TxtSuffix"
        Me.TxtSuffix.Size = New System.Drawing.Size(36, 21)
        Me.TxtSuffix.TabIndex = 8
        Me.TxtSuffix.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(100, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 23)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "+ original + suffix"
        '
        'TxtPrefix
        '
        Me.TxtPrefix.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPrefix.Location = New System.Drawing.Point(60, 24)
        Me.TxtPrefix.Name = "TxtPrefix"
        Me.TxtPrefix.Size = New System.Drawing.Size(36, 21)
        Me.TxtPrefix.TabIndex = 3
        Me.TxtPrefix.Text = "tn_"
        '
        'RadUseOriginalFileName
        '
        Me.RadUseOriginalFileName.Location = New System.Drawing.Point(8, 68)
        Me.RadUseOriginalFileName.Name = "RadUseOriginalFileName"
        Me.RadUseOriginalFileName.Size = New System.Drawing.Size(172, 24)
        Me.RadUseOriginalFileName.TabIndex = 1
        Me.RadUseOriginalFileName.Text = "Same name as original file"
        '
        'RadPrefix
        '
        Me.RadPrefix.Checked = True
        Me.RadPrefix.Location = New System.Drawing.Point(8, 20)
        Me.RadPrefix.Name = "RadPrefix"
        Me.RadPrefix.Size = New System.Drawing.Size(52, 24)
        Me.RadPrefix.TabIndex = 0
        Me.RadPrefix.TabStop = True
        Me.RadPrefix.Text = "Prefix"
        '
        'RadAutoRename
        '
        Me.RadAutoRename.Location = New System.Drawing.Point(8, 44)
        Me.RadAutoRename.Name = "RadAutoRename"
        Me.RadAutoRename.Size = New System.Drawing.Size(172, 24)
        Me.RadAutoRename.TabIndex = 2
        Me.RadAutoRename.Text = "Ascending order"
        '
        'TabAdvanced
        '
        Me.TabAdvanced.Controls.Add(Me.PnlWatermark)
        Me.TabAdvanced.Controls.Add(Me.PnlBorder)
        Me.TabAdvanced.Controls.Add(Me.ChkWatermark)
        Me.TabAdvanced.Controls.Add(Me.ChkCreateBorder)
        Me.TabAdvanced.Location = New System.Drawing.Point(0, 0)
        Me.TabAdvanced.Name = "TabAdvanced"
        Me.TabAdvanced.Selected = False
        Me.TabAdvanced.Size = New System.Drawing.Size(388, 302)
        Me.TabAdvanced.TabIndex = 1
        Me.TabAdvanced.Title = "Advanced"
        '
        'PnlWatermark
        '
        Me.PnlWatermark.Controls.Add(Me.Label10)
        Me.PnlWatermark.Controls.Add(Me.TxtWatermarkCaption)
        Me.PnlWatermark.Controls.Add(Me.Label8)
        Me.PnlWatermark.Controls.Add(Me.LblFont)
        Me.PnlWatermark.Controls.Add(Me.BtnFont)
        Me.PnlWatermark.Location = New System.Drawing.Point(20, 92)
        Me.PnlWatermark.Name = "PnlWatermark"
        Me.PnlWatermark.Size = New System.Drawing.Size(360, 64)
        Me.PnlWatermark.TabIndex = 15
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(4, 36)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 23)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Text"
        '
        'TxtWatermarkCaption
        '
        Me.TxtWatermarkCaption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtWatermarkCaption.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtWatermarkCaption.Location = New System.Drawing.Point(56, 36)
        Me.TxtWatermarkCaption.Name = "TxtWatermarkCaption"
        Me.TxtWatermarkCaption.Size = New System.Drawing.Size(300, 21)
        Me.TxtWatermarkCaption.TabIndex = 12
        Me.TxtWatermarkCaption.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(4, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 23)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Font"
        '
        'LblFont
        '
        Me.LblFont.Location = New System.Drawing.Point(60, 4)
        Me.LblFont.Name = "LblFont"
        Me.LblFont.Size = New System.Drawing.Size(260, 32)
        Me.LblFont.TabIndex = 7
        Me.LblFont.Text = "Font"
        '
        'BtnFont
        '
        Me.BtnFont.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.BtnFont.Location = New System.Drawing.Point(332, 4)
        Me.BtnFont.Name = "BtnFont"
        Me.BtnFont.Size = New System.Drawing.Size(24, 23)
        Me.BtnFont.TabIndex = 8
        Me.BtnFont.Text = "..."
        '
        'PnlBorder
        '
        Me.PnlBorder.Controls.Add(Me.Label9)
        Me.PnlBorder.Controls.Add(Me.TxtBorderWidth)
        Me.PnlBorder.Controls.Add(Me.PnlBorderColor)
        Me.PnlBorder.Location = New System.Drawing.Point(20, 28)
        Me.PnlBorder.Name = "PnlBorder"
        Me.PnlBorder.Size = New System.Drawing.Size(120, 28)
        Me.PnlBorder.TabIndex = 14
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(80, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(38, 23)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "pixels"
        '
        'TxtBorderWidth
        '
        Me.TxtBorderWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtBorderWidth.Location = New System.Drawing.Point(40, 4)
        Me.TxtBorderWidth.Name = "TxtBorderWidth"
        Me.TxtBorderWidth.Size = New System.Drawing.Size(36, 21)
        Me.TxtBorderWidth.TabIndex = 11
        Me.TxtBorderWidth.Text = ""
        Me.TxtBorderWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ChkWatermark
        '
        Me.ChkWatermark.Location = New System.Drawing.Point(8, 64)
        Me.ChkWatermark.Name = "ChkWatermark"
        Me.ChkWatermark.Size = New System.Drawing.Size(156, 24)
        Me.ChkWatermark.TabIndex = 13
        Me.ChkWatermark.Text = "Create watermark"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.BtnOpenPresentation)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.BtnOpenScreenshot2)
        Me.Panel1.Controls.Add(Me.BtnOpenFolder2)
        Me.Panel1.Controls.Add(Me.BtnOpenWebpage2)
        Me.Panel1.Controls.Add(Me.BtnOpenFile2)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(632, 72)
        Me.Panel1.TabIndex = 11
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(276, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(350, 68)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'BtnGenerate2
        '
        Me.BtnGenerate2.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.BtnGenerate2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnGenerate2.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnGenerate2.ForeColor = System.Drawing.Color.DimGray
        Me.BtnGenerate2.Image = CType(resources.GetObject("BtnGenerate2.Image"), System.Drawing.Image)
        Me.BtnGenerate2.Location = New System.Drawing.Point(236, 420)
        Me.BtnGenerate2.Name = "BtnGenerate2"
        Me.BtnGenerate2.Size = New System.Drawing.Size(388, 44)
        Me.BtnGenerate2.TabIndex = 12
        '
        'CMPresentations
        '
        '
        'ThumbnailForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(628, 501)
        Me.Controls.Add(Me.BtnGenerate2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.SystemWorking1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(634, 526)
        Me.MinimumSize = New System.Drawing.Size(634, 526)
        Me.Name = "ThumbnailForm"
        Me.Text = "SydaRa Thumbnailer"
        Me.GroupBox1.ResumeLayout(False)
        Me.TabGeneral.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.PnlSpecificDimensions.ResumeLayout(False)
        Me.PnlDefaultSize.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabAdvanced.ResumeLayout(False)
        Me.PnlWatermark.ResumeLayout(False)
        Me.PnlBorder.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
