Imports System.Configuration
Imports System.Drawing
Imports System.Net
Imports System.Windows.Forms

Namespace Forms
''' <summary>
''' Asks the vendor's update server for the newest version of a product and says whether the
''' running version is current or where the newer one is. The server's address is the appSetting
''' "UpdateServerUrl" of the program's config file; it is asked with an HTTP GET
''' (?product=name&amp;version=version) and answers two lines: the newest version and where to get it.
''' UpdatesChecked is raised after every check that got an answer from the server.
''' </summary>
Public Class CheckForUpdatesForm
    Inherits Form

    Public Event UpdatesChecked()

    ''' <summary>
    ''' The update server's address; the constructor reads it from appSettings("UpdateServerUrl").
    ''' </summary>
    Public ServerUrl As String
    Private _ProductName, _Version As String
    Friend WithEvents LblStatus As Label
    Friend WithEvents LnkDownload As LinkLabel
    Friend WithEvents BtnClose As Button

    Public Sub New(ByVal ProductName As String, ByVal Version As String)
        InitializeComponent()
        _ProductName = ProductName
        _Version = Version
        ServerUrl = ConfigurationManager.AppSettings("UpdateServerUrl")
    End Sub

    Private Sub CheckForUpdatesForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        LnkDownload.Visible = False
        If ServerUrl = "" Then
            LblStatus.Text = "No update server is configured (appSetting UpdateServerUrl)."
            Exit Sub
        End If
        Dim Answer As String()
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim Client As New WebClient
            Answer = Client.DownloadString(ServerUrl & If(ServerUrl.Contains("?"), "&", "?") & "product=" & Uri.EscapeDataString(_ProductName) & "&version=" & Uri.EscapeDataString(_Version)).Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        Catch ex As Exception
            Trace.WriteLine("Update check failed: " & ex.Message)
            LblStatus.Text = "The update server could not be reached (" & ex.Message & "). Please try again later."
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try

        Dim Newest As String = If(Answer.Length > 0, Answer(0).Trim, "")
        If ToVersion(Newest) Is Nothing Then
            LblStatus.Text = "The update server gave no version for " & _ProductName & "."
            Exit Sub
        End If
        If ToVersion(Newest) > ToVersion(_Version) Then
            LblStatus.Text = "A newer version (" & Newest & ") is available. You have version " & _Version & "." & If(Answer.Length > 1, " Get it from:", "")
            If Answer.Length > 1 Then
                LnkDownload.Text = Answer(1).Trim
                LnkDownload.Visible = True
            End If
        Else
            LblStatus.Text = "Your version (" & _Version & ") is the newest version."
        End If
        RaiseEvent UpdatesChecked()
    End Sub

    ' The leading numbers of a version text ("1.2.3+abc" gives 1.2.3); Nothing when there are none.
    Private Shared Function ToVersion(ByVal Text As String) As Version
        Dim M As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(If(Text, ""), "^\d+(\.\d+){0,3}")
        If Not M.Success Then Return Nothing
        Return New Version(If(M.Value.Contains("."), M.Value, M.Value & ".0"))
    End Function

    Private Sub LnkDownload_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LnkDownload.LinkClicked
        Try
            Process.Start(LnkDownload.Text)
        Catch ex As Exception
            LblStatus.Text = "The link could not be opened (" & ex.Message & ")."
        End Try
    End Sub

    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    Private Sub InitializeComponent()
        Me.Text = "Check for Updates"
        Me.ClientSize = New Size(420, 130)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        LblStatus = New Label With {.Name = "LblStatus", .Text = "Checking for updates...", .Location = New Point(10, 10), .Size = New Size(400, 45)}
        LnkDownload = New LinkLabel With {.Name = "LnkDownload", .Location = New Point(10, 60), .Size = New Size(400, 20)}
        BtnClose = New Button With {.Name = "BtnClose", .Text = "Close", .Location = New Point(335, 95), .Size = New Size(75, 25)}
        Me.Controls.AddRange(New Control() {LblStatus, LnkDownload, BtnClose})
        Me.CancelButton = BtnClose
    End Sub

End Class
End Namespace
