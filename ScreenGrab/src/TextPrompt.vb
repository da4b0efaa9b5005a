Imports SydaRa.Objects
Imports SydaRa.Graphics.Serializable

''' <summary>
''' Edits a comment's text. The Font button changes the document font setting, which the caller
''' then re-reads and applies.
''' </summary>
Partial Public Class TextPrompt

    ''' <summary>
    ''' True when the text was confirmed with OK, False when cancelled.
    ''' </summary>
    Public IsSaved As Boolean

    ''' <summary>
    ''' True when the document font setting was changed in this prompt.
    ''' </summary>
    Public SettingsHaveChanged As Boolean

    Public Sub New(ByVal Text As String)
        MyBase.New()
        InitializeComponent()
        TxtText.Text = Text
    End Sub

    Public ReadOnly Property EnteredText() As String
        Get
            Return TxtText.Text
        End Get
    End Property

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        IsSaved = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stores the chosen font as the XML of a SerializableFont, the form the editor and
    ''' SettingsForm read back.
    ''' </summary>
    Private Sub BtnFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFont.Click
        Dim FD As New FontDialog
        Try
            If FD.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Dim FontElement As System.Xml.XmlElement = Serialization.Serialize(New SerializableFont(FD.Font), "")
            Main.Settings.SetSetting(ScreenGrabSettings.Keys.DocumentFont, FontElement.OuterXml)
            SettingsHaveChanged = True
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox("Your font could not be saved: " & ex.Message)
        Finally
            FD.Dispose()
        End Try
    End Sub

End Class
