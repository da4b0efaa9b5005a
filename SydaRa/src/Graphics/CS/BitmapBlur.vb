Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace Graphics.CS
''' <summary>
''' Blurs rectangles of its own copy of a bitmap (two passes of a 9-pixel box blur, each across
''' then down, reading only pixels inside the rectangle).
''' </summary>
Public Class BitmapBlur

    Private Const Radius As Integer = 4
    Private _Bitmap As Bitmap

    Public Sub New(ByVal B As Bitmap)
        _Bitmap = B.Clone(New Rectangle(0, 0, B.Width, B.Height), PixelFormat.Format32bppArgb)
    End Sub

    Public ReadOnly Property Bitmap() As Bitmap
        Get
            Return _Bitmap
        End Get
    End Property

    ''' <summary>
    ''' Blurs the rectangle between the two corners, clamped to the bitmap.
    ''' </summary>
    Public Sub MakeBlur(ByVal P1 As Point, ByVal P2 As Point)
        Dim R As Rectangle = Rectangle.FromLTRB(Math.Min(P1.X, P2.X), Math.Min(P1.Y, P2.Y), Math.Max(P1.X, P2.X), Math.Max(P1.Y, P2.Y))
        R.Intersect(New Rectangle(0, 0, _Bitmap.Width, _Bitmap.Height))
        If R.Width = 0 OrElse R.Height = 0 Then Exit Sub
        Dim Data As BitmapData = _Bitmap.LockBits(New Rectangle(0, 0, _Bitmap.Width, _Bitmap.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        Dim Px(R.Width * R.Height - 1) As Integer
        For Y As Integer = 0 To R.Height - 1
            Marshal.Copy(New IntPtr(Data.Scan0.ToInt64() + CLng(R.Y + Y) * Data.Stride + R.X * 4), Px, Y * R.Width, R.Width)
        Next
        For Pass As Integer = 1 To 2
            BoxBlur(Px, R.Width, R.Height, 1, R.Width)
            BoxBlur(Px, R.Height, R.Width, R.Width, 1)
        Next
        For Y As Integer = 0 To R.Height - 1
            Marshal.Copy(Px, Y * R.Width, New IntPtr(Data.Scan0.ToInt64() + CLng(R.Y + Y) * Data.Stride + R.X * 4), R.Width)
        Next
        _Bitmap.UnlockBits(Data)
    End Sub

    ''' <summary>
    ''' Averages each pixel with its neighbours along lines of Length pixels (Stride apart);
    ''' Lines lines start LineStep apart.
    ''' </summary>
    Private Shared Sub BoxBlur(ByVal Px() As Integer, ByVal Length As Integer, ByVal Lines As Integer, ByVal Stride As Integer, ByVal LineStep As Integer)
        Dim Line(Length - 1) As Integer
        For L As Integer = 0 To Lines - 1
            For I As Integer = 0 To Length - 1
                Line(I) = Px(L * LineStep + I * Stride)
            Next
            For I As Integer = 0 To Length - 1
                Dim A As Integer = 0, Rd As Integer = 0, Gr As Integer = 0, Bl As Integer = 0, N As Integer = 0
                For J As Integer = Math.Max(0, I - Radius) To Math.Min(Length - 1, I + Radius)
                    Dim C As Integer = Line(J)
                    A += (C >> 24) And 255 : Rd += (C >> 16) And 255 : Gr += (C >> 8) And 255 : Bl += C And 255 : N += 1
                Next
                Px(L * LineStep + I * Stride) = ((A \ N) << 24) Or ((Rd \ N) << 16) Or ((Gr \ N) << 8) Or (Bl \ N)
            Next
        Next
    End Sub

    Public Sub Dispose()
        _Bitmap.Dispose()
    End Sub

End Class
End Namespace
