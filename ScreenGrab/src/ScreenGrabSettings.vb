' Defines the setting names the program reads and writes through the inherited Settings class, for
' example the Watermark key, which the Watermark class reads with an empty default and writes
' back.
Option Strict On
Option Explicit On 

Imports SydaRa.Forms
Imports Microsoft.Win32

Public Class ScreenGrabSettings
    Inherits Settings

    Function CheckSettings() As String
        
    End Function

''' <summary>
''' Nested in the class, so callers name these members as ScreenGrabSettings.Keys.
''' </summary>
Public Enum Keys
        WhenLastUpdateChecked
        DisplayFullWindow
        NeverNotifyErrorLog
        DefaultTool
        RequireShiftKey
        DocumentFont
        PresentationFontBody
        PresentationFontHeading1
        BorderColor
        DefaultColor_Label
        DefaultColor_Comment
        DefaultColor_Pen
        DefaultFileExtensionIndex
        HideWelcome
        ShowBorder
        LicensedTo
        DefaultLabelWidth
        DefaultCommentType
        DefaultSelectionType
        ShowToolbox
        Watermark

        ' Settings so that we can remember information across sessions. 
        Thumb_WatermarkFont
        Thumb_BorderColor
        Thumb_BorderWidth
        Thumb_LastThumbnailWidth
        Thumb_ShowBorder
        Thumb_ShowWatermark
        Thumb_WatermarkText
        Thumb_DestinationDirectory
        Thumb_UrlHistory
        Thumb_FilePrefix
        Thumb_FileSuffix
        
        Email_From
        Email_SMTPServer
        Email_Signature
        Email_PreviousRecipients
        Email_PreviousFileName

    End Enum

End Class
