''' <summary>
''' Shows a welcome window in a corner of the screen's working area, closed by clicks on the form or
''' its listed controls. Load restores the hide-welcome checkbox from settings, clicking that box
''' saves its state and closes, and every close fades out and then pauses.
''' </summary>
Public Class WelcomeForm
    Inherits BaseForm
    Private Sub WelcomeForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try


            Me.ChkHideDisplay.Checked = SydaRa.Conversion.ToBoolean(ScreenGrab.Main.Settings.GetSetting(ScreenGrabSettings.Keys.HideWelcome, ""))

            Dim areaLeft As Integer = SystemInformation.WorkingArea.Left
            ' A positive left edge pins the form there; otherwise it goes right, e.g. working
            ' width 1920 minus form width 300 gives Left 1620.
            If areaLeft > 0 Then
                Me.Left = areaLeft
                Me.PBbr.Visible = False
            Else
                Me.Left = SystemInformation.WorkingArea.Width - Me.Width
                Me.PBbl.Visible = False
            End If
            Dim areaTop As Integer = SystemInformation.WorkingArea.Top
            ' Same choice vertically: a positive top pins the form there, otherwise it sits at the
            ' bottom.
            If areaTop > 0 Then
                Me.Top = areaTop
                Me.PBbr.Visible = False
            Else
                Me.Top = SystemInformation.WorkingArea.Height - Me.Height
                Me.PBtr.Visible = False
            End If
        Catch ex As System.Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub WelcomeForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click, Label1.Click, PBbr.Click, Panel1.Click, PBtr.Click, PBbl.Click, Button1.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Handles Click, so every click stores the box's new state and closes the form.
    ''' </summary>
    Private Sub ChkHideDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkHideDisplay.Click
        ' CStr writes "True" or "False", which Load converts back into the checkbox state.
        ScreenGrab.Main.Settings.SetSetting(ScreenGrabSettings.Keys.HideWelcome, CStr(ChkHideDisplay.Checked))
        Me.Close()
    End Sub

    Private Sub WelcomeForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        FadeOut()
        ' Blocks the closing thread for one second after the fade.
        Threading.Thread.Sleep(1000)
    End Sub
End Class
