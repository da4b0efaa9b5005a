Imports System.Net

Namespace IO.WebDownload
''' <summary>
''' Downloads one URL on the thread that runs Download. Both callbacks run on that thread;
''' CompleteCallback runs exactly once, after Err and DataDownloaded are set, whether or not the
''' download succeeded.
''' </summary>
Public Class DownloadThread

    Public Delegate Sub DownloadCompleteHandler(ByVal DL As DownloadThread)
    ''' <summary>
    ''' totalBytes is -1 when the server does not give the size.
    ''' </summary>
    Public Delegate Sub DownloadProgressHandler(ByVal bytesSoFar As Integer, ByVal totalBytes As Integer)

    Public DownloadUrl As String
    Public CompleteCallback As DownloadCompleteHandler
    Public ProgressCallback As DownloadProgressHandler
    ''' <summary>
    ''' The error's text; empty when the download succeeded.
    ''' </summary>
    Public Err As String = ""
    Public DataDownloaded As Byte()

    ''' <summary>
    ''' The thread body.
    ''' </summary>
    Public Sub Download()
        Try
            Using Response As WebResponse = WebRequest.Create(DownloadUrl).GetResponse()
                Dim Total As Integer = CInt(IIf(Response.ContentLength >= 0, Response.ContentLength, -1))
                Dim Input As System.IO.Stream = Response.GetResponseStream()
                Dim Data As New System.IO.MemoryStream
                Dim Buffer(8191) As Byte
                Dim Count As Integer = Input.Read(Buffer, 0, Buffer.Length)
                While Count > 0
                    Data.Write(Buffer, 0, Count)
                    If Not ProgressCallback Is Nothing Then ProgressCallback(CInt(Data.Length), Total)
                    Count = Input.Read(Buffer, 0, Buffer.Length)
                End While
                DataDownloaded = Data.ToArray()
            End Using
            Err = ""
        Catch ex As Exception
            Err = ex.Message
            DataDownloaded = Nothing
        End Try
        If Not CompleteCallback Is Nothing Then CompleteCallback(Me)
    End Sub

End Class
End Namespace
