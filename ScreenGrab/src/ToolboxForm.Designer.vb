Partial Public Class ToolboxForm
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents BtnMarquee As System.Windows.Forms.Button
    Friend WithEvents BtnComment As System.Windows.Forms.Button
    Friend WithEvents BtnPen As System.Windows.Forms.Button
    Friend WithEvents BtnUndo As System.Windows.Forms.Button
    Friend WithEvents BtnDelete As System.Windows.Forms.Button
    Friend WithEvents BtnZoom As System.Windows.Forms.Button
    Friend WithEvents BtnLabel As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PnlColor As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ToolboxForm))
        Me.BtnMarquee = New System.Windows.Forms.Button
        Me.BtnComment = New System.Windows.Forms.Button
        Me.BtnPen = New System.Windows.Forms.Button
        Me.BtnUndo = New System.Windows.Forms.Button
        Me.BtnDelete = New System.Windows.Forms.Button
        Me.BtnZoom = New System.Windows.Forms.Button
        Me.BtnLabel = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PnlColor = New System.Windows.Forms.Panel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'BtnMarquee
        '
        Me.BtnMarquee.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnMarquee.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMarquee.Location = New System.Drawing.Point(8, 112)
        Me.BtnMarquee.Name = "BtnMarquee"
        Me.BtnMarquee.Size = New System.Drawing.Size(76, 28)
        Me.BtnMarquee.TabIndex = 0
        Me.BtnMarquee.Text = "Crop / Blur"
        '
        'BtnComment
        '
        Me.BtnComment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnComment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnComment.Location = New System.Drawing.Point(8, 148)
        Me.BtnComment.Name = "BtnComment"
        Me.BtnComment.Size = New System.Drawing.Size(76, 28)
        Me.BtnComment.TabIndex = 1
        Me.BtnComment.Text = "Comment"
        '
        'BtnPen
        '
        Me.BtnPen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnPen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnPen.Location = New System.Drawing.Point(8, 184)
        Me.BtnPen.Name = "BtnPen"
        Me.BtnPen.Size = New System.Drawing.Size(76, 28)
        Me.BtnPen.TabIndex = 2
        Me.BtnPen.Text = "Pen"
        '
        'BtnUndo
        '
        Me.BtnUndo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnUndo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnUndo.Location = New System.Drawing.Point(8, 332)
        Me.BtnUndo.Name = "BtnUndo"
        Me.BtnUndo.Size = New System.Drawing.Size(76, 28)
        Me.BtnUndo.TabIndex = 3
        Me.BtnUndo.Text = "Undo"
        '
        'BtnDelete
        '
        Me.BtnDelete.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDelete.Location = New System.Drawing.Point(8, 368)
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Size = New System.Drawing.Size(76, 28)
        Me.BtnDelete.TabIndex = 4
        Me.BtnDelete.Text = "Delete"
        '
        'BtnZoom
        '
        Me.BtnZoom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnZoom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnZoom.Location = New System.Drawing.Point(8, 220)
        Me.BtnZoom.Name = "BtnZoom"
        Me.BtnZoom.Size = New System.Drawing.Size(76, 28)
        Me.BtnZoom.TabIndex = 5
        Me.BtnZoom.Text = "Zoom"
        '
        'BtnLabel
        '
        Me.BtnLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnLabel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnLabel.Location = New System.Drawing.Point(8, 256)
        Me.BtnLabel.Name = "BtnLabel"
        Me.BtnLabel.Size = New System.Drawing.Size(76, 28)
        Me.BtnLabel.TabIndex = 6
        Me.BtnLabel.Text = "Label"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(-4, -4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(96, 108)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'PnlColor
        '
        Me.PnlColor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlColor.BackColor = System.Drawing.Color.Red
        Me.PnlColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PnlColor.Location = New System.Drawing.Point(8, 304)
        Me.PnlColor.Name = "PnlColor"
        Me.PnlColor.Size = New System.Drawing.Size(76, 20)
        Me.PnlColor.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.PnlColor, "Change the color of the current item")
        '
        'ToolboxForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(90, 400)
        Me.Controls.Add(Me.PnlColor)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.BtnLabel)
        Me.Controls.Add(Me.BtnZoom)
        Me.Controls.Add(Me.BtnDelete)
        Me.Controls.Add(Me.BtnUndo)
        Me.Controls.Add(Me.BtnPen)
        Me.Controls.Add(Me.BtnComment)
        Me.Controls.Add(Me.BtnMarquee)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(96, 424)
        Me.MinimumSize = New System.Drawing.Size(96, 424)
        Me.Name = "ToolboxForm"
        Me.ShowInTaskbar = False
        Me.Text = "Toolbox"
        Me.ResumeLayout(False)

    End Sub

End Class
