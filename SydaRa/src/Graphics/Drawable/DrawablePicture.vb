Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Xml.Serialization

Namespace Graphics.Drawable
''' <summary>
''' The edited picture: Drawables in paint order, index 0 being the base screenshot. It is
''' XML-serialized whole (history files, undo); the selection and the drag state are not.
''' </summary>
Public Class DrawablePicture

    ''' <summary>
    ''' The editor's tools. Crop, Drawing and Magnify are other names of Marquee, Pen and Zoom;
    ''' None (0) means no tool.
    ''' </summary>
    Public Enum PenStates
        None = 0
        Comment
        Marquee
        Pen
        Zoom
        ColorPicker
        Label
        Crop = Marquee
        Drawing = Pen
        Magnify = Zoom
    End Enum

    ''' <summary>
    ''' The part of an object under the mouse, and so what dragging it does.
    ''' </summary>
    Public Enum DrawableState
        [Default] = 0
        InsideMove
        BottomRightResize
        BottomLeftResize
        TopRightResize
        Arrow
    End Enum

    Public Drawables As New List(Of Drawable)
    Public FileName As String = ""
    Public MaximumLabelNumber As Integer
    <XmlIgnore()> Public SelectedDrawable As Drawable

    Public Sub Add(ByVal D As Drawable)
        Drawables.Add(D)
    End Sub

    Public Sub Remove(ByVal D As Drawable)
        If D Is Nothing Then Exit Sub
        Drawables.Remove(D)
        If D Is SelectedDrawable Then SelectedDrawable = Nothing
    End Sub

    Public Sub BringToFront(ByVal D As Drawable)
        SetLayerDepth(D, Drawables.Count - 1)
    End Sub

    ''' <summary>
    ''' Moves D to index Depth in the paint order.
    ''' </summary>
    Public Sub SetLayerDepth(ByVal D As Drawable, ByVal Depth As Integer)
        If Not Drawables.Remove(D) Then Exit Sub
        Drawables.Insert(Math.Max(0, Math.Min(Depth, Drawables.Count)), D)
    End Sub

    ''' <summary>
    ''' Paints every object in order, then the edit button and handles of the selected one.
    ''' </summary>
    Public Sub Draw(ByVal G As System.Drawing.Graphics)
        G.SmoothingMode = SmoothingMode.AntiAlias
        For Each D As Drawable In Drawables
            D.Draw(G)
        Next
        If Not SelectedDrawable Is Nothing AndAlso Drawables.Contains(SelectedDrawable) Then SelectedDrawable.DrawSelection(G)
    End Sub

    ''' <summary>
    ''' The bounds of the base screenshot, which is what is exported.
    ''' </summary>
    Public Function GetBounds() As Rectangle
        If Drawables.Count = 0 Then Return Rectangle.Empty
        Return Drawables(0).GetBounds()
    End Function

    ''' <summary>
    ''' The selected object's edit button and handles come first, then the top-most selectable
    ''' object under the point.
    ''' </summary>
    Private Function FindAt(ByVal X As Integer, ByVal Y As Integer, ByRef State As DrawableState) As Drawable
        Dim S As Drawable = SelectedDrawable
        If Not S Is Nothing Then
            State = DrawableState.InsideMove
            If S.EditButtonIsAt(X, Y) Then Return S
            State = S.HitTest(X, Y, True)
            If State <> DrawableState.Default AndAlso State <> DrawableState.InsideMove Then Return S
        End If
        For I As Integer = Drawables.Count - 1 To 0 Step -1
            Dim D As Drawable = Drawables(I)
            If D.IsSelectable Then
                State = D.HitTest(X, Y, D Is S)
                If State <> DrawableState.Default Then Return D
            End If
        Next
        State = DrawableState.Default
        Return Nothing
    End Function

    ''' <summary>
    ''' Selects the object under the point and sets its CurrentState to the part hit. With nothing
    ''' there the selection is cleared when ClearIfNone.
    ''' </summary>
    Public Sub SelectObjectAt(ByVal X As Integer, ByVal Y As Integer, ByVal ClearIfNone As Boolean)
        Dim State As DrawableState
        Dim D As Drawable = FindAt(X, Y, State)
        If D Is Nothing Then
            If ClearIfNone Then SelectedDrawable = Nothing
        Else
            SelectedDrawable = D
            D.CurrentState = State
        End If
    End Sub

    Public Function ObjectIsAt(ByVal X As Integer, ByVal Y As Integer) As DrawableState
        Dim State As DrawableState
        FindAt(X, Y, State)
        Return State
    End Function

    Public Sub CalculateMaximumLabelNumber()
        MaximumLabelNumber = 0
        For Each D As Drawable In Drawables
            If TypeOf D Is DrawableLabel Then MaximumLabelNumber = Math.Max(MaximumLabelNumber, DirectCast(D, DrawableLabel).LabelNumber)
        Next
    End Sub

    ''' <summary>
    ''' Sets the size of every label of the picture.
    ''' </summary>
    <XmlIgnore()> Public WriteOnly Property LabelSizes() As DrawableLabel.LabelSize
        Set(ByVal Value As DrawableLabel.LabelSize)
            For Each D As Drawable In Drawables
                If TypeOf D Is DrawableLabel Then DirectCast(D, DrawableLabel).Width = Value
            Next
        End Set
    End Property

    ''' <summary>
    ''' The picture without selection, scaled to fit W x H.
    ''' </summary>
    Public Function GenerateThumbnail(ByVal W As Integer, ByVal H As Integer) As Bitmap
        Dim B As Rectangle = GetBounds()
        Dim Scale As Single = 1
        If B.Width > 0 AndAlso B.Height > 0 Then Scale = Math.Min(CSng(W / B.Width), CSng(H / B.Height))
        Dim Result As New Bitmap(Math.Max(1, CInt(B.Width * Scale)), Math.Max(1, CInt(B.Height * Scale)))
        Dim G As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Result)
        G.ScaleTransform(Scale, Scale)
        G.TranslateTransform(-B.X, -B.Y)
        G.SmoothingMode = SmoothingMode.AntiAlias
        For Each D As Drawable In Drawables
            D.Draw(G)
        Next
        G.Dispose()
        Return Result
    End Function

    Public Sub Dispose()
        For Each D As Drawable In Drawables
            D.Dispose()
        Next
        Drawables.Clear()
        SelectedDrawable = Nothing
    End Sub

End Class
End Namespace
