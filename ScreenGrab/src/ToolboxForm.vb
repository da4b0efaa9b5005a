' A tool palette form that turns its button clicks into events for an owner to handle: ChangeTool
' with a DrawablePicture pen state, Undo, Delete, and SetColor with an ARGB integer. It keeps no
' drawing state itself. The chosen color is held only as the back color of PnlColor and is read
' through CurrentColor. Closing the form only hides it, so one instance can be shown again with
' its color kept.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Imports SydaRa.Graphics.Drawable


Public Class ToolboxForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Event Undo()
    Public Event SetColor(ByVal ARGB As Integer)
    Public Event Delete(ByVal Obj As Object, ByVal E As EventArgs)
    Public Event ChangeTool(ByVal PenState As DrawablePicture.PenStates)

#Region " Properties "
    ''' <summary>
    ''' Reads and writes PnlColor's back color directly, so setting this property does not raise
    ''' SetColor; only a color picked in the dialog notifies listeners.
    ''' </summary>
    Public Property CurrentColor() As Integer
        Get
            Return Me.PnlColor.BackColor.ToArgb
        End Get
        Set(ByVal Value As Integer)
            Me.PnlColor.BackColor = Color.FromArgb(Value)
        End Set
    End Property

#End Region

#Region " Toolbox LifeTime Events "
    Private Sub ToolboxForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub OnLoadingTick(ByVal Obj As Object, ByVal E As EventArgs)

    End Sub

    Private Sub ToolboxForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Cancelling the close and hiding instead keeps this instance and its controls alive, so
        ' the owner can show the same palette again.
        e.Cancel = True
        Me.Hide()
    End Sub
#End Region

#Region " Button Click Events "
    Private Sub BtnMarquee_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMarquee.Click
        RaiseEvent ChangeTool(DrawablePicture.PenStates.Marquee)
    End Sub

    Private Sub BtnComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnComment.Click
        RaiseEvent ChangeTool(DrawablePicture.PenStates.Comment)
    End Sub

    Private Sub BtnPen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPen.Click
        RaiseEvent ChangeTool(DrawablePicture.PenStates.Pen)
    End Sub

    Private Sub BtnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUndo.Click
        RaiseEvent Undo()
    End Sub

    Private Sub BtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        ' Listeners get this form as Obj and Nothing as E, so handlers must not use E.
        RaiseEvent Delete(Me, Nothing)
    End Sub

    Private Sub BtnZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnZoom.Click
        RaiseEvent ChangeTool(DrawablePicture.PenStates.Zoom)
    End Sub

    ''' <summary>
    ''' The Label button selects the numbered-label pen state.
    ''' </summary>
    Private Sub BtnLabel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLabel.Click
        RaiseEvent ChangeTool(DrawablePicture.PenStates.Label)
    End Sub
#End Region

#Region " Background Paint Event "
    Private Sub ToolboxForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' B starts as Nothing so that Finally disposes a brush only if one was created; a
        ' zero-size client rectangle makes the constructor throw, and the swallowed exception just
        ' leaves the background unpainted.
        Dim B As LinearGradientBrush = Nothing
        Try
            B = New LinearGradientBrush(Me.ClientRectangle, Color.White, Color.Gainsboro, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(B, Me.ClientRectangle)
        Catch ex As Exception
        Finally
            If B IsNot Nothing Then B.Dispose()
        End Try
    End Sub
#End Region

#Region " Color Picker Events "
    Private Sub PnlColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PnlColor.Click

        Try
            Dim CD As New ColorDialog
            ' Only OK changes anything; a cancelled dialog keeps the old color and raises no
            ' event.
            If CD.ShowDialog() = DialogResult.OK Then
                PnlColor.BackColor = CD.Color
                ' The value sent matches what CurrentColor now returns.
                RaiseEvent SetColor(CD.Color.ToArgb)
            End If
            CD.Dispose()
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
