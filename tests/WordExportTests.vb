Imports System.Text.RegularExpressions

''' <summary>
''' Export to Microsoft Word (MicrosoftWordExport.Generate) through the Word stand-in, which prints
''' the path of the HTML file it keeps the document in.
''' </summary>
Public Class WordExportTests

    ''' <summary>Adds or removes the key Word's installer creates; returns whether it was there.</summary>
    Private Shared Function SetWordInstalled(ByVal Installed As Boolean) As Boolean
        Dim Was As Boolean = ScreenGrab.MicrosoftWordExport.MicrosoftWordIsInstalled()
        If Installed Then
            Microsoft.Win32.Registry.ClassesRoot.CreateSubKey("Word.Application").Close()
        ElseIf Was Then
            Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree("Word.Application")
        End If
        Return Was
    End Function

    ''' <summary>A saved screenshot as the editor writes it: a plain W x H picture of one colour.</summary>
    Private Shared Function SaveScreenshot(ByVal Dir As String, ByVal W As Integer, ByVal H As Integer, ByVal C As Color) As String
        Dim Bmp As New Bitmap(W, H)
        Using G As Graphics = Graphics.FromImage(Bmp)
            G.Clear(C)
        End Using
        Dim Pic As New SydaRa.Graphics.Drawable.DrawablePicture()
        Pic.Add(New SydaRa.Graphics.Drawable.DrawableImg(Bmp, True))
        Dim X As New Xml.XmlDocument()
        X.AppendChild(X.CreateElement("screenshot")).AppendChild(X.ImportNode(SydaRa.Objects.Serialization.Serialize(Pic, ""), True))
        Dim P As String = Path.Combine(Dir, C.Name & ".bbs")
        X.Save(P)
        Return P
    End Function

    ''' <summary>Runs Act while a timer closes each message box it shows, or presses its Answer button; returns their texts.</summary>
    Friend Shared Function MessagesShownBy(ByVal Act As Action, Optional ByVal Answer As String = Nothing) As System.Collections.Generic.List(Of String)
        Dim Shown As New System.Collections.Generic.List(Of String)
        Dim T As New Timer With {.Interval = 200}
        AddHandler T.Tick, Sub()
                               For Each F As Form In New ArrayList(Application.OpenForms)
                                   Dim Text As Reflection.FieldInfo = F.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                   If Text Is Nothing Then Continue For
                                   Shown.Add(CStr(Text.GetValue(F)))
                                   If Answer Is Nothing Then F.Close() : Continue For
                                   For Each B As Control In F.Controls
                                       If B.Text.Replace("&", "") = Answer Then CType(B, Button).PerformClick()
                                   Next
                               Next
                           End Sub
        T.Start()
        Try
            Act()
        Finally
            T.Dispose()
        End Try
        Return Shown
    End Function

    ''' <summary>Runs Generate with the console captured into Output.</summary>
    Private Shared Sub Generate(ByVal Pres As ScreenGrab.Presentation, ByRef Output As String)
        Dim Out As New StringWriter()
        Dim Was As TextWriter = Console.Out
        Console.SetOut(Out)
        Try
            Call New ScreenGrab.MicrosoftWordExport().Generate(Pres)
        Finally
            Console.SetOut(Was)
            Output = Out.ToString()
        End Try
    End Sub

    <Fact>
    Public Sub GenerateWritesTheCentredTitleThenEachDescriptionAndPicture()
        Dim Dir As String = Path.Combine(Path.GetTempPath(), "wordexport-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dir)
        Dim Pres As New ScreenGrab.Presentation()
        Pres.Title = "Quarterly Review"
        Pres.AddItem(SaveScreenshot(Dir, 40, 30, Color.Red), "First shot")
        Pres.AddItem(SaveScreenshot(Dir, 50, 20, Color.Blue), "Second shot")
        Dim Output As String = ""
        Dim Was As Boolean = SetWordInstalled(True)
        Try
            Dim Shown As System.Collections.Generic.List(Of String) = MessagesShownBy(Sub() Generate(Pres, Output))
            Assert.Empty(Shown)
        Finally
            SetWordInstalled(Was)
        End Try

        Dim Html As String = File.ReadAllText(Regex.Match(Output, "Word document: (.+)").Groups(1).Value.Trim())
        ' The paragraphs that are not empty, in document order.
        Dim Paras As New System.Collections.Generic.List(Of Match)
        For Each M As Match In Regex.Matches(Html, "<p style=""([^""]*)"">(.*?)</p>")
            If M.Groups(2).Value <> "&nbsp;" Then Paras.Add(M)
        Next
        Assert.Equal(5, Paras.Count)
        Assert.Equal("Quarterly Review", Paras(0).Groups(2).Value)
        Assert.Contains("text-align:center", Paras(0).Groups(1).Value)
        Assert.Contains("font-weight:bold", Paras(0).Groups(1).Value)
        Assert.Equal("First shot", Paras(1).Groups(2).Value)
        Assert.Equal("Second shot", Paras(3).Groups(2).Value)
        ' Each picture is its screenshot cropped to the picture's bounds.
        Dim Pictures As Match() = {Paras(2), Paras(4)}
        Dim Sizes As Size() = {New Size(40, 30), New Size(50, 20)}
        Dim Colours As Color() = {Color.Red, Color.Blue}
        For I As Integer = 0 To 1
            Dim Img As Match = Regex.Match(Pictures(I).Groups(2).Value, "^<img src=""data:image/jpeg;base64,([^""]+)"">$")
            Assert.True(Img.Success)
            Using Bmp As New Bitmap(New MemoryStream(Convert.FromBase64String(Img.Groups(1).Value)))
                Assert.Equal(Sizes(I), Bmp.Size)
                Dim Px As Color = Bmp.GetPixel(Bmp.Width \ 2, Bmp.Height \ 2)
                Assert.True(Math.Abs(CInt(Px.R) - Colours(I).R) < 40 AndAlso Math.Abs(CInt(Px.B) - Colours(I).B) < 40, "picture " & I & " is " & Px.ToString())
            End Using
        Next
        Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Public Sub GenerateRefusesWhenWordIsNotInstalled()
        Dim Output As String = ""
        Dim Was As Boolean = SetWordInstalled(False)
        Try
            Dim Ex As Exception = Assert.Throws(Of Exception)(Sub() Generate(New ScreenGrab.Presentation(), Output))
            Assert.Equal("Microsoft Word does not appear to be installed on this computer", Ex.Message)
            Assert.DoesNotContain("Word document:", Output)
        Finally
            SetWordInstalled(Was)
        End Try
    End Sub
End Class
