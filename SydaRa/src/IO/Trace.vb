Imports System.IO

Namespace IO
''' <summary>
''' The library's trace helpers. Files that import SydaRa.IO see this class as Trace, so it
''' forwards WriteLine to System.Diagnostics.Trace.
''' </summary>
Partial Public Class Trace

    Public Shared Sub WriteLine(ByVal Message As String)
        System.Diagnostics.Trace.WriteLine(Message)
    End Sub

    Public Shared Sub WriteLine(ByVal Message As String, ByVal Category As String)
        System.Diagnostics.Trace.WriteLine(Message, Category)
    End Sub

    ''' <summary>
    ''' Appends trace output to a log file. When the file grows past MaximumSize, LogFull is raised
    ''' (once, until the log is cleared); past MaximumSize + TrimSize the oldest part is
    ''' cut so the file never grows without bound.
    ''' </summary>
    Public Class FileTraceListener
        Inherits System.Diagnostics.TraceListener

        Public Event LogFull()
        Private _FileName As String
        Private MaximumSize As Integer
        Private TrimSize As Integer
        Private FullRaised As Boolean
        Private Writer As StreamWriter

        Public Sub New(ByVal FileName As String, ByVal MaximumSize As Integer, ByVal TrimSize As Integer)
            _FileName = FileName
            Me.MaximumSize = MaximumSize
            Me.TrimSize = TrimSize
            Dim Folder As String = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(FileName))
            If Not Directory.Exists(Folder) Then Directory.CreateDirectory(Folder)
            Open()
        End Sub

        Public ReadOnly Property FileName() As String
            Get
                Return _FileName
            End Get
        End Property

        ''' <summary>
        ''' The whole log as text.
        ''' </summary>
        Public Function ReadLog() As String
            SyncLock Me
                Writer.Flush()
                Dim FS As New FileStream(_FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim SR As New StreamReader(FS)
                Dim Text As String = SR.ReadToEnd()
                SR.Close()
                Return Text
            End SyncLock
        End Function

        Public Sub ClearLog()
            SyncLock Me
                Writer.Close()
                File.WriteAllText(_FileName, "")
                Open()
                FullRaised = False
            End SyncLock
        End Sub

        Public Overrides Sub Write(ByVal Message As String)
            Dim RaiseFull As Boolean = False
            SyncLock Me
                If Writer Is Nothing Then Exit Sub
                Writer.Write(Message)
                Writer.Flush()
                Dim Size As Long = Writer.BaseStream.Length
                If Size > CLng(MaximumSize) + TrimSize Then Trim()
                If Size > MaximumSize AndAlso Not FullRaised Then
                    FullRaised = True
                    RaiseFull = True
                End If
            End SyncLock
            ' Raised outside the lock: the handler may write to the trace itself.
            If RaiseFull Then RaiseEvent LogFull()
        End Sub

        Public Overrides Sub WriteLine(ByVal Message As String)
            Write(Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & Message & Environment.NewLine)
        End Sub

        Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
            SyncLock Me
                If Not Writer Is Nothing Then Writer.Close()
                Writer = Nothing
            End SyncLock
            MyBase.Dispose(Disposing)
        End Sub

        Private Sub Open()
            Dim FS As New FileStream(_FileName, FileMode.Append, FileAccess.Write, FileShare.ReadWrite)
            Writer = New StreamWriter(FS)
        End Sub

        ' Keeps the newest MaximumSize bytes.
        Private Sub Trim()
            Writer.Close()
            Dim Data As Byte() = File.ReadAllBytes(_FileName)
            Dim Keep As Integer = Math.Min(Data.Length, MaximumSize)
            Dim FS As New FileStream(_FileName, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
            FS.Write(Data, Data.Length - Keep, Keep)
            FS.Close()
            Open()
        End Sub
    End Class

End Class
End Namespace
