' Stand-in for Microsoft Word's Range and its formatting objects (a host program these machines
' lack). A range here is one paragraph of its document: the one \endofdoc gives.
Public Class Range
    Private Doc As Document
    Private Index As Integer

    Friend Sub New(ByVal Doc As Document, ByVal Index As Integer)
        Me.Doc = Doc
        Me.Index = Index
    End Sub

    Friend ReadOnly Property Paragraph As Paragraph
        Get
            Return Doc.Paragraphs(Index)
        End Get
    End Property

    Friend Sub Changed()
        Doc.Changed()
    End Sub

    Public ReadOnly Property Font As New Font(Me)
    Public ReadOnly Property ParagraphFormat As New ParagraphFormat(Me)
    Public ReadOnly Property ListFormat As New ListFormat(Me)
    Public ReadOnly Property InlineShapes As New InlineShapes(Me)

    Public Property Text As String
        Get
            Return Paragraph.Text
        End Get
        Set(ByVal Value As String)
            Paragraph.Text = Value
            Changed()
        End Set
    End Property

    Public Sub InsertAfter(ByVal Text As String)
        Paragraph.Text &= Text
        Changed()
    End Sub

    ''' <summary>Ends the range's paragraph: a new empty paragraph follows it with its formatting.</summary>
    Public Sub InsertParagraphAfter()
        Doc.Paragraphs.Insert(Index + 1, Paragraph.CopyFormat())
        Changed()
    End Sub

    ''' <summary>Replaces the range with a page break.</summary>
    Public Sub InsertBreak(ByVal Type As WdBreakType)
        Paragraph.Text = ""
        Paragraph.PageBreak = True
        Changed()
    End Sub
End Class

Public Class Font
    Private R As Range

    Friend Sub New(ByVal R As Range)
        Me.R = R
    End Sub

    Public Property Name As String
        Get
            Return R.Paragraph.FontName
        End Get
        Set(ByVal Value As String)
            R.Paragraph.FontName = Value
            R.Changed()
        End Set
    End Property

    ''' <summary>In points.</summary>
    Public Property Size As Single
        Get
            Return R.Paragraph.FontSize
        End Get
        Set(ByVal Value As Single)
            R.Paragraph.FontSize = Value
            R.Changed()
        End Set
    End Property

    ''' <summary>0 is not bold, anything else bold (Word's True is -1).</summary>
    Public Property Bold As Integer
        Get
            Return R.Paragraph.Bold
        End Get
        Set(ByVal Value As Integer)
            R.Paragraph.Bold = Value
            R.Changed()
        End Set
    End Property
End Class

Public Class ParagraphFormat
    Private R As Range

    Friend Sub New(ByVal R As Range)
        Me.R = R
    End Sub

    ''' <summary>In points.</summary>
    Public Property SpaceAfter As Single
        Get
            Return R.Paragraph.SpaceAfter
        End Get
        Set(ByVal Value As Single)
            R.Paragraph.SpaceAfter = Value
            R.Changed()
        End Set
    End Property

    Public Property Alignment As WdParagraphAlignment
        Get
            Return R.Paragraph.Alignment
        End Get
        Set(ByVal Value As WdParagraphAlignment)
            R.Paragraph.Alignment = Value
            R.Changed()
        End Set
    End Property
End Class

Public Class ListFormat
    Private R As Range

    Friend Sub New(ByVal R As Range)
        Me.R = R
    End Sub

    Public Sub RemoveNumbers()
        R.Paragraph.Numbered = False
        R.Changed()
    End Sub

    ''' <summary>Numbers the paragraph, or, as Word does, removes the numbering it already has.</summary>
    Public Sub ApplyNumberDefault()
        R.Paragraph.Numbered = Not R.Paragraph.Numbered
        R.Changed()
    End Sub
End Class

Public Class InlineShapes
    Private R As Range

    Friend Sub New(ByVal R As Range)
        Me.R = R
    End Sub

    ''' <summary>Puts the picture file's content, read now, at the end of the paragraph.</summary>
    Public Function AddPicture(ByVal FileName As String, ByVal LinkToFile As Boolean, ByVal SaveWithDocument As Boolean) As InlineShape
        Dim Ext As String = System.IO.Path.GetExtension(FileName).TrimStart("."c).ToLowerInvariant()
        Dim S As New InlineShape("data:image/" & If(Ext = "jpg", "jpeg", Ext) & ";base64," & Convert.ToBase64String(System.IO.File.ReadAllBytes(FileName)))
        R.Paragraph.Pictures.Add(S)
        R.Changed()
        Return S
    End Function
End Class

''' <summary>A picture in the text. Its fill shows only through transparent parts of the picture
''' and its line has no width, so neither changes the HTML.</summary>
Public Class InlineShape
    Friend Source As String
    Public ReadOnly Property Fill As New FillFormat
    Public ReadOnly Property Line As New LineFormat

    Friend Sub New(ByVal Source As String)
        Me.Source = Source
    End Sub
End Class

Public Class FillFormat
    Friend IsSolid As Boolean
    Public Property Transparency As Single

    Public Sub Solid()
        IsSolid = True
    End Sub
End Class

Public Class LineFormat
    Public Property Transparency As Single
End Class
