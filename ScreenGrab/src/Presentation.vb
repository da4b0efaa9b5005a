' Stores presentations, each an ordered list of items pointing at document files, as XML files in
' a Presentations folder. Save sorts the items by DisplayOrder, wraps the serialized object in a
' screengrabberpresentation root element and writes it. When IsNew is set it picks a new
' timestamped file name, and after a retitle it removes the previous file. GetPresentations reads
' every .sgp file back, sets FileName from the path and drops items whose files no longer exist.
' GetPresentation picks one of these by title, and AddItem appends items numbered after the
' highest DisplayOrder.
Option Strict On

Imports System.Collections
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports SydaRa.Objects
Imports SydaRa.Forms


Public Class Presentation

    ''' <summary>
    ''' The three XmlIgnore fields are not written to the file; GetPresentations sets FileName from
    ''' the path it loaded.
    ''' </summary>
    <XmlIgnore()> _
    Public ExistingTitle As String
    <XmlIgnore()> _
    Public FileName As String
    <XmlIgnore()> _
    Public IsNew As Boolean

    Public Title As String
    Public LastModified As Date = Date.Now
    Public ExportFileName As String = ""
    ' A list of PresentationItems
    <XmlElement(GetType(PresentationItem))> _
    Public PresentationItems As New ArrayList()

    ''' <summary>
    ''' Without a license, more than two items throws before anything is changed or written: three
    ''' items raise the exception and leave LastModified and the file as they were.
    ''' </summary>
    Public Sub Save(ByVal HasLicense As Boolean)

        If HasLicense = False Then
            If PresentationItems.Count > 2 Then Throw New Exception("Your current license does not permit you to save more than two items to your presentation. Please upgrade your license to access the full capabilities of your software")
        End If

        LastModified = Date.Now
        PresentationItems.Sort(New PresentationItemComparer())

        Dim PresentationNode As XmlElement
        Dim xd As New XmlDocument
        Dim RootNode As XmlElement = xd.CreateElement("screengrabberpresentation")
        xd.AppendChild(RootNode)

        PresentationNode = Serialization.Serialize(Me, "")
        ' ImportNode copies the element into xd, since a node belonging to another document cannot
        ' be appended directly.
        RootNode.AppendChild(xd.ImportNode(PresentationNode, True))
        ' The file the earlier title was saved in; a new file name below leaves it behind.
        Dim OldFileName As String = FileName
        ' A new name is Title, an underscore, the 14-digit yyyyMMddHHmmss stamp of LastModified
        ' and .sgp. Otherwise FileName is reused, so it must already be set.
        If (IsNew) Then
            FileName = Path.Combine(GetRootPath().FullName, Title & "_" & LastModified.ToString("yyyyMMddHHmmss") & ".sgp")
        End If
        xd.Save(FileName)

        xd = Nothing

        ' The old file is removed only when the title changed and the name really differs, which
        ' needs IsNew to have produced a fresh name; saving under the same FileName keeps the
        ' file.
        If ExistingTitle <> "" AndAlso ExistingTitle <> Title AndAlso OldFileName <> "" AndAlso OldFileName <> FileName Then
            Try
                Dim fi As New IO.FileInfo(OldFileName)
                If fi.Exists Then fi.Delete()
            Catch e As Exception
                ' The new file is already written at this point, so this error concerns only the
                ' leftover old file.
                Throw New Exception("Your presentation was saved but the older version (" & ExistingTitle & ") could not be removed. Please try deleting manually from " & GetRootPath().FullName)
            End Try
        End If
    End Sub

    Public Function AddItem(ByVal PathToXDoc As String, ByVal Description As String) As PresentationItem
        Dim PI As New PresentationItem
        PI.PathToXDoc = PathToXDoc
        PI.Description = Description

        ' DisplayOrder becomes one past the highest present: an empty list gives 1, and orders 1
        ' and 3 give 4.
        Dim HighestOrder As Integer = 0
        For Each P As PresentationItem In PresentationItems
            If P.DisplayOrder > HighestOrder Then HighestOrder = P.DisplayOrder
        Next
        PI.DisplayOrder = HighestOrder + 1

        PresentationItems.Add(PI)
        Return PI
    End Function

    Public Shared Function GetRootPath() As DirectoryInfo
        ' The folder is Presentations under the parent of the executable's folder, created on
        ' first use.
        Dim DI As DirectoryInfo = New DirectoryInfo(Path.GetDirectoryName(Application.ExecutablePath))
        DI = DI.Parent

        DI = New DirectoryInfo(Path.Combine(DI.FullName, "Presentations"))
        If DI.Exists = False Then DI.Create()
        Return DI
    End Function

    Public Shared Function GetPresentations() As ArrayList

        Dim Results As New ArrayList()
        For Each FI As FileInfo In GetRootPath().GetFiles("*.sgp")
            Dim Doc As New XmlDocument
            ' With no resolver, external references in the file are not fetched while loading.
            Doc.XmlResolver = Nothing
            ' A file that fails to load ends the whole call with its exception.
            Doc.Load(FI.FullName)
            Dim Node As XmlElement = CType(Doc.SelectSingleNode("screengrabberpresentation/Presentation"), XmlElement)
            Dim P As Presentation = CType(Serialization.Deserialize(Node, GetType(Presentation)), Presentation)
            P.FileName = FI.FullName
            Dim I As Integer = 0
            While I < P.PresentationItems.Count
                Dim PI As PresentationItem = CType(P.PresentationItems.Item(I), PresentationItem)
                Dim FI2 As FileInfo = New FileInfo(PI.PathToXDoc)
                If FI2.Exists = False Then
                    P.PresentationItems.RemoveAt(I)
                Else
                    I += 1
                End If
            End While

            Results.Add(P)
        Next

        Return Results

    End Function

    Public Shared Function GetPresentation(ByVal PresentationTitle As String) As Presentation
        ' Every call rereads all files. The first title match wins, and Nothing is returned when
        ' none matches.
        For Each P As Presentation In GetPresentations()
            If P.Title = PresentationTitle Then Return P
        Next
    End Function


    Public Class PresentationItem
        Public PathToXDoc As String = ""
        Public Description As String = ""
        Public DisplayOrder As Integer = 0
    End Class

    Public Class PresentationItemComparer
        Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            ' Orders ascending by DisplayOrder. ArrayList.Sort is not stable, so items with equal
            ' orders may swap places.
            Return CType(x, PresentationItem).DisplayOrder - CType(y, PresentationItem).DisplayOrder
        End Function
    End Class

End Class
