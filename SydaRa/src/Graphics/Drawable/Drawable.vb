Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Xml.Serialization
Imports SydaRa.Graphics.Serializable

Namespace Graphics.Drawable
''' <summary>
''' One object of a DrawablePicture, held by its corners in canvas pixels. The top-left corner of
''' a selected object carries its edit button, the other three corners its resize handles.
''' CurrentState says what a drag does (move, resize by a corner, move a comment's pointer).
''' </summary>
<XmlInclude(GetType(DrawableImg)), XmlInclude(GetType(DrawableComment)), XmlInclude(GetType(DrawableLabel)), _
 XmlInclude(GetType(DrawablePen)), XmlInclude(GetType(DrawableMarquee)), XmlInclude(GetType(DrawableZoom))> _
Public MustInherit Class Drawable

    Protected Const HandleSize As Integer = 8
    Protected Const Margin As Integer = 12

    Public X1, Y1, X2, Y2 As Integer
    Public IsSelectable As Boolean = True
    Public BorderPen As New SerializablePen(Color.Black, 1)
    <XmlIgnore()> Public Font As Font
    <XmlIgnore()> Public CurrentState As DrawablePicture.DrawableState
    Private LastPoint As Point

    ''' <summary>
    ''' The font as text for the XML; absent when the object has no font.
    ''' </summary>
    Public Property SerializedFont() As SerializableFont
        Get
            If Font Is Nothing Then Return Nothing
            Return New SerializableFont(Font)
        End Get
        Set(ByVal Value As SerializableFont)
            If Value Is Nothing Then Font = Nothing Else Font = Value.GetFont()
        End Set
    End Property

    ''' <summary>
    ''' Paints the object itself, without selection decorations.
    ''' </summary>
    Public MustOverride Sub Draw(ByVal G As System.Drawing.Graphics)

    ''' <summary>
    ''' The outline in canvas coordinates; a new path on every call, so callers may transform it.
    ''' </summary>
    Public Overridable Function GetPath() As GraphicsPath
        Dim P As New GraphicsPath
        P.AddRectangle(GetBounds())
        Return P
    End Function

    Public Overridable Function GetBounds() As Rectangle
        Return Rectangle.FromLTRB(Math.Min(X1, X2), Math.Min(Y1, Y2), Math.Max(X1, X2), Math.Max(Y1, Y2))
    End Function

    ''' <summary>
    ''' Everything the object and its selection decorations may paint.
    ''' </summary>
    Public Overridable Function GetEntireBounds() As Rectangle
        Dim R As Rectangle = GetBounds()
        R.Inflate(Margin + CInt(BorderPen.Width), Margin + CInt(BorderPen.Width))
        Return R
    End Function

    ''' <summary>
    ''' True when nothing was dragged out (both corners at one point).
    ''' </summary>
    Public Overridable ReadOnly Property IsEmpty() As Boolean
        Get
            Return X1 = X2 OrElse Y1 = Y2
        End Get
    End Property

    Public Sub NormalizeBounds()
        Dim R As Rectangle = GetBounds()
        X1 = R.Left : Y1 = R.Top : X2 = R.Right : Y2 = R.Bottom
    End Sub

    Public Overridable Sub Translate(ByVal DX As Integer, ByVal DY As Integer)
        X1 += DX : X2 += DX : Y1 += DY : Y2 += DY
    End Sub

    Public Function EditButtonIsAt(ByVal X As Integer, ByVal Y As Integer) As Boolean
        Return HandleRect(Math.Min(X1, X2), Math.Min(Y1, Y2)).Contains(X, Y)
    End Function

    Public Sub StartTransform(ByVal P As Point)
        LastPoint = P
    End Sub

    ''' <summary>
    ''' Applies the move since the last point according to CurrentState.
    ''' </summary>
    Public Sub Transform(ByVal P As Point)
        Dim DX As Integer = P.X - LastPoint.X
        Dim DY As Integer = P.Y - LastPoint.Y
        LastPoint = P
        Select Case CurrentState
            Case DrawablePicture.DrawableState.InsideMove : Translate(DX, DY)
            Case DrawablePicture.DrawableState.BottomRightResize : Resize(P, 0, 0, DX, DY)
            Case DrawablePicture.DrawableState.BottomLeftResize : Resize(P, DX, 0, 0, DY)
            Case DrawablePicture.DrawableState.TopRightResize : Resize(P, 0, DY, DX, 0)
            Case DrawablePicture.DrawableState.Arrow : MoveArrow(DX, DY)
        End Select
    End Sub

    Protected Overridable Sub Resize(ByVal P As Point, ByVal DX1 As Integer, ByVal DY1 As Integer, ByVal DX2 As Integer, ByVal DY2 As Integer)
        X1 += DX1 : Y1 += DY1 : X2 += DX2 : Y2 += DY2
    End Sub

    Protected Overridable Sub MoveArrow(ByVal DX As Integer, ByVal DY As Integer)
    End Sub

    ''' <summary>
    ''' Pen strokes and labels only move, so they have no resize handles.
    ''' </summary>
    Protected Overridable ReadOnly Property HasHandles() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overridable Function Contains(ByVal X As Integer, ByVal Y As Integer) As Boolean
        Dim R As Rectangle = GetBounds()
        Return X >= R.Left AndAlso X <= R.Right AndAlso Y >= R.Top AndAlso Y <= R.Bottom
    End Function

    ''' <summary>
    ''' The part under the point: a resize handle (only when Selected, as only then are they
    ''' painted), the inside, or Default for none.
    ''' </summary>
    Friend Overridable Function HitTest(ByVal X As Integer, ByVal Y As Integer, ByVal Selected As Boolean) As DrawablePicture.DrawableState
        If Selected AndAlso HasHandles Then
            If HandleRect(X2, Y2).Contains(X, Y) Then Return DrawablePicture.DrawableState.BottomRightResize
            If HandleRect(X1, Y2).Contains(X, Y) Then Return DrawablePicture.DrawableState.BottomLeftResize
            If HandleRect(X2, Y1).Contains(X, Y) Then Return DrawablePicture.DrawableState.TopRightResize
        End If
        If Contains(X, Y) Then Return DrawablePicture.DrawableState.InsideMove
        Return DrawablePicture.DrawableState.Default
    End Function

    Protected Shared Function HandleRect(ByVal X As Integer, ByVal Y As Integer) As Rectangle
        Return New Rectangle(X - HandleSize \ 2, Y - HandleSize \ 2, HandleSize + 1, HandleSize + 1)
    End Function

    ''' <summary>
    ''' The edit button (top-left) and the resize handles of the selected object.
    ''' </summary>
    Friend Sub DrawSelection(ByVal G As System.Drawing.Graphics)
        Dim E As Rectangle = HandleRect(Math.Min(X1, X2), Math.Min(Y1, Y2))
        G.FillRectangle(Brushes.RoyalBlue, E)
        G.DrawRectangle(Pens.White, E.X + 2, E.Y + 2, E.Width - 5, E.Height - 5)
        If HasHandles Then
            For Each H As Rectangle In New Rectangle() {HandleRect(X2, Y1), HandleRect(X1, Y2), HandleRect(X2, Y2)}
                G.FillRectangle(Brushes.White, H)
                G.DrawRectangle(Pens.Black, H.X, H.Y, H.Width - 1, H.Height - 1)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Releases images and pens.
    ''' </summary>
    Friend Overridable Sub Dispose()
        BorderPen.Pen.Dispose()
    End Sub

End Class
End Namespace
