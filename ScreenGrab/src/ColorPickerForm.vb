' Shows a color's components in text boxes and, when the license check passes at load, keeps a
' history of saved colors in a text file with one "ARGB;date" line per color. Load sets
' IsRegistered, then BindPreviousColors reads the file and stacks one ColorSummaryControl per
' valid line, with the newest at the top. SaveCurrentColor appends a line and inserts a matching
' control at the top, pushing the others down. Clicking a history control sends its color through
' OnColorSelected to SetColor. Closing only hides the form, so the same instance and its panel
' contents persist between showings.
Imports System.IO

Public Class ColorPickerForm

    ' The userindependent file path to store results
    Private ReadOnly Property FilePath() As String
        Get
            Dim DirInfo As DirectoryInfo
            DirInfo = New DirectoryInfo(Path.GetDirectoryName(Application.ExecutablePath))
            Return Path.Combine(DirInfo.FullName, "ColorPicker.txt")
        End Get
    End Property

    ''' <summary>
    ''' Stays False until Load runs, so both reading and writing the history are skipped until the
    ''' license has been checked.
    ''' </summary>
    Private IsRegistered As Boolean = False

    Private Sub ColorPickerForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Check the licence and load the previous colors
            IsRegistered = ScreenGrab.Main.MyLicense.IsValid
            BindPreviousColors()
        Catch EX As Exception
            Trace.WriteLine(EX.ToString())
        End Try
    End Sub

    ' Bind the list of previously created colors
    Private Sub BindPreviousColors()
        ' The panel is rebuilt from scratch because this also runs after the history file is
        ' deleted.
        PnlPreviousColors.Controls.Clear()
        Dim Reader As StreamReader

        If Not IsRegistered Then
            Dim RegisterLabel As New Label
            RegisterLabel.Width = PnlPreviousColors.Width - 17
            RegisterLabel.Height = 40
            RegisterLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            RegisterLabel.Text = "The color library is only available for registered versions"
            PnlPreviousColors.Controls.Add(RegisterLabel)
            ' Unregistered users return here before the file is ever opened.
            Exit Sub
        End If

        Try
            Dim FileInfo As New FileInfo(FilePath)
            ' A missing file shows a hint and stops. An exception in this check is only traced,
            ' and the read below is still attempted.
            If Not FileInfo.Exists Then
                ' Show a message to the user
                Dim HelpLabel As New Label
                HelpLabel.Width = PnlPreviousColors.Width - 17
                HelpLabel.Height = 40
                HelpLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                HelpLabel.Text = "Your previous colors will load in this panel for easy access later"
                PnlPreviousColors.Controls.Add(HelpLabel)
                Exit Sub
            End If
        Catch EX As Exception
            Trace.WriteLine("The system could not initialise the color picker: " & EX.ToString)
        End Try

        Try
            Dim Colors As New ArrayList
            ' If OpenText throws, Reader is still Nothing, so the Finally block skips Close.
            Reader = File.OpenText(FilePath)

            Dim Line As String = Reader.ReadLine
            While Not Line Is Nothing
                ' Blank lines are skipped, and a malformed line is traced and dropped so the
                ' remaining entries still load.
                If Line <> "" Then
                    Try
                        Dim Control As ColorSummaryControl = CreateSummaryControl(Line)
                        Colors.Add(Control)
                    Catch EX As Exception
                        Trace.WriteLine("Could not load color (" & Line & "): " & EX.Message)
                    End Try
                End If
                Line = Reader.ReadLine
            End While

            Dim TopCoordinate As Integer
            With PnlPreviousColors
                TopCoordinate = 0
                .AutoScroll = False
                Dim Control As ColorSummaryControl
                ' Appends put the oldest color first in the file, so walking backwards places the
                ' newest at Top 0. For example, three lines of height h place the third at 0, the
                ' second at h and the first at 2h.
                For i As Integer = Colors.Count - 1 To 0 Step -1
                    Control = Colors(i)
                    Control.Top = TopCoordinate
                    TopCoordinate = TopCoordinate + Control.Height
                    PnlPreviousColors.Controls.Add(Control)
                Next i
                .AutoScroll = True
            End With
        Catch EX As Exception
            Trace.WriteLine("Could not bind previous colors: " & EX.ToString)
        Finally
            If Not Reader Is Nothing Then
                Reader.Close()
            End If
        End Try
    End Sub

    Private Function CreateSummaryControl(ByVal Line As String) As ColorSummaryControl
        ' The format matches SaveCurrentColor: "-65536;date" gives opaque red. A line without ';'
        ' or with a non-numeric first part throws, and the caller catches it.
        Dim Color As System.Drawing.Color = System.Drawing.Color.FromArgb(CInt(Line.Split(";")(0)))
        Dim DateString As String = Trim(Line.Split(";")(1))
        Dim Control As New ColorSummaryControl
        With Control
            .Left = 0
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
            .BindData(Color, DateString)
            ' Every history control reports clicks back here, so choosing one loads it into the
            ' editor.
            AddHandler Control.ColorSelected, AddressOf OnColorSelected
        End With
        Return Control
    End Function

    ' Handle a color change on one of the previously created color controls
    Private Sub OnColorSelected(ByVal C As System.Drawing.Color)
        SetColor(C)
    End Sub

    Public Sub SetColor(ByVal C As System.Drawing.Color)
        PnlColor.BackColor = C
        TxtAlpha.Text = C.A
        TxtRed.Text = C.R
        TxtBlue.Text = C.B
        TxtGreen.Text = C.G
        TxtBrightness.Text = C.GetBrightness()
        TxtSaturation.Text = C.GetSaturation()
        TxtHue.Text = C.GetHue()
        ' Hex of ToArgb, padded to eight digits for an alpha below 0x10; dropping the first two
        ' removes alpha, e.g. -65536 gives "FFFF0000", then "FF0000".
        TxtHex.Text = Hex(C.ToArgb).PadLeft(8, "0"c).Substring(2)
    End Sub

    Public Function SaveCurrentColor() As System.Drawing.Color
        ' Unregistered users get the current color back without anything being written.
        If Not IsRegistered Then
            Return PnlColor.BackColor
        End If

        Try
            ' Write the color to disk and save it for future use
            Dim Bytes As Byte()
            Dim Stream As FileStream
            Dim SaveText As String
            Stream = File.Open(FilePath, FileMode.Append)
            ' The ARGB integer and ';' mirror the parse in CreateSummaryControl. The trailing
            ' newline makes the next append start on its own line.
            SaveText = PnlColor.BackColor.ToArgb.ToString & ";" & DateTime.Now.ToString("d MMM yyyy h:mmtt") & vbNewLine
            Bytes = System.Text.Encoding.UTF8.GetBytes(SaveText)
            Stream.Write(Bytes, 0, Bytes.Length)
            Stream.Flush()
            Stream.Close()

            If PnlPreviousColors.Controls.Count > 0 Then
                ' A Label in the first slot means the panel holds only the hint or registration
                ' message, which the new color replaces.
                If PnlPreviousColors.Controls(0).GetType Is GetType(Label) Then
                    PnlPreviousColors.Controls.Clear()
                End If

                ' Each existing control moves down by its own height, freeing the top slot for the
                ' new one.
                For Each C As Control In PnlPreviousColors.Controls
                    C.Top += C.Height
                Next C
            End If

            ' Scrolling back to the origin makes Top 0 land at the visible top of the panel.
            PnlPreviousColors.AutoScrollPosition = New System.Drawing.Point(0, 0)
            ' Trim strips the newline before the line is parsed.
            Dim Control As ColorSummaryControl = CreateSummaryControl(SaveText.Trim)
            Control.Top = 0
            PnlPreviousColors.Controls.Add(Control)

            Return PnlColor.BackColor
        Catch EX As Exception
            Trace.WriteLine(EX.ToString)
            Return PnlColor.BackColor
        End Try
    End Function


    Private Sub ColorPickerForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Cancelling the close and hiding keeps the form and its loaded history alive for reuse.
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub BtnClearCache_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnClearCache.LinkClicked
        If MsgBox("Are you certain you wish to clear your color history?", MsgBoxStyle.YesNo, "Confirm") = MsgBoxResult.Yes Then
            Try
                Dim FileInfo As New FileInfo(FilePath)
                FileInfo.Delete()
            Catch EX As Exception
                MsgBox("Your colors could not be deleted. Please try a manual deletion by removing the file at '" & FilePath & "'")
            End Try

            ' The panel is rebound whether or not the delete succeeded, so it reflects whatever
            ' file remains on disk.
            BindPreviousColors()
        End If
    End Sub
End Class
