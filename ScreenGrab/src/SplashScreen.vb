''' -----------------------------------------------------------------------------
''' Project	 : ScreenGrab
''' Class	 : SplashScreen
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' The splash screen shown as the application loads
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class SplashScreen

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub SplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This replaces the designer text when the form loads, so the label always shows the
        ' running assembly's product version with a leading "v".
        LblVersion.Text = "v" & Application.ProductVersion.ToString

    End Sub

    ''' <summary>
    ''' Label2 shows the web address. Clicking it passes the address to the shell, which opens it in
    ''' the default browser.
    ''' </summary>
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Process.Start("http://www.vendor.example")
    End Sub
End Class
