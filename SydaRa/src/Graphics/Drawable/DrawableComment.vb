Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports SydaRa.Graphics.Serializable

Namespace Graphics.Drawable
''' <summary>
''' Text in a box, in the comment's colour and font, with an optional pointer whose tip can be
''' dragged: an arrow, or the tail of a speech bubble.
''' </summary>
Public Class DrawableComment
    Inherits Drawable

    Public Enum CommentTypes
        Arrow
        SpeechBubble
    End Enum

    Public Text As String = ""
    Public CommentType As CommentTypes = CommentTypes.Arrow
    Public HasArrow As Boolean
    Public ArrowTip As Point

    Public Sub New()
        Font = New Font("Arial", 8.5!, FontStyle.Regular, GraphicsUnit.Point)
        BorderPen = New SerializablePen(Color.Gray, 2)
    End Sub

    Public Sub New(ByVal Text As String, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer, ByVal ARGB As Integer)
        Me.New()
        Me.Text = Text
        Me.X1 = X1 : Me.Y1 = Y1 : Me.X2 = X2 : Me.Y2 = Y2
        BorderPen.Pen.Color = Color.FromArgb(ARGB)
    End Sub

    ''' <summary>
    ''' Puts the pointer's tip 40 pixels below and left of the box.
    ''' </summary>
    Public Sub AddArrow()
        Dim R As Rectangle = GetBounds()
        ArrowTip = New Point(R.Left - 40, R.Bottom + 40)
        HasArrow = True
    End Sub

    Public Sub RemoveArrow()
        HasArrow = False
    End Sub

    ''' <summary>
    ''' The pointer (the arrow's line or the bubble's tail), or Nothing without one.
    ''' </summary>
    Public ReadOnly Property CurrentArrowPath() As GraphicsPath
        Get
            If Not HasArrow Then Return Nothing
            Dim P As New GraphicsPath
            Dim S As Point = ArrowStart()
            If CommentType = CommentTypes.Arrow Then
                P.AddLine(S, ArrowTip)
            Else
                P.AddPolygon(TailBase(S))
            End If
            Return P
        End Get
    End Property

    ''' <summary>
    ''' The point of the box nearest to the tip.
    ''' </summary>
    Private Function ArrowStart() As Point
        Dim R As Rectangle = GetBounds()
        Return New Point(Math.Max(R.Left, Math.Min(ArrowTip.X, R.Right)), Math.Max(R.Top, Math.Min(ArrowTip.Y, R.Bottom)))
    End Function

    Private Function TailBase(ByVal S As Point) As Point()
        Dim R As Rectangle = GetBounds()
        If S.Y = R.Top OrElse S.Y = R.Bottom Then
            Dim X As Integer = Math.Max(R.Left + 8, Math.Min(S.X, R.Right - 8))
            Return New Point() {New Point(X - 8, S.Y), ArrowTip, New Point(X + 8, S.Y)}
        End If
        Dim Y As Integer = Math.Max(R.Top + 8, Math.Min(S.Y, R.Bottom - 8))
        Return New Point() {New Point(S.X, Y - 8), ArrowTip, New Point(S.X, Y + 8)}
    End Function

    Public Overrides Function GetPath() As GraphicsPath
        Dim R As Rectangle = GetBounds()
        Dim P As New GraphicsPath
        If CommentType = CommentTypes.SpeechBubble AndAlso R.Width > 20 AndAlso R.Height > 20 Then
            P.AddArc(R.Left, R.Top, 20, 20, 180, 90)
            P.AddArc(R.Right - 20, R.Top, 20, 20, 270, 90)
            P.AddArc(R.Right - 20, R.Bottom - 20, 20, 20, 0, 90)
            P.AddArc(R.Left, R.Bottom - 20, 20, 20, 90, 90)
            P.CloseFigure()
        Else
            P.AddRectangle(R)
        End If
        Return P
    End Function

    Public Overrides Sub Draw(ByVal G As System.Drawing.Graphics)
        Dim R As Rectangle = GetBounds()
        Dim Pen As Pen = BorderPen.Pen
        Dim Box As GraphicsPath = GetPath()
        If HasArrow AndAlso CommentType = CommentTypes.SpeechBubble Then
            Dim Tail() As Point = TailBase(ArrowStart())
            G.FillPolygon(Brushes.White, Tail)
            G.DrawLines(Pen, Tail)
        End If
        G.FillPath(Brushes.White, Box)
        G.DrawPath(Pen, Box)
        Box.Dispose()
        If HasArrow AndAlso CommentType = CommentTypes.Arrow Then
            Dim S As Point = ArrowStart()
            G.DrawLine(Pen, S, ArrowTip)
            Dim DX As Double = ArrowTip.X - S.X, DY As Double = ArrowTip.Y - S.Y
            Dim L As Double = Math.Sqrt(DX * DX + DY * DY)
            If L > 0 Then
                DX /= L : DY /= L
                Dim B As New PointF(CSng(ArrowTip.X - DX * 12), CSng(ArrowTip.Y - DY * 12))
                Using Br As New SolidBrush(Pen.Color)
                    G.FillPolygon(Br, New PointF() {ArrowTip, New PointF(CSng(B.X - DY * 6), CSng(B.Y + DX * 6)), New PointF(CSng(B.X + DY * 6), CSng(B.Y - DX * 6))})
                End Using
            End If
        End If
        If R.Width <= 8 OrElse R.Height <= 8 Then Exit Sub
        Using Br As New SolidBrush(Pen.Color)
            G.DrawString(Text, Font, Br, New RectangleF(R.X + 4, R.Y + 4, R.Width - 8, R.Height - 8))
        End Using
    End Sub

    Public Overrides Function GetEntireBounds() As Rectangle
        Dim R As Rectangle = MyBase.GetEntireBounds()
        If HasArrow Then R = Rectangle.Union(R, New Rectangle(ArrowTip.X - Margin - 12, ArrowTip.Y - Margin - 12, 2 * (Margin + 12), 2 * (Margin + 12)))
        Return R
    End Function

    Public Overrides Sub Translate(ByVal DX As Integer, ByVal DY As Integer)
        MyBase.Translate(DX, DY)
        ArrowTip.Offset(DX, DY)
    End Sub

    Protected Overrides Sub MoveArrow(ByVal DX As Integer, ByVal DY As Integer)
        ArrowTip.Offset(DX, DY)
    End Sub

    Friend Overrides Function HitTest(ByVal X As Integer, ByVal Y As Integer, ByVal Selected As Boolean) As DrawablePicture.DrawableState
        If HasArrow AndAlso HandleRect(ArrowTip.X, ArrowTip.Y).Contains(X, Y) Then Return DrawablePicture.DrawableState.Arrow
        Return MyBase.HitTest(X, Y, Selected)
    End Function

End Class
End Namespace
