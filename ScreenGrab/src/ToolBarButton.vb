' Gives a flat 20 by 20 button a hover state: entering selects the hover brush, the light pen and
' the colour image, and leaving restores the plain brush, the dark pen and a grayscale copy.
' OnPaintBackground fills with the current brush, and OnPaint draws the image and a one-pixel
' border with the current pen.
Option Explicit On
Option Strict On

Imports System.Drawing.Drawing2D
Imports SydaRa.Graphics

Partial Public Class ToolBarButton

    Private BGBrush, BGBrushOver As LinearGradientBrush
    Private CurrentBrush As Brush
    Private OffPen, OnPen As Pen
    Private CurrentPen As Pen
    Private OnImage, OffImage As Image

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Size = New Drawing.Size(20, 20)

        'Add any initialization after the InitializeComponent() call
        BGBrush = New LinearGradientBrush(Me.ClientRectangle, Color.White, Color.Blue, LinearGradientMode.ForwardDiagonal)
        ' Same colours and direction as BGBrush, so hovering shows up through the pen and image
        ' rather than the fill.
        BGBrushOver = New LinearGradientBrush(Me.ClientRectangle, Color.White, Color.Blue, LinearGradientMode.ForwardDiagonal)
        OffPen = New Pen(Color.DarkGray)
        OnPen = New Pen(Color.LightGray)
        CurrentPen = OffPen
        CurrentBrush = BGBrush

        'Basic form setup
        Me.Text = ""
        Me.FlatStyle = FlatStyle.Flat

    End Sub

    Private Sub Me_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        Try
            CurrentBrush = BGBrushOver
            CurrentPen = OnPen
            Me.Image = OnImage
            Me.Refresh()
        Catch
        End Try
    End Sub

    Public Sub LoadGrayScaleImage()

        ' Must run after Image is set, since it keeps the colour image for hover and shows the
        ' grayscale one; before this call both are Nothing, so entering clears Image.
        OnImage = Me.Image
        If Me.Image Is Nothing Then
            OffImage = Me.Image
        Else
            OffImage = Library.CreateGrayScale(Me.Image)
        End If
        Me.Image = OffImage
    End Sub

    Private Sub Me_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        Try
            CurrentBrush = BGBrush
            CurrentPen = OffPen
            Me.Image = OffImage
            Me.Refresh()
        Catch
        End Try
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Try
            If Not Me.ClientRectangle.IsEmpty Then
                If CurrentBrush IsNot Nothing Then pevent.Graphics.FillRectangle(CurrentBrush, Me.ClientRectangle)
            End If
        Catch
        End Try
    End Sub

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Try
            If Me.Image IsNot Nothing Then pevent.Graphics.DrawImage(Me.Image, New PointF(0, 0))
            If Not Me.ClientRectangle.IsEmpty Then
                ' Width - 1 and Height - 1 keep the right and bottom edges inside the control; at
                ' 20 by 20 the outline spans pixels 0 through 19.
                If CurrentPen IsNot Nothing Then pevent.Graphics.DrawRectangle(CurrentPen, 0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
            End If
        Catch
        End Try
    End Sub
End Class
