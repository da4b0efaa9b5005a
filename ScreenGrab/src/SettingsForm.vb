' Loads the stored screenshot preferences into the form's controls when it opens, lets the user
' change them through checkboxes, radio buttons and the font and colour dialogs, and writes them
' back when OK is pressed. The load and OK handlers mirror each other: each key read on load is
' written on OK, converted the same way, with booleans inverted where the control means the
' opposite of the key, the colour as an ARGB integer and the font as XML. Between opening and
' saving, the pending choices live only in the controls, mainly LblFont.Font and
' PnlColor.BackColor. The watermark is handled through the Watermark class rather than the
' Settings object.
Option Explicit On

Imports SydaRa.Objects
Imports SydaRa.Graphics
Imports SydaRa.Graphics.Drawable
Imports SydaRa.Graphics.Serializable
Imports Microsoft.Win32

Public Class SettingsForm
    Inherits BaseForm

    ''' <summary>
    ''' Settings store passed in by the caller; read in SettingsForm_Load and updated only in
    ''' BtnOkay_Click.
    ''' </summary>
    Private Settings As ScreenGrabSettings

    ''' <summary>
    ''' Fallback font used when no document font is stored, when the stored XML cannot be read, or
    ''' when the font dialog fails.
    ''' </summary>
    Private FontDefault As New Font("Century Gothic", 8.5, FontStyle.Regular, GraphicsUnit.Point)

    Sub New(ByVal Settings As ScreenGrabSettings)
        Me.Settings = Settings
        'This call is required by the windows form designer.
        InitializeComponent()

    End Sub

    Private Sub SettingsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' ChkNotifyErrorLog means the opposite of the stored NeverNotifyErrorLog key, so it is
            ' inverted here and inverted back in BtnOkay_Click.
            ChkFullScreen.Checked = SydaRa.Conversion.ToBoolean(Settings.GetSetting(ScreenGrabSettings.Keys.DisplayFullWindow, ""))
            ChkNotifyErrorLog.Checked = Not SydaRa.Conversion.ToBoolean(Settings.GetSetting(ScreenGrabSettings.Keys.NeverNotifyErrorLog, ""))

            'Set watermark
            If Watermark.CanChangeWatermark Then
                LblWatermark.Text = "To mark your screenshots with a watermark, please enter it below"
            Else
                LblWatermark.Text = "Please register your software if you would like to modify the watermark"
            End If
            TxtWatermark.Text = Watermark.GetWaterMark
            TxtWatermark.Enabled = Watermark.CanChangeWatermark

            'Set border color
            Dim ColorString As String = Settings.GetSetting(ScreenGrabSettings.Keys.BorderColor, "")
            Try
                If ColorString = "" Then
                    PnlColor.BackColor = Color.Black
                Else
                    ' The colour is stored as the integer from ToArgb (see BtnOkay_Click). A value CInt
                    ' cannot convert throws and falls back to black.
                    PnlColor.BackColor = Color.FromArgb(CInt(ColorString))
                End If
            Catch
                PnlColor.BackColor = Color.Black
            End Try
            Dim ShowBorder As String = Settings.GetSetting(ScreenGrabSettings.Keys.ShowBorder, "")
            ' A missing ShowBorder key means the border is shown by default.
            If ShowBorder = "" Then
                ChkBorder.Checked = True
            Else
                ChkBorder.Checked = SydaRa.Conversion.ToBoolean(ShowBorder)
            End If
            ' Setting Checked raises CheckedChanged only when the value actually changes, so the
            ' handler is called directly to make PnlColor's visibility match even when the loaded
            ' value equals the designer's.
            ChkBorder_CheckedChanged(Nothing, Nothing)

            'Set default pen
            Dim DefaultTool As String = Settings.GetSetting(ScreenGrabSettings.Keys.DefaultTool, "")
            If DefaultTool = "" Then
                'Set to comment
                RadCommentTool.Checked = True
            Else
                'Set to the saved tool
                Try
                    ' Enum.Parse accepts either a member name or its numeric value as text and
                    ' throws on anything else; that is caught below and leaves the designer's
                    ' radio choice. A parsed value not listed in the Select Case also changes
                    ' nothing.
                    Dim State As DrawablePicture.PenStates = CType(System.Enum.Parse(GetType(DrawablePicture.PenStates), DefaultTool), DrawablePicture.PenStates)
                    Select Case State
                        Case DrawablePicture.PenStates.Crop
                            RadCropTool.Checked = True
                        Case DrawablePicture.PenStates.Comment
                            RadCommentTool.Checked = True
                        Case DrawablePicture.PenStates.Drawing
                            RadPenTool.Checked = True
                        Case DrawablePicture.PenStates.Magnify
                            RadZoomTool.Checked = True
                        Case DrawablePicture.PenStates.Label
                            RadLabelTool.Checked = True
                    End Select
                Catch ex As Exception
                    'Error loading
                    Trace.WriteLine("Could not load penstate '" & DefaultTool & "': " & ex.ToString)
                End Try
            End If


            'Set font
            Dim Font As Font
            ' Any failure while reading or deserializing the stored font falls back to FontDefault
            ' rather than aborting the load.
            Try
                Dim FontString As String = Settings.GetSetting(ScreenGrabSettings.Keys.DocumentFont, "")
                If FontString = "" Then
                    Font = FontDefault

                Else
                    Dim f As SerializableFont
                    Dim doc As New System.Xml.XmlDocument
                    doc.LoadXml(FontString)
                    ' Reads the first child node, which must match the element written by
                    ' Serialize in BtnOkay_Click.
                    f = CType( _
                        Serialization.Deserialize(doc.ChildNodes(0), GetType(SerializableFont)), Serializable.SerializableFont)
                    Font = f.GetFont
                End If
            Catch ex As Exception
                'Error loading font
                Font = FontDefault
            End Try
            LblFont.Font = Font
            LblFont.Text = Font.Name
        Catch ex As Exception
            ' An error caught here skips the rest of this block, but the shortcut radios below sit
            ' outside the Try and are still set.
            Trace.WriteLine(ex.ToString)

        End Try

        'Set the key shortcut
        RadPrintScreenOnly.Checked = Not SydaRa.Conversion.ToBoolean(Settings.GetSetting(ScreenGrabSettings.Keys.RequireShiftKey, ""))
        ' The two shortcut radios are kept opposite so exactly one is checked.
        RadShiftAndPrintScreen.Checked = Not RadPrintScreenOnly.Checked

    End Sub

    Private Sub BtnOkay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOkay.Click


        ' Keys are written one at a time, so if one SetSetting throws, earlier keys are already
        ' updated and later ones keep their old values.
        Try
            Settings.SetSetting(ScreenGrabSettings.Keys.DisplayFullWindow, ChkFullScreen.Checked)
            Settings.SetSetting(ScreenGrabSettings.Keys.NeverNotifyErrorLog, Not ChkNotifyErrorLog.Checked)
            Settings.SetSetting(ScreenGrabSettings.Keys.RequireShiftKey, RadShiftAndPrintScreen.Checked)
            Settings.SetSetting(ScreenGrabSettings.Keys.ShowBorder, ChkBorder.Checked)
            ' ToArgb packs alpha, red, green and blue into a signed Integer; opaque black gives
            ' -16777216, which Color.FromArgb in the load handler turns back into black.
            Settings.SetSetting(ScreenGrabSettings.Keys.BorderColor, PnlColor.BackColor.ToArgb)
            ' This runs even when TxtWatermark is disabled; its text is then the value loaded in
            ' SettingsForm_Load.
            Watermark.SaveWatermark(TxtWatermark.Text)

            ' Only the first checked radio is saved; if none is checked, DefaultTool keeps its
            ' previous value.
            If RadCommentTool.Checked Then
                Settings.SetSetting(ScreenGrabSettings.Keys.DefaultTool, DrawablePicture.PenStates.Comment)
            ElseIf RadCropTool.Checked Then
                Settings.SetSetting(ScreenGrabSettings.Keys.DefaultTool, DrawablePicture.PenStates.Crop)
            ElseIf RadPenTool.Checked Then
                Settings.SetSetting(ScreenGrabSettings.Keys.DefaultTool, DrawablePicture.PenStates.Drawing)
            ElseIf RadZoomTool.Checked Then
                Settings.SetSetting(ScreenGrabSettings.Keys.DefaultTool, DrawablePicture.PenStates.Magnify)
            ElseIf RadLabelTool.Checked Then
                Settings.SetSetting(ScreenGrabSettings.Keys.DefaultTool, DrawablePicture.PenStates.Label)
            End If

            ' LblFont.Font holds the font picked in BtnFont_Click or loaded on open; its XML is
            ' stored as a string and parsed back in SettingsForm_Load.
            Dim Doc As System.Xml.XmlElement = Serialization.Serialize(New SerializableFont(LblFont.Font), "")
            Settings.SetSetting(ScreenGrabSettings.Keys.DocumentFont, Doc.OuterXml)

        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox("Your settings could not be saved: " & ex.Message)
        End Try

        ' The form closes even after a failed save, once the error message has been shown.
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' Nothing is written to Settings, so choices made in the form's controls are dropped.
        Me.Close()
    End Sub

    Private Sub BtnViewLog_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnViewLog.LinkClicked
        Dim TraceForm As SydaRa.IO.Trace.UploadTraceForm
        Try
            ' The checkbox is inverted into the never-notify flag going in, and the form's flag is
            ' read back afterwards so the checkbox shows any change made there; it is saved only
            ' if OK is pressed.
            TraceForm = New SydaRa.IO.Trace.UploadTraceForm(Main.FileTrace, False, Not ChkNotifyErrorLog.Checked)
            TraceForm.ShowDialog()
            ChkNotifyErrorLog.Checked = Not TraceForm.NeverNotifyErrorLog
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox("There was an error displaying the trace: " & ex.Message)
        Finally
            ' TraceForm is still Nothing if its constructor threw.
            If Not TraceForm Is Nothing Then
                TraceForm.Dispose()
            End If
        End Try
    End Sub

    Private Sub BtnFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFont.Click
        Dim Font As Font
        Dim FontDialog As FontDialog
        Try
            FontDialog = New FontDialog
            FontDialog.AllowVectorFonts = False
            FontDialog.AllowVerticalFonts = False
            FontDialog.FontMustExist = True
            FontDialog.ShowColor = False
            FontDialog.ShowEffects = False
            ' The dialog opens on the font currently shown in the label.
            FontDialog.Font = LblFont.Font
            ' The dialog result is ignored; on cancel the Font property keeps the value set above,
            ' so the label's font stays the same.
            FontDialog.ShowDialog()
            Font = FontDialog.Font
        Catch ex As Exception
            MsgBox("Your font could not be loaded: " & ex.Message)
            ' Any error while showing the dialog resets the choice to FontDefault.
            Font = FontDefault
        Finally
            If Not FontDialog Is Nothing Then
                FontDialog.Dispose()
            End If
        End Try

        LblFont.Text = Font.Name
        LblFont.Font = Font
    End Sub

    Private Sub PnlColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PnlColor.Click
        Dim Dialog As ColorDialog

        Try
            Dialog = New ColorDialog
            Dialog.Color = PnlColor.BackColor
            ' As in BtnFont_Click, the result is ignored; on cancel Color still holds the panel's
            ' current colour, so nothing changes.
            Dialog.ShowDialog()
            PnlColor.BackColor = Dialog.Color
        Catch ex As Exception
            MsgBox("Your color could not be loaded: " & ex.Message)
            Trace.WriteLine(ex.ToString)
        Finally
            If Not Dialog Is Nothing Then
                Dialog.Dispose()
            End If
        End Try

    End Sub

    Private Sub ChkBorder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBorder.CheckedChanged
        ' The colour panel is hidden when no border is drawn, but its colour is still saved on OK.
        PnlColor.Visible = ChkBorder.Checked
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
