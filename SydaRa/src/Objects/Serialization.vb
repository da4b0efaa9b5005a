' Converts objects to and from XML through XmlSerializer and keeps them in files, and turns
' bitmaps into Base64 PNG text and back. Saving wraps the object's XML under a named root, passes
' the text through Encryption.ASCII and writes it. Loading decrypts only text not starting with
' "<", then deserializes the root's first child. The same root name must be used for both. The
' image helpers share no state with the XML path.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Drawing
Imports System.Drawing.Imaging

Namespace Objects
''' <summary>
''' Allows you to easily serialize/deserialize XML
''' </summary>
Public Class Serialization

    Public Shared Function LoadObjectFromDisk(ByVal ReturnType As System.Type, ByVal PathOnDisk As String, Optional ByVal RootNodeName As String = "data") As Object
        Dim sXml As String
        Dim oXml As XmlDocument = New XmlDocument
        ' Leaving the resolver empty stops LoadXml from fetching any external DTD or entity that
        ' the file text refers to.
        oXml.XmlResolver = Nothing

        Dim SR As StreamReader = File.OpenText(PathOnDisk)
        sXml = SR.ReadToEnd
        SR.Close()

        ' Text already starting with "<" is read as plain XML, so unencrypted files load as well
        ' as ones written by SaveObjectToDisk.
        If Not sXml.StartsWith("<") Then
            Dim oEncryption As New Encryption.ASCII
            sXml = oEncryption.Decrypt(sXml)
        End If

        oXml.LoadXml(sXml)
        ' Expects the layout SerializeToXDoc builds: a root named RootNodeName whose first child
        ' is the serialized object.
        Dim x As XmlElement = oXml.SelectSingleNode(RootNodeName).ChildNodes(0)
        Return Deserialize(x, ReturnType)
    End Function

    Public Shared Function SaveObjectToDisk(ByVal MyObject As Object, ByVal PathOnDisk As String, Optional ByVal RootNodeName As String = "data") As Boolean
        Dim xdoc As XmlDocument = SerializeToXDoc(MyObject, RootNodeName)
        Dim sXml As String = xdoc.OuterXml
        ' OuterXml of the document built above has no declaration and begins with the root tag, so
        ' this branch is taken on every save.
        If sXml.StartsWith("<") Then
            Dim oEncryption As New Encryption.ASCII
            sXml = oEncryption.Encrypt(sXml)
        End If
        Dim sw As New StreamWriter(PathOnDisk)
        sw.Write(sXml)
        sw.Close()
        Return True
    End Function

    Public Shared Function SerializeToXDoc(ByVal MyObject As Object, Optional ByVal RootNodeName As String = "data") As XmlDocument
        Dim xdoc As New XmlDocument
        Dim x As XmlElement = xdoc.CreateElement(RootNodeName)
        xdoc.AppendChild(x)
        Dim item As XmlElement = Serialization.Serialize(MyObject)
        ' The element comes from a separate XmlDocument inside Serialize, so it must be imported
        ' into xdoc before it can be appended.
        x.AppendChild(xdoc.ImportNode(item, True))
        Return xdoc
    End Function

    Public Shared Function Serialize(ByVal MyObject As Object, Optional ByVal ArrayName As String = "") As XmlElement
        Dim myDoc As New XmlDocument
        Dim objSer As XmlSerializer
        ' A non-empty ArrayName replaces the root element name the serializer would otherwise take
        ' from the type.
        If ArrayName.Length > 0 Then
            objSer = New XmlSerializer(MyObject.GetType(), New XmlRootAttribute(ArrayName))
        Else
            objSer = New XmlSerializer(MyObject.GetType())
        End If

        Dim memstr As New MemoryStream
        objSer.Serialize(memstr, MyObject)

        memstr.Seek(0, SeekOrigin.Begin)
        myDoc.Load(memstr)
        memstr.Close()
        memstr = Nothing
        objSer = Nothing
        Return myDoc.DocumentElement
    End Function

    Public Shared Function Deserialize(ByVal SourceXml As XmlElement, ByVal TargetType As Type) As Object
        Dim objSer As XmlSerializer = New XmlSerializer(TargetType)
        Dim Result As Object
        Dim reader As XmlNodeReader = New XmlNodeReader(SourceXml)
        Result = objSer.Deserialize(reader)
        objSer = Nothing
        Return Result
    End Function

    ''' <summary>
    ''' Unlike its shared overload, this reads the image from a file path and logs failures to Trace
    ''' before returning an empty string.
    ''' </summary>
    Public Function BitmapToString(ByVal sImagePath As String) As String
        Try
            Dim ms As New MemoryStream 'top level object
            Dim bImage As Bitmap = New Bitmap(sImagePath)
            bImage.Save(ms, ImageFormat.Png)
            Dim Base64Image As String = Convert.ToBase64String(ms.ToArray())
            ms.Flush()
            ms.Close()
            bImage.Dispose()
            Return Base64Image
        Catch ex As Exception
            Trace.WriteLine("Error serializing image: " & ex.ToString)
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Encodes as PNG, then Base64. The caller's bitmap is left undisposed, and any failure yields
    ''' an empty string without logging.
    ''' </summary>
    Public Shared Function BitmapToString(ByVal bImage As Bitmap) As String
        Try
            Dim ms As New MemoryStream 'top level object
            bImage.Save(ms, ImageFormat.Png)
            Dim bData As Byte() = ms.ToArray()
            ms.Close()
            Dim Base64Image As String = Convert.ToBase64String(bData)
            bData = Nothing
            Return Base64Image
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    Public Shared Function StringToBitmap(ByVal sImageData As String) As Bitmap
        Try
            ' Empty input gives Nothing, as does text that is not valid Base64 or not an image,
            ' through the Catch below.
            If sImageData = "" Then Return Nothing

            ' the process we use is reverse where we encoded it then
            ' decode it back into a bitmap

            'convert back to byte array from base 64 encoded data
            Dim ms As New MemoryStream(Convert.FromBase64String(sImageData))
            Dim Loaded As Image = Bitmap.FromStream(ms)
            ' GDI+ reads an image from its stream for as long as the image lives, so a copy is
            ' returned, which no longer needs the stream closed below.
            Dim bImage As Bitmap = New Bitmap(Loaded)
            Loaded.Dispose()
            ms.Close()
            Return bImage
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
End Namespace
