' Plays a sound file through the Windows sndPlaySound call on a new thread for each request. Play
' is the only way in, because the constructor is private. With flags 0 the call plays
' synchronously, so the worker thread, not the caller, waits for the sound to finish.
Imports System.Threading

''' <summary>
''' This class plays a sound
''' </summary>
Public Class Sound
    Private FileName As String = ""
    Public Enum SoundType
        buttonclick
    End Enum
    Private Declare Function sndPlaySound Lib "winmm.dll" Alias "sndPlaySoundA" _
        (ByVal lpszFileName As String, ByVal uFlags As Integer) As Integer

    Private Sub New(ByVal FileName As String)
        Me.FileName = FileName
        Try
            Dim oThread As New Thread(AddressOf PlaySoundThread)
            oThread.Start()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub PlaySoundThread()
        Try
            If FileName <> "" Then
                sndPlaySound(FileName, 0)
            End If
        Catch
        End Try
    End Sub

    Public Shared Sub Play(ByVal FileName As String)
        Dim oSound As New Sound(FileName)
    End Sub
End Class
