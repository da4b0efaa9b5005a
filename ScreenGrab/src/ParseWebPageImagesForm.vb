' Downloads a web page, gathers its stylesheets and img tags, and lists a preview of each image so
' the user can pick images to turn into thumbnails. GetPage runs each download on a worker thread
' and waits on allDone while pumping window messages. The progress and complete callbacks are
' passed back to the window thread, and the complete callback sets allDone to release the wait.
' UserAbort doubles as an idle flag: it is True except while GetPage runs, so the download button
' either starts GetPage or only asks it to stop. Image files land in a temp folder that the
' thumbnail button reads, hands on through LoadPendingImageMarshaller and then deletes before the
' form closes.
Imports ScreenGrabLicense
Imports SydaRa.IO.WebDownload
Imports SydaRa.Text
Imports SydaRa.Text.Parse
Imports System.Windows.Forms
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Text.RegularExpressions
Imports Crownwood.Magic.Controls
Imports Crownwood.Magic.Collections

Public Class ParseWebPageImagesForm
    ''' <summary>
    ''' Pixel gap left of each preview and between stacked previews, so each preview's top advances
    ''' by its height plus this value.
    ''' </summary>
    Private Const IMAGE_PREVIEW_MARGIN As Integer = 5
    ''' <summary>
    ''' Groups what one web request needs: the request, its response stream, a read buffer, a UTF-8
    ''' decoder and a builder for the decoded text.
    ''' </summary>
    Public Class RequestState
        Public RequestData As New System.Text.StringBuilder("")
        ''' <summary>
        ''' New Byte(BUFFER_SIZE) gives an upper bound of BUFFER_SIZE, so the array holds 1025
        ''' bytes.
        ''' </summary>
        Public BufferRead() As Byte = New Byte(BUFFER_SIZE) {}
        Public Request As HttpWebRequest = Nothing
        Public ResponseStream As Stream = Nothing
        Public StreamDecode As System.Text.Decoder = System.Text.Encoding.UTF8.GetDecoder
    End Class
    ''' <summary>
    ''' Starts unsignalled; GetPage resets it before each download and DownloadCompleteCallback sets
    ''' it, which ends GetPage's wait loop.
    ''' </summary>
    Private allDone As New ManualResetEvent(False)
    Private Const BUFFER_SIZE As Integer = 1024

    ''' <summary>
    ''' Receives each chosen image in BtnGenerateThumbnails_Click; the creator supplies it through
    ''' the constructor.
    ''' </summary>
    Public LoadPendingImageMarshaller As LoadPendingImage
    ''' <summary>
    ''' True whenever GetPage is not running; GetPage sets it False at its start and back to True in
    ''' its Finally block.
    ''' </summary>
    Private UserAbort As Boolean = True
    ''' <summary>
    ''' Set by GetPage to the emptied temp folder for downloaded images; BtnGenerateThumbnails_Click
    ''' deletes that folder.
    ''' </summary>
    Private RepositoryPath As String

    ''' <summary>
    ''' Mirrors the drop-down's items; the download button checks it before adding an address.
    ''' </summary>
    Private UrlHistory As New ArrayList
    ''' <summary>
    ''' Every preview with a file name from the last GetPage, kept even while the filter removes it
    ''' from the panel, so ChkInvalidImagesOnly can put it back.
    ''' </summary>
    Private AllImages As New ArrayList
    
    Public Sub New(ByVal LoadPendingImageMarshaller As LoadPendingImage)
        MyBase.New()
        InitializeComponent()
        Me.LoadPendingImageMarshaller = LoadPendingImageMarshaller
    End Sub

    Private Sub ParseWebPageImagesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BtnDownload.LoadGrayScaleImage()
        BtnThumbnail.LoadGrayScaleImage()

        ' Errors while reading the history are ignored, so the form still opens with whatever
        ' entries were added so far.
        Try
            Dim strUrlHistory As String = Settings.GetSetting(ScreenGrabSettings.Keys.Thumb_UrlHistory, "")

            ' The stored text is split on '<', and each piece loses a leading "url>" marker; empty
            ' pieces are skipped.
            For Each url As String In strUrlHistory.Split(New Char() {"<"c})
                If url <> "" Then
                    If url.StartsWith("url>") Then url = url.Substring(4)
                    DrpURL.Items.Add(url)
                    UrlHistory.Add(url)
                End If
            Next
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Fills the HTML tab with the page, downloads each linked stylesheet into its own tab, then
    ''' builds a preview for every img tag. Any exception shows a message, and Finally marks the
    ''' form idle again.
    ''' </summary>
    Public Sub GetPage(ByVal URL As String)
        Try
            TxtHTML.Text = ""
            PnlImages.Controls.Clear()
            AllImages.Clear()
            ' From here on, a click on the download button requests a stop instead of starting
            ' another download.
            UserAbort = False

            ' Initialize progress bar
            ProgressBar.Minimum = 0
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            ' Remove all but initial tabs
            Dim i As Integer
            ' i advances only when a tab is kept, because removing a tab shifts the later ones
            ' down into index i.
            While i < TabControl1.TabPages.Count
                Dim tab As Crownwood.Magic.Controls.TabPage = CType(TabControl1.TabPages.Item(i), Crownwood.Magic.Controls.TabPage)
                If tab Is TabImages Or tab Is TabHTML Then
                    ' Retain
                    i += 1
                Else
                    TabControl1.TabPages.Remove(tab)
                End If
            End While

            ' Clears a signal left by an earlier download, so the wait below ends only when this
            ' download completes.
            allDone.Reset()

            Dim DL As New DownloadThread
            DL.DownloadUrl = URL
            DL.CompleteCallback = AddressOf DownloadCompleteCallback
            DL.ProgressCallback = AddressOf DownloadProgressCallback

            Dim workThread As New Thread(AddressOf DL.Download)
            workThread.Start()
            LblDownloadStatus.Text = "Downloading " & URL
            ' Lets the status label repaint before the wait.
            Application.DoEvents()

            ' Waits until DownloadCompleteCallback calls allDone.Set, handling the window's messages
            ' meanwhile: the callbacks run through them. A click on the download button meanwhile
            ' stops here.
            Do Until allDone.WaitOne(50) : Application.DoEvents() : Loop
            If UserAbort Then Exit Sub

            ' A non-empty Err means the download failed; the message is shown and nothing is
            ' parsed.
            If DL.Err.Length > 0 Then
                MsgBox(DL.Err.ToString())
                Exit Sub
            End If

            ' We have the data, fill the fields.
            Dim DocumentText As String = System.Text.Encoding.ASCII.GetString(DL.DataDownloaded)
            TxtHTML.Text = DocumentText

            ' Enbed style tags
            Dim baseHref As String = ""
            ' A base href is used only when exactly one base tag exists. None or several leave it
            ' empty, and it is passed to each preview's BindData.
            Dim baseTags As MatchCollection = Regex.Matches(TxtHTML.Text, "<base[^>]+>", RegexOptions.IgnoreCase)
            If baseTags.Count = 1 Then
                baseHref = Parse.GetHTMLAttribute("href", baseTags(0).Value)
            End If

            Dim arrStyles As MatchCollection = Regex.Matches(TxtHTML.Text, "(<link [^>]+>|<style[^>]*>(?<style>[^<]+)</[^s]*style[^>]*>)", RegexOptions.IgnoreCase)
            Dim CssDownloadErrors As New StringBuilder(vbCrLf, 100)
            Dim AllStyles As New ArrayList

            For Each styletag As Match In arrStyles
                ' Link tags typed text/css or with rel="stylesheet" are downloaded from their href.
                ' Style blocks, typed or not, are kept as embedded styles, and other link tags have
                ' an empty group and are ignored.
                If styletag.Result("${style}") = "" AndAlso (Parse.GetHTMLAttribute("type", styletag.Value).ToLower = "text/css" OrElse Parse.GetHTMLAttribute("rel", styletag.Value).ToLower = "stylesheet") Then
                    Dim cssHref As String = Parse.GetHTMLAttribute("href", styletag.Value)
                    If cssHref <> "" Then
                        Try
                            ' The href is resolved against the page address. Any exception from
                            ' here on is added to CssDownloadErrors, and the loop goes on with the
                            ' next tag.
                            cssHref = Parse.GetFullUrl(URL, cssHref)
                            ' Each stylesheet gets a tab named after the file name in its address.
                            Dim tab As New Crownwood.Magic.Controls.TabPage(Path.GetFileName(cssHref))
                            TabControl1.TabPages.Add(tab)

                            ' Add text box for style sheet in tab
                            Dim txtCss As New TextBox
                            txtCss.Multiline = True : txtCss.ReadOnly = True
                            txtCss.ScrollBars = ScrollBars.Both
                            txtCss.BorderStyle = BorderStyle.FixedSingle
                            txtCss.Width = tab.Width
                            txtCss.Height = tab.Height
                            txtCss.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                            txtCss.Text = "Downloading..."
                            tab.Controls.Add(txtCss)

                            ' The stylesheet download reuses the same event and callbacks as the
                            ' page download, so it waits the same way.
                            allDone.Reset()
                            ' Create thread to download
                            Dim iDL As New DownloadThread
                            iDL.DownloadUrl = cssHref
                            iDL.CompleteCallback = AddressOf Me.DownloadCompleteCallback
                            iDL.ProgressCallback = AddressOf Me.DownloadProgressCallback

                            ' Start thread and wait
                            Dim iWorkThread As New Thread(AddressOf iDL.Download)
                            iWorkThread.Start()
                            ProgressBar.Minimum = 0 : ProgressBar.Maximum = 100 : ProgressBar.Value = 0
                            LblDownloadStatus.Text = "Downloading " & cssHref
                            Application.DoEvents()
                            Do Until allDone.WaitOne(50) : Application.DoEvents() : Loop
                            ' A stop during a stylesheet download leaves the remaining stylesheets
                            ' and all images unprocessed.
                            If UserAbort Then Exit Sub
                            If iDL.Err.Length > 0 Then
                                txtCss.Text = iDL.Err.ToString()
                            Else
                                ' Only downloaded data becomes a CssStyle; errors and empty
                                ' downloads show only in the tab.
                                If iDL.DataDownloaded Is Nothing Then
                                    txtCss.Text = cssHref & " contains no data"
                                Else
                                    txtCss.Text = System.Text.Encoding.ASCII.GetString(iDL.DataDownloaded)
                                    AllStyles.Add(New CssStyle(txtCss.Text, cssHref))
                                End If
                            End If
                            Application.DoEvents()
                        Catch ex As Exception
                            CssDownloadErrors.Append(ex.Message)
                        End Try
                    End If
                Else
                    ' Create embedded style tag
                    If styletag.Result("${style}") <> "" Then
                        AllStyles.Add(New CssStyle(styletag.Result("${style}")))
                    End If
                End If
            Next

            LblDownloadStatus.Text = ""
            If CssDownloadErrors.Length > 0 Then
                MsgBox("Problems were encountered while downloading the style sheets: " & vbCrLf & CssDownloadErrors.ToString, , "Css Download")
            End If

            ' The folder sits in the parent of the executable's folder; for an executable in X\bin
            ' it is X\Data\TempThumbs. Deleting and recreating the folder empties it, and errors
            ' there are ignored.
            RepositoryPath = New DirectoryInfo(Path.GetDirectoryName(Application.ExecutablePath)).Parent.FullName & "\Data\TempThumbs\"
            Dim RepositoryInfo As New DirectoryInfo(RepositoryPath)
            If RepositoryInfo.Exists Then
                Try
                    RepositoryInfo.Delete(True)
                    RepositoryInfo.Create()
                Catch ex As Exception
                End Try
            Else
                RepositoryInfo.Create()
            End If
            ' Stored as the full path that the thumbnail button later deletes.
            RepositoryPath = RepositoryInfo.FullName

            Me.Text = "Parsing images..."
            Dim ImageTop As Integer = 0
            Dim imgWidth As Integer = (PnlImages.Width - 17 - 10)
            Dim HTMLImages As MatchCollection = Regex.Matches(TxtHTML.Text, "<img [^>]+>", RegexOptions.IgnoreCase)
            If HTMLImages.Count > 0 Then
                ' Scrolling is off while previews are added and turned back on after the loop.
                PnlImages.AutoScroll = False
                For Each ImgMatch As Match In HTMLImages
                    ' Previews stack downward: three previews 100 pixels high get tops 0, 105 and
                    ' 210.
                    Dim ImagePreview As New ImagePreviewControl(RepositoryInfo.FullName)
                    ImagePreview.Left = IMAGE_PREVIEW_MARGIN
                    ImagePreview.Top = ImageTop
                    ImageTop += ImagePreview.Height + IMAGE_PREVIEW_MARGIN
                    ImagePreview.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                    ImagePreview.Width = imgWidth
                    ' BindData gets the page address, the tag text, the collected styles and the
                    ' base href. A preview left with an empty FileName is dropped, so it is
                    ' neither listed nor downloaded.
                    ImagePreview.BindData(URL, ImgMatch.Value, AllStyles, baseHref)
                    If ImagePreview.FileName <> "" Then
                        AllImages.Add(ImagePreview)
                        PnlImages.Controls.Add(ImagePreview)
                        ImagePreview.DownloadImage()
                    End If
                Next
                PnlImages.AutoScroll = True
            Else
                MsgBox("No images were found on this page", MsgBoxStyle.OKOnly, "No images were found")
            End If

        Catch Ex As Exception
            MsgBox("An error was encountered while parsing the given page: " & Ex.Message)
            Trace.WriteLine(Ex.ToString)
        Finally
            ' Restores the idle flag after success, error or stop alike.
            UserAbort = True
        End Try
    End Sub

    Private Sub BtnGetImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDownload.Click
        ' A click while GetPage is running only sets the flag and returns; no new download starts,
        ' and GetPage stops once the download in progress ends.
        If Not UserAbort Then
            UserAbort = True
            Exit Sub
        End If

        ' The address keeps its case, since a path or query can be case-sensitive, and is not
        ' written back to the box: setting the box's text picks a history entry that differs only
        ' in case. The scheme check ignores case.
        Dim URL As String = Trim(DrpURL.Text)
        If URL = "" Then
            MsgBox("Please enter the URL you would like to download")
        Else
            Try
                ' Ensure starts with http:// or https://
                If URL.StartsWith("http://", StringComparison.OrdinalIgnoreCase) = False AndAlso URL.StartsWith("https://", StringComparison.OrdinalIgnoreCase) = False Then
                    URL = "http://" & URL
                End If

                GetPage(URL)

                ' Runs after GetPage returns, whether or not it succeeded; Contains compares the
                ' exact case.
                If UrlHistory.Contains(URL) = False Then
                    UrlHistory.Add(URL)
                    DrpURL.Items.Add(URL)
                End If

            Catch Ex As Exception
                MsgBox("The page encountered some errors: " & Ex.Message, , "Hmmm...")
            End Try
        End If
    End Sub

    Private Sub DrpURL_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DrpURL.KeyDown
        ' Enter acts like a click on the download button; the handler does not use its arguments.
        If e.KeyCode = Keys.Enter Then BtnGetImages_Click(Nothing, Nothing)
    End Sub

    Private Sub DownloadProgressCallback(ByVal bytesSoFar As Integer, ByVal totalBytes As Integer)
        ' The download thread's calls are passed to the window's thread, which owns the controls.
        If InvokeRequired Then BeginInvoke(New DownloadThread.DownloadProgressHandler(AddressOf DownloadProgressCallback), bytesSoFar, totalBytes) : Return
        ' A total of -1 means the size is unknown, so the bar is hidden until
        ' DownloadCompleteCallback shows it again. For a known size, 512 of 2048 bytes fills a
        ' quarter of the bar.
        If totalBytes <> -1 Then
            ProgressBar.Minimum = 0
            ProgressBar.Maximum = totalBytes
            ProgressBar.Value = bytesSoFar
        Else
            ProgressBar.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on the window thread once BeginInvoke's message is handled, which happens inside the
    ''' DoEvents calls of GetPage's wait loop. Setting allDone there ends that loop.
    ''' </summary>
    Private Sub DownloadCompleteCallback(ByVal DL As DownloadThread)
        If InvokeRequired Then BeginInvoke(New DownloadThread.DownloadCompleteHandler(AddressOf DownloadCompleteCallback), DL) : Return
        ProgressBar.Visible = True
        ProgressBar.Minimum = 0
        ProgressBar.Value = ProgressBar.Maximum
        allDone.Set()
    End Sub

    ''' <summary>
    ''' Turns each selected preview into a PendingImage with a size override and passes it on.
    ''' Per-image failures are collected, the temp folder is deleted, and the form closes either
    ''' way.
    ''' </summary>
    Private Sub BtnGenerateThumbnails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnThumbnail.Click
        Dim LoadErrors As New StringBuilder(vbCrLf, 100)
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Only previews currently in the panel are visited, so the filter checkbox limits what
            ' is sent.
            For Each ImgPreview As ImagePreviewControl In PnlImages.Controls
                Try
                    If ImgPreview.IsSelected Then
                        Dim PI As New ThumbnailForm.PendingImage
                        PI.Img = CType(Bitmap.FromFile(Path.Combine(ImgPreview.RepositoryPath, ImgPreview.FileName)), Bitmap)
                        Dim HTMLSize As Size = ImgPreview.HTMLSize
                        ' A missing HTML dimension comes from the file's aspect ratio: a 400x200
                        ' file with height 100 gives width 400/(200/100)=200. With both missing,
                        ' the preview's image size is used, and two given values are kept as they
                        ' are.
                        If HTMLSize.Width = 0 And HTMLSize.Height > 0 Then
                            HTMLSize.Width = CInt(PI.Img.Width / (PI.Img.Height / HTMLSize.Height))
                        ElseIf HTMLSize.Height = 0 And HTMLSize.Width > 0 Then
                            HTMLSize.Height = CInt(PI.Img.Height / (PI.Img.Width / HTMLSize.Width))
                        ElseIf HTMLSize.Height = 0 And HTMLSize.Width = 0 Then
                            HTMLSize.Width = ImgPreview.Image.Width
                            HTMLSize.Height = ImgPreview.Image.Height
                        End If

                        PI.OverrideImageSize = HTMLSize
                        PI.OverrideSize = True
                        PI.OriginalFileName = ImgPreview.FileName
                        LoadPendingImageMarshaller.Invoke(PI)
                    End If
                Catch ex As Exception
                    LoadErrors.Append(ImgPreview.FileName & " could not be loaded: " & ex.Message)
                    Trace.WriteLine(ex.ToString)
                End Try
            Next
            If LoadErrors.Length > 0 Then MsgBox(LoadErrors.ToString())

            ' Delete temp dir
            Try
                Dim TempFolder As New DirectoryInfo(RepositoryPath)
                ' Failures to delete are only traced, and the form still closes.
                If TempFolder.Exists Then TempFolder.Delete(True)
            Catch Ex As Exception
                Trace.WriteLine(Ex.ToString)
            End Try
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears the drop-down, the in-memory list and the stored setting together.
    ''' </summary>
    Private Sub MIDeleteURLHistory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIDeleteURLHistory.Click
        Try
            DrpURL.Items.Clear()
            UrlHistory.Clear()
            Settings.SetSetting(ScreenGrabSettings.Keys.Thumb_UrlHistory, "")
        Catch Ex As Exception
            MsgBox("Your URL history could not be cleared: " & Ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The history is sorted and written under the same key Load reads, starting with a
    ''' "&lt;url&gt;" marker. Errors are traced, and closing goes on.
    ''' </summary>
    Private Sub ParseWebPageImagesForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            UrlHistory.Sort()
            Dim strUrls As New StringBuilder("<url>", 100)
            Dim strUrl As String
            For Each strUrl In UrlHistory
                strUrls.Append(strUrl)
            Next

            Settings.SetSetting(ScreenGrabSettings.Keys.Thumb_UrlHistory, strUrls.ToString)

        Catch Ex As Exception
            Trace.WriteLine(Ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the panel from AllImages. When checked, only previews whose IsSelected is True are
    ''' shown; otherwise all are, restacked from the top with the same margins.
    ''' </summary>
    Private Sub ChkInvalidImagesOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkInvalidImagesOnly.CheckedChanged
        Try
            ' Clearing only removes the previews from the panel; AllImages still holds them for
            ' re-adding.
            PnlImages.Controls.Clear()

            Cursor.Current = Cursors.WaitCursor
            Dim ImageTop As Integer = 0
            Dim imgWidth As Integer = (PnlImages.Width - 17 - 10)

            PnlImages.AutoScroll = False
            Dim Preview As ImagePreviewControl
            For Each Preview In AllImages
                If Not ChkInvalidImagesOnly.Checked OrElse Preview.IsSelected Then
                    Preview.Left = IMAGE_PREVIEW_MARGIN
                    Preview.Top = ImageTop
                    ImageTop += Preview.Height + IMAGE_PREVIEW_MARGIN
                    Preview.Width = imgWidth
                    PnlImages.Controls.Add(Preview)
                End If
                ' Lets the window repaint between previews while the panel is rebuilt.
                Application.DoEvents()
            Next
        Catch Ex As Exception
            MsgBox("Your images could not be filtered: " & Ex.Message, , "SydaRa Webpage Optmizer")
            Trace.WriteLine(Ex.ToString)
        Finally
            PnlImages.AutoScroll = True
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' A stylesheet passed to each preview's BindData: either a linked sheet with its address or an
    ''' embedded style block without one.
    ''' </summary>
    Public Class CssStyle
        Enum CssStyles
            cssstylesheet
            embeddedstyletag
        End Enum

        Public Css As String = ""
        Public Href As String = ""
        Public Type As CssStyles = CssStyles.cssstylesheet

        ''' <summary>
        ''' A linked sheet keeps the default type cssstylesheet.
        ''' </summary>
        Public Sub New(ByVal Css As String, ByVal Href As String)
            Me.Href = Href
            Me.Css = Css
        End Sub

        ''' <summary>
        ''' An embedded style block keeps an empty Href.
        ''' </summary>
        Public Sub New(ByVal Css As String)
            Type = CssStyles.embeddedstyletag
            Me.Css = Css
        End Sub


    End Class

    ''' <summary>
    ''' The receiver of images picked for thumbnails, called once per selected preview.
    ''' </summary>
    Public Delegate Sub LoadPendingImage(ByVal PI As ThumbnailForm.PendingImage)
End Class
