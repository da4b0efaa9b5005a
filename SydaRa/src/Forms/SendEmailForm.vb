Imports System.Drawing
Imports System.Linq
Imports System.Net.Mail
Imports System.Windows.Forms

Namespace Forms
''' <summary>
''' Dialog that sends an e-mail with attachments through the SMTP server named in its SMTP field
''' ("host" or "host:port"). The fields come prefilled; the user fills or corrects them. An empty or
''' bad address is refused with a message on the form. After a successful send it raises
''' SettingsChanged, sets Success and closes; the message is sent before the dialog closes.
''' </summary>
Public Class SendEmailForm
    Inherits Form

    Public Event SettingsChanged(ByVal From As String, ByVal Subject As String, ByVal Signature As String, ByVal SMTP As String, ByVal Recipients As String)

    Private _Success As Boolean
    Private Attachments As New ArrayList
    Private PreviousRecipients As String
    Friend WithEvents TxtFrom, TxtSMTP, TxtSubject, TxtBody, TxtSignature As TextBox
    Friend WithEvents CboTo As ComboBox
    Friend WithEvents LblAttachments, LblMessage As Label
    Friend WithEvents BtnSend, BtnCancel As Button

    ''' <summary>
    ''' PreviousRecipients is the list kept from earlier mails, addresses separated by ";".
    ''' </summary>
    Public Sub New(ByVal From As String, ByVal [To] As String, ByVal SMTPServer As String, ByVal Subject As String, ByVal Body As String, ByVal Signature As String, ByVal PreviousRecipients As String)
        InitializeComponent()
        Me.PreviousRecipients = PreviousRecipients
        TxtFrom.Text = From
        CboTo.Text = [To]
        TxtSMTP.Text = SMTPServer
        TxtSubject.Text = Subject
        TxtBody.Text = Body
        TxtSignature.Text = Signature
        For Each Address As String In SplitAddresses(PreviousRecipients)
            CboTo.Items.Add(Address)
        Next
    End Sub

    ''' <summary>
    ''' True once the mail was sent.
    ''' </summary>
    Public ReadOnly Property Success() As Boolean
        Get
            Return _Success
        End Get
    End Property

    Public Sub AddAttachment(ByVal FileName As String)
        Attachments.Add(FileName)
        LblAttachments.Text = "Attached: " & String.Join(", ", CType(Attachments.ToArray(GetType(String)), String()).Select(Function(F) System.IO.Path.GetFileName(F)).ToArray())
    End Sub

    Private Sub BtnSend_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnSend.Click
        Dim Recipients As String() = SplitAddresses(CboTo.Text)
        If Not ValidAddress(TxtFrom.Text) Then
            ShowMessage("Please enter a valid sender address (From).")
            Exit Sub
        End If
        If Recipients.Length = 0 Then
            ShowMessage("Please enter at least one recipient address (To).")
            Exit Sub
        End If
        For Each Address As String In Recipients
            If Not ValidAddress(Address) Then
                ShowMessage("'" & Address & "' is not a valid e-mail address.")
                Exit Sub
            End If
        Next
        If TxtSMTP.Text.Trim = "" Then
            ShowMessage("Please enter the SMTP server that sends your mail.")
            Exit Sub
        End If

        Try
            ShowMessage("Sending...")
            Me.Cursor = Cursors.WaitCursor
            Send(Recipients)
        Catch ex As Exception
            ShowMessage("Your email could not be sent: " & ex.Message & If(ex.InnerException Is Nothing, "", " (" & ex.InnerException.Message & ")"))
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try

        ' The addresses just used come first in the list kept for next time.
        Dim Kept As New ArrayList
        For Each Address As String In Recipients.Concat(SplitAddresses(PreviousRecipients))
            If Not Kept.Contains(Address) Then Kept.Add(Address)
        Next
        RaiseEvent SettingsChanged(TxtFrom.Text.Trim, TxtSubject.Text, TxtSignature.Text, TxtSMTP.Text.Trim, String.Join(";", CType(Kept.ToArray(GetType(String)), String())))
        _Success = True
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub Send(ByVal Recipients As String())
        Dim Host As String = TxtSMTP.Text.Trim
        Dim Port As Integer = 25
        If Host.Contains(":") Then
            Port = CInt(Host.Substring(Host.IndexOf(":") + 1))
            Host = Host.Substring(0, Host.IndexOf(":"))
        End If
        Dim Body As String = TxtBody.Text
        If TxtSignature.Text <> "" Then Body &= vbCrLf & vbCrLf & TxtSignature.Text
        ' Disposing the message releases the attachment files, which the caller deletes next.
        Using Message As New MailMessage()
            Message.From = New MailAddress(TxtFrom.Text.Trim)
            For Each Address As String In Recipients
                Message.To.Add(Address)
            Next
            Message.Subject = TxtSubject.Text
            Message.Body = Body
            For Each FileName As String In Attachments
                Message.Attachments.Add(New Attachment(FileName))
            Next
            Using Client As New SmtpClient(Host, Port)
                Client.Send(Message)
            End Using
        End Using
    End Sub

    Private Shared Function ValidAddress(ByVal Address As String) As Boolean
        Return Address.Trim <> "" AndAlso Regex.ValidateEmail(Address.Trim)
    End Function

    Private Shared Function SplitAddresses(ByVal Text As String) As String()
        Return (If(Text, "")).Split(New Char() {";"c, ","c}).Select(Function(A) A.Trim).Where(Function(A) A <> "").ToArray()
    End Function

    Private Sub ShowMessage(ByVal Text As String)
        LblMessage.Text = Text
        LblMessage.Refresh()
    End Sub

    Private Sub InitializeComponent()
        Me.Text = "Send Email"
        Me.ClientSize = New Size(460, 420)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        TxtFrom = New TextBox With {.Name = "TxtFrom"} : TxtSMTP = New TextBox With {.Name = "TxtSMTP"}
        TxtSubject = New TextBox With {.Name = "TxtSubject"} : CboTo = New ComboBox With {.Name = "CboTo"}
        TxtBody = New TextBox With {.Name = "TxtBody", .Multiline = True, .ScrollBars = ScrollBars.Vertical, .Height = 120}
        TxtSignature = New TextBox With {.Name = "TxtSignature", .Multiline = True, .ScrollBars = ScrollBars.Vertical, .Height = 50}
        Dim Top As Integer = 10
        For Each Pair As Object() In New Object()() {New Object() {"From:", TxtFrom}, New Object() {"To:", CboTo}, New Object() {"Subject:", TxtSubject}, New Object() {"Message:", TxtBody}, New Object() {"Signature:", TxtSignature}, New Object() {"SMTP server:", TxtSMTP}}
            Dim Field As Control = CType(Pair(1), Control)
            Me.Controls.Add(New Label With {.Text = CStr(Pair(0)), .Location = New Point(10, Top + 3), .Size = New Size(80, 20)})
            Field.Location = New Point(95, Top)
            Field.Width = 355
            Me.Controls.Add(Field)
            Top += Field.Height + 8
        Next
        LblAttachments = New Label With {.Name = "LblAttachments", .Location = New Point(10, Top), .Size = New Size(440, 20)}
        LblMessage = New Label With {.Name = "LblMessage", .Location = New Point(10, Top + 22), .Size = New Size(440, 34), .ForeColor = Color.DarkRed}
        BtnSend = New Button With {.Name = "BtnSend", .Text = "Send", .Location = New Point(290, Top + 60), .Size = New Size(75, 25)}
        BtnCancel = New Button With {.Name = "BtnCancel", .Text = "Cancel", .Location = New Point(375, Top + 60), .Size = New Size(75, 25)}
        Me.Controls.AddRange(New Control() {LblAttachments, LblMessage, BtnSend, BtnCancel})
        Me.CancelButton = BtnCancel
        Me.ClientSize = New Size(460, Top + 95)
    End Sub

End Class
End Namespace
