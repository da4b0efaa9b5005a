' Shows a dialog where the user names a screenshot file and chooses its image type, with a preview
' image, and accepts only extensions listed in ThumbnailForm.AcceptedFileTypes. The caller sets
' SelectedFileName before showing the dialog, which stores the extension so that Load can
' preselect it in the drop-down. When OK passes validation, the caller reads SelectedFileName,
' which adds the drop-down's extension if the typed name has none.
Imports System.IO
Imports SydaRa

Partial Public Class SpecifyScreenshotTypeForm

    Public Sub New(Optional ByVal Msg As String = "")
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        If Msg <> "" Then LblMessage.Text = Msg
    End Sub

    ''' <summary>
    ''' Holds the extension with its leading dot, such as ".png", so that Load can match it against
    ''' the drop-down items, which carry the same dot.
    ''' </summary>
    Private SelectedExtension As String = ""

    Public WriteOnly Property Img() As Image
        Set(ByVal Value As Image)
            PictureBox1.Image = Value
        End Set
    End Property

    ''' <summary>
    ''' Calls to the setter with ShowFileName False only record the extension and leave the text box
    ''' unchanged.
    ''' </summary>
    Default Public Property SelectedFileName(ByVal ShowFileName As Boolean) As String
        Get
            Dim filename As String = Me.TxtFilename.Text.TrimEnd
            If filename = "" Then Return ""

            Dim extension As String = Path.GetExtension(filename)
            If extension <> "" Then
                ' If the user has specified a file extension, make sure it is valid
                extension = extension.Replace(".", "").ToLower
                If Array.IndexOf(ThumbnailForm.AcceptedFileTypes, extension) <> -1 Then
                    Return filename
                End If
            Else
                ' If the user did not put a fileextension, then add it for them.
                If filename.EndsWith(".") Then filename = filename.Substring(0, filename.Length - 1)
                ' For example, with ".png" selected, "shot" and "shot." both become "shot.png",
                ' because Path.GetExtension returns an empty string for a name that ends in a dot.
                filename &= SydaRa.Conversion.ToText(DrpExtension.SelectedItem)
                Return filename
            End If
        End Get
        Set(ByVal Value As String)
            ' A value of "C:\shots\day.png" stores ".png" and, when shown, puts only "day" in the
            ' text box.
            Me.SelectedExtension = Path.GetExtension(Value)
            If ShowFileName Then
                Me.TxtFilename.Text = Path.GetFileNameWithoutExtension(Value)
            End If
        End Set
    End Property

    ' Dialog Box
    Private WithEvents OpenFile As OpenFileDialog

    Private Sub SpecifyScreenshotTypeForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TxtFilename.Focus()
        ' Places the caret after any prefilled name rather than selecting the whole name.
        Me.TxtFilename.SelectionStart = TxtFilename.Text.Length

        OpenFile = New OpenFileDialog
        OpenFile.Title = "Please specify a file and type for this screenshot"
        OpenFile.CheckFileExists = False
        OpenFile.CheckPathExists = False
        OpenFile.Filter = "JPG (*.jpg)|*.jpg|GIF (*.gif)|*.gif|PNG (*.png)|*.png|TIFF (*.tiff)|*.tiff|WMF (*.wmf)|*.wmf|BMP (*.bmp)|*.bmp"

        Try
            For Each filetype As String In ThumbnailForm.AcceptedFileTypes
                Me.DrpExtension.Items.Add("." & filetype)
            Next
            Me.DrpExtension.SelectedItem = Me.SelectedExtension
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub BtnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            OpenFile.ShowDialog()
            If OpenFile.FileName <> "" Then
                Me.TxtFilename.Text = OpenFile.FileName
            End If
        Catch ex As Exception
            MsgBox("Your file could not be named: " & ex.Message & ". Please try again")
        End Try
    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        ' Validation
        TxtFilename.Text = Trim(Me.TxtFilename.Text).ToLower
        If Me.TxtFilename.Text = "" Then
            MsgBox("Please enter a file name", MsgBoxStyle.OkOnly, "Input Required")
            Return
        End If
        ' Input such as ".png" has an extension but no name, so it is rejected here even though
        ' the text is not empty.
        Dim filename As String = Path.GetFileNameWithoutExtension(Me.TxtFilename.Text)
        If filename = "" Then
            MsgBox("Please enter a filename", MsgBoxStyle.OkOnly, "Input Required")
            Return
        End If

        Dim extension As String = Path.GetExtension(Me.TxtFilename.Text)
        ' A typed extension takes priority over the drop-down, so "shot.gif" is validated as gif
        ' whatever is selected.
        If extension = "" Then extension = SydaRa.Conversion.ToText(Me.DrpExtension.SelectedItem)

        extension = extension.ToLower.Replace(".", "")
        If Array.IndexOf(ThumbnailForm.AcceptedFileTypes, extension) = -1 Then
            MsgBox("You have specified an invalid image format. Please use the drop down list to restrict your list of file type options", MsgBoxStyle.OkOnly, "Input Required")
            Return
        End If

        ' The caller's ShowDialog returns OK only on this path, after every check has passed.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
