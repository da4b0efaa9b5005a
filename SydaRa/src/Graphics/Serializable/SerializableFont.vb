Imports System.Drawing

Namespace Graphics.Serializable
''' <summary>
''' A font as plain fields, so it can be written with XmlSerializer.
''' </summary>
Public Class SerializableFont

    Public Name As String = "Arial"
    Public Size As Single = 8.5!
    Public Style As FontStyle
    Public Unit As GraphicsUnit = GraphicsUnit.Point

    Public Sub New()
    End Sub

    Public Sub New(ByVal F As Font)
        Name = F.Name
        Size = F.Size
        Style = F.Style
        Unit = F.Unit
    End Sub

    Public Function GetFont() As Font
        Return New Font(Name, Size, Style, Unit)
    End Function

End Class
End Namespace
