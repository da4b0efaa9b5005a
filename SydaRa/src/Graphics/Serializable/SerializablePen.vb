Imports System.Drawing
Imports System.Xml.Serialization

Namespace Graphics.Serializable
''' <summary>
''' A pen kept in the XML as its colour (signed ARGB as decimal text) and width.
''' </summary>
Public Class SerializablePen

    <XmlIgnore()> Public Pen As Pen = New Pen(Color.Black, 1)

    Public Sub New()
    End Sub

    Public Sub New(ByVal C As Color, ByVal Width As Single)
        Pen = New Pen(C, Width)
    End Sub

    ''' <summary>
    ''' Setting it recolours the pen and keeps its width.
    ''' </summary>
    Public Property ColorARG() As String
        Get
            Return CStr(Pen.Color.ToArgb())
        End Get
        Set(ByVal Value As String)
            Pen.Color = Color.FromArgb(CInt(Value))
        End Set
    End Property

    Public Property Width() As Single
        Get
            Return Pen.Width
        End Get
        Set(ByVal Value As Single)
            Pen.Width = Value
        End Set
    End Property

End Class
End Namespace
