Partial Class PresentationItemControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents FilePreview1 As FilePreview

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents TxtContent As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.FilePreview1 = New ScreenGrab.FilePreview
        Me.TxtContent = New System.Windows.Forms.TextBox
        Me.PBDrag = New System.Windows.Forms.PictureBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'FilePreview1
        '
        Me.FilePreview1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FilePreview1.Cursor = System.Windows.Forms.Cursors.Default
        Me.FilePreview1.Font = New System.Drawing.Font("Century Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilePreview1.Location = New System.Drawing.Point(20, 0)
        Me.FilePreview1.Name = "FilePreview1"
        Me.FilePreview1.Size = New System.Drawing.Size(116, 140)
        Me.FilePreview1.TabIndex = 1
        Me.FilePreview1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.FilePreview1, "Right click for more options")
        '
        'TxtContent
        '
        Me.TxtContent.AcceptsReturn = True
        Me.TxtContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtContent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtContent.Location = New System.Drawing.Point(136, 0)
        Me.TxtContent.Multiline = True
        Me.TxtContent.Name = "TxtContent"
        Me.TxtContent.Size = New System.Drawing.Size(380, 140)
        Me.TxtContent.TabIndex = 0
        Me.TxtContent.Text = ""
        '
        'PBDrag
        '
        Me.PBDrag.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.PBDrag.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBDrag.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.PBDrag.Location = New System.Drawing.Point(0, 0)
        Me.PBDrag.Name = "PBDrag"
        Me.PBDrag.Size = New System.Drawing.Size(20, 136)
        Me.PBDrag.TabIndex = 2
        Me.PBDrag.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PBDrag, "Click and hold to drag the order of your presentation items")
        '
        'PresentationItemControl
        '
        Me.Controls.Add(Me.PBDrag)
        Me.Controls.Add(Me.TxtContent)
        Me.Controls.Add(Me.FilePreview1)
        Me.Name = "PresentationItemControl"
        Me.Size = New System.Drawing.Size(516, 140)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PBDrag As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
