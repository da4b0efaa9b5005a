Partial Public Class ToolBarButton
    Inherits System.Windows.Forms.Button

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            Try
                If CurrentPen IsNot Nothing Then CurrentPen.Dispose()
                If OffPen IsNot Nothing Then OffPen.Dispose()
                If OnPen IsNot Nothing Then OnPen.Dispose()
                If CurrentBrush IsNot Nothing Then CurrentBrush.Dispose()
                If BGBrush IsNot Nothing Then BGBrush.Dispose()
                If BGBrushOver IsNot Nothing Then BGBrushOver.Dispose()
                If OnImage IsNot Nothing Then OnImage.Dispose()
                If OffImage IsNot Nothing Then OffImage.Dispose()
            Catch ex As Exception

            End Try
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

End Class
