' Shows one saved screenshot XML document as a selectable thumbnail tile, with an optional heading
' giving the save date. BindData loads the document and uses a stored thumbnail string if the
' document has one. Otherwise it deserializes the drawable picture, renders it onto a canvas the
' size of the virtual screen, crops to the picture's bounds and shrinks the result to fit the
' picture box. The mouse handlers set the hover flag and raise selection and double-click events,
' and OnPaint draws the hover fill and the selection border from those flags.
Imports SydaRa.Graphics.Drawable, SydaRa.Objects, SydaRa.Graphics, System.Drawing.Drawing2D, System.Xml
Partial Public Class FilePreview

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call
    Me.SetStyle(ControlStyles.DoubleBuffer, True)
    Me.SetStyle(ControlStyles.UserPaint, True)
    Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
  End Sub

#Region " Events & Event Handler Declarations "
  Event SelectItem(ByVal FP As FilePreview)
  Event ItemDoubleClicked(ByVal FP As FilePreview)
#End Region
#Region " Declarations "
  Public PathToDataSource As String
  Public DataSource As XmlDocument
  Public Pic As DrawablePicture
  ''' <summary>
  ''' The enter and leave handlers set this flag, and OnPaint reads it to decide whether to draw the
  ''' hover fill.
  ''' </summary>
  Dim MouseIsOver As Boolean = False

  Dim SelectedPen As New Pen(Color.DarkGray, 2)
  Dim OverBrush As New SolidBrush(Color.LightGray)
  ''' <summary>
  ''' Only OnPaint reads this flag, to draw the border, and the click handlers here never change it.
  ''' </summary>
  Public IsSelected As Boolean
  Public FileName As String
  ''' <summary>
  ''' BindData reads this flag, so it must be set before binding for it to take effect.
  ''' </summary>
  Public ShowDate As Boolean = True
#End Region

  ''' <summary>
  ''' Loads the file and then binds it, keeping the file path as PathToDataSource.
  ''' </summary>
  Sub BindData(ByVal PathToXDoc As String)
    Dim XDoc As New XmlDocument
    XDoc.Load(PathToXDoc)
    BindData(XDoc, PathToXDoc)
    XDoc = Nothing
  End Sub
  Sub BindData(ByVal XDoc As XmlDocument, ByVal PathToDataSource As String)
    Me.PathToDataSource = PathToDataSource
    DataSource = XDoc
    If Me.ShowDate Then
      ' The metadata element and its whensaved attribute must exist, and the implicit conversion
      ' to Date throws if the text does not parse.
      Dim SaveDate As String = XDoc.SelectSingleNode("screenshot/metadata").Attributes("whensaved").Value
      Dim WhenSaved As Date = SaveDate
      Me.LblHeading.Text = WhenSaved.ToString("d MMM yyyy hh:mmtt")
    Else
      ' Without a date, the image is raised above the heading and stretched to the control's
      ' height, keeping an equal margin at top and bottom.
      Me.PBImage.BringToFront()
      Me.PBImage.Height = Me.Height - (Me.PBImage.Top * 2)
    End If

    Dim ThumbNode As XmlElement = XDoc.SelectSingleNode("screenshot/thumbimage/string")
    If Not ThumbNode Is Nothing Then
      PBImage.Image = SydaRa.Objects.Serialization.StringToBitmap(ThumbNode.InnerText)
    Else
      Dim XPic As XmlElement = XDoc.SelectSingleNode("screenshot/DrawablePicture")
      Pic = SydaRa.Objects.Serialization.Deserialize(XPic, GetType(DrawablePicture))

      ' The canvas covers the whole virtual desktop, so the picture can be drawn at its own
      ' coordinates before being cropped to its bounds.
      Dim B As New Bitmap(SystemInformation.VirtualScreen.Width, SystemInformation.VirtualScreen.Height)
      Try
        Dim G As Graphics = Graphics.FromImage(B)
        Pic.Draw(G)
        G.Dispose()
        Dim GP As New GraphicsPath(FillMode.Alternate)
        GP.AddRectangle(Pic.GetBounds)
        GP.CloseAllFigures()
        B = Library.Crop(B, GP)
        GP.Dispose()
        Pic.Dispose()
        Dim NewWidth, NewHeight As Integer
        ' The smaller ratio keeps the aspect and fits the box, so a 400x200 crop in a 100x75 box
        ' gives 0.25 and 0.375, and the thumbnail is 100x50.
        Dim RatW As Double = Me.PBImage.Width / B.Width
        Dim RatH As Double = Me.PBImage.Height / B.Height
        NewWidth = Math.Min(RatW, RatH) * B.Width
        NewHeight = Math.Min(RatW, RatH) * B.Height
        Me.PBImage.Image = B.GetThumbnailImage(NewWidth, NewHeight, Nothing, Nothing)
      Finally
        If Not B Is Nothing Then
          B.Dispose()
        End If
      End Try
    End If
  End Sub

  Protected Sub Mouse_Enter(ByVal Obj As Object, ByVal e As System.EventArgs) Handles LblHeading.MouseEnter, PBImage.MouseEnter
    MouseIsOver = True
    ' Refresh repaints at once, so the hover fill appears or clears as the pointer moves.
    Me.Refresh()
  End Sub
  Protected Sub Mouse_Leave(ByVal Obj As Object, ByVal e As System.EventArgs) Handles LblHeading.MouseLeave, PBImage.MouseLeave
    MouseIsOver = False
    Me.Refresh()
  End Sub

  ''' <summary>
  ''' The hover fill is drawn first and the selection border on top of it, and any painting error is
  ''' only traced.
  ''' </summary>
  Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
    Try
      Dim ClientRect As Rectangle = Me.ClientRectangle
      If Me.MouseIsOver Then
        e.Graphics.FillRectangle(OverBrush, ClientRect)
      End If

      If Me.IsSelected Then
        e.Graphics.DrawRectangle(SelectedPen, ClientRect)
      End If
    Catch ex As Exception
      Trace.WriteLine(ex.ToString)
    End Try
  End Sub

#Region " Screenshot Preview Double-Click Handling"

  Private Sub FilePreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblHeading.MouseDown, PBImage.MouseDown
    RaiseEvent SelectItem(Me)
    ' Handlers run before this repaint, so any IsSelected change they make is shown at once.
    Me.Refresh()
  End Sub


  Private Sub Me_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblHeading.DoubleClick, PBImage.DoubleClick
    RaiseEvent ItemDoubleClicked(Me)
  End Sub


#End Region


End Class
