Imports System.Drawing
Imports System.Xml.Serialization
Imports SydaRa.Objects

Namespace Graphics.Drawable
''' <summary>
''' An image with its top-left at X1, Y1 (the base screenshot is one), optionally framed by
''' BorderPen. The XML holds the image as base64 PNG.
''' </summary>
Public Class DrawableImg
    Inherits Drawable

    Private _Img As Image
    Public ShowBorder As Boolean

    Public Sub New()
        BorderPen = New Serializable.SerializablePen(Color.Black, 2)
    End Sub

    ''' <summary>
    ''' Wraps Img at 0, 0. With Copy the object keeps its own copy of the image.
    ''' </summary>
    Public Sub New(ByVal Img As Image, ByVal Copy As Boolean)
        Me.New()
        If Copy Then Me.Img = CType(Img.Clone(), Image) Else Me.Img = Img
    End Sub

    ''' <summary>
    ''' Setting it moves X2, Y2 to fit the image at X1, Y1.
    ''' </summary>
    <XmlIgnore()> Public Property Img() As Image
        Get
            Return _Img
        End Get
        Set(ByVal Value As Image)
            _Img = Value
            If Not Value Is Nothing Then
                X2 = X1 + Value.Width
                Y2 = Y1 + Value.Height
            End If
        End Set
    End Property

    Public Property ImageData() As String
        Get
            If _Img Is Nothing Then Return Nothing
            Return Serialization.BitmapToString(CType(_Img, Bitmap))
        End Get
        Set(ByVal Value As String)
            Img = Serialization.StringToBitmap(Value)
        End Set
    End Property

    Public Overrides Sub Draw(ByVal G As System.Drawing.Graphics)
        If _Img Is Nothing Then Exit Sub
        Dim R As Rectangle = GetBounds()
        G.DrawImage(_Img, R.X, R.Y, _Img.Width, _Img.Height)
        If ShowBorder Then G.DrawRectangle(BorderPen.Pen, R.X, R.Y, R.Width - 1, R.Height - 1)
    End Sub

    Friend Overrides Sub Dispose()
        MyBase.Dispose()
        If Not _Img Is Nothing Then _Img.Dispose()
    End Sub

End Class
End Namespace
