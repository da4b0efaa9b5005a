<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorPickerForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PnlColor As System.Windows.Forms.Panel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ColorPickerForm))
        Me.PnlColor = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtHex = New System.Windows.Forms.TextBox
        Me.TxtAlpha = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtRed = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TxtGreen = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TxtBlue = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TxtSaturation = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TxtBrightness = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TxtHue = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PnlPreviousColors = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.BtnClearCache = New System.Windows.Forms.LinkLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlColor
        '
        Me.PnlColor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlColor.BackColor = System.Drawing.Color.Brown
        Me.PnlColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PnlColor.Location = New System.Drawing.Point(8, 21)
        Me.PnlColor.Name = "PnlColor"
        Me.PnlColor.Size = New System.Drawing.Size(248, 56)
        Me.PnlColor.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(124, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Hex"
        '
        'TxtHex
        '
        Me.TxtHex.Location = New System.Drawing.Point(192, 84)
        Me.TxtHex.Name = "TxtHex"
        Me.TxtHex.Size = New System.Drawing.Size(60, 21)
        Me.TxtHex.TabIndex = 2
        Me.TxtHex.Text = ""
        '
        'TxtAlpha
        '
        Me.TxtAlpha.Location = New System.Drawing.Point(60, 84)
        Me.TxtAlpha.Name = "TxtAlpha"
        Me.TxtAlpha.Size = New System.Drawing.Size(60, 21)
        Me.TxtAlpha.TabIndex = 4
        Me.TxtAlpha.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 84)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 23)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Alpha"
        '
        'TxtRed
        '
        Me.TxtRed.Location = New System.Drawing.Point(60, 112)
        Me.TxtRed.Name = "TxtRed"
        Me.TxtRed.Size = New System.Drawing.Size(60, 21)
        Me.TxtRed.TabIndex = 6
        Me.TxtRed.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 23)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Red"
        '
        'TxtGreen
        '
        Me.TxtGreen.Location = New System.Drawing.Point(60, 140)
        Me.TxtGreen.Name = "TxtGreen"
        Me.TxtGreen.Size = New System.Drawing.Size(60, 21)
        Me.TxtGreen.TabIndex = 8
        Me.TxtGreen.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 140)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 23)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Green"
        '
        'TxtBlue
        '
        Me.TxtBlue.Location = New System.Drawing.Point(60, 168)
        Me.TxtBlue.Name = "TxtBlue"
        Me.TxtBlue.Size = New System.Drawing.Size(60, 21)
        Me.TxtBlue.TabIndex = 10
        Me.TxtBlue.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 168)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 23)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Blue"
        '
        'TxtSaturation
        '
        Me.TxtSaturation.Location = New System.Drawing.Point(192, 140)
        Me.TxtSaturation.Name = "TxtSaturation"
        Me.TxtSaturation.Size = New System.Drawing.Size(60, 21)
        Me.TxtSaturation.TabIndex = 14
        Me.TxtSaturation.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(124, 140)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 23)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Saturation"
        '
        'TxtBrightness
        '
        Me.TxtBrightness.Location = New System.Drawing.Point(192, 168)
        Me.TxtBrightness.Name = "TxtBrightness"
        Me.TxtBrightness.Size = New System.Drawing.Size(60, 21)
        Me.TxtBrightness.TabIndex = 12
        Me.TxtBrightness.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(124, 168)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 23)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Brightness"
        '
        'TxtHue
        '
        Me.TxtHue.Location = New System.Drawing.Point(192, 112)
        Me.TxtHue.Name = "TxtHue"
        Me.TxtHue.Size = New System.Drawing.Size(60, 21)
        Me.TxtHue.TabIndex = 16
        Me.TxtHue.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(124, 112)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 23)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Hue"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtAlpha)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TxtRed)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TxtGreen)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TxtBlue)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TxtSaturation)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TxtBrightness)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TxtHue)
        Me.GroupBox1.Controls.Add(Me.PnlColor)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TxtHex)
        Me.GroupBox1.Location = New System.Drawing.Point(276, 76)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(264, 200)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Current Color"
        '
        'PnlPreviousColors
        '
        Me.PnlPreviousColors.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PnlPreviousColors.AutoScroll = True
        Me.PnlPreviousColors.BackColor = System.Drawing.Color.White
        Me.PnlPreviousColors.Location = New System.Drawing.Point(4, 92)
        Me.PnlPreviousColors.Name = "PnlPreviousColors"
        Me.PnlPreviousColors.Size = New System.Drawing.Size(260, 184)
        Me.PnlPreviousColors.TabIndex = 19
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label9.Location = New System.Drawing.Point(4, 76)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(252, 23)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Previously Created Colors"
        '
        'BtnClearCache
        '
        Me.BtnClearCache.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnClearCache.Location = New System.Drawing.Point(4, 276)
        Me.BtnClearCache.Name = "BtnClearCache"
        Me.BtnClearCache.Size = New System.Drawing.Size(148, 23)
        Me.BtnClearCache.TabIndex = 20
        Me.BtnClearCache.TabStop = True
        Me.BtnClearCache.Text = "Clear color history"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(204, -12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(348, 80)
        Me.PictureBox1.TabIndex = 21
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(552, 68)
        Me.Panel1.TabIndex = 22
        '
        'ColorPickerForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(554, 322)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PnlPreviousColors)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.BtnClearCache)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(556, 324)
        Me.MinimumSize = New System.Drawing.Size(556, 324)
        Me.Name = "ColorPickerForm"
        Me.Text = "Color Picker"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtHex As System.Windows.Forms.TextBox
    Friend WithEvents TxtAlpha As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtRed As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtGreen As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtBlue As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtSaturation As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtBrightness As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtHue As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PnlPreviousColors As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents BtnClearCache As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
