Partial Public Class ColorSummaryControl
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  Friend WithEvents PnlColor As System.Windows.Forms.Panel
  Friend WithEvents LblHeading As System.Windows.Forms.Label

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ColorSummaryControl))
    Me.PnlColor = New System.Windows.Forms.Panel
    Me.LblHeading = New System.Windows.Forms.Label
    Me.SuspendLayout()
    '
    'PnlColor
    '
    Me.PnlColor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.PnlColor.BackColor = System.Drawing.Color.Transparent
    Me.PnlColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.PnlColor.Location = New System.Drawing.Point(4, 4)
    Me.PnlColor.Name = "PnlColor"
    Me.PnlColor.Size = New System.Drawing.Size(24, 41)
    Me.PnlColor.TabIndex = 0
    '
    'LblHeading
    '
    Me.LblHeading.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.LblHeading.BackColor = System.Drawing.Color.Transparent
    Me.LblHeading.Location = New System.Drawing.Point(28, 0)
    Me.LblHeading.Name = "LblHeading"
    Me.LblHeading.Size = New System.Drawing.Size(192, 49)
    Me.LblHeading.TabIndex = 1
    Me.LblHeading.Text = "Label1"
    Me.LblHeading.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'ColorSummaryControl
    '
    Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
    Me.Controls.Add(Me.LblHeading)
    Me.Controls.Add(Me.PnlColor)
    Me.Font = New System.Drawing.Font("Century Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Name = "ColorSummaryControl"
    Me.Size = New System.Drawing.Size(222, 49)
    Me.ResumeLayout(False)

  End Sub

End Class
