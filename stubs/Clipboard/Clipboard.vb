' Stand-in for System.Windows.Forms.Clipboard, whose Mono 6.8 version cannot carry images: the X
' clipboard (-selection clipboard) through Debian's xclip, images as image/png and text as text.
' Only the members ScreenGrab calls. ScreenGrab.vbproj binds it with the project-level import
' alias Clipboard = XClipboard.Clipboard, so its code stays as written for Windows.
Imports System.Diagnostics
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text
Imports System.Windows.Forms

Public NotInheritable Class Clipboard

    ''' <summary>
    ''' What the X clipboard holds: a Bitmap when it offers image/png, else its text, else nothing.
    ''' </summary>
    Public Shared Function GetDataObject() As IDataObject
        Dim Result As New DataObject
        Dim Targets As String() = Encoding.UTF8.GetString(Xclip("-o -t TARGETS", Nothing)).Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        If Array.IndexOf(Targets, "image/png") >= 0 Then
            Result.SetData(DataFormats.Bitmap, True, New Bitmap(New MemoryStream(Xclip("-o -t image/png", Nothing))))
        ElseIf Array.IndexOf(Targets, "UTF8_STRING") >= 0 OrElse Array.IndexOf(Targets, "STRING") >= 0 Then
            Result.SetData(DataFormats.UnicodeText, True, Encoding.UTF8.GetString(Xclip("-o", Nothing)))
        End If
        Return Result
    End Function

    Public Shared Sub SetDataObject(ByVal Data As Object)
        SetDataObject(Data, True)
    End Sub

    ''' <summary>
    ''' Puts a String, or a data object's Bitmap or file list (as text/uri-list), on the X clipboard.
    ''' xclip keeps serving it from the background, so it stays after the program exits either way.
    ''' </summary>
    Public Shared Sub SetDataObject(ByVal Data As Object, ByVal Copy As Boolean)
        If TypeOf Data Is String Then
            Xclip("-i", Encoding.UTF8.GetBytes(CStr(Data)))
            Exit Sub
        End If
        Dim Obj As IDataObject = CType(Data, IDataObject)
        If Obj.GetDataPresent(DataFormats.FileDrop) Then
            Dim Uris As New StringBuilder
            For Each Name As String In CType(Obj.GetData(DataFormats.FileDrop), String())
                Uris.Append(New Uri(Path.GetFullPath(Name)).AbsoluteUri & vbCrLf)
            Next
            Xclip("-i -t text/uri-list", Encoding.UTF8.GetBytes(Uris.ToString()))
        Else
            Dim PNG As New MemoryStream
            CType(Obj.GetData(DataFormats.Bitmap), Image).Save(PNG, ImageFormat.Png)
            Xclip("-i -t image/png", PNG.ToArray())
        End If
    End Sub

    ''' <summary>
    ''' Runs xclip on the clipboard selection, feeding it Input (for -i) or returning what it prints
    ''' (for -o). With -i, xclip returns once it owns the selection and serves it from a child.
    ''' </summary>
    Private Shared Function Xclip(ByVal Args As String, ByVal Input As Byte()) As Byte()
        Dim Info As New ProcessStartInfo("xclip", "-selection clipboard " & Args)
        Info.UseShellExecute = False
        Info.RedirectStandardInput = Not Input Is Nothing
        Info.RedirectStandardOutput = Input Is Nothing
        Info.RedirectStandardError = Input Is Nothing
        Dim P As Process = Process.Start(Info)
        Dim Output As New MemoryStream
        If Input Is Nothing Then
            P.StandardOutput.BaseStream.CopyTo(Output)
            P.StandardError.ReadToEnd()
        Else
            P.StandardInput.BaseStream.Write(Input, 0, Input.Length)
            P.StandardInput.Close()
        End If
        P.WaitForExit()
        Return Output.ToArray()
    End Function

End Class
