Imports System.IO
Imports System.Xml
Imports SydaRa.Forms.Comparers
Imports SydaRa.Objects
Imports ScreenGrab.Presentation

''' <summary>
''' Dialog listing saved .bbs screenshots as previews. It raises LoadPicture for the chosen one,
''' and deleting a screenshot also strips it from every presentation.
''' </summary>
Public Class LoadScreenshotForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.KeyPreview = True

    End Sub

#Region "Member variables"

    ''' <summary>
    ''' When True, selecting a preview also starts a Move drag of it.
    ''' </summary>
    Public AllowImagesToBeDragged As Boolean = False

#End Region

    Private Sub LoadScreenshotForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        'First time through, load all the screenshots
        Me.LoadTimer = New Timer
        ' BindData runs from the first tick, after Load has returned, so the dialog can appear
        ' before the files are read.
        Me.LoadTimer.Interval = 500
        Me.LoadTimer.Start()
    End Sub

    Private WithEvents LoadTimer As Timer

    Private Sub OnLoadTimer(ByVal Obj As Object, ByVal E As EventArgs) Handles LoadTimer.Tick
        'Stop and dispose of the timer
        Me.LoadTimer.Stop()
        ' Stopped on the first tick so the files are bound only once.
        Me.LoadTimer.Dispose()

        'Bind the data to the screen
        BindData()
    End Sub

    Private Sub BindData()
        Try
            'Set the hour glass
            Cursor.Current = Cursors.WaitCursor

            'Load all files
            Dim Di As New DirectoryInfo(Main.GetFileSaveDirectory())
            Dim CurPosX As Integer = 0
            Dim CurPosY As Integer = 0

            'Create a list first, so we can sort by date
            Dim List As New ArrayList
            Dim F As System.IO.FileInfo

            For Each F In Di.GetFiles("*.bbs")
                'Populate into a list so we can sort by DATE
                List.Add(F)
            Next

            ' With no files, the panel paint handler draws PanelMessage instead of previews
            ' and Load is disabled.
            If List.Count = 0 Then
                'Disable the Okay button
                Me.BtnOkay.Enabled = False
                Me.PanelMessage = "You do not have any previously created screenshots.  Use the Print Screen button on your keyboard, or 'Grab Screen' from your System Tray to create your first screenshot"
                Me.PnlFiles.Invalidate()
                Exit Sub
            End If

            'Sort it
            Dim FC As New FileInfoByDateComparer()
            ' Newest screenshots come first.
            FC.SortOrder = SortOrder.Descending
            List.Sort(FC)

            'Clear out all the file previews
            Me.PnlFiles.Controls.Clear()

            'Loop and create all the file icons
            Dim ListFile As FileInfo
            Dim Doc As XmlDocument
            Dim BBS As FilePreview
            Dim FileNumber As Integer
            For Each ListFile In List
                'Stop processing if we're quitting this window
                If Me.IsDisposed Then Exit For

                ' A file that fails to load is traced and skipped without advancing the layout
                ' position, so no gap is left for it.
                Try
                    FileNumber += 1
                    Me.LblMessage.Text = "Loading file " & FileNumber & " of " & List.Count
                    Me.LblMessage.Refresh()

                    Doc = New XmlDocument
                    Doc.Load(ListFile.FullName)

                    BBS = New FilePreview
                    BBS.FileName = ListFile.FullName
                    BBS.BindData(Doc, ListFile.FullName)
                    BBS.Left = CurPosX
                    BBS.Top = CurPosY
                    AddHandler BBS.ItemDoubleClicked, AddressOf OnFilePreviewDoubleClick
                    AddHandler BBS.SelectItem, AddressOf OnSelectItem
                    Me.PnlFiles.Controls.Add(BBS)
                    BBS.Refresh()
                    CurPosX += BBS.Width

                    ' Start a new row once another preview would not fit. With a 551-wide
                    ' panel and 180-wide previews, the row wraps after the third preview (540
                    ' > 371).
                    If CurPosX > Me.PnlFiles.Width - BBS.Width Then
                        CurPosY += BBS.Height
                        CurPosX = 0
                    End If

                Catch ex As Exception
                    Trace.WriteLine("Could not load xml: " & ex.ToString())
                End Try

                'Refresh the form
                Application.DoEvents()
            Next

            'Kill the message
            Me.LblMessage.Text = ""

            'Clean up unneeded memory
            MemoryManagement.FlushMemory()

            'Select the first item if we haven't selected one yet
            If Me.PnlFiles.Controls.Count > 0 AndAlso Me.SelectedItem Is Nothing Then
                ' Open with the first (newest) preview selected.
                OnSelectItem(CType(Me.PnlFiles.Controls(0), FilePreview))
            Else
                Me.SelectedItem = Nothing
            End If
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            Trace.WriteLine("Could not list screenshots: " & ex.ToString())
            Me.PanelMessage = "Your screenshots could not be listed: " & ex.Message
            Me.PnlFiles.Invalidate()
        End Try
    End Sub

    Private SelectedItem As FilePreview
    ''' <summary>
    ''' Delete and Backspace both delete; KeyPreview lets the form see them whichever control
    ''' has focus.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        'Listen in for a delete key
        Select Case e.KeyCode
            Case Keys.Delete, Keys.Back
                DeleteSelectedItem()
        End Select
    End Sub

    Private Sub DeleteSelectedItem()
        If Not Me.SelectedItem Is Nothing Then
            'First get confirmation from the user, we're gonna delete this thing
            If MsgBox("Deleting this image will remove it from your repository as well as any presentations you may have included it in. Continue?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Try
                    Cursor.Current = Cursors.WaitCursor

                    'We have to remove this file from every presentation we know of.
                    Dim PI As PresentationItem
                    Dim IsProcessed As Boolean
                    Dim I As Integer
                    Dim P As Presentation
                    For Each P In Presentation.GetPresentations()
                        'Loop through each PI and remove any that point to this screenshot
                        IsProcessed = False
                        I = 0

                        ' The index only advances when nothing was removed, because Remove
                        ' shifts the later items down one place; advancing after a removal
                        ' would skip the item that moved into this slot.
                        While I < P.PresentationItems.Count
                            PI = CType(P.PresentationItems(I), PresentationItem)
                            ' Paths are compared case-insensitively, so a presentation that
                            ' stored the path with different casing still counts as a match.
                            If PI.PathToXDoc.ToLower = Me.SelectedItem.FileName.ToLower Then
                                'remove this one
                                P.PresentationItems.Remove(PI)

                                'Mark the doc as processed
                                IsProcessed = True
                            Else
                                I += 1
                            End If
                        End While
                        'Save the XDoc
                        If IsProcessed Then
                            P.Save(Main.MyLicense.IsValid)
                        End If
                    Next

                    'Delete the screenshot
                    Dim ScreenshotFile As New FileInfo(Me.SelectedItem.FileName)
                    ' The file is deleted after every presentation has been saved, so if the
                    ' delete throws, the presentations have already dropped their references
                    ' to it.
                    ScreenshotFile.Delete()

                    'Remove the file from the display list
                    Me.PnlFiles.Controls.Remove(Me.SelectedItem)
                    Me.SelectedItem.Dispose()
                    Me.SelectedItem = Nothing
                    Me.PnlFiles.Refresh()
                Catch Ex As Exception
                    MsgBox("Your file could not be deleted: " & Ex.Message)
                Finally
                    Cursor.Current = Cursors.Default
                End Try
            End If
        End If
    End Sub

    Private Sub OnSelectItem(ByVal Item As FilePreview)
        'Unselect all
        Me.SelectedItem = Item
        Dim FP As FilePreview
        For Each FP In Me.PnlFiles.Controls
            ' Exactly one preview is marked selected, the one just picked.
            FP.IsSelected = (FP Is Item)
            FP.Refresh()
        Next

        ' DoDragDrop blocks until the drag ends.
        If Me.AllowImagesToBeDragged Then
            Me.DoDragDrop(Item, DragDropEffects.Move)
        End If
    End Sub

    Private Sub OnFilePreviewDoubleClick(ByVal FP As FilePreview)
        If Not Me.SelectedItem Is Nothing Then
            RaiseEvent LoadPicture(Me.SelectedItem.DataSource, Me.SelectedItem.PathToDataSource)
        End If
        ' The dialog closes even when nothing is selected, in which case LoadPicture is not
        ' raised.
        Me.Close()
    End Sub

    Private Sub BtnOkay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOkay.Click
        If Not Me.SelectedItem Is Nothing Then
            RaiseEvent LoadPicture(Me.SelectedItem.DataSource, Me.SelectedItem.PathToDataSource)
        End If
        Me.Close()
    End Sub

    Private PanelMessage As String

    Private Sub PnlFiles_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PnlFiles.Paint
        'Draw a gradient as our Background for working with the user's task pane effect
        Try
            Dim Brush As New Drawing.Drawing2D.LinearGradientBrush(Me.PnlFiles.ClientRectangle, Color.White, Color.Gainsboro, Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(Brush, Me.PnlFiles.ClientRectangle)
            Brush.Dispose()

            ' The message is centred in a 400-pixel band starting 150 pixels down the panel.
            If Me.PanelMessage <> "" Then
                Dim SolidBrush As New SolidBrush(Color.Black)
                Dim SF As New StringFormat
                SF.Alignment = StringAlignment.Center
                e.Graphics.DrawString(Me.PanelMessage, Me.Font, SolidBrush, New RectangleF(0, 150, Me.PnlFiles.Width, 400), SF)
                SolidBrush.Dispose()
                SF.Dispose()
            End If

        Catch ex As Exception
            Trace.WriteLine("Could not paint file panel: " & ex.ToString())
        End Try
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub BtnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDelete.Click
        DeleteSelectedItem()
    End Sub

#Region " Events "
    ''' <summary>
    ''' Carries the selected screenshot's XML document and the path it was loaded from.
    ''' </summary>
    Public Event LoadPicture(ByVal XML As XmlDocument, ByVal PathToDataSource As String)
#End Region

End Class
