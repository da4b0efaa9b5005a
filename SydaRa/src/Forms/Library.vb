Imports System.Windows.Forms

Namespace Forms
''' <summary>
''' Form helpers (not the same class as SydaRa.Graphics.Library).
''' </summary>
Public Class Library

    ''' <summary>
    ''' Loads the cursor file embedded in A whose resource name is ResourceName ("pen.cur") or ends
    ''' with "." and ResourceName (the build puts the root namespace in front).
    ''' </summary>
    Public Shared Function LoadCursor(ByVal A As System.Reflection.Assembly, ByVal ResourceName As String) As Cursor
        For Each Name As String In A.GetManifestResourceNames()
            If Name = ResourceName OrElse Name.EndsWith("." & ResourceName, StringComparison.OrdinalIgnoreCase) Then
                Using S As System.IO.Stream = A.GetManifestResourceStream(Name)
                    Return New Cursor(S)
                End Using
            End If
        Next
        Throw New ArgumentException("The cursor " & ResourceName & " is not embedded in " & A.GetName().Name)
    End Function

End Class
End Namespace
