Imports System.Windows.Forms

Namespace Forms.Controls
''' <summary>
''' A normal button (text and image) that shows a grey copy of its image until the pointer is
''' over it. Call LoadGrayScaleImage after Image is set.
''' </summary>
Public Class RolloverButton
    Inherits Button

    Private OnImage, OffImage As System.Drawing.Image

    Public Sub LoadGrayScaleImage()
        OnImage = Me.Image
        If OnImage IsNot Nothing Then OffImage = SydaRa.Graphics.Library.CreateGrayScale(OnImage)
        Me.Image = OffImage
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        If OnImage IsNot Nothing Then Me.Image = OnImage
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        If OffImage IsNot Nothing Then Me.Image = OffImage
        MyBase.OnMouseLeave(e)
    End Sub

End Class
End Namespace
