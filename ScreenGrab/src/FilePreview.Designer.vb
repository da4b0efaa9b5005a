Partial Public Class FilePreview
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
      Try
        SelectedPen.Dispose()
        OverBrush.Dispose()
      Catch e As Exception

      End Try
    End If
    MyBase.Dispose(disposing)
  End Sub

  Friend WithEvents PBImage As System.Windows.Forms.PictureBox
  Friend WithEvents LblHeading As System.Windows.Forms.Label

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.PBImage = New System.Windows.Forms.PictureBox
    Me.LblHeading = New System.Windows.Forms.Label
    Me.SuspendLayout()
    '
    'PBImage
    '
    Me.PBImage.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
    Me.PBImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.PBImage.Location = New System.Drawing.Point(8, 8)
    Me.PBImage.Name = "PBImage"
    Me.PBImage.Size = New System.Drawing.Size(160, 136)
    Me.PBImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
    Me.PBImage.TabIndex = 0
    Me.PBImage.TabStop = False
    '
    'LblHeading
    '
    Me.LblHeading.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.LblHeading.BackColor = System.Drawing.Color.Transparent
    Me.LblHeading.Location = New System.Drawing.Point(8, 152)
    Me.LblHeading.Name = "LblHeading"
    Me.LblHeading.Size = New System.Drawing.Size(160, 23)
    Me.LblHeading.TabIndex = 1
    Me.LblHeading.Text = "Label1"
    Me.LblHeading.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'FilePreview
    '
    Me.Controls.Add(Me.LblHeading)
    Me.Controls.Add(Me.PBImage)
    Me.Font = New System.Drawing.Font("Century Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Name = "FilePreview"
    Me.Size = New System.Drawing.Size(176, 184)
    Me.ResumeLayout(False)

  End Sub

End Class
