Imports System.Windows.Forms.LinkLabel
Imports SydaRa
Imports System.Drawing.Drawing2D

Public Class EnterKeyForm
    Inherits System.Windows.Forms.Form
    Public Event RegistrationSuccessful()
    Private Reg As RegistryEditor
    Private Validator As BaseLicenseValidator
    Private OriginalKey As String = ""

    Public Sub New(ByVal Reg As RegistryEditor, ByVal Validator As BaseLicenseValidator)
        MyBase.New()
        InitializeComponent()
        Me.Validator = Validator
        ' Dispose removes this handler, so keep the two in step.
        AddHandler Me.Validator.Tick, AddressOf OnValidatorTick
        Me.Reg = Reg
        TxtActualCompanyName.Text = Validator.ExpectedLicensedTo
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            ProgressBar1.Visible = False
            TxtKey.Text = Reg.GetKey(Validator.RegistryKey)
            ' This value is what a declined empty submit restores.
            OriginalKey = TxtKey.Text
            DisplayLicense()
        Catch ex As Exception
            MsgBox("Your existing key could not be loaded", MsgBoxStyle.OkOnly, "Licence Manager")
        End Try
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim IsTrial As Boolean = False
        TxtKey.Text = Trim(TxtKey.Text)
        If TxtKey.Text = "" Then
            Select Case MsgBox("Continue without entering licence key?", MsgBoxStyle.YesNo, "Licence Manager")
                Case MsgBoxResult.Yes
                    IsTrial = True
                Case MsgBoxResult.No
                    ' Put back the key loaded at startup so that declining does not leave the box
                    ' blank.
                    TxtKey.Text = OriginalKey
                    Exit Sub
            End Select
        Else
            Try
                Cursor.Current = Cursors.WaitCursor
                ProgressBar1.Visible = True
                ' Two steps of headroom over the wait time; the priming call below uses one. With
                ' 5 seconds, Maximum is 7 and Value starts at 1.
                ProgressBar1.Maximum = Validator.SecondsBeforeNextValidationAllowed + 2
                ProgressBar1.Minimum = 0
                ProgressBar1.Value = 0
                ProgressBar1.Step = 1
                OnValidatorTick(1, ProgressBar1.Maximum)
                GBExisting.Visible = False
                ' Validate runs on the UI thread and blocks it, so repaint now or the progress bar
                ' never shows.
                Me.Refresh()
                Validator.ExpectedLicensedTo = TxtActualCompanyName.Text
                ' IsTrial here holds the result of Validate. Only True leads to storing the key
                ' and closing the dialog.
                IsTrial = Validator.Validate(TxtKey.Text, 0)
            Catch ex As Exception
                MsgBox("Sorry, that key is invalid. Please ensure you have copied the entire key into this form. If you have received this key in an email or from our website, we recommend copy/pasting the key rather than trying to type the key in manually. " & vbCrLf & _
                vbCrLf & "Please contact SydaRa Software if you believe this to be an error", MsgBoxStyle.OkOnly, "Licence Manager")
                Exit Sub
            Finally
                ProgressBar1.Visible = False
                Cursor.Current = Cursors.Default
            End Try
        End If
        Try
            ' The group box was hidden before validating, so refresh it before either outcome.
            DisplayLicense()
            If IsTrial = True Then
                ' On the trial path the key is empty, so an empty string is written over any
                ' stored key.
                Reg.SetKey(Validator.RegistryKey, TxtKey.Text)
                RaiseEvent RegistrationSuccessful()
                Me.Close()
            Else
                If Validator.ValidationMessage <> "" Then
                    MsgBox(Validator.ValidationMessage, MsgBoxStyle.OkOnly, "Licence Manager")
                Else
                    MsgBox("The given key is invalid", MsgBoxStyle.OkOnly, "Licence Manager")
                End If
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub DisplayLicense()
        Try
            If Validator.IsValid = True Then
                GBExisting.Visible = True
                LblLicenses.Text = CStr(Validator.NumberOfLicensesAllowed)
                If Validator.LicensedTo <> "" Then
                    LblLicensedTo.Text = Validator.LicensedTo
                Else : LblLicensedTo.Text = "NA"
                End If
                If Validator.ExpiryDate <> Nothing Then
                    LblExpiry.Text = Validator.ExpiryDate.ToString("d MMM yyyy")
                Else : LblExpiry.Text = "NA"
                End If
            Else : GBExisting.Visible = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtnViewAccount_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnViewAccount.LinkClicked
        Process.Start("http://www.softwarevendor.example/myaccount/myaccount.aspx")
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub BtnTrial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTrial.Click
        TxtKey.Text = ""
        ' The Trial button reuses the submit path with an empty key, so the user still gets the
        ' Yes/No prompt.
        BtnOK_Click(Nothing, e)
    End Sub


    Private Sub EnterKeyForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim rBrush As LinearGradientBrush
        Try
            If Me.ClientRectangle.Height > 0 And Me.ClientRectangle.Width > 0 Then
                rBrush = New LinearGradientBrush(Me.ClientRectangle, Color.White, Color.Gainsboro, LinearGradientMode.ForwardDiagonal)
                e.Graphics.FillRectangle(rBrush, Me.ClientRectangle)
            End If
        Catch ex As Exception
            'i got the width is invalid error during form minimize/maximize
            'i think it has something to do with the rectangle passed to the brush constructor being 0 width/height
            'added this if service to prevent the error
        Finally
            If Not rBrush Is Nothing Then
                rBrush.Dispose()
            End If
        End Try
    End Sub

    Private Sub OnValidatorTick(ByVal CurrentElapsed As Integer, ByVal TotalCount As Integer)
        ProgressBar1.PerformStep()
    End Sub
End Class
