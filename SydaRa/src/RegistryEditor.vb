Imports Microsoft.Win32

Public Class RegistryEditor
    Public CompanyName As String = "SydaRa"
    Public ApplicationName As String
    Public HKEY As String = "Software"

    Private ReadOnly Property KeyPath() As String
        Get
            ' In VB, doubled backslashes are literal, not escapes. For example, ApplicationName
            ' "App" gives "Software\\SydaRa\\App" under HKEY_LOCAL_MACHINE.
            Return HKEY & "\\" & CompanyName & "\\" & ApplicationName
        End Get
    End Property

    ''' <summary>
    ''' Creates the key if it is absent, because GetKey and SetKey only open it and never create it.
    ''' </summary>
    Public Sub New(ByVal ApplicationName As String)
        Me.ApplicationName = ApplicationName

        Dim k As RegistryKey
        Try
            k = Registry.LocalMachine.OpenSubKey(Me.KeyPath)
            If k Is Nothing Then
                Registry.LocalMachine.CreateSubKey(KeyPath)
            End If
        Catch ex As Exception
            ' Any failure is rethrown with the original exception text appended, usually a lack of
            ' rights to write under HKEY_LOCAL_MACHINE.
            Throw New Exception("Error creating registry hierarchy. Please ensure you are running this application with full administrator priviliges. " & ex.ToString())
        Finally
            If Not k Is Nothing Then
                k.Close()
            End If
        End Try
    End Sub


    Public Function GetKey(ByVal Name As String) As String
        Dim k As RegistryKey
        Try
            k = Registry.LocalMachine.OpenSubKey(Me.KeyPath)
            ' A value that does not exist comes back as Nothing, and ToText turns it into an empty
            ' string.
            Return Conversion.ToText(k.GetValue(Name))
        Catch ex As Exception
            Throw New Exception("Error reading registry. Please ensure you are running this application with full administrator priviliges. " & ex.ToString())
        Finally
            If Not k Is Nothing Then
                k.Close()
            End If
        End Try
    End Function

    Public Function SetKey(ByVal Name As String, ByVal Value As String) As String
        Dim k As RegistryKey
        Try
            ' The True argument opens the key for writing. SetValue stores Value as a string
            ' value.
            k = Registry.LocalMachine.OpenSubKey(KeyPath, True)
            k.SetValue(Name, Value)
        Catch ex As Exception
            Throw New Exception("Error setting registry. Please ensure you are running this application with full administrator priviliges. " & ex.ToString())
        Finally
            If Not k Is Nothing Then
                k.Close()
            End If
        End Try

    End Function

End Class
