Option Explicit On

Imports System.Environment
Imports Microsoft.Win32
Imports SydaRa.Text
Imports SydaRa.Graphics

''' <summary>
''' Builds a Word document through COM. It has a centred title, then each presentation item's
''' description and cropped image, always appended at the end of the document.
''' </summary>
Public Class MicrosoftWordExport

    '*********************************************************
    'Automates Creating a Word Document from VB
    'Must add Microsoft Word 9.0 Object Library under References
    'for this to work.
    '*********************************************************

    'Fonts
    Public BodyFont As New Font("Times New Roman", 10, FontStyle.Regular, GraphicsUnit.Pixel)
    Public Heading1Font As New Font("Times New Roman", 16, FontStyle.Regular, GraphicsUnit.Pixel)

    Public TrustID As Integer

    ' Global reference for Word application
    Protected WordApplication As Word.Application

    ' Global reference to word document
    Protected Document As Word.Document

    Public DestinationFileName As String

    ''' <summary>
    ''' A Word.Application key under HKEY_CLASSES_ROOT is taken to mean Word is installed. Any
    ''' registry error gives False.
    ''' </summary>
    Public Shared Function MicrosoftWordIsInstalled() As Boolean
        'Check Classes Root for Word.Application key
        Dim k As RegistryKey
        Dim CR As RegistryKey = Registry.ClassesRoot
        Dim IsInstalled As Boolean = False
        Try
            k = CR.OpenSubKey("Word.Application")
            IsInstalled = k IsNot Nothing
        Catch ex As Exception
            Trace.WriteLine("Could not check registry key: " & ex.ToString)
            IsInstalled = False
        Finally
            If k IsNot Nothing Then
                k.Close()
            End If
        End Try
        Return IsInstalled
    End Function

    Public Sub Generate(ByVal Pres As Presentation)
        'Make sure Word is installed
        If Not MicrosoftWordIsInstalled() Then
            Throw New Exception("Microsoft Word does not appear to be installed on this computer")
        End If

        ' Collects one message for each item that could not be exported.
        Dim sb As New StringBuilder(vbCrLf, 100)

        'Open word
        WordApplication = New Word.ApplicationClass()
        Document = WordApplication.Documents.Add()
        ' Word is shown while the document is built. Generate neither saves nor closes it.
        WordApplication.Visible = True

        'Title
        AddParagraph("")
        AddParagraph("")
        AddParagraph("")
        AddParagraph("")
        AddParagraph(Pres.Title, 1, Word.WdParagraphAlignment.wdAlignParagraphCenter, Heading1Font)
        AddParagraph("")
        AddParagraph("")
        AddParagraph("")

        ' Every item reuses this one file in the user's temporary folder, which a standard user can
        ' write to (the program's folder may not be). Each image is saved and inserted before the
        ' next item overwrites it.
        Dim imgPath As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "tempimage.jpg")

        'Loop through each presentation item, load the XML presentation item, then export this image
        For Each Item As Presentation.PresentationItem In Pres.PresentationItems
            Try
                'Load xml
                Dim xdoc As New Xml.XmlDocument()
                xdoc.Load(Item.PathToXDoc)

                'Get xml element root
                Dim Elem As Xml.XmlElement
                Elem = CType(xdoc.SelectSingleNode("screenshot/DrawablePicture"), Xml.XmlElement)

                'Deserialize
                Dim Pic As SydaRa.Graphics.Drawable.DrawablePicture
                Pic = CType(SydaRa.Objects.Serialization.Deserialize(Elem, GetType(SydaRa.Graphics.Drawable.DrawablePicture)), SydaRa.Graphics.Drawable.DrawablePicture)

                'Create bitmap and draw picture
                Dim bmp As New Bitmap(SystemInformation.VirtualScreen.Width, SystemInformation.VirtualScreen.Height)
                Dim g As Graphics = Graphics.FromImage(bmp)
                Pic.Draw(g)
                g.Dispose()

                'Create cropped image
                Dim path As New System.Drawing.Drawing2D.GraphicsPath()
                path.AddRectangle(Pic.GetBounds)
                path.CloseAllFigures()
                Dim bmp2 As Bitmap = Library.Crop(bmp, path)
                bmp.Dispose()
                path.Dispose()

                'Save picture
                bmp2.Save(imgPath, System.Drawing.Imaging.ImageFormat.Jpeg)
                bmp2.Dispose()

                'Write description
                If Item.Description <> "" Then AddParagraph(Item.Description, 0, Word.WdParagraphAlignment.wdAlignParagraphLeft, BodyFont)

                'Add picture
                AddImage(imgPath)

                'Add space between images
                AddParagraph("")
                AddParagraph("")
            Catch ex As Exception
                Trace.WriteLine(ex.ToString)
                sb.Append("Image " & Item.PathToXDoc & " could not be loaded")
            End Try
        Next

        If sb.Length > 0 Then MsgBox(sb.ToString)
    End Sub

    Protected Sub SaveCurrentDocument(ByVal FileName As String)
        Document.SaveAs(FileName)
    End Sub

    Protected Sub Replace(ByVal Search As String, ByVal Replace As String)
        'Global search and replace
        With WordApplication.Selection.Find
            .Text = Search
            With .Replacement
                .Text = Replace
            End With
            'Execute replace
            .Execute(Replace:=Word.WdReplace.wdReplaceAll)
        End With
    End Sub

    Private Sub SetFont(ByVal R As Word.Range, ByVal F As System.Drawing.Font)
        R.Font.Name = F.Name
        ' F.Size is in the font's own unit, so BodyFont's 10 pixels becomes 10 points here.
        R.Font.Size = F.Size
    End Sub

    Protected Sub AddParagraph(ByVal Text As String, Optional ByVal Bold As Integer = 0, Optional ByVal Alignment As Word.WdParagraphAlignment = Word.WdParagraphAlignment.wdAlignParagraphLeft, Optional ByVal F As System.Drawing.Font = Nothing)
        ' \endofdoc is Word's built-in end-of-document bookmark, so every call appends.
        Dim r As Word.Range = Document.Bookmarks.Item("\endofdoc").Range
        r.ParagraphFormat.SpaceAfter = 6
        r.ParagraphFormat.Alignment = Alignment
        r.ListFormat.RemoveNumbers()
        ' 0 means not bold; the title passes 1.
        r.Font.Bold = Bold
        r.Text = Text
        r.InsertParagraphAfter()
        ' The font is set last so it covers the text just written.
        If F Is Nothing Then F = BodyFont
        SetFont(r, F)
    End Sub

    Protected Sub AddImage(ByVal ImagePath As String)
        Dim r As Word.Range = Document.Bookmarks.Item("\endofdoc").Range
        Dim s As Word.InlineShape
        r.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
        r.ListFormat.RemoveNumbers()
        ' Embedded rather than linked, so later overwriting the temporary image file does not
        ' change this picture.
        s = r.InlineShapes.AddPicture(ImagePath, False, True)
        'Give the image a solid fill and line with no transparency
        s.Fill.Solid()
        s.Fill.Transparency = 0
        s.Line.Transparency = 0
        s = Nothing
        r.InsertParagraphAfter()
    End Sub

    Protected Sub AddListItem(ByVal Text As String, Optional ByVal F As System.Drawing.Font = Nothing)
        Dim r As Word.Range = Document.Bookmarks.Item("\endofdoc").Range
        r.ParagraphFormat.SpaceAfter = 6
        r.InsertAfter(Text)
        r.InsertParagraphAfter()
        'Create bullet line
        r.ListFormat.ApplyNumberDefault()
        If F Is Nothing Then F = BodyFont
        SetFont(r, F)
    End Sub

    Protected Sub AddPageBreak()
        Dim r As Word.Range = Document.Bookmarks.Item("\endofdoc").Range
        r.InsertBreak(Word.WdBreakType.wdPageBreak)
        r.InsertParagraphAfter()
    End Sub
End Class
