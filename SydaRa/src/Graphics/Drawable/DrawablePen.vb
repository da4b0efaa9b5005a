Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports SydaRa.Graphics.Serializable

Namespace Graphics.Drawable
''' <summary>
''' A freehand stroke through the points it was dragged along; X1..Y2 are their bounds.
''' </summary>
Public Class DrawablePen
    Inherits Drawable

    Public Points As New List(Of Point)

    Public Sub New()
        BorderPen = New SerializablePen(Color.Red, 3)
    End Sub

    Public Sub New(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer, ByVal ARGB As Integer)
        Me.New()
        BorderPen.Pen.Color = Color.FromArgb(ARGB)
        Points.Add(New Point(X1, Y1))
        If X2 <> X1 OrElse Y2 <> Y1 Then Points.Add(New Point(X2, Y2))
        UpdateBounds()
    End Sub

    Private Sub UpdateBounds()
        X1 = Integer.MaxValue : Y1 = Integer.MaxValue : X2 = Integer.MinValue : Y2 = Integer.MinValue
        For Each P As Point In Points
            X1 = Math.Min(X1, P.X) : Y1 = Math.Min(Y1, P.Y) : X2 = Math.Max(X2, P.X) : Y2 = Math.Max(Y2, P.Y)
        Next
    End Sub

    ''' <summary>
    ''' While the stroke is drawn (a corner drag), each point extends it.
    ''' </summary>
    Protected Overrides Sub Resize(ByVal P As Point, ByVal DX1 As Integer, ByVal DY1 As Integer, ByVal DX2 As Integer, ByVal DY2 As Integer)
        Points.Add(P)
        UpdateBounds()
    End Sub

    Public Overrides Sub Translate(ByVal DX As Integer, ByVal DY As Integer)
        For I As Integer = 0 To Points.Count - 1
            Points(I) = New Point(Points(I).X + DX, Points(I).Y + DY)
        Next
        MyBase.Translate(DX, DY)
    End Sub

    Protected Overrides ReadOnly Property HasHandles() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsEmpty() As Boolean
        Get
            Return X1 = X2 AndAlso Y1 = Y2
        End Get
    End Property

    Public Overrides Function GetPath() As GraphicsPath
        Dim P As New GraphicsPath
        If Points.Count > 1 Then P.AddLines(Points.ToArray())
        Return P
    End Function

    ''' <summary>
    ''' Near the stroke: within half its width plus 4 pixels of a segment.
    ''' </summary>
    Protected Overrides Function Contains(ByVal X As Integer, ByVal Y As Integer) As Boolean
        Dim Reach As Double = BorderPen.Width / 2 + 4
        For I As Integer = 1 To Points.Count - 1
            Dim A As Point = Points(I - 1), B As Point = Points(I)
            Dim LX As Double = B.X - A.X, LY As Double = B.Y - A.Y
            Dim T As Double = 0
            If LX <> 0 OrElse LY <> 0 Then T = Math.Max(0, Math.Min(1, ((X - A.X) * LX + (Y - A.Y) * LY) / (LX * LX + LY * LY)))
            Dim DX As Double = A.X + T * LX - X, DY As Double = A.Y + T * LY - Y
            If DX * DX + DY * DY <= Reach * Reach Then Return True
        Next
        Return False
    End Function

    Public Overrides Sub Draw(ByVal G As System.Drawing.Graphics)
        If Points.Count < 2 Then Exit Sub
        Dim P As Pen = CType(BorderPen.Pen.Clone(), Pen)
        P.LineJoin = LineJoin.Round
        P.StartCap = LineCap.Round
        P.EndCap = LineCap.Round
        G.DrawLines(P, Points.ToArray())
        P.Dispose()
    End Sub

End Class
End Namespace
