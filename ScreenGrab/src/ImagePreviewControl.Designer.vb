Partial Public Class ImagePreviewControl
    Inherits System.Windows.Forms.UserControl

    'ImagePreviewControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
            If Not StatusBrush Is Nothing Then StatusBrush.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents PBPreview As System.Windows.Forms.PictureBox
    Friend WithEvents PnlProgress As System.Windows.Forms.Panel
    Friend WithEvents ChkThumbnail As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LblHTMLDimensions As System.Windows.Forms.Label
    Friend WithEvents LblImageDimensions As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LblAction As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblDimensionsFrom As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.PBPreview = New System.Windows.Forms.PictureBox
        Me.PnlProgress = New System.Windows.Forms.Panel
        Me.ChkThumbnail = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.LblHTMLDimensions = New System.Windows.Forms.Label
        Me.LblImageDimensions = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.LblAction = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.LblDimensionsFrom = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'PBPreview
        '
        Me.PBPreview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PBPreview.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PBPreview.Location = New System.Drawing.Point(4, 4)
        Me.PBPreview.Name = "PBPreview"
        Me.PBPreview.Size = New System.Drawing.Size(108, 96)
        Me.PBPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PBPreview.TabIndex = 0
        Me.PBPreview.TabStop = False
        '
        'PnlProgress
        '
        Me.PnlProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlProgress.BackColor = System.Drawing.Color.Gainsboro
        Me.PnlProgress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PnlProgress.Location = New System.Drawing.Point(116, 4)
        Me.PnlProgress.Name = "PnlProgress"
        Me.PnlProgress.Size = New System.Drawing.Size(452, 24)
        Me.PnlProgress.TabIndex = 3
        '
        'ChkThumbnail
        '
        Me.ChkThumbnail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkThumbnail.Location = New System.Drawing.Point(576, 4)
        Me.ChkThumbnail.Name = "ChkThumbnail"
        Me.ChkThumbnail.Size = New System.Drawing.Size(120, 24)
        Me.ChkThumbnail.TabIndex = 4
        Me.ChkThumbnail.Text = "Create thumbnail"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Century Gothic", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(116, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "HTML Dimensions"
        '
        'LblHTMLDimensions
        '
        Me.LblHTMLDimensions.Location = New System.Drawing.Point(256, 32)
        Me.LblHTMLDimensions.Name = "LblHTMLDimensions"
        Me.LblHTMLDimensions.Size = New System.Drawing.Size(128, 23)
        Me.LblHTMLDimensions.TabIndex = 6
        Me.LblHTMLDimensions.Text = "Calculating..."
        '
        'LblImageDimensions
        '
        Me.LblImageDimensions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblImageDimensions.Location = New System.Drawing.Point(256, 52)
        Me.LblImageDimensions.Name = "LblImageDimensions"
        Me.LblImageDimensions.Size = New System.Drawing.Size(436, 23)
        Me.LblImageDimensions.TabIndex = 8
        Me.LblImageDimensions.Text = "Calculating..."
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Century Gothic", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(116, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 23)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Actual Image dimensions"
        '
        'LblAction
        '
        Me.LblAction.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblAction.Font = New System.Drawing.Font("Century Gothic", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAction.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblAction.Location = New System.Drawing.Point(116, 72)
        Me.LblAction.Name = "LblAction"
        Me.LblAction.Size = New System.Drawing.Size(576, 28)
        Me.LblAction.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Century Gothic", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(384, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 23)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "From"
        '
        'LblDimensionsFrom
        '
        Me.LblDimensionsFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDimensionsFrom.Location = New System.Drawing.Point(428, 32)
        Me.LblDimensionsFrom.Name = "LblDimensionsFrom"
        Me.LblDimensionsFrom.Size = New System.Drawing.Size(264, 23)
        Me.LblDimensionsFrom.TabIndex = 11
        '
        'ImagePreviewControl
        '
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.LblDimensionsFrom)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblAction)
        Me.Controls.Add(Me.LblImageDimensions)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LblHTMLDimensions)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ChkThumbnail)
        Me.Controls.Add(Me.PnlProgress)
        Me.Controls.Add(Me.PBPreview)
        Me.Font = New System.Drawing.Font("Century Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ImagePreviewControl"
        Me.Size = New System.Drawing.Size(700, 104)
        Me.ResumeLayout(False)

    End Sub

End Class
