Partial Class ParseWebPageImagesForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TxtHTML As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PnlImages As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As Crownwood.Magic.Controls.TabControl
    Friend WithEvents DrpURL As System.Windows.Forms.ComboBox
    Friend WithEvents CMUrl As System.Windows.Forms.ContextMenu
    Friend WithEvents MIDeleteURLHistory As System.Windows.Forms.MenuItem
    Friend WithEvents TabHTML As Crownwood.Magic.Controls.TabPage
    Friend WithEvents TabImages As Crownwood.Magic.Controls.TabPage
    Friend WithEvents LblDownloadStatus As System.Windows.Forms.Label
    Friend WithEvents ChkInvalidImagesOnly As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents BtnDownload As SydaRa.Forms.Controls.RolloverButton
    Friend WithEvents BtnThumbnail As SydaRa.Forms.Controls.RolloverButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ParseWebPageImagesForm))
        Me.TxtHTML = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.PnlImages = New System.Windows.Forms.Panel
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabControl1 = New Crownwood.Magic.Controls.TabControl
        Me.TabImages = New Crownwood.Magic.Controls.TabPage
        Me.TabHTML = New Crownwood.Magic.Controls.TabPage
        Me.DrpURL = New System.Windows.Forms.ComboBox
        Me.CMUrl = New System.Windows.Forms.ContextMenu
        Me.MIDeleteURLHistory = New System.Windows.Forms.MenuItem
        Me.LblDownloadStatus = New System.Windows.Forms.Label
        Me.ChkInvalidImagesOnly = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.BtnDownload = New SydaRa.Forms.Controls.RolloverButton
        Me.BtnThumbnail = New SydaRa.Forms.Controls.RolloverButton
        Me.TabImages.SuspendLayout()
        Me.TabHTML.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtHTML
        '
        Me.TxtHTML.AcceptsReturn = True
        Me.TxtHTML.AcceptsTab = True
        Me.TxtHTML.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TxtHTML.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtHTML.Location = New System.Drawing.Point(4, 4)
        Me.TxtHTML.MaxLength = 10000000
        Me.TxtHTML.Multiline = True
        Me.TxtHTML.Name = "TxtHTML"
        Me.TxtHTML.ReadOnly = True
        Me.TxtHTML.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtHTML.Size = New System.Drawing.Size(674, 224)
        Me.TxtHTML.TabIndex = 0
        Me.TxtHTML.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 136)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(564, 23)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Please type the URL you wish to optimize in the textbox below then press the Down" & _
            "load button"
        '
        'PnlImages
        '
        Me.PnlImages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PnlImages.AutoScroll = True
        Me.PnlImages.BackColor = System.Drawing.SystemColors.Control
        Me.PnlImages.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PnlImages.Location = New System.Drawing.Point(4, 4)
        Me.PnlImages.Name = "PnlImages"
        Me.PnlImages.Size = New System.Drawing.Size(674, 224)
        Me.PnlImages.TabIndex = 0
        '
        'ProgressBar
        '
        Me.ProgressBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ProgressBar.Location = New System.Drawing.Point(8, 184)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(682, 16)
        Me.ProgressBar.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label3.Location = New System.Drawing.Point(8, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(682, 60)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "The webpage thumbnailer is a powerful utility which examines a given URL for inco" & _
            "rrectly sized images and then generates thumbnails for them based on the specifi" & _
            "ed dimensions found in the HTML.  Running this utility against all your webpages" & _
            " is an excellent means of verifying that your images are as small a file size as" & _
            " necessary, without any loss in quality due to stretching"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.HideTabsMode = Crownwood.Magic.Controls.TabControl.HideTabsModes.ShowAlways
        Me.TabControl1.Location = New System.Drawing.Point(8, 216)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.PositionTop = True
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.SelectedTab = Me.TabImages
        Me.TabControl1.Size = New System.Drawing.Size(682, 256)
        Me.TabControl1.TabIndex = 15
        Me.TabControl1.TabPages.AddRange(New Crownwood.Magic.Controls.TabPage() {Me.TabImages, Me.TabHTML})
        '
        'TabImages
        '
        Me.TabImages.Controls.Add(Me.PnlImages)
        Me.TabImages.Location = New System.Drawing.Point(0, 0)
        Me.TabImages.Name = "TabImages"
        Me.TabImages.Size = New System.Drawing.Size(682, 231)
        Me.TabImages.TabIndex = 0
        Me.TabImages.Title = "Images"
        '
        'TabHTML
        '
        Me.TabHTML.Controls.Add(Me.TxtHTML)
        Me.TabHTML.Location = New System.Drawing.Point(0, 0)
        Me.TabHTML.Name = "TabHTML"
        Me.TabHTML.Selected = False
        Me.TabHTML.Size = New System.Drawing.Size(682, 231)
        Me.TabHTML.TabIndex = 1
        Me.TabHTML.Title = "HTML"
        '
        'DrpURL
        '
        Me.DrpURL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DrpURL.ContextMenu = Me.CMUrl
        Me.DrpURL.Location = New System.Drawing.Point(8, 156)
        Me.DrpURL.Name = "DrpURL"
        Me.DrpURL.Size = New System.Drawing.Size(540, 21)
        Me.DrpURL.TabIndex = 0
        '
        'CMUrl
        '
        Me.CMUrl.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIDeleteURLHistory})
        '
        'MIDeleteURLHistory
        '
        Me.MIDeleteURLHistory.Index = 0
        Me.MIDeleteURLHistory.Text = "&Delete URL History"
        '
        'LblDownloadStatus
        '
        Me.LblDownloadStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LblDownloadStatus.Location = New System.Drawing.Point(4, 200)
        Me.LblDownloadStatus.Name = "LblDownloadStatus"
        Me.LblDownloadStatus.Size = New System.Drawing.Size(684, 20)
        Me.LblDownloadStatus.TabIndex = 16
        Me.LblDownloadStatus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ChkInvalidImagesOnly
        '
        Me.ChkInvalidImagesOnly.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkInvalidImagesOnly.BackColor = System.Drawing.Color.Transparent
        Me.ChkInvalidImagesOnly.Location = New System.Drawing.Point(554, 216)
        Me.ChkInvalidImagesOnly.Name = "ChkInvalidImagesOnly"
        Me.ChkInvalidImagesOnly.Size = New System.Drawing.Size(136, 24)
        Me.ChkInvalidImagesOnly.TabIndex = 17
        Me.ChkInvalidImagesOnly.Text = "Thumbnail Required"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(0, -4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(694, 68)
        Me.Panel1.TabIndex = 23
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(344, -12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(348, 80)
        Me.PictureBox1.TabIndex = 21
        Me.PictureBox1.TabStop = False
        '
        'BtnDownload
        '
        Me.BtnDownload.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDownload.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDownload.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDownload.ForeColor = System.Drawing.Color.DimGray
        Me.BtnDownload.Image = CType(resources.GetObject("BtnDownload.Image"), System.Drawing.Image)
        Me.BtnDownload.Location = New System.Drawing.Point(556, 136)
        Me.BtnDownload.Name = "BtnDownload"
        Me.BtnDownload.Size = New System.Drawing.Size(139, 44)
        Me.BtnDownload.TabIndex = 24
        '
        'BtnThumbnail
        '
        Me.BtnThumbnail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnThumbnail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnThumbnail.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnThumbnail.ForeColor = System.Drawing.Color.DimGray
        Me.BtnThumbnail.Image = CType(resources.GetObject("BtnThumbnail.Image"), System.Drawing.Image)
        Me.BtnThumbnail.Location = New System.Drawing.Point(556, 476)
        Me.BtnThumbnail.Name = "BtnThumbnail"
        Me.BtnThumbnail.Size = New System.Drawing.Size(139, 44)
        Me.BtnThumbnail.TabIndex = 25
        '
        'ParseWebPageImagesForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(694, 523)
        Me.Controls.Add(Me.BtnThumbnail)
        Me.Controls.Add(Me.BtnDownload)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ChkInvalidImagesOnly)
        Me.Controls.Add(Me.LblDownloadStatus)
        Me.Controls.Add(Me.DrpURL)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ParseWebPageImagesForm"
        Me.Text = "Webpage Thumbnailer and Optimizer"
        Me.TabImages.ResumeLayout(False)
        Me.TabHTML.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
