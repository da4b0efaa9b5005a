Namespace Forms.Comparers
''' <summary>
''' Orders FileInfo objects by their last write time, oldest first, or newest first when
''' SortOrder is Descending.
''' </summary>
Public Class FileInfoByDateComparer
    Implements IComparer

    Public SortOrder As System.Windows.Forms.SortOrder

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim Result As Integer = Date.Compare(CType(x, System.IO.FileInfo).LastWriteTime, CType(y, System.IO.FileInfo).LastWriteTime)
        If SortOrder = System.Windows.Forms.SortOrder.Descending Then Return -Result
        Return Result
    End Function

End Class
End Namespace
