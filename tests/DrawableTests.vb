Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Xml
Imports SydaRa.Graphics
Imports SydaRa.Graphics.Drawable
Imports SydaRa.Objects

Public Class DrawableTests

    Private Shared Function Shot(ByVal W As Integer, ByVal H As Integer) As Bitmap
        Dim B As New Bitmap(W, H, PixelFormat.Format32bppArgb)
        For X As Integer = 0 To W - 1
            For Y As Integer = 0 To H - 1
                B.SetPixel(X, Y, Color.FromArgb(255, (X * 40) Mod 256, (Y * 40) Mod 256, If((X + Y) Mod 2 = 0, 0, 255)))
            Next
        Next
        Return B
    End Function

    ''' <summary>
    ''' A picture as the editor builds it: the base screenshot at 100, 50 and one of each kind.
    ''' </summary>
    Private Shared Function NewPicture() As DrawablePicture
        Dim Pic As New DrawablePicture
        Dim Img As New DrawableImg(Shot(40, 30), True)
        Img.IsSelectable = False
        Img.X1 = 100 : Img.Y1 = 50 : Img.X2 = 140 : Img.Y2 = 80
        Img.ShowBorder = True
        Img.BorderPen.Pen = New Pen(Color.Blue, 2)
        Pic.Add(Img)
        Dim C As New DrawableComment("hello", 110, 60, 130, 70, Color.Green.ToArgb)
        C.CommentType = DrawableComment.CommentTypes.SpeechBubble
        C.Font = New Font("Arial", 12, FontStyle.Bold)
        C.AddArrow()
        Pic.Add(C)
        Dim P As New DrawablePen(5, 5, 5, 5, Color.Red.ToArgb)
        P.CurrentState = DrawablePicture.DrawableState.BottomRightResize
        P.StartTransform(New Point(5, 5))
        P.Transform(New Point(20, 8))
        P.Transform(New Point(30, 40))
        Pic.Add(P)
        Dim L As New DrawableLabel(200, 200, 200, 200, Color.Orange.ToArgb)
        L.LabelNumber = 7
        L.Width = DrawableLabel.LabelSize.Full
        Pic.Add(L)
        Dim M As New DrawableMarquee(0, 0, 10, 10)
        M.SelectionType = DrawableMarquee.SelectionTypes.Blur
        Pic.Add(M)
        Dim Z As New DrawableZoom(300, 300, 340, 320)
        Z.Scale = 3
        Z.ImgToMagnify = Shot(40, 20)
        Pic.Add(Z)
        Pic.FileName = "data\20260101120000.bbs"
        Pic.CalculateMaximumLabelNumber()
        Pic.SelectedDrawable = C
        Return Pic
    End Function

    Private Shared Sub AssertSamePicture(ByVal A As DrawablePicture, ByVal B As DrawablePicture)
        Assert.Equal(A.FileName, B.FileName)
        Assert.Equal(7, B.MaximumLabelNumber)
        Assert.Null(B.SelectedDrawable)
        Assert.Equal(A.Drawables.Count, B.Drawables.Count)
        For I As Integer = 0 To A.Drawables.Count - 1
            Dim X As SydaRa.Graphics.Drawable.Drawable = A.Drawables(I), Y As SydaRa.Graphics.Drawable.Drawable = B.Drawables(I)
            Assert.Equal(X.GetType, Y.GetType)
            Assert.Equal(X.GetBounds, Y.GetBounds)
            Assert.Equal(X.IsSelectable, Y.IsSelectable)
            Assert.Equal(X.BorderPen.ColorARG, Y.BorderPen.ColorARG)
            Assert.Equal(X.BorderPen.Width, Y.BorderPen.Width)
        Next
        Dim Img As DrawableImg = CType(B.Drawables(0), DrawableImg)
        Assert.True(Img.ShowBorder)
        Assert.Equal(Shot(40, 30).GetPixel(13, 7), CType(Img.Img, Bitmap).GetPixel(13, 7))
        Dim C As DrawableComment = CType(B.Drawables(1), DrawableComment)
        Assert.Equal("hello", C.Text)
        Assert.Equal(DrawableComment.CommentTypes.SpeechBubble, C.CommentType)
        Assert.Equal(12.0!, C.Font.Size)
        Assert.True(C.Font.Bold)
        Assert.Equal(CType(A.Drawables(1), DrawableComment).ArrowTip, C.ArrowTip)
        Assert.NotNull(C.CurrentArrowPath)
        Assert.Equal(New Point() {New Point(5, 5), New Point(20, 8), New Point(30, 40)}, CType(B.Drawables(2), DrawablePen).Points.ToArray)
        Dim L As DrawableLabel = CType(B.Drawables(3), DrawableLabel)
        Assert.Equal(7, L.LabelNumber)
        Assert.Equal(DrawableLabel.LabelSize.Full, L.Width)
        Assert.Equal(DrawableMarquee.SelectionTypes.Blur, CType(B.Drawables(4), DrawableMarquee).SelectionType)
        Dim Z As DrawableZoom = CType(B.Drawables(5), DrawableZoom)
        Assert.Equal(3.0, Z.Scale)
        Assert.Equal(New Size(40, 20), Z.ImgToMagnify.Size)
    End Sub

    <Fact>
    Public Sub PictureRoundTripsThroughSerializationAndUndo()
        Dim Pic As DrawablePicture = NewPicture()
        Dim X As XmlElement = Serialization.Serialize(Pic, "")
        Assert.Equal("DrawablePicture", X.Name)
        AssertSamePicture(Pic, CType(Serialization.Deserialize(X, GetType(DrawablePicture)), DrawablePicture))

        Dim U As New UndoRedo
        U.Save(Pic)
        Pic.Drawables(1).Translate(5, 5)
        Pic.Remove(Pic.Drawables(3))
        AssertSamePicture(NewPicture(), CType(U.Undo(Pic.GetType), DrawablePicture))

        ' The original image of a history file is a DrawableImg on its own.
        Dim O As New DrawableImg
        O.Img = Shot(8, 6)
        Dim E As XmlElement = Serialization.Serialize(O, "")
        Assert.Equal("DrawableImg", E.Name)
        Assert.Equal(Color.FromArgb(255, 120, 80, 255), CType(CType(Serialization.Deserialize(E, GetType(DrawableImg)), DrawableImg).Img, Bitmap).GetPixel(3, 2))
    End Sub

    <Fact>
    Public Sub SelectsTopMostAndDragsByThePartHit()
        Dim Pic As New DrawablePicture
        Dim Img As New DrawableImg(Shot(400, 300), False)
        Img.IsSelectable = False
        Pic.Add(Img)
        Dim Lower As New DrawableMarquee(10, 10, 100, 100)
        Dim Upper As New DrawableComment("x", 50, 50, 150, 150, Color.Gray.ToArgb)
        Pic.Add(Lower)
        Pic.Add(Upper)

        Pic.SelectObjectAt(60, 60, True)
        Assert.Same(Upper, Pic.SelectedDrawable)
        Assert.Equal(DrawablePicture.DrawableState.InsideMove, Upper.CurrentState)
        Pic.SelectObjectAt(20, 20, True)
        Assert.Same(Lower, Pic.SelectedDrawable)
        ' The base screenshot is never selected: clicking it clears the selection.
        Pic.SelectObjectAt(300, 250, True)
        Assert.Null(Pic.SelectedDrawable)
        Assert.Equal(DrawablePicture.DrawableState.Default, Pic.ObjectIsAt(300, 250))

        ' Move by the inside, then resize by the bottom-right handle of the selected object.
        Pic.SelectObjectAt(20, 20, True)
        Lower.StartTransform(New Point(20, 20))
        Lower.Transform(New Point(25, 23))
        Assert.Equal(Rectangle.FromLTRB(15, 13, 105, 103), Lower.GetBounds)
        Assert.Equal(DrawablePicture.DrawableState.BottomRightResize, Pic.ObjectIsAt(105, 103))
        Pic.SelectObjectAt(105, 103, True)
        Lower.StartTransform(New Point(105, 103))
        Lower.Transform(New Point(5, 3))
        Lower.NormalizeBounds()
        Assert.Equal(Rectangle.FromLTRB(5, 3, 15, 13), Lower.GetBounds)
        Assert.True(Lower.EditButtonIsAt(5, 3))
        Assert.False(Lower.EditButtonIsAt(40, 40))

        ' Only the selected object paints its handles.
        Dim B As New Bitmap(400, 300)
        Dim G As Graphics = Graphics.FromImage(B)
        Pic.Draw(G)
        Assert.Equal(Color.White.ToArgb, B.GetPixel(17, 15).ToArgb)
        Assert.Equal(CType(Img.Img, Bitmap).GetPixel(200, 200), B.GetPixel(200, 200))
        Pic.SelectedDrawable = Nothing
        Pic.Draw(G)
        Assert.NotEqual(Color.White.ToArgb, B.GetPixel(17, 15).ToArgb)

        ' A comment's pointer tip is dragged on its own; without a pointer there is no path.
        Assert.Null(Upper.CurrentArrowPath)
        Upper.AddArrow()
        Dim Tip As Point = Upper.ArrowTip
        Pic.SelectObjectAt(Tip.X, Tip.Y, True)
        Assert.Equal(DrawablePicture.DrawableState.Arrow, Upper.CurrentState)
        Upper.StartTransform(Tip)
        Upper.Transform(New Point(Tip.X + 7, Tip.Y - 2))
        Assert.Equal(New Point(Tip.X + 7, Tip.Y - 2), Upper.ArrowTip)
        Assert.Equal(Rectangle.FromLTRB(50, 50, 150, 150), Upper.GetBounds)
        Upper.RemoveArrow()
        Assert.Null(Upper.CurrentArrowPath)

        ' GetPath is a new path each time.
        Dim P1 As GraphicsPath = Upper.GetPath
        P1.Transform(New Matrix(1, 0, 0, 1, 500, 500))
        Assert.Equal(50.0!, Upper.GetPath.GetBounds.X)

        ' Nudge, send to back (above the base) and bring to front.
        Upper.Translate(1, -1)
        Assert.Equal(New Point(51, 49), Upper.GetBounds.Location)
        Pic.SetLayerDepth(Upper, 1)
        Assert.Equal(1, Pic.Drawables.IndexOf(Upper))
        Pic.BringToFront(Upper)
        Assert.Equal(2, Pic.Drawables.IndexOf(Upper))
        Pic.Remove(Nothing)
        Assert.Equal(3, Pic.Drawables.Count)
    End Sub

    <Fact>
    Public Sub LabelsAreNumberedSizedAndNeverEmpty()
        Dim Pic As New DrawablePicture
        Assert.Equal(0, Pic.MaximumLabelNumber)
        For N As Integer = 1 To 3
            Dim L As New DrawableLabel(N * 50, 40, N * 50, 40, Color.Red.ToArgb)
            L.LabelNumber = Pic.MaximumLabelNumber + 1
            Pic.Add(L)
            Pic.CalculateMaximumLabelNumber()
            ' Placed by a click: the marker is not empty and centred on the point.
            Assert.False(L.IsEmpty)
            Assert.Equal(New Point(N * 50, 40), New Point(L.GetBounds.Left + L.GetBounds.Width \ 2, L.GetBounds.Top + L.GetBounds.Height \ 2))
        Next
        Assert.Equal(3, Pic.MaximumLabelNumber)
        Pic.Remove(Pic.Drawables(2))
        Pic.CalculateMaximumLabelNumber()
        Assert.Equal(2, Pic.MaximumLabelNumber)

        Dim Small As Integer = Pic.Drawables(0).GetBounds.Width
        Pic.LabelSizes = DrawableLabel.LabelSize.Full
        For Each D As DrawableLabel In Pic.Drawables
            Assert.Equal(DrawableLabel.LabelSize.Full, D.Width)
            Assert.True(D.GetBounds.Width > Small)
        Next
        ' Other kinds left by a click are empty, a pen stroke only without any movement.
        Assert.True(New DrawableMarquee(5, 5, 5, 5).IsEmpty)
        Assert.True(New DrawablePen(5, 5, 5, 5, 0).IsEmpty)
        Assert.False(New DrawablePen(5, 5, 9, 5, 0).IsEmpty)
    End Sub

    <Fact>
    Public Sub CropsBlursAndExportsThePicture()
        ' Crop as the editor does: the marquee's path moved into the base bitmap's pixels.
        Dim Base As New DrawableImg(Shot(40, 30), True)
        Base.X1 = 100 : Base.Y1 = 50 : Base.X2 = 140 : Base.Y2 = 80
        Dim M As New DrawableMarquee(110, 60, 120, 65)
        Dim Path As GraphicsPath = M.GetPath
        Path.Transform(New Matrix(1, 0, 0, 1, -Base.X1, -Base.Y1))
        Dim Cut As Bitmap = Library.Crop(CType(Base.Img, Bitmap), Path)
        Assert.Equal(New Size(10, 5), Cut.Size)
        Assert.Equal(CType(Base.Img, Bitmap).GetPixel(13, 12), Cut.GetPixel(3, 2))
        Base.X1 = M.X1 : Base.Y1 = M.Y1
        Base.Img = Cut
        Assert.Equal(Rectangle.FromLTRB(110, 60, 120, 65), Base.GetBounds)
        Assert.Null(Library.Crop(Cut, New GraphicsPath))

        ' Blur changes the rectangle only, also when a corner lies outside the bitmap.
        Dim Src As Bitmap = Shot(20, 20)
        Dim Blur As New SydaRa.Graphics.CS.BitmapBlur(Src)
        Blur.MakeBlur(New Point(30, 25), New Point(10, 10))
        Dim Changed As Boolean = False
        For X As Integer = 0 To 19
            For Y As Integer = 0 To 19
                If X < 10 OrElse Y < 10 Then
                    Assert.Equal(Src.GetPixel(X, Y), Blur.Bitmap.GetPixel(X, Y))
                ElseIf Src.GetPixel(X, Y) <> Blur.Bitmap.GetPixel(X, Y) Then
                    Changed = True
                End If
            Next
        Next
        Assert.True(Changed)
        Blur.Dispose()

        ' Transparent pixels become white in place; formats by extension with or without the dot.
        Dim T As New Bitmap(2, 1, PixelFormat.Format32bppArgb)
        T.SetPixel(0, 0, Color.FromArgb(0, 10, 20, 30))
        T.SetPixel(1, 0, Color.Red)
        Library.ReplaceColor(T, Color.Transparent, Color.White)
        Assert.Equal(Color.White.ToArgb, T.GetPixel(0, 0).ToArgb)
        Assert.Equal(Color.Red.ToArgb, T.GetPixel(1, 0).ToArgb)
        Assert.Equal(ImageFormat.Jpeg, Library.GetImageFormat("jpg"))
        Assert.Equal(ImageFormat.Jpeg, Library.GetImageFormat(".JPEG"))
        Assert.Equal(ImageFormat.Tiff, Library.GetImageFormat(".tif"))
        Assert.Equal(ImageFormat.Gif, Library.GetImageFormat("gif"))

        ' The picture's bounds are the base screenshot's; the thumbnail keeps the aspect.
        Dim Pic As DrawablePicture = NewPicture()
        Assert.Equal(New Rectangle(100, 50, 40, 30), Pic.GetBounds)
        Dim Thumb As Bitmap = Pic.GenerateThumbnail(160, 130)
        Assert.Equal(New Size(160, 120), Thumb.Size)
        Pic.Dispose()
        Assert.Equal(0, Pic.Drawables.Count)
    End Sub

End Class
