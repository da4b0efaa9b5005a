Imports SydaRa.Forms

Public Class FormsTests

    Private Class TestSettings
        Inherits Settings
        Public Enum Keys
            Signature
            Url
            Unset
        End Enum
    End Class

    <Fact>
    Public Sub SettingsAreReadBackByAFreshInstanceExactly()
        System.IO.File.Delete(System.IO.Path.Combine(System.IO.Directory.GetParent(Application.StartupPath).FullName, "data/TestSettings.xml"))
        Dim Signature As String = " <font name=""Arial"" size='8' /> & co" & vbCrLf & "line two" & vbCr
        Dim S As New TestSettings
        S.SetSetting(TestSettings.Keys.Signature, "old")
        S.SetSetting(TestSettings.Keys.Url, "<url>http://127.0.0.1/a?b=1&c=2")
        S.SetSetting(TestSettings.Keys.Signature, Signature)

        Dim Fresh As New TestSettings
        Assert.Equal(Signature, Fresh.GetSetting(TestSettings.Keys.Signature, ""))
        Assert.Equal("<url>http://127.0.0.1/a?b=1&c=2", Fresh.GetSetting(TestSettings.Keys.Url, ""))
        Assert.Equal("default", Fresh.GetSetting(TestSettings.Keys.Unset, "default"))
    End Sub

    Private Shared Function Names(ByVal Files As ArrayList) As String
        Dim S As String = ""
        For Each F As System.IO.FileInfo In Files
            S &= F.Name & " "
        Next
        Return S.Trim()
    End Function

    <Fact>
    Public Sub FileInfoByDateComparerSortsBothWays()
        Dim Dir As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "FileInfoByDate" & Guid.NewGuid().ToString("N"))
        System.IO.Directory.CreateDirectory(Dir)
        Dim Files As New ArrayList
        For Each Day As Integer In New Integer() {2, 3, 1}
            Dim P As String = System.IO.Path.Combine(Dir, Day & ".bbs")
            System.IO.File.WriteAllText(P, "")
            System.IO.File.SetLastWriteTime(P, New Date(2020, 1, Day))
            Files.Add(New System.IO.FileInfo(P))
        Next
        Dim Comp As New SydaRa.Forms.Comparers.FileInfoByDateComparer
        Comp.SortOrder = SortOrder.Ascending
        Files.Sort(Comp)
        Assert.Equal("1.bbs 2.bbs 3.bbs", Names(Files))
        Comp.SortOrder = SortOrder.Descending
        Files.Sort(Comp)
        Assert.Equal("3.bbs 2.bbs 1.bbs", Names(Files))
        System.IO.Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Public Sub LoadCursorFindsTheEmbeddedFileByItsName()
        Dim A As System.Reflection.Assembly = GetType(FormsTests).Assembly
        Assert.Equal(New Size(32, 32), SydaRa.Forms.Library.LoadCursor(A, "pen.cur").Size)
        ' Only a whole file name matches, not the end of one.
        Assert.Throws(Of ArgumentException)(Function() SydaRa.Forms.Library.LoadCursor(A, "en.cur"))
    End Sub

    Private Class ClickableBalloon
        Inherits SystemTrayBalloon
        Public Sub ClickIt()
            OnClick(EventArgs.Empty)
        End Sub
    End Class

    <Fact>
    Public Sub BalloonRaisesBalloonClickAndClosesOrTimesOut()
        Dim Clicked As Object = Nothing
        Dim B As New ClickableBalloon
        AddHandler B.BalloonClick, Sub(Sender) Clicked = Sender
        B.ShowBalloon(SystemTrayBalloon.EBalloonIcon.Info, "text", "title", 15000)
        Assert.True(B.Visible)
        B.ClickIt()
        Assert.Same(B, Clicked)
        Assert.True(B.IsDisposed)

        B = New ClickableBalloon
        B.ShowBalloon(SystemTrayBalloon.EBalloonIcon.Info, "text", "title", 200)
        Dim Until As Date = Now.AddSeconds(5)
        Do While Not B.IsDisposed AndAlso Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(B.IsDisposed)
    End Sub

    Private Class HoverButton
        Inherits SydaRa.Forms.Controls.RolloverButton
        Public Sub Hover(ByVal Over As Boolean)
            If Over Then OnMouseEnter(EventArgs.Empty) Else OnMouseLeave(EventArgs.Empty)
        End Sub
    End Class

    <Fact>
    Public Sub RolloverButtonIsGreyUntilThePointerIsOverIt()
        Dim Red As New Bitmap(4, 4)
        Red.SetPixel(1, 1, Color.Red)
        Dim Btn As New HoverButton With {.Image = Red}
        Btn.LoadGrayScaleImage()
        Dim Grey As Color = CType(Btn.Image, Bitmap).GetPixel(1, 1)
        Assert.True(Grey.R = Grey.G AndAlso Grey.G = Grey.B)
        Btn.Hover(True)
        Assert.Same(Red, Btn.Image)
        Btn.Hover(False)
        Assert.NotSame(Red, Btn.Image)
    End Sub

    <Fact>
    Public Sub HighlightShowsANoteBeneathTheTargetWithoutWaiting()
        Using Owner As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(50, 50)}
            Dim Box As New TextBox With {.Location = New Point(10, 20)}
            Owner.Controls.Add(Box)
            Owner.Show()
            Highlight.ShowHighlight(Owner, Box, Highlight.HighlightAlign.Beneath, "hint", False)
            Assert.Equal(1, Owner.OwnedForms.Length)
            Assert.Equal(Box.PointToScreen(New Point(0, Box.Height)), Owner.OwnedForms(0).Location)
        End Using
    End Sub

    <Fact>
    Public Sub SystemWorkingTakesATransparentBackColorAndRuns()
        Dim W As New SystemWorking With {.BackColor = Color.Transparent}
        W.StartWorking()
        Assert.True(W.IsRunning)
        W.StopWorking()
        Assert.False(W.IsRunning)
    End Sub

End Class
