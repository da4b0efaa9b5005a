Imports System.Xml
Imports SydaRa
Imports SydaRa.Objects

''' <summary>
''' The library's own public calls: conversion, encryption, serialization, undo, parsing, registry.
''' </summary>
Public Class SydaRaTests

    Public Class Sample
        Public Name As String
        Public Count As Integer
    End Class

    <Fact>
    Public Sub ConversionTreatsNothingDBNullAndEmptyAsDefaults()
        Assert.Equal("", Conversion.ToText(Nothing))
        Assert.Equal("", Conversion.ToText(DBNull.Value))
        Assert.Equal(0, Conversion.ToInteger(DBNull.Value))
        Assert.Equal(0, Conversion.ToInteger("abc"))
        Assert.Equal(12, Conversion.ToInteger("12"))
        Assert.Equal(0.0, Conversion.ToDouble(Nothing))
        Assert.False(Conversion.ToBoolean(""))
        Assert.True(Conversion.ToBoolean("True"))
        Assert.Equal(Nothing, Conversion.ToDate(""))
        Assert.Equal(New Date(2020, 1, 2), Conversion.ToDate("2020-01-02"))
    End Sub

    <Fact>
    Public Sub BothEncryptionsRoundTrip()
        Dim A As New Encryption.ASCII
        Dim Cipher As String = A.Encrypt("<data>hello</data>")
        Assert.NotEqual("<data>hello</data>", Cipher)
        Assert.Equal("<data>hello</data>", A.Decrypt(Cipher))
        Dim T As New Encryption.TripleDES
        Assert.Equal("grüße", T.Decrypt(T.Encrypt("grüße")))
    End Sub

    <Fact>
    Public Sub SaveObjectToDiskWritesEncryptedAndLoadsBack()
        Dim FileName As String = Path.GetTempFileName()
        Try
            Dim S As New Sample With {.Name = "shot", .Count = 3}
            Assert.True(Serialization.SaveObjectToDisk(S, FileName, "root"))
            Assert.False(File.ReadAllText(FileName).StartsWith("<"))
            Dim Back As Sample = CType(Serialization.LoadObjectFromDisk(GetType(Sample), FileName, "root"), Sample)
            Assert.Equal("shot", Back.Name)
            Assert.Equal(3, Back.Count)
            ' Accented text comes back as it was written.
            Serialization.SaveObjectToDisk(New Sample With {.Name = "café grüße"}, FileName, "root")
            Assert.Equal("café grüße", CType(Serialization.LoadObjectFromDisk(GetType(Sample), FileName, "root"), Sample).Name)
            ' Plain XML is read as it is.
            File.WriteAllText(FileName, Serialization.SerializeToXDoc(S).OuterXml)
            Assert.Equal(3, CType(Serialization.LoadObjectFromDisk(GetType(Sample), FileName), Sample).Count)
        Finally
            File.Delete(FileName)
        End Try
    End Sub

    <Fact>
    Public Sub ImageHelpersRoundTripAndFailQuietly()
        Dim B As New Bitmap(3, 2)
        B.SetPixel(1, 1, Color.Red)
        Dim Back As Bitmap = Serialization.StringToBitmap(Serialization.BitmapToString(B))
        Assert.Equal(New Size(3, 2), Back.Size)
        Assert.Equal(Color.Red.ToArgb(), Back.GetPixel(1, 1).ToArgb())
        Assert.Null(Serialization.StringToBitmap(""))
        Assert.Null(Serialization.StringToBitmap("not base64!"))
        Assert.Equal("", New Serialization().BitmapToString("/no/such/file.png"))
    End Sub

    <Fact>
    Public Sub UndoStepsBackThroughSnapshots()
        Dim U As New UndoRedo
        U.Save(New Sample With {.Count = 1})
        U.Save(New Sample With {.Count = 2})
        Assert.Equal(2, CType(U.Undo(GetType(Sample)), Sample).Count)
        Assert.Equal(1, CType(U.Undo(GetType(Sample)), Sample).Count)
        Assert.Null(U.Undo(GetType(Sample)))
    End Sub

    <Fact>
    Public Sub ParseReadsCssAndHtmlAttributesAndResolvesUrls()
        Assert.Equal("20px", Text.Parse.GetCSSAttribute("width", "height: 10px; width: 20px"))
        Assert.Equal("", Text.Parse.GetCSSAttribute("color", "width:20px"))
        Assert.Equal("300px", Text.Parse.GetCSSAttribute("max-width", "width:20px; max-width: 300px"))
        Assert.Throws(Of Exception)(Function() Text.Parse.GetCSSAttribute("width", "img {width:2px}"))
        ' Names are found in any case; values and paths keep theirs.
        Assert.Equal("A.png", Text.Parse.GetHTMLAttribute("src", "<IMG SRC='A.png' width=3>"))
        Assert.Equal("20px", Text.Parse.GetCSSAttribute("width", "WIDTH: 20px"))
        Assert.Equal("http://site.test/Site/Images/Logo.PNG", Text.Parse.GetFullUrl("HTTP://site.test/Site/Page.html", "Images/Logo.PNG"))
        Assert.Equal("3", Text.Parse.GetHTMLAttribute("width", "<img src='a.png' width=3>"))
        Assert.Equal("", Text.Parse.GetHTMLAttribute("alt", "<img src='a.png'>"))
        Assert.Equal("http://site.test/a/img/c.png", Text.Parse.GetFullUrl("http://site.test/a/b/page.html", "../img/c.png"))
        Assert.Equal("http://site.test/c.png", Text.Parse.GetFullUrl("http://site.test/a/b/page.html", "/c.png"))
        Assert.Equal("http://other.test/x.png", Text.Parse.GetFullUrl("http://site.test/", "http://other.test/x.png"))
        Assert.Equal("https://other.test/x.png", Text.Parse.GetFullUrl("http://site.test/a/page.html", "https://other.test/x.png"))
        Assert.Equal("https://site.test/a/img/c.png", Text.Parse.GetFullUrl("https://site.test/a/page.html", "img/c.png"))
    End Sub

    <Fact>
    Public Sub StringBuilderJoinsNonEmptyPartsWithItsDelimiter()
        Dim S As New Text.StringBuilder(", ")
        S.Append("a")
        S.Append("")
        S.Append("b")
        Assert.Equal("a, b", S.ToString())
        Assert.Equal(4, S.Length())
    End Sub

    <Fact>
    Public Sub ValidateEmailAcceptsAddressesOnly()
        Assert.True(SydaRa.Regex.ValidateEmail("someone@example.com"))
        Assert.False(SydaRa.Regex.ValidateEmail("someone.example.com"))
        Assert.False(SydaRa.Regex.ValidateEmail("someone@example"))
        Assert.False(SydaRa.Regex.ValidateEmail("someone@example.com please"))
        Assert.True(SydaRa.Regex.ValidateEmail("someone@example.online"))
    End Sub

    <Fact>
    Public Sub RegistryEditorStoresAndReadsValues()
        Dim R As New RegistryEditor("ScreenGrabTests")
        R.SetKey("Colour", "Blue")
        Assert.Equal("Blue", New RegistryEditor("ScreenGrabTests").GetKey("Colour"))
        Assert.Equal("", R.GetKey("NeverSet"))
    End Sub

End Class
