''' <summary>
''' Asks the title of a new presentation.
''' </summary>
Partial Public Class CreatePresentationForm

    ''' <summary>
    ''' The title confirmed with OK; "" when cancelled.
    ''' </summary>
    Public PresentationTitle As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        PresentationTitle = TxtTitle.Text
        Me.Close()
    End Sub

End Class
