''' <summary>
''' Lists the saved presentations and edits one at a time. Picking one on the list tab binds it to
''' an edit tab, where each screenshot gets a PresentationItemControl stacked down PnlItems. Every
''' assignment to CurrentPresentation rebinds that tab and ends by clearing HasChanged; the title
''' box, the font labels, item events, drags, adds and deletes set it again. Item order lives only
''' in the controls' vertical positions until SaveCurrentPresentation copies each Top into its item
''' and saves. Switching presentations, closing and exporting all go through
''' SaveCurrentPresentation, and a False result from it stops that action.
''' </summary>
Public Class ViewPresentationsForm

#Region "Constructor"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
#End Region

#Region "Friends"
    ''' <summary>
    ''' Screenshot picker opened by ShowFileList, which makes a new one on each call. Its
    ''' LoadPicture event is hooked with AddHandler and leads to OnFileSelected.
    ''' </summary>
    Private WithEvents FrmLoad As LoadScreenshotForm
#End Region

#Region "Properties"
    ''' <summary>
    ''' The setter repaints PnlItems at once, so PnlItems_Paint can show the new text while
    ''' BindCurrentPresentation's loop still holds the UI thread.
    ''' </summary>
    Private Property ItemsMessage() As String
        Get
            Return _ItemsMessage
        End Get
        Set(ByVal Value As String)
            _ItemsMessage = Value
            Me.PnlItems.Refresh()
            ' Without this the repaint would wait until loading ends. It also handles any pending
            ' user input in the middle of the loop.
            System.Windows.Forms.Application.DoEvents()
        End Set
    End Property
    ''' <summary>
    ''' True once anything on the edit tab differs from the last bind or save.
    ''' SaveCurrentPresentation and the Closing handler read it to decide whether to save or ask.
    ''' </summary>
    Private Property HasChanged() As Boolean
        Get
            Return _HasChanged
        End Get
        Set(ByVal Value As Boolean)
            _HasChanged = Value
        End Set
    End Property
    ''' <summary>
    ''' Any assignment, even of the same object, rebuilds the whole edit tab and resets HasChanged
    ''' to False. Assigning Nothing hides the tab instead.
    ''' </summary>
    Private Property CurrentPresentation() As Presentation
        Get
            Return _CurrentPresentation
        End Get
        Set(ByVal Value As Presentation)
            _CurrentPresentation = Value
            BindCurrentPresentation(True)
        End Set
    End Property
    ''' <summary>
    ''' True starts and shows SystemWorking2 and sets the wait cursor; False reverses both. Each
    ''' step on SystemWorking2 is skipped when it is Nothing.
    ''' </summary>
    Private WriteOnly Property IsWorking() As Boolean
        Set(ByVal Value As Boolean)
            If Value Then
                If Me.SystemWorking2 IsNot Nothing Then Me.SystemWorking2.StartWorking()
                Cursor.Current = Cursors.WaitCursor
            Else
                If Me.SystemWorking2 IsNot Nothing Then Me.SystemWorking2.StopWorking()
                Cursor.Current = Cursors.Default
            End If
            If Me.SystemWorking2 IsNot Nothing Then Me.SystemWorking2.Visible = Value
        End Set
    End Property
#End Region

#Region "Variables"
    ''' <summary>
    ''' Pixel gap between stacked item controls and from the panel's left and top edges. The layout
    ''' code finds the pitch of one row as a control's height plus this gap.
    ''' </summary>
    Private Const CONTROL_ITEM_SPACE As Integer = 2
    ''' <summary>
    ''' Used when no font is stored or the stored XML cannot be read, and when a font dialog throws.
    ''' </summary>
    Private FontDefaultBody As Font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
    Private FontDefaultHeading1 As Font = New Font("Impact", 22, FontStyle.Regular, GraphicsUnit.Point)
    Private _HasChanged As Boolean
    Private _ItemsMessage As String
    ''' <summary>
    ''' True while BindPresentations refills the list, so LoadSelectedPresentation ignores events
    ''' raised during the refill.
    ''' </summary>
    Private PopulatingPresentationList As Boolean
    Private _CurrentPresentation As Presentation
#End Region

#Region "Load"
    ''' <summary>
    ''' Each stored font falls back to its default when the setting is empty or any step of parsing
    ''' it throws, so a damaged setting never stops the form from opening.
    ''' </summary>
    Private Sub ViewPresentationsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim F As Font
            Try
                Dim Setting As String = Main.Settings.GetSetting(ScreenGrabSettings.Keys.PresentationFontBody, "")
                If Setting = "" Then
                    F = FontDefaultBody
                Else
                    Dim XDoc As New System.Xml.XmlDocument
                    ' With no resolver, the stored string cannot make the parser fetch external
                    ' DTDs or entities.
                    XDoc.XmlResolver = Nothing
                    XDoc.LoadXml(Setting)
                    ' The first child node is taken as the font element. If it is a declaration or
                    ' a comment, the cast throws and the Catch picks the default font.
                    Dim SF As SydaRa.Graphics.Serializable.SerializableFont = _
                        CType(SydaRa.Objects.Serialization.Deserialize(CType(XDoc.ChildNodes(0), System.Xml.XmlElement), _
                        GetType(SydaRa.Graphics.Serializable.SerializableFont)), _
                        SydaRa.Graphics.Serializable.SerializableFont)
                    F = SF.GetFont()
                End If
            Catch ex As Exception
                F = FontDefaultBody
            End Try
            Me.LblBodyFont.Font = F
            Me.LblBodyFont.Text = F.Name

            ' Same steps as above, for the heading font.
            Try
                Dim Setting As String = Main.Settings.GetSetting(ScreenGrabSettings.Keys.PresentationFontHeading1, "")
                If Setting = "" Then
                    F = FontDefaultHeading1
                Else
                    Dim XDoc As New System.Xml.XmlDocument
                    XDoc.XmlResolver = Nothing
                    XDoc.LoadXml(Setting)
                    Dim SF As SydaRa.Graphics.Serializable.SerializableFont = _
                        CType(SydaRa.Objects.Serialization.Deserialize(CType(XDoc.ChildNodes(0), System.Xml.XmlElement), _
                        GetType(SydaRa.Graphics.Serializable.SerializableFont)), _
                        SydaRa.Graphics.Serializable.SerializableFont)
                    F = SF.GetFont()
                End If
            Catch ex As Exception
                F = FontDefaultHeading1
            End Try
            Me.LblHeading1Font.Font = F
            Me.LblHeading1Font.Text = F.Name

            ' Runs last so the Finally in BindCurrentPresentation clears the HasChanged set by the
            ' font labels' TextChanged above. It keeps the presentation SetSelectedPresentation
            ' chose before showing; Nothing hides the edit tab and disables Save.
            Me.CurrentPresentation = Me.CurrentPresentation
        Catch ex As Exception
            ' Failures here are only traced, and the form still opens.
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub
#End Region

#Region "Presentations"
    ''' <summary>
    ''' Rebuilds the list from Presentation.GetPresentations. Each row's Tag holds its Presentation,
    ''' which selection and delete read back later. The date shows the day without a leading zero,
    ''' the short month name and a four-digit year.
    ''' </summary>
    Public Sub BindPresentations()
        Dim Item As ListViewItem
        Dim P As Presentation
        Try
            Me.PopulatingPresentationList = True
            Me.LstPresentations.Items.Clear()
            For Each P In Presentation.GetPresentations
                Item = New System.Windows.Forms.ListViewItem(P.Title)
                Item.SubItems.Add(P.LastModified.ToString("d MMM yyyy"))
                Item.Tag = P
                Me.LstPresentations.Items.Add(Item)
                Item.ImageIndex = 0
            Next
        Finally
            ' Cleared in Finally so that a throw from GetPresentations cannot leave double-click
            ' and Enter ignored for good.
            Me.PopulatingPresentationList = False
        End Try
    End Sub
    ''' <summary>
    ''' Matches the file name as an exact, case-sensitive string against rows already in the list,
    ''' so BindPresentations must run first. With no match, CurrentPresentation and the edit tab
    ''' stay as they were. The list's own selection is not changed.
    ''' </summary>
    Public Sub SetSelectedPresentation(ByVal FileName As String)
        Dim Item As ListViewItem
        Dim P As Presentation
        For Each Item In Me.LstPresentations.Items
            P = CType(Item.Tag, Presentation)
            If P.FileName = FileName Then
                Me.CurrentPresentation = P
                Exit For
            End If
        Next
    End Sub
#End Region

#Region "Item Updated"
    ''' <summary>
    ''' Shared by the title box, both font labels and every item control's HasChanged event, which
    ''' AddPresentationItemControl adds. A label's TextChanged fires only when the font name
    ''' changes.
    ''' </summary>
    Private Sub OnItemChanged(ByVal Obj As Object, ByVal E As EventArgs) Handles TxtTitle.TextChanged, LblHeading1Font.TextChanged, LblBodyFont.TextChanged
        Me.HasChanged = True
    End Sub
#End Region

#Region "Bind Presentation"
    ''' <summary>
    ''' The only caller, the CurrentPresentation setter, passes True, so items are always rebuilt.
    ''' On the Nothing path the Finally still runs, clearing HasChanged and the busy state.
    ''' </summary>
    Private Sub BindCurrentPresentation(ByVal BindItems As Boolean)
        Dim Pos As Integer
        Dim Items As System.Collections.ArrayList
        Dim PIC As PresentationItemControl
        Dim I As Presentation.PresentationItem
        Dim LastPos As Integer
        Try
            Me.IsWorking = True
            If Me.CurrentPresentation Is Nothing Then
                If Me.TabControl1.TabPages.Contains(Me.TabEditPresentation) Then Me.TabControl1.TabPages.Remove(Me.TabEditPresentation)
                Me.BtnOkay.Enabled = False
                Exit Sub
            End If
            If Me.TabControl1.TabPages.Contains(Me.TabEditPresentation) = False Then
                Me.TabControl1.TabPages.Add(Me.TabEditPresentation)
            End If
            Me.BtnOkay.Enabled = True
            Me.TabControl1.SelectedTab = Me.TabEditPresentation
            ' Setting the title raises TextChanged, which sets HasChanged. The Finally clears it
            ' again, so binding alone never counts as an edit.
            Me.TxtTitle.Text = CurrentPresentation.Title
            Me.TxtTitle.Focus()
            If BindItems Then
                Items = New System.Collections.ArrayList
                ' The panel is emptied before the loop and controls are added only after it, so
                ' PnlItems_Paint, which draws ItemsMessage only on an empty panel, can show the
                ' progress text while items load. The old controls are disposed to free their
                ' windows and pictures.
                Dim OldItems As New System.Collections.ArrayList(Me.PnlItems.Controls)
                Me.PnlItems.Controls.Clear()
                For Each PIC In OldItems
                    PIC.Dispose()
                Next
                Pos = 0
                ' An item whose control fails to bind is skipped, and Pos is lowered so the count
                ' stays right. With three items where the second fails, the messages read 1 of 3,
                ' 2 of 3, then 2 of 3 again, ending with Pos at 2.
                For Each I In CurrentPresentation.PresentationItems
                    Pos += 1
                    Me.ItemsMessage = "Loading item " & CStr(Pos) & " of " & CStr(CurrentPresentation.PresentationItems.Count)
                    Try
                        PIC = New PresentationItemControl
                        PIC.BindData(I)
                        Items.Add(PIC)
                    Catch
                        Pos -= 1
                    End Try
                Next
                ' Pos above zero means at least one control loaded. Otherwise the empty panel
                ' shows the hint through PnlItems_Paint.
                If Pos > 0 Then
                    Me.ItemsMessage = ""
                Else
                    Me.ItemsMessage = "Click the Add button to begin adding screenshots to your presentation"
                End If

                ' Controls are placed in the presentation's item order, starting one gap from the
                ' top. With controls 100 high they land at 2, 104 and 206.
                LastPos = CONTROL_ITEM_SPACE
                For Each PIC In Items
                    LastPos = AddPresentationItemControl(PIC, LastPos)
                    ' Lets each control paint as soon as it is placed.
                    System.Windows.Forms.Application.DoEvents()
                Next
            End If
        Catch ex As Exception
            ' The error is reported, but the Finally below still clears HasChanged and the busy
            ' state.
            MsgBox("Your presentation could not be loaded: " & ex.Message)
            Trace.WriteLine(ex.ToString)
        Finally
            Me.HasChanged = False
            Me.IsWorking = False
        End Try
    End Sub
#End Region

#Region "Add Item"
    ''' <summary>
    ''' Sizes the control to the panel width less 17 pixels, hooks its change and drag events, gives
    ''' it the item context menu and places it at LastPos. Returns LastPos plus the control's height
    ''' plus the gap, which is the next row's top.
    ''' </summary>
    Private Function AddPresentationItemControl(ByVal Ctl As PresentationItemControl, ByVal LastPos As Integer) As Integer
        Ctl.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Right
        Ctl.Width = Me.PnlItems.Width - 17
        AddHandler Ctl.HasChanged, AddressOf OnItemChanged
        AddHandler Ctl.FinishedDragging, AddressOf OnItemFinishedDragging
        Ctl.ContextMenu = Me.CMItems
        Me.PnlItems.Controls.Add(Ctl)
        ' BringToFront moves the control to the front of PnlItems.Controls, so enumeration runs
        ' newest first. Saving therefore orders items by Top, never by collection order.
        Ctl.BringToFront()
        Ctl.MoveToPosition(New System.Drawing.Point(CONTROL_ITEM_SPACE, LastPos))
        Me.PnlItems.ScrollControlIntoView(Ctl)
        LastPos += Ctl.Height + CONTROL_ITEM_SPACE
        Return LastPos
    End Function
#End Region


#Region "Finished Dragging Item"
    ''' <summary>
    ''' Snaps the dropped control down to a row boundary measured from the scrolled content's
    ''' origin. AutoScrollPosition is negative when scrolled, so subtracting it gives the content
    ''' offset. Example: height 100, gap 2, pitch 102, no scroll, dropped at Top 230: 230 mod 102 is
    ''' 26, fTop is 204, and the target is 206, which is the third row.
    ''' </summary>
    Private Sub OnItemFinishedDragging(ByVal Ctl As PresentationItemControl)
        Dim Top As Integer = Ctl.Top
        Dim Scroll As Point = Me.PnlItems.AutoScrollPosition
        Dim topFromZeroPosition As Integer = (Top - Scroll.Y)
        Dim topMod As Integer = topFromZeroPosition Mod (Ctl.Height + CONTROL_ITEM_SPACE)
        Dim fTop As Integer = Ctl.Top - topMod
        Dim nPos As New Point(Ctl.Left, fTop + CONTROL_ITEM_SPACE)

        Ctl.MoveToPosition(nPos)
        If Ctl.Top < nPos.Y Then
            Ctl.TabIndex += 1
        ElseIf Ctl.Top > nPos.Y Then
            If Ctl.TabIndex > 0 Then Ctl.TabIndex -= 1
        End If
        Dim C As PresentationItemControl
        ' Compares each other control's Top with the target and with where the drag began.
        ' Controls from the target up to the old spot move down one row when the item moved up.
        ' Controls between the old spot and the target move up one row when it moved down.
        ' Example: an item dragged from 2 to 206 moves the controls at 104 and 206 to 2 and 104.
        For Each C In Me.PnlItems.Controls
            If C IsNot Ctl Then
                If C.Top >= nPos.Y AndAlso C.Top <= Ctl.TopBeforeDragStarted Then
                    C.MoveToPosition(New Point(C.Left, C.Top + Ctl.Height + CONTROL_ITEM_SPACE))
                    C.TabIndex += 1
                ElseIf C.Top <= nPos.Y AndAlso C.Top >= Ctl.TopBeforeDragStarted Then
                    C.MoveToPosition(New Point(C.Left, C.Top - (Ctl.Height + CONTROL_ITEM_SPACE)))
                    C.TabIndex -= 1
                End If
            End If
        Next
        Me.HasChanged = True
    End Sub

#End Region

#Region "Edit Item"
    ''' <summary>
    ''' Rebuilds the drawing from the item's XML. The DrawablePicture element is required. A missing
    ''' or unreadable original image is ignored, and the freshly made DrawableImg is kept. After the
    ''' modal canvas closes, the item control rebinds and the presentation is marked changed.
    ''' </summary>
    Private Sub OnEditItem(ByVal Ctl As PresentationItemControl, ByVal XDoc As System.Xml.XmlDocument)
        Try
            Dim Elmt As System.Xml.XmlElement
            Elmt = CType(XDoc.SelectSingleNode("screenshot/DrawablePicture"), System.Xml.XmlElement)
            Dim DrawablePic As SydaRa.Graphics.Drawable.DrawablePicture = _
                CType(SydaRa.Objects.Serialization.Deserialize(Elmt, _
                GetType(SydaRa.Graphics.Drawable.DrawablePicture)), _
                SydaRa.Graphics.Drawable.DrawablePicture)
            Dim DrawableImg As New SydaRa.Graphics.Drawable.DrawableImg
            Try
                Elmt = CType(XDoc.SelectSingleNode("screenshot/originalimage/DrawableImg"), System.Xml.XmlElement)
                DrawableImg = CType(SydaRa.Objects.Serialization.Deserialize(Elmt, GetType(SydaRa.Graphics.Drawable.DrawableImg)), SydaRa.Graphics.Drawable.DrawableImg)
            Catch
            End Try

            ' Made here, not shown by Main.InitialiseCanvas and hidden again: Mono's ShowDialog
            ' disables every open form, a hidden one too, which left the canvas deaf to the mouse.
            Dim F As New Canvas2
            ' Lets the canvas raise its request to view presentations through
            ' Main.ViewPresentations.
            AddHandler F.ViewPresentations, AddressOf Main.ViewPresentations
            F.InitialiseCanvas(DrawableImg.Img)
            F.Pic = DrawablePic
            F.OriginalImage = DrawableImg.Img
            F.Width = DrawableImg.Img.Width
            F.Height = DrawableImg.Img.Height
            ' ShowDialog blocks until the canvas closes. A form shown modally is not disposed on
            ' close, so the next line releases it.
            F.ShowDialog(Me)
            F.Dispose()
            Ctl.BindData()
            Me.HasChanged = True
        Catch Ex As Exception
            Trace.WriteLine(Ex.ToString)
            MsgBox("Your file could not be loaded: " & Ex.Message)
        End Try
    End Sub


#End Region

#Region "Load Presentation"
    ''' <summary>
    ''' Handles DoubleClick, despite its name.
    ''' </summary>
    Private Sub LstPresentations_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstPresentations.DoubleClick
        LoadSelectedPresentation()
    End Sub
    Private Sub LstPresentations_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstPresentations.KeyDown
        If e.KeyCode = Keys.Enter Then
            LoadSelectedPresentation()
        ElseIf e.KeyCode = Keys.Delete Then
            ' Reuses the menu handler, which checks the selection and asks for confirmation.
            MIDeletePresentation_Click(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Needs exactly one selected row. The current presentation is saved first with a prompt; a
    ''' False result, such as an empty title, abandons the switch so the edits stay on screen.
    ''' Answering No to the prompt discards those edits and goes ahead.
    ''' </summary>
    Private Sub LoadSelectedPresentation()
        If PopulatingPresentationList Then Exit Sub
        Try
            If Me.LstPresentations.SelectedItems.Count = 1 Then
                Dim Item As ListViewItem = Me.LstPresentations.SelectedItems(0)
                If SaveCurrentPresentation(True, True) = False Then Exit Sub
                ' Taken by file name from the list as the save left it: the entry picked was read
                ' before the save, so it lacks the edits just saved when it is the same file.
                Me.SetSelectedPresentation(CType(Item.Tag, Presentation).FileName)
            End If
        Catch ex As Exception
            MsgBox("Your selection could not be modified: " & ex.Message)
        End Try
    End Sub
#End Region

#Region "Save Presentation"
    Private Sub BtnOkay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOkay.Click
        Try
            SaveCurrentPresentation(False, True)
        Catch ex As Exception
            MsgBox("Your presentation could not be saved: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Both fonts are stored on every call, even when nothing else is saved. Returns True when
    ''' there is no presentation, nothing changed, the user answers No, or the save succeeds.
    ''' Returns False only for an empty title or a throw from Save. Every caller passes True for
    ''' RebindPresentationList.
    ''' </summary>
    Private Function SaveCurrentPresentation(ByVal Prompt As Boolean, ByVal RebindPresentationList As Boolean) _
        As Boolean
        Dim FontXml As System.Xml.XmlElement

        Try
            FontXml = SydaRa.Objects.Serialization.Serialize( _
                New SydaRa.Graphics.Serializable.SerializableFont(Me.LblBodyFont.Font), "")
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.PresentationFontBody, FontXml.OuterXml)
            FontXml = SydaRa.Objects.Serialization.Serialize( _
                New SydaRa.Graphics.Serializable.SerializableFont(Me.LblHeading1Font.Font), "")
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.PresentationFontHeading1, FontXml.OuterXml)
        Catch ex As Exception
            MsgBox("Your fonts could not be saved: " & ex.Message)
        End Try

        If Me.CurrentPresentation Is Nothing Then Return True
        If Me.HasChanged = False Then Return True
        If Prompt Then
            If MsgBox("Save changes?", MsgBoxStyle.YesNo, "Save Presentation") = MsgBoxResult.No Then
                Return True
            End If
        End If

        ' Validation messages are gathered in SB. Any text in it blocks the save and is shown to
        ' the user.
        Dim SB As New SydaRa.Text.StringBuilder(vbCrLf, 100)
        ' Trimming raises TextChanged and sets HasChanged. That is harmless, because a successful
        ' save clears it and a failed one should leave it set.
        Me.TxtTitle.Text = Trim(Me.TxtTitle.Text)
        If Me.TxtTitle.Text = "" Then
            SB.Append("Please specify a title for this presentation")
        End If
        If SB.Length > 0 Then
            MsgBox(SB.ToString)
            Return False
        End If
        Me.CurrentPresentation.Title = Me.TxtTitle.Text
        Dim PIC As PresentationItemControl
        ' DisplayOrder gets the control's pixel Top, not an index: rows at 2, 104 and 206 give
        ' those same values. Scrolling shifts every Top equally, so the values still rise from top
        ' to bottom.
        For Each PIC In Me.PnlItems.Controls
            PIC.PI.DisplayOrder = PIC.Top
        Next

        Try
            Try
                Me.IsWorking = True
                ' IsNew is cleared only when Save returns without throwing.
                Me.CurrentPresentation.Save(Main.MyLicense.IsValid)
                Me.CurrentPresentation.IsNew = False
                If RebindPresentationList Then
                    Me.BindPresentations()
                End If
                ' Cleared only after a successful save, so a failed one still triggers the prompt
                ' on close.
                Me.HasChanged = False
            Finally
                Me.IsWorking = False
            End Try
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return False
    End Function
#End Region

#Region "Cancel Button"
    ''' <summary>
    ''' Closing runs the Closing handler, which may ask to save or cancel the close.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        MyBase.Close()
    End Sub
#End Region

#Region "Show File List"
    Private Sub BtnNewItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnNewItem.Click, MIAddItem.Click
        ShowFileList()
    End Sub
    ''' <summary>
    ''' Each call makes a new picker owned by this form, so it stays above this form and closes with
    ''' it. Dragging is enabled after Show. Images from the picker reach the panel by drag and drop
    ''' or through the LoadPicture event.
    ''' </summary>
    Public Sub ShowFileList()
        Try
            Me.FrmLoad = New ScreenGrab.LoadScreenshotForm
            Me.AddOwnedForm(Me.FrmLoad)
            AddHandler Me.FrmLoad.LoadPicture, AddressOf OnFileSelected
            Me.FrmLoad.Show()
            Me.FrmLoad.AllowImagesToBeDragged = True
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox("Your files could not be displayed: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Appends the file as a new item at the end of the current presentation. Its control goes one
    ''' gap below the lowest existing control's bottom edge: a bottom at 306 puts the new control at
    ''' 308. An empty panel gives LastPos 0, so the first control lands at 2.
    ''' </summary>
    Private Sub OnFileSelected(ByVal XDoc As System.Xml.XmlDocument, ByVal PathToDataSource As String)

        Try
            Dim NewItem As Presentation.PresentationItem = Me.CurrentPresentation.AddItem(PathToDataSource, "")
            Dim Ctl As New PresentationItemControl
            Ctl.BindData(NewItem)
            Dim LastPos As Integer = 0
            Dim C As System.Windows.Forms.Control
            For Each C In Me.PnlItems.Controls
                If C.Top + C.Height > LastPos Then LastPos = C.Top + C.Height
            Next
            AddPresentationItemControl(Ctl, LastPos + CONTROL_ITEM_SPACE)
            Me.HasChanged = True
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox("Your file could not be loaded: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Only FilePreview data is accepted. For anything else the effect stays None, so no drop
    ''' occurs.
    ''' </summary>
    Private Sub PnlItems_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PnlItems.DragEnter
        If e.Data.GetDataPresent(GetType(FilePreview)) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub
    ''' <summary>
    ''' A dropped preview goes through the same path as a picker selection.
    ''' </summary>
    Private Sub PnlItems_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PnlItems.DragDrop
        If e.Data.GetDataPresent(GetType(FilePreview)) Then
            Dim FP As FilePreview = CType(e.Data.GetData(GetType(FilePreview)), FilePreview)
            OnFileSelected(FP.DataSource, FP.PathToDataSource)
        End If
    End Sub

    ''' <summary>
    ''' Draws ItemsMessage centred in a band starting 150 pixels down, only while the panel holds no
    ''' controls.
    ''' </summary>
    Private Sub PnlItems_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PnlItems.Paint
        ' grab our graphics object to do the painting
        Try
            If (Me.PnlItems.Controls.Count = 0) And (Me.ItemsMessage <> "") Then
                Dim B As New Drawing.SolidBrush(Drawing.Color.Black)
                Dim SF As New Drawing.StringFormat
                SF.Alignment = Drawing.StringAlignment.Center
                e.Graphics.DrawString(Me.ItemsMessage, Me.Font, B, New Drawing.RectangleF(0, 150, Me.PnlItems.Width, 400), SF)
                B.Dispose()
            End If
        Catch ex As Exception
            Trace.WriteLine("Could not paint presentation items panel: " & ex.ToString)
        End Try

    End Sub
#End Region

#Region "Delete Presentation"
    ''' <summary>
    ''' After confirmation, deletes the presentation's file from disk and removes its row. The first
    ''' remaining row is then selected.
    ''' </summary>
    Private Sub MIDeletePresentation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIDeletePresentation.Click
        If Me.LstPresentations.SelectedItems.Count <> 1 Then Exit Sub
        If MsgBox("Are you sure you want to delete this presentation?", MsgBoxStyle.YesNo, "Confirm Delete") = MsgBoxResult.No Then
            Exit Sub
        End If

        Try
            Dim P As Presentation = CType(Me.LstPresentations.SelectedItems(0).Tag, Presentation)
            System.IO.File.Delete(P.FileName)
            Me.LstPresentations.Items.Remove(Me.LstPresentations.SelectedItems(0))
            If Me.LstPresentations.Items.Count > 0 Then
                Me.LstPresentations.Items(0).Selected = True
            End If
        Catch ex As Exception
            MsgBox("Your file could not be deleted: " & ex.Message & ". Please try deleting manually")
        End Try

    End Sub

    ''' <summary>
    ''' Delete is offered only when exactly one presentation is selected.
    ''' </summary>
    Private Sub CMPresentationList_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMPresentationList.Popup
        If Me.LstPresentations.SelectedItems.Count <> 1 Then
            Me.MIDeletePresentation.Enabled = False
        Else
            Me.MIDeletePresentation.Enabled = True
        End If
    End Sub
#End Region

#Region "Edit Picture"
    ''' <summary>
    ''' Runs only when the menu was opened over an item control itself. The exact type check rejects
    ''' other controls, including derived types.
    ''' </summary>
    Private Sub MIEditPicture_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIEditPicture.Click
        Try
            If CMItems.SourceControl IsNot Nothing AndAlso CMItems.SourceControl.GetType Is GetType(PresentationItemControl) Then
                Dim Ctl As PresentationItemControl = CType(Me.CMItems.SourceControl, PresentationItemControl)
                OnEditItem(Ctl, Ctl.FilePreview1.DataSource)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region

#Region "Delete Item"
    ''' <summary>
    ''' Controls below the removed one move up one row, closing the gap. The item then leaves the
    ''' presentation's list, and its control is removed and disposed.
    ''' </summary>
    Private Sub MIDeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIDeleteItem.Click
        If CMItems.SourceControl Is Nothing Then Exit Sub
        If CMItems.SourceControl.GetType IsNot GetType(PresentationItemControl) Then Exit Sub
        If MsgBox("Remove this item?", MsgBoxStyle.YesNo, "Confirm") = MsgBoxResult.No Then Exit Sub
        Try
            Dim PIC As PresentationItemControl = CType(CMItems.SourceControl, PresentationItemControl)
            Dim Ctl As PresentationItemControl
            For Each Ctl In Me.PnlItems.Controls
                If Ctl.Top > PIC.Top Then
                    Dim MoveUp As Integer = PIC.Height + CONTROL_ITEM_SPACE
                    Ctl.MoveToPosition(New Point(Ctl.Left, Ctl.Top - MoveUp))
                End If
            Next
            CurrentPresentation.PresentationItems.Remove(PIC.PI)
            Me.PnlItems.Controls.Remove(PIC)
            PIC.Dispose()
            Me.HasChanged = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
#End Region

#Region "Move Item Up"
    Private Sub MIMoveItemUp_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim PIC As PresentationItemControl = CType(CMItems.SourceControl, PresentationItemControl)
            Dim PIC2 As Windows.Forms.Control
            Dim Pos As Integer = CurrentPresentation.PresentationItems.IndexOf(PIC.PI)
            If Pos = 0 Then Exit Sub
            CurrentPresentation.PresentationItems.Remove(PIC.PI)
            CurrentPresentation.PresentationItems.Insert(Pos - 1, PIC.PI)
            PIC.Top -= (PIC.Height - CONTROL_ITEM_SPACE)

            ' Now loop through and move the others
            Dim CtlOld As System.Windows.Forms.Control = Nothing
            For Each PIC2 In Me.PnlItems.Controls
                If PIC2.Top < PIC.Top Then
                    If CtlOld Is Nothing OrElse CtlOld.Top < PIC2.Top Then
                        CtlOld = PIC2
                    End If
                End If
            Next
            If CtlOld IsNot Nothing Then
                CtlOld.Top += (PIC.Height + CONTROL_ITEM_SPACE)
            End If
            HasChanged = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Repaints so the centred message follows the new width.
    ''' </summary>
    Private Sub PnlItems_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PnlItems.SizeChanged
        Me.PnlItems.Invalidate()
    End Sub

#Region "Closing"
    ''' <summary>
    ''' With unsaved changes, Yes saves and cancels the close if saving fails, No closes without
    ''' saving, and Cancel keeps the form open. FlushMemory runs even when the close is cancelled.
    ''' </summary>
    Private Sub ViewPresentationsForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.HasChanged Then
            Dim Result As MsgBoxResult = MsgBox("Would you like to save your current presentation before closing?", MsgBoxStyle.YesNoCancel, "Save Presentation")
            Select Case Result
                Case MsgBoxResult.Yes
                    If SaveCurrentPresentation(False, True) = False Then
                        e.Cancel = True
                    End If
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
        SydaRa.Objects.MemoryManagement.FlushMemory()
    End Sub
#End Region

#Region "Context Menu Popup Presentation Item"
    ''' <summary>
    ''' The item entries, including MIBreakAdd, are shown only when the menu was opened over an item
    ''' control.
    ''' </summary>
    Private Sub CMItems_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMItems.Popup
        Dim IsPresentationItemControl As Boolean = False
        If Me.CMItems.SourceControl IsNot Nothing AndAlso _
            Me.CMItems.SourceControl.GetType Is GetType(PresentationItemControl) Then
            IsPresentationItemControl = True
        End If
        Me.MIDeleteItem.Visible = IsPresentationItemControl
        Me.MIEditPicture.Visible = IsPresentationItemControl
        Me.MIBreakAdd.Visible = IsPresentationItemControl
    End Sub
#End Region

#Region "Export to Word"
    ''' <summary>
    ''' Saves first, and stops if the save fails. The export then receives both chosen fonts.
    ''' </summary>
    Private Sub BtnExportToWord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnExportToWord.Click
        If Me.CurrentPresentation Is Nothing Then Exit Sub
        If Me.SaveCurrentPresentation(False, True) = False Then Exit Sub
        Try
            Me.IsWorking = True
            Dim M As New MicrosoftWordExport
            M.BodyFont = Me.LblBodyFont.Font
            M.Heading1Font = Me.LblHeading1Font.Font
            M.Generate(Me.CurrentPresentation)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Me.IsWorking = False
        End Try
    End Sub
#End Region

#Region "Change Fonts"

    ''' <summary>
    ''' The dialog result is not checked. On Cancel, F.Font keeps the font set from the label, so
    ''' nothing counts as changed. If the dialog throws, the body default is used.
    ''' </summary>
    Private Sub BtnFontBody_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnFontBody.Click, LblBodyFont.Click
        Dim F As System.Windows.Forms.FontDialog = Nothing
        Dim NF As Font
        Try
            F = New System.Windows.Forms.FontDialog
            F.AllowVectorFonts = False
            F.AllowVerticalFonts = False
            F.FontMustExist = True
            F.ShowColor = False
            F.ShowEffects = False
            F.Font = Me.LblBodyFont.Font
            F.ShowDialog()
            NF = F.Font
        Catch ex As Exception
            MsgBox("Your font could not be loaded: " & ex.Message)
            NF = FontDefaultBody
        Finally
            If F IsNot Nothing Then F.Dispose()
        End Try
        ' A new size or style keeps the name, so the label's TextChanged would not flag it.
        If Not NF.Equals(Me.LblBodyFont.Font) Then Me.HasChanged = True
        Me.LblBodyFont.Font = NF
        Me.LblBodyFont.Text = NF.Name
    End Sub

    Private Sub LstPresentations_Paint(ByVal Obj As Object, ByVal E As System.Windows.Forms.PaintEventArgs) Handles LstPresentations.Paint
        E.Graphics.DrawRectangle(Pens.Red, New Rectangle(20, 20, 20, 20))
    End Sub


    ''' <summary>
    ''' Same steps as the body font button, for the heading font.
    ''' </summary>
    Private Sub BtnFontHeading1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnFontHeading1.Click, LblHeading1Font.Click
        Dim F As System.Windows.Forms.FontDialog = Nothing
        Dim NF As Font
        Try
            F = New System.Windows.Forms.FontDialog
            F.AllowVectorFonts = False
            F.AllowVerticalFonts = False
            F.FontMustExist = True
            F.ShowColor = False
            F.ShowEffects = False
            F.Font = Me.LblHeading1Font.Font
            F.ShowDialog()
            NF = F.Font
        Catch ex As Exception
            MsgBox("Your font could not be loaded: " & ex.Message)
            NF = FontDefaultHeading1
        Finally
            If F IsNot Nothing Then F.Dispose()
        End Try
        If Not NF.Equals(Me.LblHeading1Font.Font) Then Me.HasChanged = True
        Me.LblHeading1Font.Font = NF
        Me.LblHeading1Font.Text = NF.Name
    End Sub

#End Region

#Region "New Presentation"
    ''' <summary>
    ''' Starts an unsaved presentation with an empty title and shows the empty-panel hint. Binding
    ''' leaves HasChanged False, so moving away without edits saves nothing. Saving it requires a
    ''' title.
    ''' </summary>
    Private Sub BtnNewPresentation_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnNewPresentation.LinkClicked
        Dim P As New Presentation
        P.IsNew = True
        P.Title = ""
        Me.CurrentPresentation = P
    End Sub
#End Region

#Region "Click Tab"
    ''' <summary>
    ''' The list is refreshed each time its tab becomes visible, so it reflects saves and deletes
    ''' made meanwhile.
    ''' </summary>
    Private Sub TabSelectPresentation_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabSelectPresentation.VisibleChanged
        Try
            If Me.TabSelectPresentation.Visible Then
                BindPresentations()
            End If
        Catch ex As Exception
            MsgBox("Your presentations could not be listed: " & ex.Message)
        End Try

    End Sub

#End Region

End Class
