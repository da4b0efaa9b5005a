Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Xml.Serialization
Imports SydaRa.Objects
Imports SydaRa.Graphics.Serializable

Namespace Graphics.Drawable
''' <summary>
''' An elliptical magnifier showing ImgToMagnify (the magnified part of the base image, built by
''' the editor) at Scale.
''' </summary>
Public Class DrawableZoom
    Inherits Drawable

    Public Scale As Double = 2
    <XmlIgnore()> Public ImgToMagnify As Image

    Public Sub New()
        BorderPen = New SerializablePen(Color.Black, 2)
    End Sub

    Public Sub New(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer)
        Me.New()
        Me.X1 = X1 : Me.Y1 = Y1 : Me.X2 = X2 : Me.Y2 = Y2
    End Sub

    Public Property ImageData() As String
        Get
            If ImgToMagnify Is Nothing Then Return Nothing
            Return Serialization.BitmapToString(CType(ImgToMagnify, Bitmap))
        End Get
        Set(ByVal Value As String)
            ImgToMagnify = Serialization.StringToBitmap(Value)
        End Set
    End Property

    Public Overrides Function GetPath() As GraphicsPath
        Dim P As New GraphicsPath
        P.AddEllipse(GetBounds())
        Return P
    End Function

    Protected Overrides Function Contains(ByVal X As Integer, ByVal Y As Integer) As Boolean
        Return DrawableLabel.InEllipse(GetBounds(), X, Y)
    End Function

    Public Overrides Sub Draw(ByVal G As System.Drawing.Graphics)
        Dim R As Rectangle = GetBounds()
        If Not ImgToMagnify Is Nothing Then G.DrawImage(ImgToMagnify, R.X, R.Y, ImgToMagnify.Width, ImgToMagnify.Height)
        G.DrawEllipse(BorderPen.Pen, R)
    End Sub

    Friend Overrides Sub Dispose()
        MyBase.Dispose()
        If Not ImgToMagnify Is Nothing Then ImgToMagnify.Dispose()
    End Sub

End Class
End Namespace
