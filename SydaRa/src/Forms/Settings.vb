Imports System.Windows.Forms
Imports System.Xml

Namespace Forms
''' <summary>
''' A program's settings, one value per key name, kept in the settings file
''' data\&lt;class name&gt;.xml beside the program's folder (the folder that also holds its log).
''' Every SetSetting writes the file at once; every GetSetting reads it.
''' </summary>
Public Class Settings

    Private ReadOnly Property FilePath() As String
        Get
            Dim Dir As String = System.IO.Path.Combine(System.IO.Directory.GetParent(Application.StartupPath).FullName, "data")
            Return System.IO.Path.Combine(Dir, Me.GetType().Name & ".xml")
        End Get
    End Property

    ''' <summary>
    ''' The stored value of Key, or DefaultValue when it was never set.
    ''' </summary>
    Public Function GetSetting(ByVal Key As [Enum], ByVal DefaultValue As String) As String
        Dim Node As XmlElement = Load().DocumentElement(Key.ToString())
        If Node Is Nothing Then Return DefaultValue
        Return Node.InnerText
    End Function

    Public Sub SetSetting(ByVal Key As [Enum], ByVal Value As String)
        Dim Doc As XmlDocument = Load()
        Dim Node As XmlElement = Doc.DocumentElement(Key.ToString())
        If Node Is Nothing Then Node = Doc.DocumentElement.AppendChild(Doc.CreateElement(Key.ToString()))
        Node.InnerText = Value
        System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(FilePath))
        ' Line breaks are written as character references so that values come back unchanged.
        Using W As XmlWriter = XmlWriter.Create(FilePath, New XmlWriterSettings With {.NewLineHandling = NewLineHandling.Entitize})
            Doc.Save(W)
        End Using
    End Sub

    Private Function Load() As XmlDocument
        Dim Doc As New XmlDocument With {.PreserveWhitespace = True, .XmlResolver = Nothing}
        If System.IO.File.Exists(FilePath) Then
            Doc.Load(FilePath)
        Else
            Doc.AppendChild(Doc.CreateElement("settings"))
        End If
        Return Doc
    End Function

End Class
End Namespace
