' Shows one image from a web page: BindData reads an img tag's HTML, works out the width and
' height the page asks for and resolves the image's full URL. DownloadImage then fetches the image
' on a background thread after a short timer delay. Progress and completion callbacks are posted
' back to the window's thread, which updates the byte counters that the progress panel paints. On
' completion the image is saved to RepositoryPath, shown scaled to fit the preview, and compared
' with the requested size to suggest a resize. BindData must run before DownloadImage, since the
' download reads URL, FileName and the dimension fields.
Imports SydaRa.Text
Imports System.IO
Imports System.Threading
Imports SydaRa.IO
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions


Partial Public Class ImagePreviewControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Holds the raw src value at first, then the resolved absolute URL once BindData finishes;
    ''' StartDownload reads it.
    ''' </summary>
    Private URL As String
    ''' <summary>
    ''' Written only by the progress and completion callbacks on the window's thread and read by
    ''' PnlProgress_Paint; zero means no progress has been reported yet.
    ''' </summary>
    Dim TotalDownloadBytes As Integer
    Dim CurrentDownloadBytes As Integer
    ''' <summary>
    ''' Last path segment of the raw src, taken before the URL is resolved; it names the saved file
    ''' and labels the progress panel.
    ''' </summary>
    Public FileName As String
    ''' <summary>
    ''' Raw dimension text as found, units included (for example "120px" or "50%"); empty when no
    ''' source gave a value.
    ''' </summary>
    Public HTMLWidth As String
    ''' <summary>
    ''' Set just before the save is attempted; a non-empty value lets a click on the preview open
    ''' the file.
    ''' </summary>
    Private ImageSavedTo As String
    Public HTMLHeight As String
    Public RepositoryPath As String
    Private CssStyle As String
    Private CssClass As String

    Private StatusBrush As New SolidBrush(Color.Black)
    ''' <summary>
    ''' Digits-only form of HTMLWidth and HTMLHeight, used for the size comparison after download.
    ''' </summary>
    Public HTMLSize As Size

    ''' <summary>
    ''' The full-size downloaded bitmap; it stays Nothing until a load succeeds, and the Finally
    ''' block in LoadImageDetails relies on that.
    ''' </summary>
    Public Image As Bitmap

    ''' <summary>
    ''' RepositoryPath is the folder where the downloaded image is saved.
    ''' </summary>
    Public Sub New(ByVal RepositoryPath As String)
        InitializeComponent()
        Me.RepositoryPath = RepositoryPath
    End Sub

    ''' <summary>
    ''' The checkbox can be ticked by the user, or automatically by LoadImageDetails when the image
    ''' is larger than the page requests.
    ''' </summary>
    Public ReadOnly Property IsSelected() As Boolean
        Get
            Return ChkThumbnail.Checked
        End Get
    End Property

    ''' <summary>
    ''' Any exception here is shown in red in LblAction rather than thrown, so a bad tag still
    ''' leaves a usable control.
    ''' </summary>
    Sub BindData(ByVal SourceURL As String, ByVal ImgHTML As String, ByVal StyleSheets As ArrayList, ByVal BaseHref As String)
        Try
            ' The tag is not lowercased here, since a path on the server can be case-sensitive.
            ' Line feeds become spaces so that attributes split across lines are still found.
            ImgHTML = ImgHTML.Replace(vbLf, " ")
            URL = Parse.GetHTMLAttribute("src", ImgHTML)
            FileName = System.IO.Path.GetFileName(URL)

            CssStyle = Parse.GetHTMLAttribute("style", ImgHTML)
            CssClass = Parse.GetHTMLAttribute("class", ImgHTML)
            Dim HTMLWidthShortFrom As String
            Dim HTMLWidthLongFrom As String
            Dim HTMLHeightShortFrom As String
            Dim HTMLHeightLongFrom As String

            ' Each call fills the value and both "from" descriptions by reference; a dimension
            ' with no source leaves its descriptions empty.
            LoadDimension("width", HTMLWidth, StyleSheets, ImgHTML, HTMLWidthShortFrom, HTMLWidthLongFrom)
            LoadDimension("height", HTMLHeight, StyleSheets, ImgHTML, HTMLHeightShortFrom, HTMLHeightLongFrom)

            LblHTMLDimensions.Text = "W:" & IIf(HTMLWidth <> "", HTMLWidth, "NA") & ", H:" & IIf(HTMLHeight <> "", HTMLHeight, "NA")
            ' Every non-digit run is stripped, so "120px" becomes "120" and then 120, and "50%"
            ' becomes 50.
            HTMLSize.Width = SydaRa.Conversion.ToInteger(Regex.Replace(HTMLWidth, "\D+", ""))
            HTMLSize.Height = SydaRa.Conversion.ToInteger(Regex.Replace(HTMLHeight, "\D+", ""))
            ' When the sources are shown, they appear as one text if width and height came from
            ' the same place, otherwise as "width/height", for example "style tag/html".
            If HTMLWidthShortFrom = "" And HTMLHeightShortFrom = "" Then
                LblDimensionsFrom.Text = "NA"
                ToolTip1.SetToolTip(LblDimensionsFrom, "No dimensions were specified for this image")
            Else
                If HTMLWidthShortFrom = HTMLHeightShortFrom Then
                    LblDimensionsFrom.Text = HTMLWidthShortFrom
                Else
                    LblDimensionsFrom.Text = IIf(HTMLWidthShortFrom <> "", HTMLWidthShortFrom, "NA") & "/" & IIf(HTMLHeightShortFrom <> "", HTMLHeightShortFrom, "NA")
                End If
                If HTMLWidthLongFrom = HTMLHeightLongFrom Then
                    ToolTip1.SetToolTip(LblDimensionsFrom, "These dimensions were " & HTMLWidthLongFrom)
                Else
                    ToolTip1.SetToolTip(LblDimensionsFrom, "The width dimension was " & IIf(HTMLWidthLongFrom <> "", HTMLWidthLongFrom, "not provided") & vbNewLine & "and the height dimension was " & IIf(HTMLHeightLongFrom <> "", HTMLHeightLongFrom, "not provided"))
                End If
            End If

            ' Relative src values resolve against the page's base href when it has one, otherwise
            ' against the page's own URL.
            URL = SydaRa.Text.Parse.GetFullUrl(IIf(BaseHref = "", SourceURL, BaseHref), URL)
            ToolTip1.SetToolTip(PnlProgress, "Progress of " & URL)
        Catch ex As Exception
            LblAction.Text = ex.Message
            LblAction.ForeColor = Color.Red
        End Try
    End Sub

    ''' <summary>
    ''' Precedence is the inline style attribute, then matching CSS class rules, then the plain HTML
    ''' attribute; the first non-empty value ends the search.
    ''' </summary>
    Private Sub LoadDimension(ByVal StyleName As String, ByRef ReturnValue As String, ByVal StyleSheets As ArrayList, ByVal ImgHTML As String, ByRef FromShort As String, ByRef FromLong As String)
        If Not StyleName = "width" And Not StyleName = "height" Then Throw New Exception("Style name must be either 'width' or 'height'")
        If CssStyle <> "" Then
            ReturnValue = Parse.GetCSSAttribute(StyleName, CssStyle)
            If ReturnValue <> "" Then
                FromShort = "style tag"
                FromLong = "obtained from an embedded style attribute within your img tag"
                Exit Sub
            End If
        End If
        If CssClass <> "" Then
            Dim StyleSheet As ParseWebPageImagesForm.CssStyle
            Dim CssStyleIndex As Integer
            Dim FoundEntry As Boolean = False
            ' Stylesheets are scanned from last to first, so a class found in a later sheet wins
            ' over the same class in an earlier one. Within one sheet, the first rule for any of
            ' the tag's class names that sets the attribute wins; names match in any case.
            For CssStyleIndex = StyleSheets.Count - 1 To 0 Step -1
                StyleSheet = StyleSheets.Item(CssStyleIndex)
                ' For class="logo big" the pattern becomes an alternation of the escaped names, so
                ' rules such as ".logo {...}" and "img.big {...}" match, with the selector prefix
                ' captured as elementtype and the braces' contents as style.
                Dim CSSRegEx As New Text.RegularExpressions.Regex("(?<elementtype>[\w]*)\.(" & String.Join("|", Array.ConvertAll(Regex.Split(CssClass.Trim, "\s+"), AddressOf Regex.Escape)) & ")[\s]*{(?<style>[^}]+)}", RegexOptions.IgnoreCase)
                Dim mt As Text.RegularExpressions.Match
                Dim ElementType As String
                Dim StyleDetails As String
                For Each mt In CSSRegEx.Matches(SydaRa.Conversion.ToText(StyleSheet.Css))
                    ElementType = mt.Result("${elementtype}")
                    ' Rules whose prefix is another element, such as "div.logo", are skipped
                    ' because they do not apply to an img.
                    If ElementType = "" OrElse ElementType = "img" OrElse ElementType = "image" Then
                        StyleDetails = mt.Result("${style}")
                        ReturnValue = Parse.GetCSSAttribute(StyleName, StyleDetails)
                        If ReturnValue <> "" Then
                            FromShort = "css class '" & CssClass & "'"
                            ' A linked stylesheet is described by its Href; any other sheet type
                            ' is reported as an embedded style block.
                            If StyleSheet.Type = ParseWebPageImagesForm.CssStyle.CssStyles.cssstylesheet Then
                                FromLong = "obtained from css class '" & CssClass & "', found in " & SydaRa.Conversion.ToText(StyleSheet.Href)
                            Else
                                FromLong = "obtained from css class '" & CssClass & "', found in an embedded <style> tag"
                            End If
                            Exit Sub
                        End If
                    End If
                Next
            Next
        End If

        ' The tag's own width or height attribute is the last source; an empty result leaves the
        ' dimension unset.
        ReturnValue = Parse.GetHTMLAttribute(StyleName, ImgHTML)
        If ReturnValue <> "" Then
            FromShort = "html"
            FromLong = "obtained from an HTML attribute in the <img> tag"
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Called on the window's thread: a 500 ms Forms timer is used, whose Tick also runs on that
    ''' thread, so StartDownload can capture that thread's SynchronizationContext.
    ''' </summary>
    Sub DownloadImage()
        Dim TimerStart As Windows.Forms.Timer = New Windows.Forms.Timer
        TimerStart.Interval = 500
        AddHandler TimerStart.Tick, AddressOf StartDownload
        TimerStart.Start()
    End Sub

    Private Sub StartDownload(ByVal Obj As Object, ByVal e As System.EventArgs)
        Dim TmrStartDownload As Windows.Forms.Timer = CType(Obj, Windows.Forms.Timer)
        ' The timer is stopped and disposed on its first tick, so each DownloadImage call starts
        ' exactly one download.
        TmrStartDownload.Stop()
        TmrStartDownload.Dispose()

        Dim dl As New WebDownload.DownloadThread
        dl.DownloadUrl = URL
        ' The callbacks come on the download thread; they are posted to this (the window's) thread,
        ' which owns the controls and the counters the progress panel paints.
        Dim UI As SynchronizationContext = SynchronizationContext.Current
        dl.CompleteCallback = Sub(D As WebDownload.DownloadThread) UI.Post(Sub() DownloadCompleteCallback(D), Nothing)
        dl.ProgressCallback = Sub(SoFar As Integer, Total As Integer) UI.Post(Sub() DownloadProgressCallback(SoFar, Total), Nothing)
        ' The download runs on its own thread so the window stays responsive; results return only
        ' through the posted callbacks.
        Dim thrDownload As New Thread(AddressOf dl.Download)
        thrDownload.Start()
    End Sub

    Private Sub LoadImageDetails(ByVal DL As WebDownload.DownloadThread)
        ' A download error is shown in place of the image details and nothing is saved.
        If DL.Err.Length() > 0 Then
            LblAction.Text = DL.Err.ToString()
            LblAction.ForeColor = Color.Red
        Else
            Dim ms As Stream
            Try
                ms = New MemoryStream()
                ms.Write(DL.DataDownloaded, 0, DL.DataDownloaded.Length)
                Image = CType(System.Drawing.Image.FromStream(ms), Bitmap)
                ms.Flush()
                If Not Image Is Nothing Then
                    Try
                        ' A failed save is ignored; the preview and resize advice are still shown.
                        ImageSavedTo = Path.Combine(RepositoryPath, FileName)
                        Image.Save(ImageSavedTo, Image.RawFormat)
                    Catch
                    End Try
                    ' Images larger than the preview are scaled by the larger ratio to keep their
                    ' shape: 800x300 in a 200x150 box gives ratios 4 and 2, so scale 4 and a
                    ' 200x75 thumbnail.
                    If (Image.Width > PBPreview.Width) Or (Image.Height > PBPreview.Height) Then
                        Dim heightScale As Double = Image.Height / PBPreview.Height
                        Dim widthScale As Double = Image.Width / PBPreview.Width
                        Dim scale As Double = Math.Max(widthScale, heightScale)
                        PBPreview.Image = Image.GetThumbnailImage((Image.Width / scale), (Image.Height / scale), Nothing, Nothing)
                    Else
                        PBPreview.Image = Image
                    End If
                    LblImageDimensions.Text = "Width: " & Image.Width & ", Height: " & Image.Height
                    ' The checks run in order: no dimensions, percentage dimensions, image smaller
                    ' than requested, image larger than requested (which also ticks the checkbox),
                    ' else a match. A missing dimension counts as 0, so it never triggers the
                    ' smaller case.
                    If HTMLWidth = "" AndAlso HTMLHeight = "" Then
                        LblAction.Text = "This image does not need to be resized as no HTML dimensions have been provided, and therefore the image is displaying unscaled"
                    ElseIf HTMLWidth.EndsWith("%") Or HTMLHeight.EndsWith("%") Then
                        LblAction.Text = "This image cannot be resized because the HTML dimensions have been specified as a percentage"
                    ElseIf Image.Width < HTMLSize.Width Or Image.Height < HTMLSize.Height Then
                        LblAction.Text = "This image should be recreated by a designer as it is smaller than the forced dimensions in the HTML, and the resulting stretch may be compromising the quality of the web page"
                    ElseIf (HTMLSize.Width > 0 And Image.Width > HTMLSize.Width) Or (HTMLSize.Height > 0 And Image.Height > HTMLSize.Height) Then
                        LblAction.Text = "This image should be resized because one or more HTML dimensions differ from the actual image dimensions"
                        ChkThumbnail.Checked = True
                    Else
                        LblAction.Text = "This image does not need to be resized as the HTML dimensions match the actual image dimensions"
                    End If
                End If
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine(ex.ToString)
                LblAction.Text = ex.Message
                LblAction.ForeColor = Color.Red
            Finally
                ' A loaded image reads from its stream for as long as it lives, so only a failed
                ' load closes it.
                If Not ms Is Nothing AndAlso Image Is Nothing Then
                    ms.Close()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Only stores the counters and repaints; the panel's Paint handler turns them into the bar and
    ''' the text.
    ''' </summary>
    Private Sub DownloadProgressCallback(ByVal bytesSoFar As Integer, ByVal totalBytes As Integer)
        TotalDownloadBytes = totalBytes
        CurrentDownloadBytes = bytesSoFar
        PnlProgress.Refresh()
    End Sub

    Private Sub DownloadCompleteCallback(ByVal DL As WebDownload.DownloadThread)
        ' Forcing the counters equal makes the panel read "Download Complete" even if the last
        ' progress report fell short of the total.
        CurrentDownloadBytes = TotalDownloadBytes
        LoadImageDetails(DL)
    End Sub
    ''' <summary>
    ''' Paints the background, a bar proportional to bytes received, and a status line: with 30 of
    ''' 120 bytes on a 200-pixel panel the bar is 50 pixels wide and the text reads 25%.
    ''' </summary>
    Private Sub PnlProgress_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PnlProgress.Paint
        Try
            Dim bg As New LinearGradientBrush(ClientRectangle, Color.White, Color.WhiteSmoke, LinearGradientMode.Horizontal)
            e.Graphics.FillRectangle(bg, ClientRectangle)
            bg.Dispose()

            If TotalDownloadBytes > 0 AndAlso CurrentDownloadBytes > 0 Then
                Dim filledWidth As Double = CurrentDownloadBytes / TotalDownloadBytes * PnlProgress.Width
                Dim fillRectangle As New Rectangle(0, 0, CInt(filledWidth), PnlProgress.Height)
                Dim progressBrush As LinearGradientBrush = New LinearGradientBrush(fillRectangle, Color.LightCyan, Color.LightSlateGray, LinearGradientMode.Horizontal)
                e.Graphics.FillRectangle(progressBrush, fillRectangle)
                progressBrush.Dispose()
            End If
            Dim StatusText As String
            ' A zero total means no progress report yet, so only the file name is shown.
            If TotalDownloadBytes = 0 Then
                StatusText = FileName
            Else
                If TotalDownloadBytes > CurrentDownloadBytes Then
                    StatusText = "Downloading " & FileName & " (" & (CurrentDownloadBytes / TotalDownloadBytes * 100).ToString("0") & "%)"
                    Trace.WriteLine(StatusText)
                Else
                    StatusText = FileName & " (Download Complete)"
                End If
            End If
            e.Graphics.DrawString(StatusText, Font, StatusBrush, 5, 3)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Repaints so the progress bar's width follows the panel's new size.
    ''' </summary>
    Private Sub ImagePreviewControl_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        PnlProgress.Refresh()
    End Sub

    Private Sub PBPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBPreview.Click
        ' Opens the saved copy with the shell's default program for its type; errors from the
        ' launch are ignored.
        If ImageSavedTo <> "" Then
            Try
                Process.Start(ImageSavedTo)
            Catch ex As Exception

            End Try
        End If
    End Sub
End Class
