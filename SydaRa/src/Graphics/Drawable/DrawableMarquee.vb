Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace Graphics.Drawable
''' <summary>
''' A dashed selection rectangle; SelectionType says whether it crops or blurs the base image.
''' </summary>
Public Class DrawableMarquee
    Inherits Drawable

    Public Enum SelectionTypes
        Crop
        Blur
    End Enum

    Public SelectionType As SelectionTypes = SelectionTypes.Crop

    Public Sub New()
    End Sub

    Public Sub New(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer)
        Me.X1 = X1 : Me.Y1 = Y1 : Me.X2 = X2 : Me.Y2 = Y2
    End Sub

    Public Overrides Sub Draw(ByVal G As System.Drawing.Graphics)
        Dim R As Rectangle = GetBounds()
        Dim P As Pen = CType(BorderPen.Pen.Clone(), Pen)
        G.DrawRectangle(Pens.White, R)
        P.DashStyle = DashStyle.Dash
        G.DrawRectangle(P, R)
        P.Dispose()
    End Sub

End Class
End Namespace
