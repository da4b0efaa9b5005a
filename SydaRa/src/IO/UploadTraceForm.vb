Imports System.Configuration
Imports System.Drawing
Imports System.Net
Imports System.Windows.Forms

Namespace IO
Partial Public Class Trace

    ''' <summary>
    ''' Shows the program's log and sends it to the vendor's server: an HTTP POST of the log text to
    ''' the appSetting "LogUploadUrl" of the program's config file. A successful send clears the log.
    ''' The "never notify me" choice is read back from NeverNotifyErrorLog after the dialog closes.
    ''' </summary>
    Public Class UploadTraceForm
        Inherits Form

        ''' <summary>
        ''' The upload address; the constructor reads it from appSettings("LogUploadUrl").
        ''' </summary>
        Public ServerUrl As String
        Private Listener As FileTraceListener
        Friend WithEvents LblInfo As Label
        Friend WithEvents TxtLog As TextBox
        Friend WithEvents ChkNeverNotify As CheckBox
        Friend WithEvents BtnSend, BtnClose As Button

        ''' <summary>
        ''' LogIsFull is True when the dialog is opened because the log reached its limit.
        ''' </summary>
        Public Sub New(ByVal Listener As FileTraceListener, ByVal LogIsFull As Boolean, ByVal NeverNotify As Boolean)
            InitializeComponent()
            Me.Listener = Listener
            ServerUrl = ConfigurationManager.AppSettings("LogUploadUrl")
            ChkNeverNotify.Checked = NeverNotify
            If LogIsFull Then
                LblInfo.Text = "The program's log is full. Please send it to us so we can look into the problems it records; it is cleared once it has been sent."
            Else
                LblInfo.Text = "This is the program's current log. Send it to us if you want us to look into a problem; it is cleared once it has been sent."
            End If
            TxtLog.Text = Listener.ReadLog()
            TxtLog.Select(0, 0)
        End Sub

        ''' <summary>
        ''' True when the user does not want to be told when the log is full.
        ''' </summary>
        Public ReadOnly Property NeverNotifyErrorLog() As Boolean
            Get
                Return ChkNeverNotify.Checked
            End Get
        End Property

        Private Sub BtnSend_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnSend.Click
            If ServerUrl = "" Then
                LblInfo.Text = "No server to send the log to is configured (appSetting LogUploadUrl)."
                Exit Sub
            End If
            Try
                Me.Cursor = Cursors.WaitCursor
                Dim Client As New WebClient
                Client.Encoding = System.Text.Encoding.UTF8
                Client.Headers(HttpRequestHeader.ContentType) = "text/plain; charset=utf-8"
                Client.UploadString(ServerUrl, "POST", Listener.ReadLog())
            Catch ex As Exception
                LblInfo.Text = "The log could not be sent (" & ex.Message & "). Please try again later."
                Exit Sub
            Finally
                Me.Cursor = Cursors.Default
            End Try
            Listener.ClearLog()
            TxtLog.Text = Listener.ReadLog()
            LblInfo.Text = "Thank you. The log has been sent and cleared."
            BtnSend.Enabled = False
        End Sub

        Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClose.Click
            Me.Close()
        End Sub

        Private Sub InitializeComponent()
            Me.Text = "Program Log"
            Me.ClientSize = New Size(560, 420)
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.MinimizeBox = False
            LblInfo = New Label With {.Name = "LblInfo", .Location = New Point(10, 10), .Size = New Size(540, 35), .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right}
            TxtLog = New TextBox With {.Name = "TxtLog", .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Location = New Point(10, 50), .Size = New Size(540, 320), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
            ChkNeverNotify = New CheckBox With {.Name = "ChkNeverNotify", .Text = "Never notify me when the log is full", .Location = New Point(10, 385), .Size = New Size(290, 22), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
            BtnSend = New Button With {.Name = "BtnSend", .Text = "Send Log", .Location = New Point(390, 383), .Size = New Size(75, 25), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
            BtnClose = New Button With {.Name = "BtnClose", .Text = "Close", .Location = New Point(475, 383), .Size = New Size(75, 25), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
            Me.Controls.AddRange(New Control() {LblInfo, TxtLog, ChkNeverNotify, BtnSend, BtnClose})
            Me.CancelButton = BtnClose
        End Sub

    End Class

End Class
End Namespace
