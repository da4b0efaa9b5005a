Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports SydaRa.Graphics.Serializable

Namespace Graphics.Drawable
''' <summary>
''' A numbered round marker centred where it was placed; Width sets its size.
''' </summary>
Public Class DrawableLabel
    Inherits Drawable

    Public Enum LabelSize
        Half
        Slightly
        Full
    End Enum

    Public LabelNumber As Integer
    Private _Width As LabelSize

    Public Sub New()
        BorderPen = New SerializablePen(Color.Red, 1)
    End Sub

    Public Sub New(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer, ByVal ARGB As Integer)
        Me.New()
        Me.X1 = X1 : Me.Y1 = Y1 : Me.X2 = X2 : Me.Y2 = Y2
        BorderPen.Pen.Color = Color.FromArgb(ARGB)
        Width = LabelSize.Half
    End Sub

    ''' <summary>
    ''' The marker's size (diameter 20, 28 or 40 pixels); setting it keeps the centre.
    ''' </summary>
    Public Property Width() As LabelSize
        Get
            Return _Width
        End Get
        Set(ByVal Value As LabelSize)
            _Width = Value
            Dim D As Integer = New Integer() {20, 28, 40}(Value)
            Dim CX As Integer = (X1 + X2) \ 2, CY As Integer = (Y1 + Y2) \ 2
            X1 = CX - D \ 2 : Y1 = CY - D \ 2 : X2 = X1 + D : Y2 = Y1 + D
        End Set
    End Property

    ''' <summary>
    ''' A label always has its size, so a click alone places it.
    ''' </summary>
    Public Overrides ReadOnly Property IsEmpty() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides ReadOnly Property HasHandles() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function GetPath() As GraphicsPath
        Dim P As New GraphicsPath
        P.AddEllipse(GetBounds())
        Return P
    End Function

    Protected Overrides Function Contains(ByVal X As Integer, ByVal Y As Integer) As Boolean
        Return InEllipse(GetBounds(), X, Y)
    End Function

    ''' <summary>
    ''' True when X, Y lies in the ellipse inside R (its edge included).
    ''' </summary>
    Friend Shared Function InEllipse(ByVal R As Rectangle, ByVal X As Integer, ByVal Y As Integer) As Boolean
        If R.Width = 0 OrElse R.Height = 0 Then Return False
        Dim DX As Double = (X - (R.Left + R.Width / 2)) / (R.Width / 2)
        Dim DY As Double = (Y - (R.Top + R.Height / 2)) / (R.Height / 2)
        Return DX * DX + DY * DY <= 1
    End Function

    Public Overrides Sub Draw(ByVal G As System.Drawing.Graphics)
        Dim R As Rectangle = GetBounds()
        Using Br As New SolidBrush(BorderPen.Pen.Color), F As New Font("Arial", R.Height * 0.45!, FontStyle.Bold, GraphicsUnit.Pixel)
            G.FillEllipse(Br, R)
            G.DrawEllipse(Pens.White, R)
            Dim SF As New StringFormat
            SF.Alignment = StringAlignment.Center
            SF.LineAlignment = StringAlignment.Center
            G.DrawString(CStr(LabelNumber), F, Brushes.White, New RectangleF(R.X, R.Y, R.Width, R.Height), SF)
            SF.Dispose()
        End Using
    End Sub

End Class
End Namespace
