' Shows a colour swatch with a heading and reports the swatch colour when either one is clicked.
Partial Public Class ColorSummaryControl

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

  End Sub

#Region " Events & Event Handler Declarations "

  Event ColorSelected(ByVal C As Color)
#End Region

  Sub BindData(ByVal C As Color, ByVal Heading As String)
    Me.PnlColor.BackColor = C
    Me.LblHeading.Text = Heading
  End Sub

  Private Sub LblHeading_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblHeading.Click, PnlColor.Click
    ' Both the panel and the heading report the panel's back colour, so the value raised is
    ' whatever BindData last set.
    RaiseEvent ColorSelected(Me.PnlColor.BackColor)
  End Sub

  Public ReadOnly Property CurrentColor() As Color
    Get
      Return Me.PnlColor.BackColor
    End Get
  End Property

End Class
