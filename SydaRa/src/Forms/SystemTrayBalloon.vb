Imports System.Drawing
Imports System.Windows.Forms

Namespace Forms
''' <summary>
''' A notification balloon: a small borderless window at the bottom right of the screen. It keeps
''' itself alive until it is clicked (raising BalloonClick) or its time is up.
''' </summary>
Public Class SystemTrayBalloon
    Inherits Form

    Public Enum EBalloonIcon
        Info
    End Enum

    Public Event BalloonClick(ByVal sender As Object)

    ''' <summary>
    ''' Balloons on screen, so that none is collected while the caller holds no reference.
    ''' </summary>
    Private Shared Live As New ArrayList
    Private WithEvents Tmr As New Timer
    Private BalloonTitle, BalloonText As String

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        TopMost = True
        StartPosition = FormStartPosition.Manual
        BackColor = SystemColors.Info
        ForeColor = SystemColors.InfoText
        Cursor = Cursors.Hand
    End Sub

    Public Sub ShowBalloon(ByVal Icon As EBalloonIcon, ByVal Text As String, ByVal Title As String, ByVal TimeoutMs As Integer)
        BalloonTitle = Title
        BalloonText = Text
        Me.Text = Title
        Dim H As Integer = TextRenderer.MeasureText(Text, Font, New Size(248, 0), TextFormatFlags.WordBreak).Height + 44
        ClientSize = New Size(300, H)
        Dim Area As Rectangle = Screen.PrimaryScreen.WorkingArea
        Location = New Point(Area.Right - 308, Area.Bottom - H - 8)
        Tmr.Interval = TimeoutMs
        Live.Add(Me)
        Show()
        Tmr.Start()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        e.Graphics.DrawIcon(SystemIcons.Information, New Rectangle(8, 8, 32, 32))
        Using Bold As New Font(Font, FontStyle.Bold)
            TextRenderer.DrawText(e.Graphics, BalloonTitle, Bold, New Point(44, 8), ForeColor)
        End Using
        TextRenderer.DrawText(e.Graphics, BalloonText, Font, New Rectangle(44, 30, ClientSize.Width - 52, ClientSize.Height - 34), ForeColor, TextFormatFlags.WordBreak)
        e.Graphics.DrawRectangle(SystemPens.WindowFrame, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        MyBase.OnClick(e)
        RaiseEvent BalloonClick(Me)
        Close()
    End Sub

    Private Sub Tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Tmr.Tick
        Close()
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        Tmr.Stop()
        Live.Remove(Me)
        MyBase.OnFormClosed(e)
    End Sub

End Class
End Namespace
