<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelcomeForm
    Inherits BaseForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PBbr As System.Windows.Forms.PictureBox
    Friend WithEvents ChkHideDisplay As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents PBtr As System.Windows.Forms.PictureBox
    Friend WithEvents PBbl As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As Button
    Friend WithEvents PictureBox1 As PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(WelcomeForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PBbr = New System.Windows.Forms.PictureBox()
        Me.ChkHideDisplay = New System.Windows.Forms.CheckBox()
        Me.PBtr = New System.Windows.Forms.PictureBox()
        Me.PBbl = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(0, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(248, 72)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Screenshot Editor Pro is installed and ready for use.  Click the icon in the syst" & _
            "em tray, or use the Print Screen button on your keyboard to begin using Screen G" & _
            "rabber"
        '
        'PBbr
        '
        Me.PBbr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBbr.BackColor = System.Drawing.Color.Transparent
        Me.PBbr.Image = CType(resources.GetObject("PBbr.Image"), System.Drawing.Image)
        Me.PBbr.Location = New System.Drawing.Point(236, 68)
        Me.PBbr.Name = "PBbr"
        Me.PBbr.Size = New System.Drawing.Size(64, 64)
        Me.PBbr.TabIndex = 1
        Me.PBbr.TabStop = False
        '
        'ChkHideDisplay
        '
        Me.ChkHideDisplay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkHideDisplay.BackColor = System.Drawing.Color.Transparent
        Me.ChkHideDisplay.Location = New System.Drawing.Point(7, 148)
        Me.ChkHideDisplay.Name = "ChkHideDisplay"
        Me.ChkHideDisplay.Size = New System.Drawing.Size(229, 20)
        Me.ChkHideDisplay.TabIndex = 0
        Me.ChkHideDisplay.Text = "Do not display this message again"
        '
        'PBtr
        '
        Me.PBtr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBtr.BackColor = System.Drawing.Color.Transparent
        Me.PBtr.Image = CType(resources.GetObject("PBtr.Image"), System.Drawing.Image)
        Me.PBtr.Location = New System.Drawing.Point(240, 68)
        Me.PBtr.Name = "PBtr"
        Me.PBtr.Size = New System.Drawing.Size(60, 64)
        Me.PBtr.TabIndex = 3
        Me.PBtr.TabStop = False
        '
        'PBbl
        '
        Me.PBbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBbl.BackColor = System.Drawing.Color.Transparent
        Me.PBbl.Image = CType(resources.GetObject("PBbl.Image"), System.Drawing.Image)
        Me.PBbl.Location = New System.Drawing.Point(244, 68)
        Me.PBbl.Name = "PBbl"
        Me.PBbl.Size = New System.Drawing.Size(56, 64)
        Me.PBbl.TabIndex = 4
        Me.PBbl.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.PBbl)
        Me.Panel1.Controls.Add(Me.PBtr)
        Me.Panel1.Controls.Add(Me.PBbr)
        Me.Panel1.Location = New System.Drawing.Point(3, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(310, 168)
        Me.Panel1.TabIndex = 5
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackColor = System.Drawing.Color.Gainsboro
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(243, 140)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(62, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Hide"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, -4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(308, 68)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'WelcomeForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(316, 176)
        Me.Controls.Add(Me.ChkHideDisplay)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WelcomeForm"
        Me.Text = "SydaRa Screen Grabber"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
