Imports System.Drawing
Imports System.Windows.Forms

Namespace Forms
''' <summary>
''' Busy indicator: a ring of dots that turns while running, with Description beside it. A timer
''' turns it, so it keeps moving while a caller's loop calls Application.DoEvents. BackColor may
''' be Transparent.
''' </summary>
Public Class SystemWorking
    Inherits Control

    Private WithEvents Tmr As New Timer With {.Interval = 100}
    Private _Description As String = ""
    Private StepIndex As Integer

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal Value As String)
            _Description = Value
            Invalidate()
        End Set
    End Property

    Public ReadOnly Property IsRunning() As Boolean
        Get
            Return Tmr.Enabled
        End Get
    End Property

    Public Sub StartWorking()
        Tmr.Start()
        Invalidate()
    End Sub

    Public Sub StopWorking()
        Tmr.Stop()
        Invalidate()
    End Sub

    Private Sub Tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Tmr.Tick
        StepIndex = (StepIndex + 1) Mod 8
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim D As Integer = Math.Max(Height - 4, 8)
        If Tmr.Enabled Then
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Dim R As Single = D / 2.0F, Dot As Single = D / 5.0F
            For I As Integer = 0 To 7
                ' The dot at StepIndex is solid; the ones behind it fade.
                Dim Alpha As Integer = 255 - ((StepIndex - I + 8) Mod 8) * 28
                Dim A As Double = I * Math.PI / 4
                Using B As New SolidBrush(Color.FromArgb(Alpha, ForeColor))
                    e.Graphics.FillEllipse(B, CSng(2 + R + (R - Dot / 2) * Math.Cos(A) - Dot / 2), CSng(Height / 2.0F + (R - Dot / 2) * Math.Sin(A) - Dot / 2), Dot, Dot)
                End Using
            Next
        End If
        TextRenderer.DrawText(e.Graphics, _Description, Font, New Rectangle(D + 8, 0, Math.Max(Width - D - 8, 0), Height), ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then Tmr.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
