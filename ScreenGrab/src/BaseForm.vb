' Fades the form's opacity up toward MaxOpacity or down toward MinOpacity in steps of 0.2 every 50
' ms, with each fade run on a worker thread that the calling method waits on for up to five
' seconds.
Option Explicit On
Option Strict On

Partial Public Class BaseForm

    Property MinOpacity As Double = 0
    Property MaxOpacity As Double = 1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub FadeIn()
        'Fades opacity 
        Dim t As New System.Threading.Thread(AddressOf FadeInThread)
        t.Start()
        ' Blocks the caller until the fade ends or five seconds pass.
        t.Join(5000)
        Try
            If t.IsAlive Then t.Abort()
            t = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FadeInThread()
        'Fades opacity
        Dim i As Double = Me.Opacity
        ' The bound is tested before the step, so the last pass sets a value up to 0.2 past
        ' MaxOpacity; starting from 0 with MaxOpacity 1, the final value set is above 1.
        While i <= MaxOpacity
            Try
                i = i + 0.2
                Me.Opacity = i
                System.Threading.Thread.Sleep(50)
                Me.Refresh()
            Catch
            End Try
        End While
    End Sub

    Public Sub FadeOut()
        'Fades opacity 
        Dim t As New System.Threading.Thread(AddressOf FadeOutThread)
        t.Start()
        t.Join(5000)
        Try
            If t.IsAlive Then t.Abort()
            t = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FadeOutThread()
        'Fades opacity
        Dim i As Double = Me.Opacity
        While i >= MinOpacity
            Try
                i = i - 0.2
                Me.Opacity = i
                System.Threading.Thread.Sleep(50)
            Catch
            End Try
        End While
    End Sub

End Class
