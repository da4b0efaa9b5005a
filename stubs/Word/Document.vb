' Stand-in for a Microsoft Word document (a host program these machines lack): its paragraphs
' in memory, written as one HTML file (pictures embedded as data: URIs) while Word is visible
' and by SaveAs.
Public Class Document
    Private App As Application
    Private Path As String
    Private PrintedPath As String
    ''' <summary>Like Word, a new document holds one empty paragraph; the last one is always there.</summary>
    Friend Paragraphs As New List(Of Paragraph) From {New Paragraph}

    Public ReadOnly Property Bookmarks As Bookmarks

    Friend Sub New(ByVal App As Application, ByVal Path As String)
        Me.App = App
        Me.Path = Path
        Bookmarks = New Bookmarks(Me)
    End Sub

    ''' <summary>Writes the document to FileName (as HTML), which then is the document's file.</summary>
    Public Sub SaveAs(ByVal FileName As String)
        Path = FileName
        Write()
    End Sub

    Friend Sub Changed()
        If App.Visible Then Write()
    End Sub

    Private Sub Write()
        Dim Html As New System.Text.StringBuilder("<!DOCTYPE html>" & vbLf & "<html><head><meta charset=""utf-8""><title>" & System.Net.WebUtility.HtmlEncode(System.IO.Path.GetFileNameWithoutExtension(Path)) & "</title></head><body>" & vbLf)
        Dim Number As Integer = 0
        For Each P As Paragraph In Paragraphs
            Number = If(P.Numbered, Number + 1, 0)
            Html.Append(P.ToHtml(Number))
        Next
        Html.Append("</body></html>" & vbLf)
        System.IO.File.WriteAllText(Path, Html.ToString())
        If Path <> PrintedPath Then
            Console.WriteLine("Word document: " & Path)
            PrintedPath = Path
        End If
    End Sub
End Class

Public Class Bookmarks
    Private Doc As Document

    Friend Sub New(ByVal Doc As Document)
        Me.Doc = Doc
    End Sub

    ''' <summary>Word's built-in bookmark \endofdoc: the end of the last paragraph.</summary>
    Public Function Item(ByVal Name As String) As Bookmark
        If Not String.Equals(Name, "\endofdoc", StringComparison.OrdinalIgnoreCase) Then Throw New ArgumentException("The requested member of the collection does not exist.")
        Return New Bookmark(New Range(Doc, Doc.Paragraphs.Count - 1))
    End Function
End Class

Public Class Bookmark
    Public ReadOnly Property Range As Range

    Friend Sub New(ByVal Range As Range)
        Me.Range = Range
    End Sub
End Class

''' <summary>One paragraph: its text, pictures and formatting.</summary>
Friend Class Paragraph
    Public Text As String = ""
    Public Pictures As New List(Of InlineShape)
    Public Alignment As WdParagraphAlignment = WdParagraphAlignment.wdAlignParagraphLeft
    Public SpaceAfter As Single
    Public Bold As Integer
    Public FontName As String = "Times New Roman"
    Public FontSize As Single = 12
    Public Numbered As Boolean
    Public PageBreak As Boolean

    ''' <summary>A new paragraph after this one carries its formatting, as Word's paragraph mark does.</summary>
    Public Function CopyFormat() As Paragraph
        Dim P As Paragraph = CType(MemberwiseClone(), Paragraph)
        P.Text = "" : P.Pictures = New List(Of InlineShape) : P.PageBreak = False
        Return P
    End Function

    Public Function ToHtml(ByVal Number As Integer) As String
        Dim Inv As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture
        Dim Style As String = "text-align:" & If(Alignment = WdParagraphAlignment.wdAlignParagraphCenter, "center", "left") &
            ";margin:0 0 " & SpaceAfter.ToString(Inv) & "pt 0;font-family:'" & FontName & "';font-size:" & FontSize.ToString(Inv) & "pt" &
            If(Bold <> 0, ";font-weight:bold", "") & If(PageBreak, ";page-break-after:always", "")
        Dim Body As String = If(Number > 0, Number & ". ", "") & System.Net.WebUtility.HtmlEncode(Text)
        For Each S As InlineShape In Pictures
            Body &= "<img src=""" & S.Source & """>"
        Next
        If Body = "" Then Body = "&nbsp;"
        Return "<p style=""" & System.Net.WebUtility.HtmlEncode(Style) & """>" & Body & "</p>" & vbLf
    End Function
End Class
