' Supplies the watermark text. Without a valid license it is a fixed message; otherwise it is the
' saved Watermark setting, read once and cached in shared fields until Initialise forces another
' read.
Option Strict On

Imports SydaRa.Graphics
Imports SydaRa.Graphics.CS
Imports SydaRa.IO
Imports System.Xml.Serialization


Public Class Watermark

    Private Shared _WatermarkLoaded As Boolean = False
    Private Shared _GetWaterMark As String = ""
    ''' <summary>
    ''' Clears the cache flag, then reads the property so the setting is loaded again at once.
    ''' </summary>
    Public Shared Sub Initialise()
        _WatermarkLoaded = False
        Dim S As String = GetWaterMark
    End Sub

    Public Shared ReadOnly Property GetWaterMark() As String
        Get
            ' The fixed text is returned on every call without setting the cache flag, so once the
            ' license is valid the saved setting is still read.
            If CanChangeWatermark = False Then
                _GetWaterMark = "This screenshot was created using Screenshot Editor Pro, free from www.screenshot-vendor.example"
            Else
                If _WatermarkLoaded = False Then
                    _GetWaterMark = Main.Settings.GetSetting(ScreenGrabSettings.Keys.Watermark, "")
                    _WatermarkLoaded = True
                End If
            End If
            Return _GetWaterMark
        End Get
    End Property

    Public Shared ReadOnly Property CanChangeWatermark() As Boolean
        Get
            Return Main.MyLicense.IsValid
        End Get
    End Property

    ''' <summary>
    ''' Writes only the setting; the cached text stays unchanged until Initialise runs.
    ''' </summary>
    Public Shared Sub SaveWatermark(ByVal S As String)
        Main.Settings.SetSetting(ScreenGrabSettings.Keys.Watermark, S)
    End Sub
End Class
