' Stand-in for Microsoft Word's automation objects (a host program these machines lack): the
' application, its documents and the selection's Find. It keeps each document in memory and,
' while Visible, keeps it written as one HTML file whose path it prints.
Public Class Application
    Private Shown As Boolean
    Friend Docs As New List(Of Document)

    Public ReadOnly Property Documents As New Documents(Me)

    Public ReadOnly Property Selection As New Selection(Me)

    ''' <summary>While True, every document is kept written to its file.</summary>
    Public Property Visible As Boolean
        Get
            Return Shown
        End Get
        Set(ByVal Value As Boolean)
            Shown = Value
            For Each D As Document In Docs
                D.Changed()
            Next
        End Set
    End Property
End Class

Public Class ApplicationClass
    Inherits Application
End Class

Public Class Documents
    Private Shared Count As Integer
    Private App As Application

    Friend Sub New(ByVal App As Application)
        Me.App = App
    End Sub

    ''' <summary>A new empty document, named DocumentN as Word names them, in the temp folder.</summary>
    Public Function Add() As Document
        Count += 1
        Dim D As New Document(App, System.IO.Path.Combine(System.IO.Path.GetTempPath(), "Document" & Count & "-" & DateTime.Now.ToString("yyyyMMddHHmmssfff") & ".html"))
        App.Docs.Add(D)
        D.Changed()
        Return D
    End Function
End Class

''' <summary>The selection; its Find searches the last document added.</summary>
Public Class Selection
    Public ReadOnly Property Find As Find

    Friend Sub New(ByVal App As Application)
        Find = New Find(App)
    End Sub
End Class

Public Class Find
    Private App As Application
    Public Property Text As String = ""
    Public ReadOnly Property Replacement As New Replacement

    Friend Sub New(ByVal App As Application)
        Me.App = App
    End Sub

    ''' <summary>Replaces every match of Text (case ignored, as Word's Find) with Replacement.Text; True when any was found.</summary>
    Public Function Execute(ByVal Replace As WdReplace) As Boolean
        Dim Found As Boolean = False
        Dim D As Document = App.Docs(App.Docs.Count - 1)
        Dim Pattern As String = System.Text.RegularExpressions.Regex.Escape(Text)
        For Each P As Paragraph In D.Paragraphs
            If System.Text.RegularExpressions.Regex.IsMatch(P.Text, Pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Found = True
                P.Text = System.Text.RegularExpressions.Regex.Replace(P.Text, Pattern, Replacement.Text.Replace("$", "$$"), System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            End If
        Next
        D.Changed()
        Return Found
    End Function
End Class

Public Class Replacement
    Public Property Text As String = ""
End Class

Public Enum WdParagraphAlignment
    wdAlignParagraphLeft = 0
    wdAlignParagraphCenter = 1
End Enum

Public Enum WdReplace
    wdReplaceAll = 2
End Enum

Public Enum WdBreakType
    wdPageBreak = 7
End Enum
