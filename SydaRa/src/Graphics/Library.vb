Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Namespace Graphics
''' <summary>
''' Image helpers shared by the editor, the thumbnails and the toolbar buttons.
''' </summary>
Public Class Library

    ''' <summary>
    ''' The part of B inside P (in B's pixel coordinates), sized to P's bounds and transparent
    ''' outside the path. Returns Nothing when the path covers no pixel.
    ''' </summary>
    Public Shared Function Crop(ByVal B As Image, ByVal P As GraphicsPath) As Bitmap
        Dim R As RectangleF = P.GetBounds()
        Dim W As Integer = CInt(Math.Ceiling(R.Width))
        Dim H As Integer = CInt(Math.Ceiling(R.Height))
        If W <= 0 OrElse H <= 0 Then Return Nothing
        Dim Result As New Bitmap(W, H, PixelFormat.Format32bppArgb)
        Dim G As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Result)
        Dim Local As GraphicsPath = CType(P.Clone(), GraphicsPath)
        Dim M As New Matrix
        M.Translate(-R.X, -R.Y)
        Local.Transform(M)
        G.SetClip(Local)
        G.DrawImage(B, -R.X, -R.Y, B.Width, B.Height)
        G.Dispose()
        Local.Dispose()
        M.Dispose()
        Return Result
    End Function

    ''' <summary>
    ''' Replaces every pixel of OldColor (for Color.Transparent: every fully transparent pixel)
    ''' with NewColor, in place.
    ''' </summary>
    Public Shared Sub ReplaceColor(ByVal B As Bitmap, ByVal OldColor As Color, ByVal NewColor As Color)
        Dim Old As Integer = OldColor.ToArgb()
        For Y As Integer = 0 To B.Height - 1
            For X As Integer = 0 To B.Width - 1
                Dim C As Color = B.GetPixel(X, Y)
                If C.ToArgb() = Old OrElse (OldColor.A = 0 AndAlso C.A = 0) Then B.SetPixel(X, Y, NewColor)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Maps a file extension, with or without its dot, to an image format. Unknown ones give PNG.
    ''' </summary>
    Public Shared Function GetImageFormat(ByVal Extension As String) As ImageFormat
        Select Case Extension.TrimStart("."c).ToLower()
            Case "gif" : Return ImageFormat.Gif
            Case "jpg", "jpeg" : Return ImageFormat.Jpeg
            Case "tif", "tiff" : Return ImageFormat.Tiff
            Case "wmf" : Return ImageFormat.Wmf
            Case "bmp" : Return ImageFormat.Bmp
            Case Else : Return ImageFormat.Png
        End Select
    End Function

    ''' <summary>
    ''' A greyscale copy of I.
    ''' </summary>
    Public Shared Function CreateGrayScale(ByVal I As Image) As Image
        Dim Result As New Bitmap(I.Width, I.Height, PixelFormat.Format32bppArgb)
        Dim G As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Result)
        Dim CM As New ColorMatrix(New Single()() { _
            New Single() {0.299F, 0.299F, 0.299F, 0, 0}, _
            New Single() {0.587F, 0.587F, 0.587F, 0, 0}, _
            New Single() {0.114F, 0.114F, 0.114F, 0, 0}, _
            New Single() {0, 0, 0, 1, 0}, _
            New Single() {0, 0, 0, 0, 1}})
        Dim IA As New ImageAttributes
        IA.SetColorMatrix(CM)
        G.DrawImage(I, New Rectangle(0, 0, I.Width, I.Height), 0, 0, I.Width, I.Height, GraphicsUnit.Pixel, IA)
        G.Dispose()
        IA.Dispose()
        Return Result
    End Function

End Class
End Namespace
