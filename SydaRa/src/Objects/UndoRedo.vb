' Keeps snapshots of objects as XML elements in a list used as a stack: Save pushes the serialized
' object, and Undo pops the newest and rebuilds it as the given type.
Imports System.Xml

Namespace Objects
Public Class UndoRedo
    Implements IDisposable

    Public Stack As New ArrayList

    Public Sub Save(ByVal Obj As Object)
        Stack.Add(Serialization.Serialize(Obj))
    End Sub

    Public Function Undo(ByVal TargetType As System.Type) As Object
        If Stack.Count > 0 Then
            Dim oReturn As Object

            ' Takes the newest snapshot. TargetType must match the saved object's type for
            ' deserialization to succeed, and an empty stack gives Nothing.
            Dim oItem As XmlElement = Stack(Stack.Count - 1)
            oReturn = Serialization.Deserialize(oItem, TargetType)

            Stack.RemoveAt(Stack.Count - 1)

            oItem = Nothing
            Return oReturn
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' After Dispose the list is Nothing, so Save and Undo must not be called again.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not Stack Is Nothing Then
                For Each i As Object In Stack
                    i = Nothing
                Next
                Stack.Clear()
                Stack = Nothing
            End If
        Catch ex As Exception
            Trace.WriteLine("Could not clear Undo Stack: " & ex.ToString)
        End Try
    End Sub
End Class
End Namespace
