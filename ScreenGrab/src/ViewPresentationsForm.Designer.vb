Partial Class ViewPresentationsForm
    Inherits BaseForm

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents LstPresentations As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnNewItem As System.Windows.Forms.Button
    Friend WithEvents CMPresentationList As System.Windows.Forms.ContextMenu
    Friend WithEvents MIDeletePresentation As System.Windows.Forms.MenuItem
    Friend WithEvents CMItems As System.Windows.Forms.ContextMenu
    Friend WithEvents MIDeleteItem As System.Windows.Forms.MenuItem
    Friend WithEvents MIAddItem As System.Windows.Forms.MenuItem
    Friend WithEvents MIBreakAdd As System.Windows.Forms.MenuItem
    Friend WithEvents MIEditPicture As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TabControl1 As Crownwood.Magic.Controls.TabControl
    Friend WithEvents TabSelectPresentation As Crownwood.Magic.Controls.TabPage
    Friend WithEvents TabEditPresentation As Crownwood.Magic.Controls.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PnlItems As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnOkay As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LblHeading1Font As System.Windows.Forms.Label
    Friend WithEvents BtnFontHeading1 As System.Windows.Forms.Button
    Friend WithEvents LblBodyFont As System.Windows.Forms.Label
    Friend WithEvents BtnFontBody As System.Windows.Forms.Button
    Friend WithEvents BtnExportToWord As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BtnNewPresentation As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents SystemWorking2 As SydaRa.Forms.SystemWorking

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ViewPresentationsForm))
        Me.LstPresentations = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.CMPresentationList = New System.Windows.Forms.ContextMenu
        Me.MIDeletePresentation = New System.Windows.Forms.MenuItem
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.BtnNewItem = New System.Windows.Forms.Button
        Me.CMItems = New System.Windows.Forms.ContextMenu
        Me.MIDeleteItem = New System.Windows.Forms.MenuItem
        Me.MIEditPicture = New System.Windows.Forms.MenuItem
        Me.MIBreakAdd = New System.Windows.Forms.MenuItem
        Me.MIAddItem = New System.Windows.Forms.MenuItem
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.TabControl1 = New Crownwood.Magic.Controls.TabControl
        Me.TabSelectPresentation = New Crownwood.Magic.Controls.TabPage
        Me.BtnNewPresentation = New System.Windows.Forms.LinkLabel
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabEditPresentation = New Crownwood.Magic.Controls.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TxtTitle = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.PnlItems = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LblHeading1Font = New System.Windows.Forms.Label
        Me.BtnFontHeading1 = New System.Windows.Forms.Button
        Me.LblBodyFont = New System.Windows.Forms.Label
        Me.BtnFontBody = New System.Windows.Forms.Button
        Me.BtnExportToWord = New System.Windows.Forms.Button
        Me.BtnOkay = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.SystemWorking2 = New SydaRa.Forms.SystemWorking
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TabSelectPresentation.SuspendLayout()
        Me.TabEditPresentation.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LstPresentations
        '
        Me.LstPresentations.AllowColumnReorder = True
        Me.LstPresentations.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstPresentations.BackColor = System.Drawing.SystemColors.Window
        Me.LstPresentations.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LstPresentations.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.LstPresentations.ContextMenu = Me.CMPresentationList
        Me.LstPresentations.Font = New System.Drawing.Font("Century Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstPresentations.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LstPresentations.FullRowSelect = True
        Me.LstPresentations.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstPresentations.HideSelection = False
        Me.LstPresentations.LargeImageList = Me.ImageList1
        Me.LstPresentations.Location = New System.Drawing.Point(3, 32)
        Me.LstPresentations.MultiSelect = False
        Me.LstPresentations.Name = "LstPresentations"
        Me.LstPresentations.Size = New System.Drawing.Size(664, 320)
        Me.LstPresentations.TabIndex = 0
        Me.LstPresentations.TabStop = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Title"
        Me.ColumnHeader1.Width = 200
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Modified"
        Me.ColumnHeader2.Width = 100
        '
        'CMPresentationList
        '
        Me.CMPresentationList.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIDeletePresentation})
        '
        'MIDeletePresentation
        '
        Me.MIDeletePresentation.Index = 0
        Me.MIDeletePresentation.Text = "&Delete"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'BtnNewItem
        '
        Me.BtnNewItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnNewItem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNewItem.Location = New System.Drawing.Point(594, 56)
        Me.BtnNewItem.Name = "BtnNewItem"
        Me.BtnNewItem.Size = New System.Drawing.Size(63, 23)
        Me.BtnNewItem.TabIndex = 7
        Me.BtnNewItem.Text = "Add Items..."
        '
        'CMItems
        '
        Me.CMItems.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIDeleteItem, Me.MIEditPicture, Me.MIBreakAdd, Me.MIAddItem})
        '
        'MIDeleteItem
        '
        Me.MIDeleteItem.Index = 0
        Me.MIDeleteItem.Text = "&Delete Item"
        '
        'MIEditPicture
        '
        Me.MIEditPicture.Index = 1
        Me.MIEditPicture.Text = "Edit &Picture"
        '
        'MIBreakAdd
        '
        Me.MIBreakAdd.Index = 2
        Me.MIBreakAdd.Text = "-"
        '
        'MIAddItem
        '
        Me.MIAddItem.Index = 3
        Me.MIAddItem.Text = "&Add Item"
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCancel.Location = New System.Drawing.Point(611, 464)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(62, 23)
        Me.BtnCancel.TabIndex = 7
        Me.BtnCancel.Text = "Close"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.HideTabsMode = Crownwood.Magic.Controls.TabControl.HideTabsModes.ShowAlways
        Me.TabControl1.Location = New System.Drawing.Point(7, 80)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 1
        Me.TabControl1.SelectedTab = Me.TabEditPresentation
        Me.TabControl1.Size = New System.Drawing.Size(671, 380)
        Me.TabControl1.TabIndex = 0
        Me.TabControl1.TabPages.AddRange(New Crownwood.Magic.Controls.TabPage() {Me.TabSelectPresentation, Me.TabEditPresentation})
        '
        'TabSelectPresentation
        '
        Me.TabSelectPresentation.Controls.Add(Me.BtnNewPresentation)
        Me.TabSelectPresentation.Controls.Add(Me.Label3)
        Me.TabSelectPresentation.Controls.Add(Me.LstPresentations)
        Me.TabSelectPresentation.Location = New System.Drawing.Point(0, 0)
        Me.TabSelectPresentation.Name = "TabSelectPresentation"
        Me.TabSelectPresentation.Selected = False
        Me.TabSelectPresentation.Size = New System.Drawing.Size(671, 355)
        Me.TabSelectPresentation.TabIndex = 0
        Me.TabSelectPresentation.Title = "Select Presentation"
        '
        'BtnNewPresentation
        '
        Me.BtnNewPresentation.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.BtnNewPresentation.Location = New System.Drawing.Point(228, 4)
        Me.BtnNewPresentation.Name = "BtnNewPresentation"
        Me.BtnNewPresentation.Size = New System.Drawing.Size(212, 23)
        Me.BtnNewPresentation.TabIndex = 2
        Me.BtnNewPresentation.TabStop = True
        Me.BtnNewPresentation.Text = "click here to create a new presentation"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label3.Location = New System.Drawing.Point(3, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(237, 23)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Select from an existing presentation below, or"
        '
        'TabEditPresentation
        '
        Me.TabEditPresentation.Controls.Add(Me.GroupBox2)
        Me.TabEditPresentation.Controls.Add(Me.BtnNewItem)
        Me.TabEditPresentation.Controls.Add(Me.GroupBox3)
        Me.TabEditPresentation.Controls.Add(Me.GroupBox1)
        Me.TabEditPresentation.Controls.Add(Me.BtnOkay)
        Me.TabEditPresentation.Location = New System.Drawing.Point(0, 0)
        Me.TabEditPresentation.Name = "TabEditPresentation"
        Me.TabEditPresentation.Size = New System.Drawing.Size(671, 355)
        Me.TabEditPresentation.TabIndex = 1
        Me.TabEditPresentation.Title = "Edit Presentation"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.TxtTitle)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(657, 48)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Presentation Details"
        '
        'TxtTitle
        '
        Me.TxtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTitle.Location = New System.Drawing.Point(57, 20)
        Me.TxtTitle.Name = "TxtTitle"
        Me.TxtTitle.Size = New System.Drawing.Size(594, 20)
        Me.TxtTitle.TabIndex = 9
        Me.TxtTitle.Text = ""
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 23)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Title"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.PnlItems)
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GroupBox3.Location = New System.Drawing.Point(7, 60)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(657, 140)
        Me.GroupBox3.TabIndex = 18
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Items  / Screenshots in your Presentation"
        '
        'PnlItems
        '
        Me.PnlItems.AllowDrop = True
        Me.PnlItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlItems.AutoScroll = True
        Me.PnlItems.BackColor = System.Drawing.SystemColors.Control
        Me.PnlItems.ContextMenu = Me.CMItems
        Me.PnlItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PnlItems.Location = New System.Drawing.Point(3, 34)
        Me.PnlItems.Name = "PnlItems"
        Me.PnlItems.Size = New System.Drawing.Size(651, 98)
        Me.PnlItems.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.LblHeading1Font)
        Me.GroupBox1.Controls.Add(Me.BtnFontHeading1)
        Me.GroupBox1.Controls.Add(Me.LblBodyFont)
        Me.GroupBox1.Controls.Add(Me.BtnFontBody)
        Me.GroupBox1.Controls.Add(Me.BtnExportToWord)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 208)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(657, 112)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Export"
        '
        'LblHeading1Font
        '
        Me.LblHeading1Font.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblHeading1Font.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHeading1Font.Location = New System.Drawing.Point(7, 19)
        Me.LblHeading1Font.Name = "LblHeading1Font"
        Me.LblHeading1Font.Size = New System.Drawing.Size(525, 43)
        Me.LblHeading1Font.TabIndex = 15
        '
        'BtnFontHeading1
        '
        Me.BtnFontHeading1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnFontHeading1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnFontHeading1.Location = New System.Drawing.Point(536, 23)
        Me.BtnFontHeading1.Name = "BtnFontHeading1"
        Me.BtnFontHeading1.Size = New System.Drawing.Size(20, 23)
        Me.BtnFontHeading1.TabIndex = 16
        Me.BtnFontHeading1.Text = "..."
        '
        'LblBodyFont
        '
        Me.LblBodyFont.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblBodyFont.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBodyFont.Location = New System.Drawing.Point(7, 65)
        Me.LblBodyFont.Name = "LblBodyFont"
        Me.LblBodyFont.Size = New System.Drawing.Size(525, 44)
        Me.LblBodyFont.TabIndex = 12
        '
        'BtnFontBody
        '
        Me.BtnFontBody.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnFontBody.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnFontBody.Location = New System.Drawing.Point(536, 71)
        Me.BtnFontBody.Name = "BtnFontBody"
        Me.BtnFontBody.Size = New System.Drawing.Size(20, 23)
        Me.BtnFontBody.TabIndex = 13
        Me.BtnFontBody.Text = "..."
        '
        'BtnExportToWord
        '
        Me.BtnExportToWord.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnExportToWord.BackColor = System.Drawing.Color.Lavender
        Me.BtnExportToWord.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnExportToWord.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnExportToWord.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnExportToWord.ForeColor = System.Drawing.Color.DarkBlue
        Me.BtnExportToWord.Image = CType(resources.GetObject("BtnExportToWord.Image"), System.Drawing.Image)
        Me.BtnExportToWord.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnExportToWord.Location = New System.Drawing.Point(560, 24)
        Me.BtnExportToWord.Name = "BtnExportToWord"
        Me.BtnExportToWord.Size = New System.Drawing.Size(92, 72)
        Me.BtnExportToWord.TabIndex = 15
        Me.BtnExportToWord.Text = "Export to Microsoft Word"
        Me.BtnExportToWord.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'BtnOkay
        '
        Me.BtnOkay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOkay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOkay.Font = New System.Drawing.Font("Century Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOkay.Location = New System.Drawing.Point(601, 324)
        Me.BtnOkay.Name = "BtnOkay"
        Me.BtnOkay.Size = New System.Drawing.Size(62, 23)
        Me.BtnOkay.TabIndex = 6
        Me.BtnOkay.Text = "Save"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.SystemWorking2)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(-3, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(687, 68)
        Me.Panel1.TabIndex = 24
        '
        'SystemWorking2
        '
        Me.SystemWorking2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SystemWorking2.BackColor = System.Drawing.Color.Transparent
        Me.SystemWorking2.Description = ""
        Me.SystemWorking2.Font = New System.Drawing.Font("Century Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SystemWorking2.Location = New System.Drawing.Point(3, 4)
        Me.SystemWorking2.Name = "SystemWorking2"
        Me.SystemWorking2.Size = New System.Drawing.Size(385, 24)
        Me.SystemWorking2.TabIndex = 22
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(396, -12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(290, 80)
        Me.PictureBox1.TabIndex = 21
        Me.PictureBox1.TabStop = False
        '
        'ViewPresentationsForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(680, 489)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(680, 492)
        Me.Name = "ViewPresentationsForm"
        Me.Text = "SydaRa Presentation Creator"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TabSelectPresentation.ResumeLayout(False)
        Me.TabEditPresentation.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
