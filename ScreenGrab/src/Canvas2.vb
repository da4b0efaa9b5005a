' Canvas2 is a full-screen Windows Forms editor where a captured screenshot is annotated and then
' exported. Pic holds the layers: index 0 is always the base screenshot, and each tool adds a
' drawable above it on mouse down. The drawable is then dragged by swapping MouseMove handlers
' until mouse up. Edits are snapshotted into an UndoRedo first, and RevertState replaces Pic with
' the restored copy, so no code should keep a reference to the old Pic. InitialiseCanvas must run
' before LoadCanvas, because the tool setup, the centring and the undo history depend on the
' toolbox, canvas size and UndoRedo it creates. Output leaves through SaveScreenshot (file or
' clipboard, with watermark), the XML autosave in SaveToDisk, presentations, email and thumbnails.
Option Explicit On
Option Strict On

Imports SydaRa.Graphics
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports LicenseManager
Imports SydaRa.Objects
Imports SydaRa.IO

''' <summary>
''' The form owns the toolbox and colour-picker windows and a single DrawablePicture. Nearly every
''' handler reads Me.Pic.SelectedDrawable, so the selection is the shared state that links mouse,
''' keyboard and menu actions.
''' </summary>
Public Class Canvas2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent creates the designer controls (PBCanvas, the scrollbars, the context
    ''' menus and their items) that every other member uses, so it must run before anything touches
    ''' them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' KeyPreview lets the form see keys first, which Canvas2_KeyDown relies on.
        Me.KeyPreview = True
        ' InitialiseCanvas sizes the form to the screen, which font autoscaling on Show must not stretch.
        Me.AutoScale = False
        ' Double buffering matters here because the hover handler invalidates the whole canvas on
        ' every mouse move, and each repaint redraws every drawable plus the watermark.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
    End Sub

    ''' <summary>
    ''' WithEvents lets the Handles clauses on FrmToolbox.Delete, ChangeTool, Undo, SetColor and
    ''' VisibleChanged attach automatically once InitialiseCanvas assigns the field.
    ''' </summary>
    Private WithEvents FrmToolbox As ToolboxForm
    ''' <summary>
    ''' Created once in InitialiseCanvas and shown or hidden by the PenState setter, so it is
    ''' visible only while the colour picker tool is active.
    ''' </summary>
    Private WithEvents FrmColorPicker As ColorPickerForm
    ''' <summary>
    ''' Starting tool until LoadCanvas applies the DefaultTool setting; it is read through the
    ''' PenState property everywhere else.
    ''' </summary>
    Private _PenState As Drawable.DrawablePicture.PenStates = Drawable.DrawablePicture.PenStates.Comment
    ''' <summary>
    ''' Copied into every new comment at mouse down. UpdateSettings reloads it from settings, and
    ''' MICommentType_Click changes and persists it.
    ''' </summary>
    Private DefaultCommentType As Drawable.DrawableComment.CommentTypes = Drawable.DrawableComment.CommentTypes.Arrow
    ''' <summary>
    ''' Copied into every new marquee. It also drives the Crop and Blur check marks in
    ''' SetEditMenuVisibility, and MICropSelection_Click and MIBlurSelection_Click change and
    ''' persist it.
    ''' </summary>
    Private DefaultSelectionType As Drawable.DrawableMarquee.SelectionTypes = Drawable.DrawableMarquee.SelectionTypes.Crop
    ''' <summary>
    ''' Layer list of the current document. Drawables(0) is the base screenshot, and later entries
    ''' paint above it. LoadCanvas and RevertState replace the whole object.
    ''' </summary>
    Public Pic As Drawable.DrawablePicture
    ''' <summary>
    ''' Created afresh in InitialiseCanvas, so undo history never carries over between captures.
    ''' SaveState pushes to it, and RevertState pops from it.
    ''' </summary>
    Private Undo As UndoRedo

    ''' <summary>
    ''' Clone made in LoadCanvas that crop and blur never touch. ReloadOriginalScreenshot rebuilds
    ''' the base layer from it, and SaveToDisk stores it beside the edited picture.
    ''' </summary>
    Public OriginalImage As Image


    ''' <summary>
    ''' Raised by OnAddToPresentation after the canvas is closed, carrying the presentation's file
    ''' name so a listener can open it for editing.
    ''' </summary>
    Public Event ViewPresentations(ByVal DefaultFileName As String)

    ''' <summary>
    ''' The setter does more than store the tool. It hides the colour picker and its summary, loads
    ''' the tool's default colour into the toolbox and sets the canvas cursor, so assigning the
    ''' current value to itself is used to reapply these effects.
    ''' </summary>
    Public Property PenState() As Drawable.DrawablePicture.PenStates
        Get
            Return Me._PenState
        End Get
        Set(ByVal Value As Drawable.DrawablePicture.PenStates)
            ' The picker and summary are hidden for every tool first, so only the ColorPicker case
            ' below shows them again.
            Me._PenState = Value
            If Not Me.FrmColorPicker Is Nothing AndAlso Me.FrmColorPicker.Visible Then
                Me.FrmColorPicker.Hide()
            End If
            Me.CtlColorSummary.Visible = False
            Select Case Value
                Case Drawable.DrawablePicture.PenStates.Pen
                    ' Per-tool colours are stored as strings of a signed ARGB integer, with Red as
                    ' the fallback here. SetCurrentColor writes this key whenever a pen drawable
                    ' is recoloured.
                    Dim PenColor As Integer = SydaRa.Conversion.ToInteger(Main.Settings.GetSetting(ScreenGrabSettings.Keys.DefaultColor_Pen, CStr(Color.Red.ToArgb)))
                    ' Needs FrmToolbox to exist, so choosing Pen, Comment or Label before
                    ' InitialiseCanvas throws.
                    Me.FrmToolbox.CurrentColor = PenColor
                    ' Each cursor is loaded by file name from resources in this assembly.
                    Me.PBCanvas.Cursor = SydaRa.Forms.Library.LoadCursor(Me.GetType.Assembly, "pen.cur")
                Case Drawable.DrawablePicture.PenStates.Marquee
                    Me.PBCanvas.Cursor = SydaRa.Forms.Library.LoadCursor(Me.GetType.Assembly, "cross.cur")
                Case Drawable.DrawablePicture.PenStates.Comment
                    Dim CommentColor As Integer = SydaRa.Conversion.ToInteger(Main.Settings.GetSetting(ScreenGrabSettings.Keys.DefaultColor_Comment, CStr(Color.Gray.ToArgb)))
                    Me.FrmToolbox.CurrentColor = CommentColor
                    Me.PBCanvas.Cursor = SydaRa.Forms.Library.LoadCursor(Me.GetType.Assembly, "text2.cur")
                Case Drawable.DrawablePicture.PenStates.Zoom
                    Me.PBCanvas.Cursor = SydaRa.Forms.Library.LoadCursor(Me.GetType.Assembly, "magnify.cur")
                Case Drawable.DrawablePicture.PenStates.ColorPicker
                    Me.PBCanvas.Cursor = SydaRa.Forms.Library.LoadCursor(Me.GetType.Assembly, "colorpicker.cur")
                    If Not Me.FrmColorPicker Is Nothing Then Me.FrmColorPicker.Show()
                    Me.CtlColorSummary.Visible = True
                Case Drawable.DrawablePicture.PenStates.Label
                    Dim LabelColor As Integer = SydaRa.Conversion.ToInteger(Main.Settings.GetSetting(ScreenGrabSettings.Keys.DefaultColor_Label, CStr(Color.Red.ToArgb)))
                    Me.FrmToolbox.CurrentColor = LabelColor
                    Me.PBCanvas.Cursor = SydaRa.Forms.Library.LoadCursor(Me.GetType.Assembly, "label.cur")
                ' Any tool without its own case gets the default cursor.
                Case Else
                    Me.PBCanvas.Cursor = Cursors.Default
            End Select
        End Set
    End Property

#Region " Inherited Events "

    ''' <summary>
    ''' Left empty: all setup happens in InitialiseCanvas and LoadCanvas, which callers run
    ''' explicitly.
    ''' </summary>
    Private Sub Canvas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

#End Region

#Region " Private Functions "

    ''' <summary>
    ''' Cursor.Current shows a temporary cursor for the hit-test state under the pointer. Any other
    ''' state reassigns PenState to itself, which restores the tool's cursor on PBCanvas but also
    ''' resets the toolbox colour and the picker visibility.
    ''' </summary>
    Private Sub SetCursor(ByVal State As Drawable.DrawablePicture.DrawableState)
        Select Case State
            Case Drawable.DrawablePicture.DrawableState.InsideMove
                Cursor.Current = Cursors.Hand
            ' The Arrow state shares the diagonal cursor used for bottom-right resizing.
            Case Drawable.DrawablePicture.DrawableState.BottomRightResize, Drawable.DrawablePicture.DrawableState.Arrow
                Cursor.Current = Cursors.SizeNWSE
            Case Drawable.DrawablePicture.DrawableState.BottomLeftResize, Drawable.DrawablePicture.DrawableState.TopRightResize
                Cursor.Current = Cursors.SizeNESW
            Case Else
                Me.PenState = Me.PenState
        End Select
    End Sub

    ''' <summary>
    ''' Puts a fresh DrawableImg of OriginalImage back at index 0, replacing a cropped or blurred
    ''' base while keeping every annotation. It does nothing when no screenshot was loaded, and no
    ''' SaveState call precedes it.
    ''' </summary>
    Private Sub ReloadOriginalScreenshot()
        If Not Me.OriginalImage Is Nothing Then
            Dim Img As New Drawable.DrawableImg(Me.OriginalImage, True)
            Img.IsSelectable = False
            ' Centres the image on the canvas with integer division. For example, a 1921-wide
            ' canvas and an 800-wide image give X1 = 1121 \ 2 = 560 and X2 = 1360.
            Img.X1 = (Me.PBCanvas.Width - Me.OriginalImage.Width) \ 2
            Img.Y1 = (Me.PBCanvas.Height - Me.OriginalImage.Height) \ 2
            Img.X2 = Img.X1 + Me.OriginalImage.Width
            Img.Y2 = Img.Y1 + Me.OriginalImage.Height
            ' It overwrites slot 0 rather than inserting, so the annotations keep their indexes
            ' and the base stays at the bottom.
            If Me.Pic.Drawables.Count > 0 Then
                Me.Pic.Drawables(0) = Img
            Else
                Me.Pic.Add(Img)
            End If
            Me.PBCanvas.Refresh()
        End If
    End Sub


#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Creates the toolbox and picker only on the first call and reuses them afterwards. It sizes
    ''' the form and canvas to the whole virtual screen, starts a new undo history and rebuilds the
    ''' presentation submenu.
    ''' </summary>
    Public Sub InitialiseCanvas(ByVal ScreenShot As Image)
        If Me.FrmToolbox Is Nothing Then
            Me.FrmToolbox = New ToolboxForm
            ' As an owned form, the toolbox stays above the canvas and is minimised and closed
            ' with it.
            Me.AddOwnedForm(Me.FrmToolbox)
        End If
        ' Reassigning the tool now that FrmToolbox exists applies its cursor and loads its colour
        ' into the toolbox.
        Me.PenState = Me.PenState
        If Me.FrmColorPicker Is Nothing Then
            Me.FrmColorPicker = New ColorPickerForm
            Me.AddOwnedForm(Me.FrmColorPicker)
        End If

        ' The toolbox is shown only when a screenshot is passed and the ShowToolbox setting
        ' (default "True") converts to True. FrmToolbox_VisibleChanged keeps that setting up to
        ' date.
        If Not ScreenShot Is Nothing Then
            Dim strShowToolbox As String = Main.Settings.GetSetting(ScreenGrabSettings.Keys.ShowToolbox, "True")
            If SydaRa.Conversion.ToBoolean(strShowToolbox) Then Me.FrmToolbox.Show()
        End If

        Dim P As Point
        ' VirtualScreen covers every monitor, and its Left or Top is negative when a monitor lies
        ' left of or above the primary one, so the form is placed there to span all displays.
        Me.Left = SystemInformation.VirtualScreen.Left
        Me.Top = SystemInformation.VirtualScreen.Top
        Me.Width = SystemInformation.VirtualScreen.Width
        Me.Height = SystemInformation.VirtualScreen.Height
        ' The canvas matches the form and starts at 0,0. Canvas2_SizeChanged shows scrollbars only
        ' once the form becomes smaller than this.
        Me.PBCanvas.Width = Me.Width
        Me.PBCanvas.Height = Me.Height
        Me.PBCanvas.Left = 0
        Me.PBCanvas.Top = 0
        P = New Point(Me.Left, Me.Top)
        ' The form's top-left corner is passed through the toolbox's PointToScreen, which adds the
        ' toolbox's own client origin, and is then moved 10 pixels right and 50 down.
        Me.FrmToolbox.Left = Me.FrmToolbox.PointToScreen(P).X + 10
        Me.FrmToolbox.Top = Me.FrmToolbox.PointToScreen(P).Y + 50
        ' Replacing the history here means SaveState and RevertState only ever see snapshots of
        ' the current capture.
        Me.Undo = New UndoRedo

        ' Presentation titles are read once per initialisation, so presentations created elsewhere
        ' appear the next time this runs.
        Me.BindPresentations()
    End Sub

    ''' <summary>
    ''' A null screenshot is ignored. Otherwise it keeps a pristine clone, chooses the starting tool
    ''' and the border style from settings, builds a new Pic with the screenshot as its only layer
    ''' and applies the border settings.
    ''' </summary>
    Public Sub LoadCanvas(ByVal ScreenShot As Image)
        If ScreenShot Is Nothing Then Exit Sub
        Me.OriginalImage = CType(ScreenShot.Clone, Image)
        Try
            ' DefaultTool stores the name of a PenStates member. A name that Enum.Parse rejects is
            ' traced and the current tool is kept, while an empty setting selects Comment.
            Dim strDesiredState As String = Main.Settings.GetSetting(ScreenGrabSettings.Keys.DefaultTool, "")
            If strDesiredState <> "" Then
                Try
                    Me.PenState = CType([Enum].Parse(GetType(Drawable.DrawablePicture.PenStates), strDesiredState), Drawable.DrawablePicture.PenStates)
                Catch ex As Exception
                    Trace.WriteLine("Could not load penstate '" & strDesiredState & "': " & ex.ToString)
                End Try
            Else
                Me.PenState = Drawable.DrawablePicture.PenStates.Comment
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try

        ' MIFullScreen_Click writes this key. A value converting to True removes the border, and
        ' anything else gives a sizable window.
        Dim DisplayFullWindow As Boolean = SydaRa.Conversion.ToBoolean(Main.Settings.GetSetting(ScreenGrabSettings.Keys.DisplayFullWindow, ""))
        If DisplayFullWindow Then
            Me.FormBorderStyle = windows.forms.FormBorderStyle.None
        Else
            Me.FormBorderStyle = windows.forms.FormBorderStyle.Sizable
        End If

        ' A new picture discards every earlier layer. The base image must be the first drawable
        ' added, because RunAction, MagnifyScreenshotThread, the colour picker and
        ' ReloadOriginalScreenshot all read Drawables(0) as the screenshot.
        Me.Pic = New Drawable.DrawablePicture
        Dim ImgBase As New Drawable.DrawableImg(ScreenShot, True)
        ImgBase.IsSelectable = False
        ' The layer wraps ScreenShot itself, not the clone kept in OriginalImage, so later crops
        ' and blurs never reach OriginalImage. Centring matches ReloadOriginalScreenshot.
        ImgBase.X1 = (Me.PBCanvas.Width - ScreenShot.Width) \ 2
        ImgBase.Y1 = (Me.PBCanvas.Height - ScreenShot.Height) \ 2
        ImgBase.X2 = ImgBase.X1 + ScreenShot.Width
        ImgBase.Y2 = ImgBase.Y1 + ScreenShot.Height
        Me.Pic.Add(ImgBase)

        ' Run after the base layer exists, because UpdateSettings applies the border only to
        ' DrawableImg layers already in Pic.
        UpdateSettings()
        Me.PBCanvas.Refresh()
    End Sub

    ''' <summary>
    ''' Re-reads the watermark, the border settings and the default comment and selection types,
    ''' then applies the border to every layer whose exact type is DrawableImg. It runs on load and
    ''' after a comment's font settings change. Any failure is traced and the rest of the update is
    ''' skipped.
    ''' </summary>
    Public Sub UpdateSettings()
        Try
            Watermark.Initialise()
            Dim strBorder As String = Main.Settings.GetSetting(ScreenGrabSettings.Keys.ShowBorder, "")
            Dim ShowBorder As Boolean
            ' No stored ShowBorder value means the border is shown.
            If strBorder = "" Then
                ShowBorder = True
            Else
                ShowBorder = SydaRa.Conversion.ToBoolean(strBorder)
            End If

            Dim BorderColor As Color = Color.Black
            ' The colour is stored as a signed ARGB integer string, as Color.ToArgb produces. A
            ' non-numeric value fails in CInt, and the empty Catch leaves the Black already
            ' assigned.
            Try
                Dim strBorderColor As String = Main.Settings.GetSetting(ScreenGrabSettings.Keys.BorderColor, "")
                If strBorderColor = "" Then
                    BorderColor = Color.Black
                Else
                    BorderColor = Color.FromArgb(CInt(strBorderColor))
                End If
            Catch
            End Try

            Dim strDefault As String

            ' Both defaults are stored as enum member names. A name that fails to parse is traced
            ' and the previous default is kept, so a bad setting never blanks the type.
            strDefault = Main.Settings.GetSetting(ScreenGrabSettings.Keys.DefaultCommentType, "")
            If strDefault <> "" Then
                Try
                    Me.DefaultCommentType = CType([Enum].Parse(GetType(Drawable.DrawableComment.CommentTypes), strDefault), Drawable.DrawableComment.CommentTypes)
                Catch ex As Exception
                    Trace.WriteLine("Could not parse comment type '" & strDefault & "'", "error")
                End Try
            End If

            strDefault = Main.Settings.GetSetting(ScreenGrabSettings.Keys.DefaultSelectionType, "")
            If strDefault <> "" Then
                Try
                    Me.DefaultSelectionType = CType([Enum].Parse(GetType(Drawable.DrawableMarquee.SelectionTypes), strDefault), Drawable.DrawableMarquee.SelectionTypes)
                Catch ex As Exception
                    Trace.WriteLine("Could not parse selection type '" & strDefault & "'", "error")
                End Try
            End If

            For Each d As Drawable.Drawable In Me.Pic.Drawables
                ' GetType Is compares exact types, so classes derived from DrawableImg are
                ' skipped.
                If d.GetType Is GetType(Drawable.DrawableImg) Then
                    Dim I As Drawable.DrawableImg = DirectCast(d, Drawable.DrawableImg)
                    I.ShowBorder = ShowBorder
                    ' Every image layer gets a 2-pixel pen in the border colour, replacing
                    ' whatever pen it had.
                    I.BorderPen.Pen = New Pen(BorderColor, 2)
                End If
            Next
            Me.PBCanvas.Refresh()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Burns the watermark into the pixels of a finished bitmap, using the whole image with its
    ''' origin at 0,0. SaveScreenshot calls it after cropping, and a failure is traced with the
    ''' image left as it was.
    ''' </summary>
    Private Sub AddWatermark(ByVal Img As Image)
        Dim G As Graphics
        Try
            G = Graphics.FromImage(Img)
            AddWatermark(G, Img.Width, Img.Height, 0, 0)
        Catch ex As Exception
            Trace.WriteLine("The watermark could not be added: " & ex.ToString)
        Finally
            G.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Draws into any Graphics within a given rectangle. PBCanvas_Paint passes Pic's bounds so the
    ''' on-screen preview matches the saved file. When Watermark.GetWaterMark gives no text, nothing
    ''' is drawn.
    ''' </summary>
    Private Sub AddWatermark(ByVal G As Graphics, ByVal ImgWidth As Integer, ByVal ImgHeight As Integer, ByVal ImgLeft As Integer, ByVal ImgTop As Integer)
        Dim strWaterMark As String = Watermark.GetWaterMark
        If strWaterMark = "" Then Exit Sub

        Dim Padding As Integer = 5
        Dim DefaultFontSize As Single = 40.0!
        Dim BrushSolid As SolidBrush
        Dim BrushLinear As Drawing2D.LinearGradientBrush
        Dim Pen As Pen
        Dim R As RectangleF
        Dim F As Font = New Font("Century Gothic", DefaultFontSize, Drawing.FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Dim S As SizeF = G.MeasureString(strWaterMark, F)
        ' Shrinks the font one point at a time from 40pt until the text fits within the width
        ' minus 10, or the size drops below 11. For a 600-wide image it stops once the text
        ' measures at most 590 pixels, and at 10pt at the latest.
        While S.Width > (ImgWidth - 10)
            ' The old font is kept so it can be disposed after F points to the smaller one.
            Dim LargerFont As Font = F
            F = New Font("Century Gothic", F.Size - 1, Drawing.FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            LargerFont.Dispose()
            S = G.MeasureString(strWaterMark, F)
            If F.Size < 11 Then Exit While
        End While
        ' R is the image rectangle inset by Padding on every side. A 600x400 image at 0,0 gives R
        ' = (5, 5, 590, 390).
        R = New RectangleF(CSng(ImgLeft + Padding), CSng(ImgTop + Padding), CSng(ImgWidth - (Padding * 2)), CSng(ImgHeight - (Padding * 2)))
        ' Measuring again with R's width as the wrap limit gives the height of the text once it
        ' wraps inside R.
        S = G.MeasureString(strWaterMark, F, CInt(R.Width))

        ' The background box is centred horizontally, 5 pixels below the top. ImgWidth 600 with
        ' S.Width 300 gives a left edge of ImgLeft + 150.
        Dim A As New Rectangle(CInt(ImgLeft + ((ImgWidth / 2) - (S.Width / 2))), ImgTop + 5, CInt(S.Width), CInt(S.Height))
        ' The gradient spans all of R diagonally with partial alpha, so the box shows only the
        ' slice of the gradient under it.
        BrushLinear = New System.Drawing.Drawing2D.LinearGradientBrush(R, Color.FromArgb(200, 255, 255, 255), Color.FromArgb(200, 157, 189, 241), Drawing2D.LinearGradientMode.ForwardDiagonal)
        Pen = New Pen(Color.Black, 1)

        G.FillRectangle(BrushLinear, A)
        G.DrawRectangle(Pen, A)

        BrushLinear.Dispose()
        Pen.Dispose()

        Dim SF As New StringFormat
        SF.Alignment = StringAlignment.Center
        BrushSolid = New SolidBrush(Color.FromArgb(255, 0, 0, 0))
        ' The text is drawn centred within R, the same width the box was measured with, so wrapped
        ' lines stay inside the box.
        G.DrawString(strWaterMark, F, BrushSolid, R, SF)

        F.Dispose()
        SF.Dispose()
        BrushSolid.Dispose()
    End Sub


#End Region

#Region " Override Functions "

    ''' <summary>
    ''' Paints every layer in list order, then the watermark over Pic's bounds. Any exception ends
    ''' the paint pass without a message.
    ''' </summary>
    Private Sub PBCanvas_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PBCanvas.Paint
        Try
            If Not Me.Pic Is Nothing Then
                Me.Pic.Draw(e.Graphics)
                ' SaveScreenshot crops its output to the same Pic.GetBounds rectangle and then
                ' watermarks the whole result, so preview and file place the watermark alike.
                Dim DrawRectangle As System.Drawing.Rectangle = Me.Pic.GetBounds()
                AddWatermark(e.Graphics, DrawRectangle.Width, DrawRectangle.Height, DrawRectangle.Left, DrawRectangle.Top)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Called before an edit so that the snapshot holds the state to return to. If saving fails,
    ''' the failure is traced and the edit still goes ahead without a snapshot.
    ''' </summary>
    Private Sub SaveState()
        Try
            Me.Undo.Save(Me.Pic)
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Undo.Undo gets Pic's runtime type along with the request. A Nothing result, as with an empty
    ''' history, leaves Pic unchanged. Otherwise the whole Pic object is replaced, so drawables
    ''' fetched before this call belong to the discarded picture.
    ''' </summary>
    Private Sub RevertState()
        Try
            Dim Restored As Drawable.DrawablePicture = CType(Me.Undo.Undo(Me.Pic.GetType), Drawable.DrawablePicture)
            If Not Restored Is Nothing Then
                Me.Pic = Restored
                Me.PBCanvas.Refresh()
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Hit-tests first, then for a left click either samples a colour, opens the edit menu, or
    ''' starts a drag on the selected or newly created drawable. A right click opens the
    ''' tool-dependent context menu at the pointer.
    ''' </summary>
    Private Sub PBCanvas_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBCanvas.MouseDown
        If Me.Pic Is Nothing Then
            Exit Sub
        End If
        Dim P As Point
        ' The pointer position comes from Cursor.Position converted to canvas coordinates. New
        ' drawables below use e.X and e.Y, which are also canvas client coordinates.
        P = Me.PBCanvas.PointToClient(Cursor.Position)
        Try
            ' Selection is updated before anything else, because the branches below decide between
            ' editing an existing item and creating one from SelectedDrawable.
            Me.Pic.SelectObjectAt(P.X, P.Y, True)
            Me.PBCanvas.Refresh()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If PenState = Drawable.DrawablePicture.PenStates.ColorPicker Then
                If Not Me.FrmColorPicker Is Nothing Then Me.FrmColorPicker.SaveCurrentColor()
            Else
                ' The snapshot is taken before the drawable is created or moved. If the drag
                ' leaves an empty drawable, PBCanvas_MouseUp reverts to this snapshot, so the
                ' click leaves no trace.
                Me.SaveState()

                Dim NewDrawable As Drawable.Drawable

                Try
                    If Not Me.Pic.SelectedDrawable Is Nothing Then
                        ' Clicking the selected item's edit button opens CMSelectedItem and
                        ' returns before the drag handlers are attached, so no drag starts.
                        If Me.Pic.SelectedDrawable.EditButtonIsAt(P.X, P.Y) Then

                            Me.CMSelectedItem.Show(Me.PBCanvas, P)
                            Exit Sub
                        End If
                    Else

                        ' A new drawable is created only when nothing was hit. A press on an
                        ' existing item drags that item instead.
                        Select Case Me.PenState
                            Case Drawable.DrawablePicture.PenStates.Comment
                                ' Every new drawable starts with both corners at the press point,
                                ' so the drag alone gives it its size.
                                NewDrawable = New Drawable.DrawableComment("[double click to edit text]", e.X, e.Y, e.X, e.Y, Me.FrmToolbox.CurrentColor)
                                CType(NewDrawable, Drawable.DrawableComment).CommentType = Me.DefaultCommentType
                                Dim DefaultFont As Font = New Font("Arial", 8.5, FontStyle.Regular, GraphicsUnit.Point)
                                Dim StoredFont As Font
                                Try
                                    ' DocumentFont holds a SerializableFont as XML, read from the
                                    ' first child node. An empty setting, bad XML or a failed
                                    ' deserialise all fall back to Arial 8.5pt.
                                    Dim strFont As String = Main.Settings.GetSetting(ScreenGrabSettings.Keys.DocumentFont, "")
                                    If strFont = "" Then
                                        StoredFont = DefaultFont
                                    Else
                                        Dim X As New System.Xml.XmlDocument
                                        X.LoadXml(strFont)
                                        Dim SF As Serializable.SerializableFont = CType(Serialization.Deserialize(CType(X.ChildNodes(0), System.Xml.XmlElement), GetType(Serializable.SerializableFont)), Serializable.SerializableFont)
                                        StoredFont = SF.GetFont
                                    End If
                                Catch ex As Exception
                                    StoredFont = DefaultFont
                                End Try
                                NewDrawable.Font = StoredFont
                                ' The drawable starts in the state that the Transform calls during
                                ' the drag act on. Comments, marquees, pens and zooms start in
                                ' BottomRightResize, labels in InsideMove.
                                NewDrawable.CurrentState = Drawable.DrawablePicture.DrawableState.BottomRightResize
                            Case Drawable.DrawablePicture.PenStates.Label
                                NewDrawable = New Drawable.DrawableLabel(e.X, e.Y, e.X, e.Y, Me.FrmToolbox.CurrentColor)
                                ' Numbers follow the picture's highest label. With labels 1, 2 and
                                ' 3 present the new one is 4, and PBCanvas_MouseUp recalculates
                                ' the maximum once it is placed.
                                CType(NewDrawable, Drawable.DrawableLabel).LabelNumber = Me.Pic.MaximumLabelNumber + 1
                                ' DefaultLabelWidth stores a LabelSize member name, Half by
                                ' default. A name Enum.Parse rejects throws to the outer Catch, so
                                ' no label is added.
                                Dim strSetting As String = Main.Settings.GetSetting(ScreenGrabSettings.Keys.DefaultLabelWidth, Drawable.DrawableLabel.LabelSize.Half.ToString)
                                CType(NewDrawable, Drawable.DrawableLabel).Width = CType([Enum].Parse(GetType(Drawable.DrawableLabel.LabelSize), strSetting), Drawable.DrawableLabel.LabelSize)
                                NewDrawable.CurrentState = Drawable.DrawablePicture.DrawableState.InsideMove
                            Case Drawable.DrawablePicture.PenStates.Marquee
                                NewDrawable = New Drawable.DrawableMarquee(e.X, e.Y, e.X, e.Y)
                                CType(NewDrawable, Drawable.DrawableMarquee).SelectionType = Me.DefaultSelectionType
                                NewDrawable.CurrentState = Drawable.DrawablePicture.DrawableState.BottomRightResize
                            Case Drawable.DrawablePicture.PenStates.Pen
                                NewDrawable = New Drawable.DrawablePen(e.X, e.Y, e.X, e.Y, Me.FrmToolbox.CurrentColor)
                                NewDrawable.CurrentState = Drawable.DrawablePicture.DrawableState.BottomRightResize
                            Case Drawable.DrawablePicture.PenStates.Zoom
                                NewDrawable = New Drawable.DrawableZoom(e.X, e.Y, e.X, e.Y)
                                NewDrawable.CurrentState = Drawable.DrawablePicture.DrawableState.BottomRightResize
                        End Select
                        Me.Pic.Add(NewDrawable)
                        ' Selecting the new drawable lets the lines below treat new and existing
                        ' items the same way.
                        Me.Pic.SelectedDrawable = NewDrawable
                    End If

                    ' StartTransform records where the drag began, and later Transform calls in
                    ' PBCanvas_MouseMoveEdit move the drawable relative to it.
                    Dim P1 As Point = Me.PBCanvas.PointToClient(Cursor.Position)
                    Me.Pic.SelectedDrawable.StartTransform(P1)
                    ' The border colour is stored as a string, hence the conversion. Showing it in
                    ' the toolbox keeps the toolbox colour in step with the item being edited.
                    Me.FrmToolbox.CurrentColor = CType(Me.Pic.SelectedDrawable.BorderPen.ColorARG, Int32)

                    ' These two handlers exist only between a press and its release, and
                    ' PBCanvas_MouseUp removes both. They are added last, so a failure earlier in
                    ' this block leaves no drag running. While a drag is in progress only
                    ' PBCanvas_MouseMoveEdit should run; PBCanvas_MouseUp re-adds the hover handler
                    ' in its Finally. Removing a handler that is not attached does nothing.
                    RemoveHandler Me.PBCanvas.MouseMove, AddressOf PBCanvas_MouseMoveNotEdit
                    ' The edit handler moves the selected drawable on each mouse move until
                    ' PBCanvas_MouseUp detaches it.
                    AddHandler Me.PBCanvas.MouseMove, AddressOf PBCanvas_MouseMoveEdit
                    AddHandler Me.PBCanvas.MouseUp, AddressOf PBCanvas_MouseUp
                Catch ex As Exception
                    Trace.WriteLine(ex.ToString)
                End Try
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ' In colour-picker mode a right click offers the copy and exit options. Every other
            ' tool gets the general toolbox menu.
            If PenState = Drawable.DrawablePicture.PenStates.ColorPicker Then
                Me.CMColorPicker.Show(Me.PBCanvas, P)
            Else
                Me.CMToolbox.Show(Me.PBCanvas, P)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Attached only during a drag. It applies Transform to the selected drawable, updates the
    ''' cursor from a hit test, and repaints only the union of the drawable's old and new bounds
    ''' where it can.
    ''' </summary>
    Private Sub PBCanvas_MouseMoveEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ' Both rectangles start empty, so with no selection the check below invalidates the
            ' whole canvas.
            Dim OldBounds, NewBounds As New Rectangle
            Dim SelectedDrawable As Drawable.Drawable = Me.Pic.SelectedDrawable

            If Not SelectedDrawable Is Nothing Then
                OldBounds = SelectedDrawable.GetEntireBounds
                Dim P As New Point(e.X, e.Y)
                SelectedDrawable.Transform(P)
                If SelectedDrawable.GetType Is GetType(Drawable.DrawableZoom) Then
                    ' A zoom's magnified picture would be stale once the lens moves, so it is
                    ' dropped here. PBCanvas_MouseUp rebuilds it through MagnifyScreenshot.
                    CType(SelectedDrawable, Drawable.DrawableZoom).ImgToMagnify = Nothing
                End If
                NewBounds = SelectedDrawable.GetEntireBounds
            End If

            Dim P2 As Point = Me.PBCanvas.PointToClient(Cursor.Position)
            ' The cursor follows the hit-test state under the pointer, which can differ from the
            ' drawable being dragged.
            Dim NewState As Drawable.DrawablePicture.DrawableState = Me.Pic.ObjectIsAt(P2.X, P2.Y)
            Me.SetCursor(NewState)

            ' If either rectangle is empty there is no region to limit the repaint to, so the
            ' whole canvas is invalidated.
            If OldBounds.IsEmpty Or NewBounds.IsEmpty Then
                Me.PBCanvas.Invalidate()
                Exit Sub
            End If

            ' The union covers the area the drawable left and the area it entered. Moving a 100x50
            ' box from x=10 to x=30 repaints x 10 to 130.
            Dim R As New Region
            R.Union(OldBounds)
            R.Union(NewBounds)
            Me.PBCanvas.Invalidate(R)
            R.Dispose()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The hover handler only updates the cursor from a hit test and repaints the whole canvas. It
    ''' has no Handles clause: PBCanvas_MouseUp's Finally attaches it, so it first runs after the
    ''' first mouse release.
    ''' </summary>
    Private Sub PBCanvas_MouseMoveNotEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            Dim P1 As Point = Me.PBCanvas.PointToClient(Cursor.Position)
            Dim NewState As Drawable.DrawablePicture.DrawableState = Me.Pic.ObjectIsAt(P1.X, P1.Y)
            Me.SetCursor(NewState)
            Me.PBCanvas.Invalidate()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Detaches the drag handlers before anything else, so further moves cannot transform the
    ''' drawable. An empty drawable is dropped and the mouse-down snapshot restored. Otherwise the
    ''' item's bounds are normalised, its state is reset, and a zoom's magnification or the
    ''' picture's label maximum is refreshed.
    ''' </summary>
    Private Sub PBCanvas_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            RemoveHandler Me.PBCanvas.MouseMove, AddressOf PBCanvas_MouseMoveEdit
            RemoveHandler Me.PBCanvas.MouseUp, AddressOf PBCanvas_MouseUp
            Dim Temp As Drawable.Drawable
            Temp = Me.Pic.SelectedDrawable
            ' Removing the empty drawable and then reverting gives back exactly the state saved at
            ' mouse down, without adding an undo step.
            If Not Temp Is Nothing AndAlso Temp.IsEmpty Then
                Me.Pic.Remove(Temp)
                Me.RevertState()
            End If

            ' After a revert, Temp belongs to the discarded picture, so the calls below act on an
            ' object that is no longer shown.
            If Not Temp Is Nothing Then
                ' Normalised once the drag ends, after the Transform calls during it.
                Temp.NormalizeBounds()
                Temp.CurrentState = Drawable.DrawablePicture.DrawableState.Default
                If Temp.GetType Is GetType(Drawable.DrawableZoom) Then
                    ' Magnifying clones and crops the base bitmap twice, so it runs once at the
                    ' end of the drag rather than on every move.
                    Me.MagnifyScreenshot(CType(Temp, Drawable.DrawableZoom))
                ElseIf Temp.GetType Is GetType(Drawable.DrawableLabel) Then
                    Me.Pic.CalculateMaximumLabelNumber()
                End If
            End If
            Me.PBCanvas.Invalidate()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        Finally
            ' Paired with the RemoveHandler in PBCanvas_MouseDown, so exactly one copy of the
            ' hover handler is attached between drags, even after an exception here.
            AddHandler Me.PBCanvas.MouseMove, AddressOf PBCanvas_MouseMoveNotEdit
        End Try
    End Sub

    Private Sub PBCanvas_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBCanvas.DoubleClick
        Me.RunAction()
    End Sub

    ''' <summary>
    ''' Applies the selected item's action. A comment opens its text editor, and a marquee crops or
    ''' blurs the base image according to its SelectionType. Double click, Enter and the crop and
    ''' blur menu items all lead here.
    ''' </summary>
    Private Sub RunAction()
        If Me.Pic Is Nothing Then Exit Sub
        If Not Me.Pic.SelectedDrawable Is Nothing Then
            If Me.Pic.SelectedDrawable.GetType Is GetType(Drawable.DrawableComment) Then

                Dim TP As TextPrompt
                Try
                    TP = New TextPrompt(CType(Me.Pic.SelectedDrawable, Drawable.DrawableComment).Text)
                    TP.StartPosition = FormStartPosition.Manual
                    ' The prompt opens at the pointer but is pulled back so it fits within the
                    ' primary display's working area. With the cursor at X 1800, a 1920 working
                    ' width and a 300-wide prompt, Left becomes 1620.
                    TP.Left = Math.Min(System.Windows.Forms.Cursor.Position.X, SystemInformation.WorkingArea.Width - TP.Width)
                    TP.Top = Math.Min(System.Windows.Forms.Cursor.Position.Y, SystemInformation.WorkingArea.Height - TP.Height)
                    TP.ShowDialog()

                    ' When the prompt reports changed settings, the document font is reloaded
                    ' (falling back to Century Gothic 8.5pt here) and applied to this comment,
                    ' then UpdateSettings reapplies the other settings.
                    If TP.SettingsHaveChanged Then
                        Dim DefaultFont As Font = New Font("Century Gothic", 8.5, FontStyle.Regular, GraphicsUnit.Point)
                        Dim StoredFont As Font
                        Try
                            Dim strFont As String = Main.Settings.GetSetting(ScreenGrabSettings.Keys.DocumentFont, "")
                            If strFont = "" Then
                                StoredFont = DefaultFont
                            Else
                                Dim X As New System.Xml.XmlDocument
                                X.LoadXml(strFont)
                                Dim SF As Serializable.SerializableFont = CType(Serialization.Deserialize(CType(X.ChildNodes(0), System.Xml.XmlElement), GetType(Serializable.SerializableFont)), Serializable.SerializableFont)
                                StoredFont = SF.GetFont
                            End If
                        Catch ex As Exception
                            StoredFont = DefaultFont
                        End Try
                        CType(Me.Pic.SelectedDrawable, Drawable.DrawableComment).Font = StoredFont
                        UpdateSettings()
                    End If

                    ' The snapshot is taken just before the text is replaced, so Ctrl+Z brings the
                    ' old text back. The font change above takes no snapshot.
                    If TP.IsSaved Then
                        Me.SaveState()
                        CType(Me.Pic.SelectedDrawable, Drawable.DrawableComment).Text = TP.EnteredText
                    End If
                Catch ex As Exception
                    MsgBox("Your text could not be altered: " & ex.Message, MsgBoxStyle.OKOnly, Main.ApplicationTitle)
                Finally
                    If Not TP Is Nothing Then TP.Dispose()
                End Try
            End If

            ' This type check runs even after the comment branch, but only one of the two types
            ' can match the same selection.
            If Me.Pic.SelectedDrawable.GetType Is GetType(Drawable.DrawableMarquee) Then
                Select Case CType(Me.Pic.SelectedDrawable, Drawable.DrawableMarquee).SelectionType
                    Case Drawable.DrawableMarquee.SelectionTypes.Crop
                        ' Drawables(0) is passed as the image to change because LoadCanvas always
                        ' places the screenshot there.
                        CropScreenshot(Me.Pic.SelectedDrawable, CType(Me.Pic.Drawables(0), Drawable.DrawableImg))
                    Case Drawable.DrawableMarquee.SelectionTypes.Blur
                        BlurScreenshot(Me.Pic.SelectedDrawable, CType(Me.Pic.Drawables(0), Drawable.DrawableImg))
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Calls MagnifyScreenshotThread directly, so the magnification runs on the calling UI thread
    ''' and its exceptions reach the caller.
    ''' </summary>
    Public Sub MagnifyScreenshot(ByVal Zoom As Drawable.DrawableZoom)
        MagnifyScreenshotThread(Zoom)
    End Sub

    ''' <summary>
    ''' Cuts the base bitmap to the zoom's ellipse, scales the piece by Zoom.Scale, then cuts the
    ''' scaled bitmap to the same-sized ellipse centred in it, so the lens shows the middle of the
    ''' enlarged area at its original size. There is no Catch; only the cursor is restored.
    ''' </summary>
    Private Sub MagnifyScreenshotThread(ByVal state As Object)
        Try
            Dim Zoom As Drawable.DrawableZoom = CType(state, Drawable.DrawableZoom)
            Dim Img As Bitmap = CType(CType(Me.Pic.Drawables(0), Drawable.DrawableImg).Img, Bitmap)
            Dim ImgBounds As Rectangle = CType(Me.Pic.Drawables(0), Drawable.DrawableImg).GetBounds()
            Cursor.Current = Cursors.WaitCursor

            Dim NewImg As Bitmap = CType(Img.Clone, Bitmap)
            Dim Path As New System.Drawing.Drawing2D.GraphicsPath(Drawing2D.FillMode.Alternate)
            Path.AddEllipse(Zoom.GetBounds())
            Path.CloseAllFigures()

            Dim Mat As New System.Drawing.Drawing2D.Matrix
            ' The ellipse is in canvas coordinates and must be moved into the bitmap's pixel
            ' coordinates. With the base image at X1 = 560, an ellipse at X 700 becomes X 140.
            Mat.Translate(-ImgBounds.Left, -ImgBounds.Top)
            Path.Transform(Mat)
            NewImg = Library.Crop(NewImg, Path)

            Dim OriginalWidth As Integer = NewImg.Width
            Dim OriginalHeight As Integer = NewImg.Height
            ' The target size is the cropped size times the scale. A 100x100 piece at Scale 2
            ' becomes 200x200.
            Dim NewWidth As Double = CDbl(NewImg.Width) * Zoom.Scale
            Dim NewHeight As Double = CDbl(NewImg.Height) * Zoom.Scale

            ' GetThumbnailImage serves as the resize to the scaled width and height.
            NewImg = CType(NewImg.GetThumbnailImage(CInt(NewWidth), CInt(NewHeight), Nothing, Nothing), Bitmap)
            NewImg.MakeTransparent(Color.Empty)

            Mat = New System.Drawing.Drawing2D.Matrix
            ' The path is moved so its bounds start at 0,0, then shifted by half the growth. For
            ' 100 to 200 pixels that is (200 - 100) / 2 = 50 on each axis, which centres the
            ' original-size ellipse in the scaled image.
            Mat.Translate(-Path.GetBounds.X, -Path.GetBounds.Y)
            Mat.Translate(CSng((NewWidth - OriginalWidth) / 2), CSng((NewHeight - OriginalHeight) / 2))
            Path.Transform(Mat)

            NewImg = Library.Crop(NewImg, Path)
            ' The zoom drawable paints ImgToMagnify, and the Refresh below shows it at once.
            Zoom.ImgToMagnify = NewImg

            Me.PBCanvas.Refresh()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Writes the editable document as XML to a timestamped .bbs file in the save directory and
    ''' returns its path. When Pic is Nothing or writing fails, the function ends without a Return
    ''' and gives Nothing, which OnAddToPresentation checks for.
    ''' </summary>
    Private Function SaveToDisk() As String
        If Not Me.Pic Is Nothing Then
            Dim X As New System.Xml.XmlDocument
            Try
                '<SPRING CLEANING>
                Dim DI As New System.IO.DirectoryInfo(Main.GetFileSaveDirectory)
                Dim F As System.IO.FileInfo
                Dim Files As New ArrayList
                ' Counts the existing .bbs files and, at 30 or more, deletes only the single
                ' oldest by the comparer's date order. A folder holding 30 files goes back to 30
                ' after this save adds one.
                For Each F In DI.GetFiles("*.bbs")
                    Files.Add(F)
                Next
                If Files.Count >= 30 Then
                    Try
                        Dim Comp As New SydaRa.Forms.Comparers.FileInfoByDateComparer
                        Comp.SortOrder = System.Windows.Forms.SortOrder.Ascending
                        Files.Sort(Comp)
                        Dim OldestFile As System.IO.FileInfo
                        OldestFile = CType(Files(0), System.IO.FileInfo)
                        OldestFile.Delete()
                    Catch ex As Exception
                        Trace.WriteLine("Could not delete file: " & ex.ToString)
                    End Try
                End If
            Catch ex As Exception
                Trace.WriteLine("Could not detect previous files: " & ex.ToString)
            End Try

            Try
                ' Layout: a screenshot root holding metadata with a save time (the name attribute
                ' is created but given no value), then originalimage, then thumbimage, then the
                ' serialised picture itself.
                Dim ScreenshotElement As System.Xml.XmlElement = X.CreateElement("screenshot")
                X.AppendChild(ScreenshotElement)
                Dim MetaData As System.Xml.XmlElement
                MetaData = X.CreateElement("metadata")
                MetaData.Attributes.Append(X.CreateAttribute("whensaved"))
                MetaData.Attributes.Append(X.CreateAttribute("name"))
                ' CStr formats the current time with the current culture.
                MetaData.Attributes("whensaved").Value = CStr(System.DateTime.Now)
                ScreenshotElement.AppendChild(MetaData)

                If Not OriginalImage Is Nothing Then
                    Dim OriginalImageElement As System.Xml.XmlElement = X.CreateElement("originalimage")
                    ScreenshotElement.AppendChild(OriginalImageElement)

                    ' Wrapping the original bitmap in a DrawableImg lets the same serializer used
                    ' for the picture store it.
                    Dim OriginalDrawable As New Drawable.DrawableImg
                    OriginalDrawable.Img = OriginalImage
                    Dim SerializedOriginalDrawable As System.Xml.XmlElement = SydaRa.Objects.Serialization.Serialize(OriginalDrawable, "")
                    OriginalImageElement.AppendChild(X.ImportNode(SerializedOriginalDrawable, True))
                End If

                Dim ThumbElement As System.Xml.XmlElement = X.CreateElement("thumbimage")
                ScreenshotElement.AppendChild(ThumbElement)

                ' A 160x130 thumbnail is converted to a string and serialised into thumbimage.
                ThumbElement.AppendChild(X.ImportNode(SydaRa.Objects.Serialization.Serialize(SydaRa.Objects.Serialization.BitmapToString(Me.Pic.GenerateThumbnail(160, 130)), ""), True))
                ' The file name is chosen once per picture, from a timestamp to the second, and
                ' stored on Pic. Later saves of the same canvas, including the one in
                ' Canvas_Closing, overwrite that same file.
                If Me.Pic.FileName = "" Then
                    Dim strFileName As String = System.DateTime.Now.ToString("yyyyMMddHHmmss") & ".bbs"
                    strFileName = System.IO.Path.Combine(Main.GetFileSaveDirectory, strFileName)
                    Me.Pic.FileName = strFileName
                End If
                Dim XmlElementDrawablePicture As System.Xml.XmlElement = SydaRa.Objects.Serialization.Serialize(Me.Pic, "")
                ScreenshotElement.AppendChild(X.ImportNode(XmlElementDrawablePicture, True))
                ' Exceptions from building or writing the document are traced below, and the
                ' function then returns Nothing.
                X.Save(Me.Pic.FileName)
                X = Nothing
                Return (Me.Pic.FileName)
            Catch ex As Exception
                Trace.WriteLine("Could not save to disk: " & ex.ToString)
            End Try
        End If
    End Function

    ''' <summary>
    ''' KeyPreview routes keys here before child controls see them. Ctrl+Z undoes and Ctrl+S writes
    ''' the .bbs autosave, not an exported image. Escape clears the selection, Delete removes it,
    ''' Enter runs its action, and the arrows nudge it one pixel. Delete and the nudges take no undo
    ''' snapshot.
    ''' </summary>
    Private Sub Canvas2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.Z
                    Me.RevertState()
                Case Keys.S
                    Me.SaveToDisk()
            End Select
        Else
            Select Case e.KeyCode
                Case Keys.Escape
                    Me.Pic.SelectedDrawable = Nothing
                Case Keys.Delete
                    Me.Pic.Remove(Me.Pic.SelectedDrawable)
                Case Keys.Enter
                    Me.RunAction()
                Case Keys.Left, Keys.Up, Keys.Right, Keys.Down
                    Dim D As Drawable.Drawable = Me.Pic.SelectedDrawable
                    If Not D Is Nothing Then
                        Select Case e.KeyCode
                            Case Keys.Up
                                D.Translate(0, -1)
                            Case Keys.Down
                                D.Translate(0, 1)
                            Case Keys.Left
                                D.Translate(-1, 0)
                            Case Keys.Right
                                D.Translate(1, 0)
                        End Select
                    End If
            End Select
        End If
        ' Repaints after every key, whether or not it changed anything.
        Me.PBCanvas.Invalidate()
    End Sub

#End Region

#Region " ContextMenu "

    ''' <summary>
    ''' Menu state is rebuilt each time the menu opens: the toolbox toggle text, the edit submenu,
    ''' whether Undo is enabled, the full-screen check and the check on the current tool.
    ''' </summary>
    Private Sub CMToolbox_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMToolbox.Popup
        'first, determine whether to show or hide "edit selected item" option
        Me.MIEditSelectedItem.Visible = False
        Me.MISpacerEditSelectedItem.Visible = False

        If Not Me.FrmToolbox Is Nothing Then
            If Me.FrmToolbox.Visible Then
                MIViewToolbox.Text = "Hide &Toolbox"
            Else
                MIViewToolbox.Text = "View &Toolbox"
            End If
        End If
        Try
            Dim Temp As Drawable.Drawable = Me.Pic.SelectedDrawable
            If Not Temp Is Nothing Then
                Me.MIEditSelectedItem.Visible = True
                Me.MISpacerEditSelectedItem.Visible = True
                Me.SetEditMenuVisibility()
                ' MergeMenu copies CMSelectedItem's items into the submenu. Mono's copies keep the
                ' visibility and checks of copy time, so they are made again on every popup.
                Me.MIEditSelectedItem.MenuItems.Clear()
                ' The copies made here are not the original items, which is why
                ' MICommentType_Click and MISetLabelSize_Click identify the clicked item by its
                ' Text rather than by reference.
                Me.MIEditSelectedItem.MergeMenu(Me.CMSelectedItem)
            End If

            ' Undo is enabled only when the history holds at least one snapshot.
            If Not Me.Undo Is Nothing AndAlso Me.Undo.Stack.Count > 0 Then
                Me.MIUndo.Enabled = True
            Else
                Me.MIUndo.Enabled = False
            End If

            If Me.FormBorderStyle = windows.forms.FormBorderStyle.None Then
                Me.MIFullScreen.Checked = True
            Else
                Me.MIFullScreen.Checked = False
            End If

            ' Each tool item is checked only when it matches the current PenState. MIDraw stands
            ' for the Comment tool.
            Me.MIMarquee.Checked = Me.PenState = Drawable.DrawablePicture.PenStates.Marquee
            Me.MIZoom.Checked = Me.PenState = Drawable.DrawablePicture.PenStates.Zoom
            Me.MIDraw.Checked = Me.PenState = Drawable.DrawablePicture.PenStates.Comment
            Me.MIPen.Checked = Me.PenState = Drawable.DrawablePicture.PenStates.Pen
            Me.MIColorPicker.Checked = Me.PenState = Drawable.DrawablePicture.PenStates.ColorPicker
            Me.MILabelTool.Checked = Me.PenState = Drawable.DrawablePicture.PenStates.Label
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Used when CMSelectedItem is opened directly from a drawable's edit button, so its items are
    ''' sized up the same way as in the merged submenu.
    ''' </summary>
    Private Sub CMSelectedItem_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMSelectedItem.Popup
        Me.SetEditMenuVisibility()
    End Sub


    ''' <summary>
    ''' Hides every edit item, then shows the ones that fit the selected drawable's exact type.
    ''' CMToolbox_Popup calls it before merging, so both menus show the same set.
    ''' </summary>
    Private Sub SetEditMenuVisibility()
        'second, depending on the selected item, set visibility of edit menuitems
        Me.MIAddArrow.Visible = False
        Me.MIRemoveArrow.Visible = False
        Me.MIBreakSpecialised.Visible = False
        Me.MIChangeCommentStyle.Visible = False
        Me.MICropSelection.Visible = False
        Me.MIBlurSelection.Visible = False
        Me.MIBringToFront.Visible = False
        Me.MISendToBack.Visible = False
        Me.MIDelete.Visible = False
        Me.MIZoomLevel.Visible = False
        Me.MILabelSize.Visible = False

        Try
            Dim TempDrawable As Drawable.Drawable
            TempDrawable = Me.Pic.SelectedDrawable
            If Not TempDrawable Is Nothing Then
                Me.MIDelete.Visible = True
                Me.MIBringToFront.Visible = True
                Me.MISendToBack.Visible = True
                Me.MIDelete.Enabled = True

                ' Index 0 is the base image, so index 1 is already the lowest annotation. With
                ' four layers, an item at index 1 cannot be sent back and one at index 3 cannot be
                ' brought forward.
                If Me.Pic.Drawables.IndexOf(TempDrawable) > 1 Then
                    Me.MISendToBack.Enabled = True
                Else
                    Me.MISendToBack.Enabled = False
                End If

                If Me.Pic.Drawables.IndexOf(TempDrawable) < Me.Pic.Drawables.Count - 1 Then
                    Me.MIBringToFront.Enabled = True
                Else
                    Me.MIBringToFront.Enabled = False
                End If

                If TempDrawable.GetType Is GetType(Drawable.DrawableComment) Then
                    Me.MIBreakSpecialised.Visible = True
                    Me.MIAddArrow.Visible = True
                    Me.MIChangeCommentStyle.Visible = True

                    Select Case CType(TempDrawable, Drawable.DrawableComment).CommentType
                        Case Drawable.DrawableComment.CommentTypes.Arrow
                            Me.MICommentTypeArrow.Checked = True
                            Me.MICommentTypeSpeechBubble.Checked = False
                        Case Drawable.DrawableComment.CommentTypes.SpeechBubble
                            Me.MICommentTypeArrow.Checked = False
                            Me.MICommentTypeSpeechBubble.Checked = True
                    End Select
                    ' Remove Arrow appears only when the comment currently has an arrow path.
                    If Not CType(Me.Pic.SelectedDrawable, Drawable.DrawableComment).CurrentArrowPath Is Nothing Then
                        Me.MIRemoveArrow.Visible = True
                    End If

                    'else, for marquee, show specialised options
                ElseIf TempDrawable.GetType Is GetType(Drawable.DrawableMarquee) Then
                    Me.MIBreakSpecialised.Visible = True
                    Me.MICropSelection.Visible = True
                    Me.MIBlurSelection.Visible = True

                    ' The checks follow DefaultSelectionType, which new marquees copy and the Crop
                    ' and Blur items update, rather than reading the marquee's own type.
                    Select Case Me.DefaultSelectionType
                        Case Drawable.DrawableMarquee.SelectionTypes.Blur
                            Me.MICropSelection.Checked = False
                            Me.MIBlurSelection.Checked = True
                        Case Drawable.DrawableMarquee.SelectionTypes.Crop
                            Me.MICropSelection.Checked = True
                            Me.MIBlurSelection.Checked = False
                    End Select
                    'else, for magnify, show zoom options
                ElseIf TempDrawable.GetType Is GetType(Drawable.DrawableZoom) Then
                    Me.MIZoom150.Checked = False
                    Me.MiZoom200.Checked = False
                    Me.MiZoom300.Checked = False
                    Me.MiZoom500.Checked = False

                    Dim Zoom As Double
                    Zoom = (CType(TempDrawable, Drawable.DrawableZoom).Scale)
                    ' Exact comparison works because the zoom items set Scale from their text,
                    ' such as 150 / 100 = 1.5, which a Double holds exactly.
                    If Zoom = 1.5 Then
                        Me.MIZoom150.Checked = True
                    ElseIf Zoom = 2.0 Then
                        Me.MiZoom200.Checked = True
                    ElseIf Zoom = 3.0 Then
                        Me.MiZoom300.Checked = True
                    ElseIf Zoom = 5.0 Then
                        Me.MiZoom500.Checked = True
                    End If
                    Me.MIZoomLevel.Visible = True

                ElseIf TempDrawable.GetType Is GetType(Drawable.DrawableLabel) Then
                    Me.MILabelSize.Visible = True
                    Me.MISetSmallLabels.Checked = False
                    Me.MISetMediumLabels.Checked = False
                    Me.MISetLargeLabels.Checked = False

                    ' Exactly one size item ends up checked, matching the label's current width.
                    Select Case CType(TempDrawable, Drawable.DrawableLabel).Width
                        Case Drawable.DrawableLabel.LabelSize.Half : Me.MISetSmallLabels.Checked = True
                        Case Drawable.DrawableLabel.LabelSize.Slightly : Me.MISetMediumLabels.Checked = True
                        Case Drawable.DrawableLabel.LabelSize.Full : Me.MISetLargeLabels.Checked = True
                    End Select
                End If

            Else
                ' With no selection these items are disabled as well as hidden.
                Me.MIBringToFront.Enabled = False
                Me.MISendToBack.Enabled = False
                Me.MIDelete.Enabled = False
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Handles both the menu item and the toolbox's Delete event. It does nothing without a
    ''' selection and takes no undo snapshot.
    ''' </summary>
    Private Sub MIDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIDelete.Click, FrmToolbox.Delete
        If Not Me.Pic.SelectedDrawable Is Nothing Then
            Me.Pic.Remove(Me.Pic.SelectedDrawable)
            Me.PBCanvas.Refresh()
        End If
    End Sub

    Private Sub MIDraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIDraw.Click
        Me.PenState = Drawable.DrawablePicture.PenStates.Comment
    End Sub

    Private Sub MIMarquee_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIMarquee.Click
        Me.PenState = Drawable.DrawablePicture.PenStates.Marquee
    End Sub

    ''' <summary>
    ''' Tools picked in the toolbox go through the PenState setter, so cursor, colour and picker
    ''' visibility follow.
    ''' </summary>
    Private Sub FrmToolbox_ChangeTool(ByVal NewState As Drawable.DrawablePicture.PenStates) Handles FrmToolbox.ChangeTool
        Me.PenState = NewState
    End Sub

    ''' <summary>
    ''' The toolbox's Undo button uses the same RevertState as Ctrl+Z and the menu item.
    ''' </summary>
    Private Sub FrmToolbox_Undo() Handles FrmToolbox.Undo
        Me.RevertState()
    End Sub

    ''' <summary>
    ''' Selection supplies the outline, and BaseImage is cut to it. The marquee is removed
    ''' afterwards.
    ''' </summary>
    Public Sub CropScreenshot(ByVal Selection As Drawable.Drawable, ByVal BaseImage As Drawable.DrawableImg)
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' The selection's path is in canvas coordinates and is moved by the base image's X1
            ' and Y1 into bitmap pixels. A base at (560, 140) with a marquee at (600, 200) gives a
            ' path starting at (40, 60).
            Dim Path As Drawing2D.GraphicsPath = Selection.GetPath
            Dim Mat As New Drawing2D.Matrix
            Mat.Translate(-BaseImage.X1, -BaseImage.Y1)
            Path.Transform(Mat)
            Mat.Dispose()

            Dim Temp As Bitmap = Library.Crop(CType(BaseImage.Img, Bitmap), Path)
            ' If Library.Crop gives Nothing, the image and the marquee are left as they were, and
            ' the Finally still restores the cursor.
            If Temp Is Nothing Then Exit Sub

            ' The base layer is moved to the selection's top-left corner so the kept pixels stay
            ' where they were on screen.
            BaseImage.X1 = Selection.X1
            BaseImage.Y1 = Selection.Y1
            BaseImage.Img = Temp

            ' Removing the marquee after the crop keeps it from being drawn over the result.
            Me.Pic.Remove(Selection)
            Me.PBCanvas.Refresh()
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' The rectangle between Selection's corners is blurred in BaseImage's pixels, and Selection is
    ''' removed afterwards.
    ''' </summary>
    Public Sub BlurScreenshot(ByVal Selection As Drawable.Drawable, ByVal BaseImage As Drawable.DrawableImg)
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim Path As Drawing2D.GraphicsPath = Selection.GetPath
            Dim Mat As New Drawing2D.Matrix
            Mat.Translate(-BaseImage.X1, -BaseImage.Y1)
            Path.Transform(Mat)
            Mat.Dispose()

            Dim P1, P2 As Point
            ' The selection's corners are moved into bitmap pixels the same way as in
            ' CropScreenshot. With the base at (560, 140), a corner at (600, 200) becomes (40,
            ' 60).
            P1 = New Point(Selection.X1 - BaseImage.X1, Selection.Y1 - BaseImage.Y1)
            P2 = New Point(Selection.X2 - BaseImage.X1, Selection.Y2 - BaseImage.Y1)

            Dim BMPBlur As New SydaRa.Graphics.CS.BitmapBlur(CType(BaseImage.Img, Bitmap))
            BMPBlur.MakeBlur(P1, P2)
            ' The blurred bitmap is cloned before the blur object is disposed, so the base layer
            ' keeps its own copy.
            BaseImage.Img = CType(BMPBlur.Bitmap.Clone, Bitmap)
            BMPBlur.Dispose()

            Me.Pic.Remove(Selection)
            Me.PBCanvas.Refresh()
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' An OpenFileDialog with existence checks switched off serves as the save picker. The last
    ''' filter index comes from settings, and the FileOk handler does the actual save.
    ''' </summary>
    Private Sub MISaveToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MISaveToFile.Click
        Dim SFD As OpenFileDialog
        Try
            SFD = New OpenFileDialog
            SFD.Filter = "JPG (*.jpg)|*.jpg|GIF (*.gif)|*.gif|PNG (*.png)|*.png|TIFF (*.tiff)|*.tiff|WMF (*.wmf)|*.wmf|BMP (*.bmp)|*.bmp"
            Dim strIndex As String = Main.Settings.GetSetting(ScreenGrabSettings.Keys.DefaultFileExtensionIndex, "")
            SFD.FilterIndex = SydaRa.Conversion.ToInteger(strIndex)
            SFD.CheckFileExists = False
            SFD.CheckPathExists = False
            SFD.FileName = "Screenshot"
            SFD.Multiselect = False
            SFD.Title = "Save screenshot..."
            ' The save runs inside FileOk while the dialog is still open. Mono ignores the Close
            ' made there, under the modal dialog, so the canvas closes once the dialog is done.
            AddHandler SFD.FileOk, AddressOf OnFileSelected
            If SFD.ShowDialog(Me) = DialogResult.OK Then Me.Close()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox("Your file could not be saved: " & ex.Message)
        Finally
            If Not SFD Is Nothing Then SFD.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Stores the chosen filter index for next time and saves to the chosen path. The format comes
    ''' from the file name's extension, not from the filter.
    ''' </summary>
    Private Sub OnFileSelected(ByVal sender As Object, ByVal E As System.ComponentModel.CancelEventArgs)
        Dim SFD As OpenFileDialog
        SFD = CType(sender, OpenFileDialog)
        Main.Settings.SetSetting(ScreenGrabSettings.Keys.DefaultFileExtensionIndex, SFD.FilterIndex.ToString)
        Dim FileName As String = SFD.FileName
        SFD.Dispose()

        If FileName = "" Then
            Exit Sub
        End If

        Me.SaveScreenshot(FileName)
    End Sub

    ''' <summary>
    ''' Clears the selection, renders Pic onto a bitmap the size of the virtual screen, crops it to
    ''' Pic's bounds, replaces transparent colour with white and adds the watermark. It then writes
    ''' a file and puts it on the clipboard as a file drop, or puts the bitmap itself on the
    ''' clipboard. With CloseAfter True the form closes whatever happened.
    ''' </summary>
    Private Sub SaveScreenshot(Optional ByVal FileName As String = "", Optional ByVal CloseAfter As Boolean = True)
        Dim SS As SplashScreen
        Try
            Me.Pic.SelectedDrawable = Nothing
            Me.PBCanvas.Refresh()

            SS = New SplashScreen
            SS.StartPosition = FormStartPosition.CenterScreen
            SS.Show()
            If FileName <> "" Then
                SS.LblMessage.Text = "Saving to file..."
            Else
                SS.LblMessage.Text = "Saving to clipboard..."
            End If
            SS.Refresh()

            Dim Bounds As System.Drawing.Rectangle = Me.Pic.GetBounds()
            Dim VirtualSize As System.Drawing.Rectangle = System.Windows.Forms.SystemInformation.VirtualScreen
            ' The bitmap matches the canvas size set in InitialiseCanvas, so drawables at canvas
            ' coordinates land inside it.
            Dim BMP As Bitmap = New Bitmap(VirtualSize.Width, VirtualSize.Height)
            Dim G As Graphics = Graphics.FromImage(BMP)
            Me.Pic.Draw(G)
            G.Dispose()
            Dim I As New Drawable.DrawableImg(BMP, False)
            ' A temporary marquee, never added to Pic, supplies a rectangular path over Pic's
            ' bounds for the crop.
            Dim Temp As New Drawable.DrawableMarquee(Bounds.Left, Bounds.Top, Bounds.Left + Bounds.Width, Bounds.Top + Bounds.Height)
            Dim Path As Drawing2D.GraphicsPath = Temp.GetPath()
            Dim Mat As New Drawing2D.Matrix
            Mat.Translate(-I.X1, -I.Y1)
            Path.Transform(Mat)
            Mat.Dispose()
            BMP = Library.Crop(CType(I.Img, Bitmap), Path)
            Library.ReplaceColor(BMP, Color.Transparent, Color.White)
            AddWatermark(BMP)

            Try
                Dim DO1 As New DataObject()
                If FileName <> "" Then
                    ' The extension without its dot picks the image format, so "shot.png" passes
                    ' "png" to GetImageFormat.
                    Dim Ext As String = IO.Path.GetExtension(FileName).Replace(".", "")
                    Dim ImgFormat As System.Drawing.Imaging.ImageFormat = SydaRa.Graphics.Library.GetImageFormat(Ext)
                    BMP.Save(FileName, ImgFormat)
                    ' The saved path also goes on the clipboard as a file drop, so the file can be
                    ' pasted elsewhere.
                    DO1.SetData(DataFormats.FileDrop, True, New String() {FileName})
                    If Not BMP Is Nothing Then BMP.Dispose()
                Else
                    DO1.SetData(DataFormats.Bitmap, True, BMP)
                End If

                ' With copy True, the data stays on the clipboard after the application exits.
                Clipboard.SetDataObject(DO1, True)
                If Not BMP Is Nothing Then BMP.Dispose()
            Catch ex As Exception
                ' A file that was not written is reported as such, not as a clipboard failure.
                If FileName <> "" AndAlso Not IO.File.Exists(FileName) Then Throw
                MsgBox("The image could not be saved to the clipboard. Please try again")
            End Try

        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            ' Email and thumbnail report the failure themselves and stop.
            If Not CloseAfter Then Throw
            MsgBox("Your image could not be saved: " & ex.Message, MsgBoxStyle.OKOnly, Main.ApplicationTitle)
        Finally
            If Not SS Is Nothing Then SS.Dispose()
        End Try

        ' Runs after the Finally, so the canvas closes even when a message reported a failure.
        ' With CloseAfter False a failure has already been rethrown before this line.
        If CloseAfter Then Me.Close()

    End Sub

    ''' <summary>
    ''' Finishing without a file name sends the image to the clipboard and then closes the canvas.
    ''' </summary>
    Private Sub MIFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIFinish.Click
        Me.SaveScreenshot()
    End Sub

    Private Sub MIUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIUndo.Click
        Me.RevertState()
        Me.PBCanvas.Refresh()
    End Sub

    ''' <summary>
    ''' Rebuilds the presentation submenu. Every item except Create New is detached and removed,
    ''' working on an ArrayList copy because removing items while enumerating the live collection
    ''' would break the loop. One item per stored presentation is then added, with its title as the
    ''' text.
    ''' </summary>
    Private Sub BindPresentations()
        Dim MI As MenuItem

        For Each MI In New ArrayList(Me.MISaveToPresentation.MenuItems)
            If MI IsNot Me.MICreateNewPresentation Then
                RemoveHandler MI.Click, AddressOf OnAddToPresentation
                Me.MISaveToPresentation.MenuItems.Remove(MI)
            End If
        Next

        Dim Presentation As Presentation
        For Each Presentation In Presentation.GetPresentations
            MI = New MenuItem
            MI.Text = Presentation.Title
            ' OnAddToPresentation finds the presentation again by this text, so the title is what
            ' identifies the target.
            AddHandler MI.Click, AddressOf OnAddToPresentation
            Me.MISaveToPresentation.MenuItems.Add(MI)
        Next
    End Sub

    ''' <summary>
    ''' Create New asks for a title, and a blank title cancels. Any other item looks up its
    ''' presentation by its menu text. The canvas is then autosaved, appended as the last item and
    ''' the presentation saved. Afterwards the user is asked whether to edit, and the canvas closes
    ''' either way.
    ''' </summary>
    Private Sub OnAddToPresentation(ByVal sender As Object, ByVal e As System.EventArgs) Handles MICreateNewPresentation.Click
        Dim PresentationName As String
        Dim P As Presentation
        If sender Is Me.MICreateNewPresentation Then
            Dim CPF As CreatePresentationForm
            Try
                CPF = New CreatePresentationForm
                CPF.ShowDialog()
                PresentationName = CPF.PresentationTitle
            Catch
                MsgBox("Your presentation could not be created. Please try via the system tray menu")
            Finally
                If Not CPF Is Nothing Then CPF.Dispose()
            End Try
            If PresentationName.Trim = "" Then Exit Sub

            P = New Presentation
            P.Title = PresentationName
            P.IsNew = True
        Else
            PresentationName = CType(sender, MenuItem).Text
            P = Presentation.GetPresentation(PresentationName)
            If P Is Nothing Then
                MsgBox("Your presentation '" & PresentationName & "' could not be found. Please try editing manually via the system tray")
                Exit Sub
            End If
        End If

        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Dim NewFileName As String
            NewFileName = Me.SaveToDisk
            ' SaveToDisk signals failure with Nothing, which is turned into an exception here so
            ' the Catch reports it.
            If NewFileName Is Nothing Then Throw New Exception("the screenshot could not be saved")
            Dim PresentationItem As New Presentation.PresentationItem
            PresentationItem.PathToXDoc = NewFileName
            If P.PresentationItems.Count > 0 Then
                ' The new item's order is one past the last item in the list. A list ending at
                ' order 4 gives 5, and the first item keeps PresentationItem's default.
                PresentationItem.DisplayOrder = CType(P.PresentationItems.Item(P.PresentationItems.Count - 1), Presentation.PresentationItem).DisplayOrder + 1
            End If
            P.PresentationItems.Add(PresentationItem)
            ' Saving passes the result of Main.MyLicense.IsValid along with the request.
            P.Save(Main.MyLicense.IsValid)
        Catch ex As Exception
            MsgBox("Your presentation could not be updated: " & ex.Message)
            System.Diagnostics.Trace.WriteLine(ex.ToString)
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

        If MsgBox("Would you like to edit this presentation now?", MsgBoxStyle.YesNo, "Edit Presentation") = MsgBoxResult.Yes Then
            ' Closing runs Canvas_Closing, which saves the .bbs again to the same file name. The
            ' event is raised afterwards, so a listener opens the presentation once the canvas is
            ' gone.
            Me.Close()
            RaiseEvent ViewPresentations(P.FileName)
        Else
            Me.Close()
        End If
    End Sub

#End Region

#Region " Canvas Closing "

    ''' <summary>
    ''' Every way of closing the canvas passes through here, so the editable .bbs copy is always
    ''' written, even after an export or an email.
    ''' </summary>
    Private Sub Canvas_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            Me.SaveToDisk()
            MemoryManagement.FlushMemory()
        Catch ex As Exception
            Trace.WriteLine("Could not save file: " & ex.ToString)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Toggles the border and persists the choice under the key LoadCanvas reads for the next
    ''' capture.
    ''' </summary>
    Private Sub MIFullScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIFullScreen.Click
        If Me.FormBorderStyle = windows.forms.FormBorderStyle.None Then
            Me.FormBorderStyle = windows.forms.FormBorderStyle.Sizable
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.DisplayFullWindow, (False).ToString)
        Else
            Me.FormBorderStyle = windows.forms.FormBorderStyle.None
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.DisplayFullWindow, (True).ToString)
        End If
    End Sub

    Private Sub MIPen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIPen.Click
        Me.PenState = Drawable.DrawablePicture.PenStates.Pen
    End Sub

    ''' <summary>
    ''' The snapshot comes first, so undo restores the previous stacking order.
    ''' </summary>
    Private Sub MIBringToFront_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIBringToFront.Click
        Try
            Me.SaveState()
            Me.Pic.BringToFront(Me.Pic.SelectedDrawable)
            Me.PBCanvas.Invalidate()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub MISendToBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MISendToBack.Click
        Try
            Me.SaveState()
            ' SetLayerDepth with 1 places the item directly above the base screenshot.
            Me.Pic.SetLayerDepth(Me.Pic.SelectedDrawable, 1) ' 0 is the base screenshot
            Me.PBCanvas.Invalidate()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub MIExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Brings back the untouched screenshot beneath the current annotations.
    ''' </summary>
    Private Sub MIReloadScreenshot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIReloadScreenshot.Click
        Me.ReloadOriginalScreenshot()
    End Sub

    ''' <summary>
    ''' A snapshot is taken even when no comment is selected, adding an undo step that changes
    ''' nothing.
    ''' </summary>
    Private Sub MIAddArrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIAddArrow.Click
        Try
            Me.SaveState()
            If Not Me.Pic.SelectedDrawable Is Nothing AndAlso Me.Pic.SelectedDrawable.GetType Is GetType(Drawable.DrawableComment) Then
                CType(Me.Pic.SelectedDrawable, Drawable.DrawableComment).AddArrow()
            End If
            Me.PBCanvas.Refresh()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The clicked item is identified by its Text, which also works for the copies merged into the
    ''' toolbox menu. The chosen type is applied to the selected comment and saved as the default
    ''' for new comments.
    ''' </summary>
    Private Sub MICommentType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MICommentTypeArrow.Click, MICommentTypeSpeechBubble.Click
        Try
            Me.SaveState()
            Dim D As Drawable.Drawable = Me.Pic.SelectedDrawable
            If Not D Is Nothing AndAlso D.GetType Is GetType(Drawable.DrawableComment) Then
                Dim CommentType As Drawable.DrawableComment.CommentTypes
                If CType(sender, MenuItem).Text = MICommentTypeArrow.Text Then
                    CommentType = Drawable.DrawableComment.CommentTypes.Arrow
                ElseIf CType(sender, MenuItem).Text = MICommentTypeSpeechBubble.Text Then
                    CommentType = Drawable.DrawableComment.CommentTypes.SpeechBubble
                End If
                CType(D, Drawable.DrawableComment).CommentType = CommentType
                Main.Settings.SetSetting(ScreenGrabSettings.Keys.DefaultCommentType, CommentType.ToString)
                Me.DefaultCommentType = CommentType
            End If
            Me.PBCanvas.Refresh()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The snapshot is taken only when there is an arrow to remove, so a click that changes nothing
    ''' adds no undo step.
    ''' </summary>
    Private Sub MIRemoveArrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIRemoveArrow.Click
        Try
            If Not Me.Pic.SelectedDrawable Is Nothing AndAlso Me.Pic.SelectedDrawable.GetType Is GetType(Drawable.DrawableComment) Then
                Dim C As Drawable.DrawableComment = CType(Me.Pic.SelectedDrawable, Drawable.DrawableComment)
                If Not C.CurrentArrowPath Is Nothing Then
                    Me.SaveState()
                    C.RemoveArrow()
                End If
            End If
            Me.PBCanvas.Refresh()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the marquee and the default to Crop, persists the default, then crops at once through
    ''' RunAction.
    ''' </summary>
    Private Sub MICropSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MICropSelection.Click
        Dim D As Drawable.Drawable
        D = Me.Pic.SelectedDrawable
        If Not D Is Nothing AndAlso D.GetType Is GetType(Drawable.DrawableMarquee) Then
            CType(D, Drawable.DrawableMarquee).SelectionType = Drawable.DrawableMarquee.SelectionTypes.Crop
            Me.DefaultSelectionType = Drawable.DrawableMarquee.SelectionTypes.Crop
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.DefaultSelectionType, Drawable.DrawableMarquee.SelectionTypes.Crop.ToString)
            Me.RunAction()
        End If
    End Sub

    ''' <summary>
    ''' Same as the crop item but with Blur, which RunAction passes to BlurScreenshot.
    ''' </summary>
    Private Sub MIBlurSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIBlurSelection.Click
        Dim D As Drawable.Drawable
        D = Me.Pic.SelectedDrawable
        If Not D Is Nothing AndAlso D.GetType Is GetType(Drawable.DrawableMarquee) Then
            CType(D, Drawable.DrawableMarquee).SelectionType = Drawable.DrawableMarquee.SelectionTypes.Blur
            Me.DefaultSelectionType = Drawable.DrawableMarquee.SelectionTypes.Blur
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.DefaultSelectionType, Drawable.DrawableMarquee.SelectionTypes.Blur.ToString)
            Me.RunAction()
        End If
    End Sub

    ''' <summary>
    ''' Toggling visibility raises VisibleChanged, which persists the ShowToolbox setting.
    ''' </summary>
    Private Sub MIViewToolbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIViewToolbox.Click
        If Me.FrmToolbox Is Nothing Then Exit Sub
        If Me.FrmToolbox.Visible Then
            Me.FrmToolbox.Hide()
        Else
            Me.FrmToolbox.Show()
        End If
    End Sub

    ''' <summary>
    ''' Diff is the form height minus the canvas height and is negative only when the canvas is
    ''' taller, which is the only case handled. For a form of 800 and a canvas of 1080, Diff is
    ''' -280. With Maximum 100, -280/100 is converted to a whole step, and Top becomes that step
    ''' times Value, moving the canvas up.
    ''' </summary>
    Private Sub VScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        Try
            Dim Diff As Integer
            Diff = Me.Height - Me.PBCanvas.Height
            If Diff > 0 Then Exit Sub
            Dim PixelsPerUnit As Integer
            PixelsPerUnit = SydaRa.Conversion.ToInteger(Diff / VScrollBar1.Maximum)
            Me.PBCanvas.Top = PixelsPerUnit * Me.VScrollBar1.Value
        Catch ex As Exception
            Trace.WriteLine("Could not scroll: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Each wheel notch moves 10 units up or down, whatever the delta's size, and a change that
    ''' would leave the bar's range is ignored. The scroll handler is then called directly, because
    ''' setting Value in code does not raise Scroll.
    ''' </summary>
    Private Sub Canvas_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        Try
            Dim CurrentValue As Integer = Me.VScrollBar1.Value
            If e.Delta > 0 Then
                CurrentValue = CurrentValue - 10
            Else
                CurrentValue = CurrentValue + 10
            End If
            If CurrentValue <= Me.VScrollBar1.Maximum AndAlso CurrentValue >= Me.VScrollBar1.Minimum Then
                Me.VScrollBar1.Value = CurrentValue
            End If
            Me.VScrollBar1_Scroll(Nothing, Nothing)
        Catch ex As Exception
            Trace.WriteLine("Could not process mouse scroll: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the vertical case with widths, moving the canvas left as the value grows.
    ''' </summary>
    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        Try
            Dim Diff As Integer
            Diff = Me.Width - Me.PBCanvas.Width
            If Diff > 0 Then Exit Sub
            Dim PixelsPerUnit As Integer
            PixelsPerUnit = SydaRa.Conversion.ToInteger(Diff / HScrollBar1.Maximum)
            Me.PBCanvas.Left = PixelsPerUnit * Me.HScrollBar1.Value
        Catch ex As Exception
            Trace.WriteLine("Could not scroll: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Each scrollbar appears only when the form is smaller than the canvas in that direction.
    ''' </summary>
    Private Sub Canvas2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        Try
            Me.VScrollBar1.Visible = (Me.Height < Me.PBCanvas.Height)
            Me.HScrollBar1.Visible = (Me.Width < Me.PBCanvas.Width)
        Catch ex As Exception
            Trace.WriteLine("Could not resize: " & ex.ToString)
        End Try
    End Sub

    Private Sub MIZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIZoom.Click
        Me.PenState = Drawable.DrawablePicture.PenStates.Zoom
    End Sub

    Private Sub MIColorPicker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIColorPicker.Click
        Me.PenState = Drawable.DrawablePicture.PenStates.ColorPicker
    End Sub

    ''' <summary>
    ''' A colour chosen in the toolbox recolours the selected drawable and becomes the default for
    ''' its kind.
    ''' </summary>
    Private Sub OnToolboxSetColor(ByVal ARGB As Int32) Handles FrmToolbox.SetColor
        Me.SetCurrentColor(ARGB)
    End Sub

    ''' <summary>
    ''' Applies the chosen colour to the selection and updates the toolbox's colour. Cancelling
    ''' leaves both unchanged.
    ''' </summary>
    Private Sub MIChangeColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIChangeColor.Click
        Dim CD As System.Windows.Forms.ColorDialog
        Try
            CD = New System.Windows.Forms.ColorDialog
            If CD.ShowDialog() <> DialogResult.OK Then Exit Sub
            Me.SetCurrentColor(CD.Color.ToArgb)
            Me.FrmToolbox.CurrentColor = CD.Color.ToArgb
        Catch ex As Exception
            Trace.WriteLine("Could not change color: " & ex.ToString)
        Finally
            If Not CD Is Nothing Then CD.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing without a selection. Otherwise it stores the colour as a string on the
    ''' drawable's border pen and, for labels, pens and comments only, saves it as that kind's
    ''' default, which the PenState setter loads the next time the tool is chosen.
    ''' </summary>
    Private Sub SetCurrentColor(ByVal ARGB As Int32)
        Dim SelectedDrawable As Drawable.Drawable
        SelectedDrawable = Me.Pic.SelectedDrawable
        If SelectedDrawable Is Nothing Then Exit Sub

        SelectedDrawable.BorderPen.ColorARG = CStr(ARGB)
        ' The exact type name is matched, so other drawable kinds keep their colour without
        ' updating any default.
        Select Case SelectedDrawable.GetType.ToString
            Case GetType(Drawable.DrawableLabel).ToString
                Main.Settings.SetSetting(ScreenGrabSettings.Keys.DefaultColor_Label, CStr(ARGB))
            Case GetType(Drawable.DrawablePen).ToString
                Main.Settings.SetSetting(ScreenGrabSettings.Keys.DefaultColor_Pen, CStr(ARGB))
            Case GetType(Drawable.DrawableComment).ToString
                Main.Settings.SetSetting(ScreenGrabSettings.Keys.DefaultColor_Comment, CStr(ARGB))
        End Select

        Me.PBCanvas.Refresh()
    End Sub

    ''' <summary>
    ''' The scale comes from the clicked item's text, so "150%" becomes 150 / 100 = 1.5. The
    ''' magnification is rebuilt at once through MagnifyScreenshot.
    ''' </summary>
    Private Sub MIZoomLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIZoom150.Click, MiZoom200.Click, MiZoom300.Click, MiZoom500.Click
        Dim D As Drawable.Drawable = Me.Pic.SelectedDrawable
        If Not D Is Nothing AndAlso D.GetType Is GetType(Drawable.DrawableZoom) Then
            Dim Zoom As Drawable.DrawableZoom
            Zoom = CType(D, Drawable.DrawableZoom)
            Dim mi As MenuItem = CType(sender, MenuItem)
            Zoom.Scale = SydaRa.Conversion.ToDouble(mi.Text.Replace("%", "")) / 100
            MagnifyScreenshot(Zoom)
        End If
    End Sub

    ''' <summary>
    ''' Attached through Handles and so runs beside the drag and hover handlers, but it acts only
    ''' with the colour picker tool. The pointer is moved by Pic's bounds into base-bitmap pixels,
    ''' and a pointer outside the bitmap makes GetPixel throw, which the empty Catch ignores, so the
    ''' summary keeps its last colour.
    ''' </summary>
    Private Sub PBCanvas_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBCanvas.MouseMove
        If Me.Pic Is Nothing Then Exit Sub
        If Me.PenState = Drawable.DrawablePicture.PenStates.ColorPicker Then
            Dim ImgBounds As Rectangle
            ImgBounds = Me.Pic.GetBounds()

            Dim PointOnScreenshot As New Point(e.X - ImgBounds.X, e.Y - ImgBounds.Y)
            Dim ImgAsBitmap As Bitmap = CType(CType(Me.Pic.Drawables(0), Drawable.DrawableImg).Img, Bitmap)

            Dim Colour As Color
            Try
                Colour = ImgAsBitmap.GetPixel(PointOnScreenshot.X, PointOnScreenshot.Y)
                If Me.FrmColorPicker IsNot Nothing Then Me.FrmColorPicker.SetColor(Colour)

                ' Hex of the ARGB value is padded to 8 digits and its first two, the alpha, are
                ' dropped. An opaque colour FF336699 shows as "#336699", followed by the ARGB
                ' parts and its hue, saturation and brightness.
                Me.CtlColorSummary.BindData(Colour, "#" & Hex(Colour.ToArgb).PadLeft(8, "0"c).Substring(2) & ", A:" & Colour.A & " R:" & Colour.R & " G:" & Colour.G & " B:" & Colour.B & ", HUE:" & Colour.GetHue & ", SAT:" & Colour.GetSaturation & ", BRIGHT:" & Colour.GetBrightness)

                ' The summary sits on the form while e is in canvas coordinates, so the canvas
                ' offset from scrolling is added. It is placed 10 pixels right of the pointer and
                ' clear above it.
                Me.CtlColorSummary.Left = e.X + 10 + Me.PBCanvas.Left
                Me.CtlColorSummary.Top = e.Y - Me.CtlColorSummary.Height - 10 + Me.PBCanvas.Top
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Saves the current colour in the picker, then copies the summary's colour in the format of
    ''' the clicked item, identified by reference. The hex form follows the same 8-digit rule as the
    ''' summary and drops the alpha.
    ''' </summary>
    Private Sub MICPCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MICPCopyARGB.Click, MICPCopyBrightness.Click, MICPCopyHex.Click, MICPCopyHue.Click, MICPCopySaturation.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            If Me.FrmColorPicker IsNot Nothing Then Me.FrmColorPicker.SaveCurrentColor()
            Dim C As Color = Me.CtlColorSummary.CurrentColor
            Dim S As String
            If sender Is MICPCopyHex Then
                S = Hex(C.ToArgb).PadLeft(8, "0"c).Substring(2)
            ElseIf sender Is MICPCopyARGB Then
                S = CStr(C.ToArgb)
            ElseIf sender Is MICPCopyBrightness Then
                S = CStr(C.GetBrightness)
            ElseIf sender Is MICPCopyHue Then
                S = CStr(C.GetHue)
            ElseIf sender Is MICPCopySaturation Then
                S = CStr(C.GetSaturation)
            End If
            Clipboard.SetDataObject(S)
        Catch ex As Exception
            MsgBox("The color could not be copied")
            System.Diagnostics.Trace.WriteLine(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Closing runs Canvas_Closing, which autosaves the document.
    ''' </summary>
    Private Sub MICPExitColorPicker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MICPExitColorPicker.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Switching to the Marquee tool leaves colour picking, because the PenState setter hides the
    ''' picker and its summary.
    ''' </summary>
    Private Sub MICPExitAndReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MICPExitAndReturn.Click
        Me.PenState = Drawable.DrawablePicture.PenStates.Marquee
    End Sub

    ''' <summary>
    ''' Reads the stored email settings, asks for an attachment name, and saves the image beside the
    ''' executable with CloseAfter False so failures come back here. It then opens the send form
    ''' with that file attached and closes the canvas only after a successful send.
    ''' </summary>
    Private Sub MIEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIEmail.Click
        Dim S As SpecifyScreenshotTypeForm
        Dim FileName As String

        Dim SenderAddress, SMTP, Signature, Recipients As String
        SenderAddress = Main.Settings.GetSetting(ScreenGrabSettings.Keys.Email_From, "")
        SMTP = Main.Settings.GetSetting(ScreenGrabSettings.Keys.Email_SMTPServer, "")
        Signature = Main.Settings.GetSetting(ScreenGrabSettings.Keys.Email_Signature, "")
        Recipients = Main.Settings.GetSetting(ScreenGrabSettings.Keys.Email_PreviousRecipients, "")

        Try
            S = New SpecifyScreenshotTypeForm("Please specify how you would like your image to be formatted when sent via email")
            S(True) = Main.Settings.GetSetting(ScreenGrabSettings.Keys.Email_PreviousFileName, "")
            If S.ShowDialog() <> DialogResult.OK Then Exit Sub
            ' Cancel or an empty name cancels. The name is remembered as the next suggestion.
            If S(False) = "" Then Exit Sub

            FileName = S(False)
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.Email_PreviousFileName, FileName)
        Catch ex As Exception
            MsgBox("Your file could not be named: " & ex.Message & ". Please try again")
            Exit Sub
        Finally
            If Not S Is Nothing Then S.Dispose()
        End Try

        Try
            ' The name is combined with the executable's folder, and its extension decides the
            ' image format in SaveScreenshot.
            FileName = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), FileName)
            Me.SaveScreenshot(FileName, False)
        Catch ex As Exception
            MsgBox("Your screenshot could not be saved for attachment (" & ex.Message & ")", MsgBoxStyle.OKOnly, "Email Failure")
            Exit Sub
        End Try

        Dim SendEmailForm As SydaRa.Forms.SendEmailForm
        Try
            SendEmailForm = New SydaRa.Forms.SendEmailForm(SenderAddress, "", SMTP, "Screenshot", "", Signature, Recipients)
            SendEmailForm.AddAttachment(FileName)
            ' Edits made in the send form are written back to settings, so the next email starts
            ' from them.
            AddHandler SendEmailForm.SettingsChanged, AddressOf OnEmailSettingsChanged
            SendEmailForm.ShowDialog()
            If SendEmailForm.Success Then
                Me.Close()
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox("Your email could not be sent (" & ex.Message & ")", MsgBoxStyle.OKOnly, "Email Failed")
        Finally
            Try
                ' The attachment file is deleted whether or not the email was sent. A failed
                ' delete is only traced.
                IO.File.Delete(FileName)
            Catch ex As Exception
                Trace.WriteLine("Could not delete temp email file (" & ex.Message & ")")
            End Try
            If Not SendEmailForm Is Nothing Then SendEmailForm.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Persists the sender, signature, server and recipients. The subject is not stored, and
    ''' failures are ignored.
    ''' </summary>
    Private Sub OnEmailSettingsChanged(ByVal From As String, ByVal Subject As String, ByVal Signature As String, ByVal SMTP As String, ByVal Recipients As String)
        Try
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.Email_From, From)
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.Email_Signature, Signature)
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.Email_SMTPServer, SMTP)
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.Email_PreviousRecipients, Recipients)
        Catch
        End Try
    End Sub


    Private Sub MILabelTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MILabelTool.Click
        Me.PenState = Drawable.DrawablePicture.PenStates.Label
    End Sub


    ''' <summary>
    ''' The clicked item is identified by its Text, so merged copies work too. The size is assigned
    ''' to Pic.LabelSizes rather than to the selected label's Width, and it is saved as the width
    ''' new labels read in PBCanvas_MouseDown.
    ''' </summary>
    Private Sub MISetLabelSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MISetSmallLabels.Click, MISetMediumLabels.Click, MISetLargeLabels.Click
        Dim Size As Drawable.DrawableLabel.LabelSize
        If CType(sender, MenuItem).Text = MISetSmallLabels.Text Then
            Size = Drawable.DrawableLabel.LabelSize.Half
        ElseIf CType(sender, MenuItem).Text = MISetMediumLabels.Text Then
            Size = Drawable.DrawableLabel.LabelSize.Slightly
        ElseIf CType(sender, MenuItem).Text = MISetLargeLabels.Text Then
            Size = Drawable.DrawableLabel.LabelSize.Full
        Else
            Exit Sub
        End If
        Me.Pic.LabelSizes = Size
        Main.Settings.SetSetting(ScreenGrabSettings.Keys.DefaultLabelWidth, Size.ToString)
        Me.PBCanvas.Refresh()
    End Sub

    ''' <summary>
    ''' Keeps the ShowToolbox setting equal to the toolbox's last visibility, which InitialiseCanvas
    ''' reads when deciding whether to show it.
    ''' </summary>
    Private Sub FrmToolbox_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrmToolbox.VisibleChanged
        Main.Settings.SetSetting(ScreenGrabSettings.Keys.ShowToolbox, CStr(Me.FrmToolbox.Visible))
    End Sub

    ''' <summary>
    ''' Uses the same naming prompt, prompt text and remembered-name key as the email action. The
    ''' image is saved beside the executable with CloseAfter False and handed to ThumbnailForm, the
    ''' canvas closes once that dialog returns, and the temporary file is then deleted.
    ''' </summary>
    Private Sub MIThumbnail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIThumbnail.Click
        Dim S As SpecifyScreenshotTypeForm
        Dim FileName As String

        Try
            S = New SpecifyScreenshotTypeForm("Please specify how you would like your image to be formatted when sent via email")
            S(True) = Main.Settings.GetSetting(ScreenGrabSettings.Keys.Email_PreviousFileName, "")
            If S.ShowDialog() <> DialogResult.OK Then Exit Sub
            If S(False) = "" Then Exit Sub

            FileName = S(False)
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.Email_PreviousFileName, FileName)
        Catch ex As Exception
            MsgBox("Your file could not be named: " & ex.Message & ". Please try again")
            Exit Sub
        Finally
            If Not S Is Nothing Then S.Dispose()
        End Try

        Try
            FileName = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), FileName)
            Me.SaveScreenshot(FileName, False)
        Catch ex As Exception
            MsgBox("Your screenshot could not be saved for thumbnailing (" & ex.Message & ")", MsgBoxStyle.OKOnly, "Thumbnail Failure")
            Exit Sub
        End Try

        Dim TF As ThumbnailForm
        Try
            TF = New ThumbnailForm
            TF.LoadFileForProcessing(FileName, True, True)
            TF.ShowDialog()
            Me.Close()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox("Your image could not be thumbnailed (" & ex.Message & ")", MsgBoxStyle.OKOnly, "Thumbnail Failed")
        Finally
            If Not TF Is Nothing Then TF.Dispose()
            Try
                IO.File.Delete(FileName)
            Catch ex As Exception
                Trace.WriteLine("Could not delete temp thumbnail file (" & ex.Message & ")")
            End Try
        End Try
    End Sub
End Class
