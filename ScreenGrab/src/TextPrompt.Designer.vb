Partial Public Class TextPrompt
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

    Friend WithEvents TxtText As System.Windows.Forms.TextBox
    Friend WithEvents BtnFont As System.Windows.Forms.Button
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TxtText = New System.Windows.Forms.TextBox
        Me.BtnFont = New System.Windows.Forms.Button
        Me.BtnOk = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TxtText
        '
        Me.TxtText.AcceptsReturn = True
        Me.TxtText.Location = New System.Drawing.Point(8, 8)
        Me.TxtText.Multiline = True
        Me.TxtText.Name = "TxtText"
        Me.TxtText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtText.Size = New System.Drawing.Size(284, 80)
        Me.TxtText.TabIndex = 0
        '
        'BtnFont
        '
        Me.BtnFont.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFont.Location = New System.Drawing.Point(8, 96)
        Me.BtnFont.Name = "BtnFont"
        Me.BtnFont.TabIndex = 3
        Me.BtnFont.Text = "Font..."
        '
        'BtnOk
        '
        Me.BtnOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOk.Location = New System.Drawing.Point(136, 96)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.TabIndex = 1
        Me.BtnOk.Text = "OK"
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCancel.Location = New System.Drawing.Point(216, 96)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.TabIndex = 2
        Me.BtnCancel.Text = "Cancel"
        '
        'TextPrompt
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(300, 128)
        Me.Controls.Add(Me.TxtText)
        Me.Controls.Add(Me.BtnFont)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.BtnCancel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "TextPrompt"
        Me.ShowInTaskbar = False
        Me.Text = "Comment Text"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
