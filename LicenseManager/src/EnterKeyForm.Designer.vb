Imports System.Drawing.Drawing2D

Partial Class EnterKeyForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
            RemoveHandler Me.Validator.Tick, AddressOf OnValidatorTick
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EnterKeyForm))
		Me.Label1 = New System.Windows.Forms.Label
		Me.TxtKey = New System.Windows.Forms.TextBox
		Me.BtnOK = New System.Windows.Forms.Button
		Me.BtnCancel = New System.Windows.Forms.Button
		Me.Label2 = New System.Windows.Forms.Label
		Me.PictureBox1 = New System.Windows.Forms.PictureBox
		Me.BtnViewAccount = New System.Windows.Forms.LinkLabel
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.LblExpiry = New System.Windows.Forms.Label
		Me.LblLicenses = New System.Windows.Forms.Label
		Me.LblLicensedTo = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.BtnTrial = New System.Windows.Forms.Button
		Me.TxtActualCompanyName = New System.Windows.Forms.TextBox
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label10 = New System.Windows.Forms.Label
		Me.GBExisting = New System.Windows.Forms.GroupBox
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
		Me.GBExisting.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right))
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Location = New System.Drawing.Point(80, 40)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(360, 40)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "If you have been given a key for this product, please enter it below, otherwise l" & _
		"eave blank to activate the trial version of this software"
		'
		'TxtKey
		'
		Me.TxtKey.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right))
		Me.TxtKey.Location = New System.Drawing.Point(88, 24)
		Me.TxtKey.Name = "TxtKey"
		Me.TxtKey.Size = New System.Drawing.Size(336, 20)
		Me.TxtKey.TabIndex = 1
		Me.TxtKey.Text = ""
		'
		'BtnOK
		'
		Me.BtnOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me.BtnOK.BackColor = System.Drawing.Color.Gainsboro
		Me.BtnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnOK.Location = New System.Drawing.Point(208, 280)
		Me.BtnOK.Name = "BtnOK"
		Me.BtnOK.Size = New System.Drawing.Size(72, 23)
		Me.BtnOK.TabIndex = 2
		Me.BtnOK.Text = "Submit"
		'
		'BtnCancel
		'
		Me.BtnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me.BtnCancel.BackColor = System.Drawing.Color.Gainsboro
		Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnCancel.Location = New System.Drawing.Point(288, 280)
		Me.BtnCancel.Name = "BtnCancel"
		Me.BtnCancel.Size = New System.Drawing.Size(72, 23)
		Me.BtnCancel.TabIndex = 3
		Me.BtnCancel.Text = "Cancel"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.Location = New System.Drawing.Point(80, 8)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(344, 23)
		Me.Label2.TabIndex = 4
		Me.Label2.Text = "Software Registration"
		'
		'PictureBox1
		'
		Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
		Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
		Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(72, 68)
		Me.PictureBox1.TabIndex = 5
		Me.PictureBox1.TabStop = False
		'
		'BtnViewAccount
		'
		Me.BtnViewAccount.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me.BtnViewAccount.BackColor = System.Drawing.Color.Transparent
		Me.BtnViewAccount.Location = New System.Drawing.Point(152, 312)
		Me.BtnViewAccount.Name = "BtnViewAccount"
		Me.BtnViewAccount.Size = New System.Drawing.Size(312, 24)
		Me.BtnViewAccount.TabIndex = 6
		Me.BtnViewAccount.TabStop = True
		Me.BtnViewAccount.Text = "Click here to download your key from your SydaRa account"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Location = New System.Drawing.Point(8, 24)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(56, 24)
		Me.Label3.TabIndex = 7
		Me.Label3.Text = "Licences: "
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.Color.Transparent
		Me.Label4.Location = New System.Drawing.Point(216, 24)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(56, 24)
		Me.Label4.TabIndex = 8
		Me.Label4.Text = "Expires:"
		'
		'LblExpiry
		'
		Me.LblExpiry.BackColor = System.Drawing.Color.Transparent
		Me.LblExpiry.Location = New System.Drawing.Point(288, 24)
		Me.LblExpiry.Name = "LblExpiry"
		Me.LblExpiry.Size = New System.Drawing.Size(128, 24)
		Me.LblExpiry.TabIndex = 9
		Me.LblExpiry.Text = "NA"
		'
		'LblLicenses
		'
		Me.LblLicenses.BackColor = System.Drawing.Color.Transparent
		Me.LblLicenses.Location = New System.Drawing.Point(96, 24)
		Me.LblLicenses.Name = "LblLicenses"
		Me.LblLicenses.Size = New System.Drawing.Size(96, 24)
		Me.LblLicenses.TabIndex = 10
		Me.LblLicenses.Text = "NA"
		'
		'LblLicensedTo
		'
		Me.LblLicensedTo.BackColor = System.Drawing.Color.Transparent
		Me.LblLicensedTo.Location = New System.Drawing.Point(96, 56)
		Me.LblLicensedTo.Name = "LblLicensedTo"
		Me.LblLicensedTo.Size = New System.Drawing.Size(320, 24)
		Me.LblLicensedTo.TabIndex = 12
		Me.LblLicensedTo.Text = "NA"
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.Color.Transparent
		Me.Label6.Location = New System.Drawing.Point(8, 56)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(72, 24)
		Me.Label6.TabIndex = 11
		Me.Label6.Text = "Licensed to:"
		'
		'BtnTrial
		'
		Me.BtnTrial.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me.BtnTrial.BackColor = System.Drawing.Color.Gainsboro
		Me.BtnTrial.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnTrial.Location = New System.Drawing.Point(368, 280)
		Me.BtnTrial.Name = "BtnTrial"
		Me.BtnTrial.Size = New System.Drawing.Size(72, 23)
		Me.BtnTrial.TabIndex = 13
		Me.BtnTrial.Text = "Trial"
		'
		'TxtActualCompanyName
		'
		Me.TxtActualCompanyName.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right))
		Me.TxtActualCompanyName.Location = New System.Drawing.Point(88, 48)
		Me.TxtActualCompanyName.Name = "TxtActualCompanyName"
		Me.TxtActualCompanyName.Size = New System.Drawing.Size(336, 20)
		Me.TxtActualCompanyName.TabIndex = 17
		Me.TxtActualCompanyName.Text = ""
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.Color.Transparent
		Me.Label9.Location = New System.Drawing.Point(8, 24)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(56, 24)
		Me.Label9.TabIndex = 19
		Me.Label9.Text = "Key:"
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.Color.Transparent
		Me.Label10.Location = New System.Drawing.Point(8, 48)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(80, 24)
		Me.Label10.TabIndex = 20
		Me.Label10.Text = "Registered to:"
		'
		'GBExisting
		'
		Me.GBExisting.BackColor = System.Drawing.Color.Transparent
		Me.GBExisting.Controls.Add(Me.Label3)
		Me.GBExisting.Controls.Add(Me.LblLicenses)
		Me.GBExisting.Controls.Add(Me.LblExpiry)
		Me.GBExisting.Controls.Add(Me.Label4)
		Me.GBExisting.Controls.Add(Me.Label6)
		Me.GBExisting.Controls.Add(Me.LblLicensedTo)
		Me.GBExisting.Location = New System.Drawing.Point(8, 176)
		Me.GBExisting.Name = "GBExisting"
		Me.GBExisting.Size = New System.Drawing.Size(432, 88)
		Me.GBExisting.TabIndex = 21
		Me.GBExisting.TabStop = False
		Me.GBExisting.Text = "Existing Licence Information"
		'
		'GroupBox1
		'
		Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
		Me.GroupBox1.Controls.Add(Me.TxtKey)
		Me.GroupBox1.Controls.Add(Me.Label10)
		Me.GroupBox1.Controls.Add(Me.Label9)
		Me.GroupBox1.Controls.Add(Me.TxtActualCompanyName)
		Me.GroupBox1.Location = New System.Drawing.Point(8, 80)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(432, 88)
		Me.GroupBox1.TabIndex = 22
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Enter Key"
		'
		'ProgressBar1
		'
		Me.ProgressBar1.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right))
		Me.ProgressBar1.Location = New System.Drawing.Point(40, 200)
		Me.ProgressBar1.Name = "ProgressBar1"
		Me.ProgressBar1.Size = New System.Drawing.Size(368, 23)
		Me.ProgressBar1.TabIndex = 23
		Me.ProgressBar1.Visible = False
		'
		'EnterKeyForm
		'
		Me.AcceptButton = Me.BtnOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.BtnCancel
		Me.ClientSize = New System.Drawing.Size(450, 338)
		Me.Controls.Add(Me.ProgressBar1)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.GBExisting)
		Me.Controls.Add(Me.BtnTrial)
		Me.Controls.Add(Me.BtnViewAccount)
		Me.Controls.Add(Me.PictureBox1)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.BtnCancel)
		Me.Controls.Add(Me.BtnOK)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximumSize = New System.Drawing.Size(456, 360)
		Me.MinimumSize = New System.Drawing.Size(456, 360)
		Me.Name = "EnterKeyForm"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "SydaRa Software Registration"
		Me.GBExisting.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

#End Region

	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents TxtKey As System.Windows.Forms.TextBox
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents BtnViewAccount As System.Windows.Forms.LinkLabel
	Friend WithEvents LblExpiry As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents LblLicenses As System.Windows.Forms.Label
	Friend WithEvents LblLicensedTo As System.Windows.Forms.Label
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents BtnTrial As System.Windows.Forms.Button
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents TxtActualCompanyName As System.Windows.Forms.TextBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents GBExisting As System.Windows.Forms.GroupBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
