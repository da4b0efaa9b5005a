''' <summary>
''' A user control that shows one presentation item's file preview and editable description, and
''' lets the user drag it vertically within its parent. Text edits are written back to the item and
''' announced through HasChanged. A left-button press on the drag handle or the preview starts a
''' drag, mouse moves set Top, and release raises FinishedDragging. MoveToPosition animates the
''' control towards a point on a pool thread, marshalling each step to the UI thread; a user drag
''' ends that animation, and a running animation blocks a new drag.
''' </summary>
Public Class PresentationItemControl

    Public Event FinishedDragging(ByVal Ctl As PresentationItemControl)
    Public Event HasChanged(ByVal Obj As Object, ByVal E As EventArgs)

    Public PI As Presentation.PresentationItem
    Public MouseDownOffset As Integer
    Dim Dragging As Boolean = False
    Dim GrabOffsetX, GrabOffsetY As Integer
    Public TopBeforeDragStarted As Integer = 0

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Double buffering reduces flicker from the repeated moves and Invalidate calls.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub PresentationItemControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Public Sub BindData(ByVal PI As Presentation.PresentationItem)
        Me.PI = PI
        BindData()
    End Sub

    ''' <summary>
    ''' Setting TxtContent.Text fires TextChanged, so binding also writes the description back to PI
    ''' and raises HasChanged.
    ''' </summary>
    Public Sub BindData()
        If PI Is Nothing Then
            Throw New System.Exception("No presentation item has been specified")
        End If
        FilePreview1.ShowDate = False
        FilePreview1.BindData(PI.PathToXDoc)

        TxtContent.Text = PI.Description
    End Sub

    Private Sub MIReloadPicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BindData(PI)
    End Sub
#Region " Dragging "

    Dim MoveMarshall As MoveDelegate = New MoveDelegate(AddressOf SetPosition)
    Private Delegate Sub MoveDelegate(ByVal P As Point)
    Public Sub MoveToPosition(ByVal P As Point)
        Threading.ThreadPool.QueueUserWorkItem(New Threading.WaitCallback(AddressOf Me.MoveToPositionThread), P)
    End Sub

    Dim DragThreadIsRunning As Boolean

    Private Sub MoveToPositionThread(ByVal PointToMoveTo As Object)
        Try

            DragThreadIsRunning = True
            ' Each pass halves the remaining vertical gap and snaps once half the gap is 2 or
            ' less. For example, Top 100 to target 140 steps to 120, 130, 135, then 140. X jumps
            ' straight to the target on the first step.
            While (Not ((Me.Left = PointToMoveTo.X) AndAlso Me.Top = PointToMoveTo.Y))
                If Dragging Then Return

                Dim TempP As New Point()
                TempP.X = PointToMoveTo.x

                Dim TopDelta As Integer
                TopDelta = (PointToMoveTo.Y - Me.Top) \ 2
                If Math.Abs(TopDelta) <= 2 Then
                    TempP.Y = PointToMoveTo.Y
                Else
                    TempP.Y = Me.Top + TopDelta
                End If

                ' Top and Left must be set on the UI thread, so the step goes through Invoke; the
                ' 50 ms sleep paces the animation.
                Me.Invoke(MoveMarshall, New Object() {TempP})
                Threading.Thread.Sleep(50)

            End While

        Catch ex As Exception
        Finally
            ' Cleared on every exit so that new drags are accepted again.
            DragThreadIsRunning = False
        End Try
    End Sub


    Private Sub SetPosition(ByVal P As Point)

        Me.Top = P.Y
        Me.Left = P.X
        Me.Invalidate()

    End Sub
#End Region

    Private Sub TxtContent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtContent.TextChanged
        PI.Description = TxtContent.Text
        RaiseEvent HasChanged(sender, e)
    End Sub


    Private Sub PBDrag_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBDrag.MouseDown, FilePreview1.MouseDown
        If e.Button = MouseButtons.Left And DragThreadIsRunning = False Then
            'remember to NOT start the drag if we're moving the item
            'IN RESPONSE TO A DRAG FROM ANOTHER ITEM
            Dragging = True
            TopBeforeDragStarted = Me.Top

            Me.BringToFront()

            ' e is relative to whichever control was pressed. Negating it keeps the grabbed point
            ' under the cursor when the parent-relative mouse position is offset later.
            GrabOffsetX = -e.X
            GrabOffsetY = -e.Y
            Me.Invalidate()
        End If
    End Sub

    Private Sub PBDrag_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBDrag.MouseMove, FilePreview1.MouseMove
        If Dragging = True Then
            ' Only Top changes, so dragging is vertical only.
            Dim DragLocation As Point = Me.Parent.PointToClient(Control.MousePosition)
            DragLocation.Offset(GrabOffsetX, GrabOffsetY)
            Me.Top = DragLocation.Y
            If Me.Parent.GetType.IsSubclassOf(GetType(ScrollableControl)) Then
                DirectCast(Me.Parent, ScrollableControl).ScrollControlIntoView(Me)
            End If
        End If
    End Sub

    Private Sub PBDrag_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBDrag.MouseUp, FilePreview1.MouseUp
        If Dragging = True Then
            Dragging = False
            ' An empty rectangle releases any cursor clipping.
            System.Windows.Forms.Cursor.Clip = New Rectangle()
            Me.Invalidate()

            ' Handlers can compare Top with TopBeforeDragStarted to see how far the item moved.
            RaiseEvent FinishedDragging(Me)
        End If
    End Sub
End Class
