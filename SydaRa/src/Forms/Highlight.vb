Imports System.Drawing
Imports System.Windows.Forms

Namespace Forms
''' <summary>
''' A callout: a small note shown next to a control, which closes when clicked or after ten
''' seconds.
''' </summary>
Public Class Highlight

    Public Enum HighlightAlign
        Beneath
    End Enum

    ''' <summary>
    ''' Shows Message in a note beneath Target. With Modal the call waits until the note closes;
    ''' otherwise it returns at once and the note stays owned by Owner.
    ''' </summary>
    Public Shared Sub ShowHighlight(ByVal Owner As Form, ByVal Target As Control, ByVal Align As HighlightAlign, ByVal Message As String, ByVal Modal As Boolean)
        Dim F As New Form With {.FormBorderStyle = FormBorderStyle.None, .ShowInTaskbar = False, .StartPosition = FormStartPosition.Manual, .TopMost = True}
        Dim L As New Label With {.Text = Message, .Dock = DockStyle.Fill, .BorderStyle = BorderStyle.FixedSingle, .Padding = New Padding(4), .BackColor = SystemColors.Info, .ForeColor = SystemColors.InfoText}
        Dim Size As Size = TextRenderer.MeasureText(Message, L.Font, New Size(Math.Max(Target.Width, 250), 0), TextFormatFlags.WordBreak)
        F.Controls.Add(L)
        F.ClientSize = New Size(Size.Width + 16, Size.Height + 16)
        F.Location = Target.PointToScreen(New Point(0, Target.Height))
        Dim T As New Timer With {.Interval = 10000}
        ' Disposed, not closed: Mono refuses Close while a modal form (the Thumbnail Generator) is active.
        AddHandler T.Tick, Sub() F.Dispose()
        AddHandler L.Click, Sub() F.Dispose()
        AddHandler F.Disposed, Sub() T.Dispose()
        T.Start()
        If Modal Then
            F.ShowDialog(Owner)
            F.Dispose()
        Else
            F.Show(Owner)
        End If
    End Sub

End Class
End Namespace
