Imports Microsoft.Win32

' CalibrationForm as My.Application starts it, driven through its own controls with the stand-ins
' from stubs/: each camera frame is 320 x 240, half the preview's width.
Public Class CalibrationFormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own form, and Dispose
    ''' closes it.
    ''' </summary>
    Private ReadOnly form As CalibrationForm = Program.Start()

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ''' <summary>
    ''' The view click starts the preview, and the 300 ms pump lets the form's timer draw a frame
    ''' from the file Camera names.
    ''' </summary>
    Private Sub Preview(ByVal left As Color, ByVal right As Color)
        Program.Camera(left, right)
        form.viewButton.PerformClick()
        Program.Pump(300)
    End Sub

    ' The colour of a pixel near the preview's corner.
    Private Function Shown() As Integer
        ' Point 10,10 lies in the frame's left half, so Shown reports the left colour.
        Return CType(form.PreviewPic.Image, Bitmap).GetPixel(10, 10).ToArgb()
    End Function

    Private Function Stored() As Object
        Return Registry.CurrentUser.OpenSubKey("Software\LightPen").GetValue("CheckEnv Threshold")
    End Function

    <Fact>
    Public Sub StartsWithTheFormAndItsIcon()
        Dim saved As New IO.MemoryStream, expected As New IO.MemoryStream
        form.Icon.Save(saved)
        Global.EyeProtector.My.Resources.edicon.Save(expected)
        Assert.Equal(expected.ToArray(), saved.ToArray())
        Assert.NotNull(form.NotifyIcon1.Icon)
    End Sub

    <Fact>
    Public Sub PreviewShowsTheFrameOfTheFileGiven()
        Preview(Color.White, Color.White)
        Assert.Equal(Color.White.ToArgb(), Shown())
        Dim first As Image = form.PreviewPic.Image
        ' There is no second click: the running timer picks up the new file on its own.
        Program.Camera(Color.Black, Color.Black)
        Program.Pump(300)
        Assert.Equal(Color.Black.ToArgb(), Shown())
        ' The frame shown before is let go: a disposed image has no width.
        Assert.Throws(Of ArgumentException)(Function() first.Width)
    End Sub

    <Fact>
    Public Sub SourceAndFormatOpenTheDriversDialogs()
        Preview(Color.White, Color.White)
        ' The driver dialogs' messages are read from standard error, which StandardError redirects
        ' for native code too.
        Dim said As String = Program.StandardError(Sub()
                                                       form.Button3.PerformClick()
                                                       form.Button4.PerformClick()
                                                   End Sub)
        Assert.Contains("Video Source dialog", said)
        Assert.Contains("Video Format dialog", said)
    End Sub

    <Fact>
    Public Sub MinSizeGoesToTheTrayAndTheRestoreDrawsTheLastCentre()
        Preview(Color.Black, Color.Black)
        ' OK stops the timer and sends the form to the tray; the menu item brings it back.
        form.okButton.PerformClick()
        Program.Pump(500)
        Assert.False(form.Timer1.Enabled)
        Assert.False(form.Visible)
        Assert.True(form.NotifyIcon1.Visible)
        form.MenuItem1.PerformClick()
        Program.Pump(500)
        ' The restored preview must show over 20 yellow pixels (R and G above 200, B below 100) in
        ' its top-left 200 by 30.
        Dim shot As Bitmap = Program.OnScreen(form.PreviewPic), yellow As Integer = 0
        For x As Integer = 0 To 199
            For y As Integer = 0 To 29
                Dim c As Color = shot.GetPixel(x, y)
                If c.R > 200 And c.G > 200 And c.B < 100 Then yellow += 1
            Next
        Next
        Assert.True(yellow > 20, yellow & " yellow pixels")
    End Sub

    <Fact>
    Public Sub BlackpicPaintsThePreviewsCornerBlack()
        form.blackpic()
        Program.Pump(100)
        Dim shot As Bitmap = Program.OnScreen(form.PreviewPic)
        Assert.Equal(Color.Black.ToArgb(), shot.GetPixel(100, 100).ToArgb())
        Assert.NotEqual(Color.Black.ToArgb(), shot.GetPixel(400, 300).ToArgb())
    End Sub

    <Fact>
    Public Sub GrayValueFollowsTheDraggedCentre()
        ' The centre starts at 320,240, which scales by 320/640 to frame 160,120 in the right
        ' half: (200*299 + 150*587 + 100*114) \ 1000 = 159250 \ 1000 = 159.
        Preview(Color.FromArgb(10, 20, 30), Color.FromArgb(200, 150, 100))
        Assert.Equal("159", form.grayValueText.Text)
        Program.Raise(form.PreviewPic, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 320, 240, 0))
        ' Dragging to x 120 moves the centre to frame x 60, in the left half: (10*299 + 20*587 +
        ' 30*114) \ 1000 = 18150 \ 1000 = 18.
        Program.Raise(form.PreviewPic, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 120, 240, 0))
        Program.Raise(form.PreviewPic, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 120, 240, 0))
        Program.Pump(300)
        Assert.Equal("120", form.centerXText.Text)
        Assert.Equal("18", form.grayValueText.Text)
    End Sub

    <Fact>
    Public Sub SizeButtonsGrowTheBoxAndShrinkItToTheLeastSize()
        ' One click widens the 20 px box to 22 and centerXText reads 321; four more clicks reach
        ' 30.
        form.Button1.PerformClick()
        Assert.Equal(22, form.Getwidth())
        Assert.Equal("321", form.centerXText.Text)
        For grow As Integer = 1 To 4
            form.Button1.PerformClick()
        Next
        ' The cross spans the 30 px box at 310,230: its upright runs down x = 325 to y = 260.
        Program.Pump(100)
        ' 325,257 is on the upright, 3 px above its end.
        Assert.Equal(Color.Red.ToArgb(), Program.OnScreen(form.PreviewPic).GetPixel(325, 257).ToArgb())
        ' Six shrinks from 30 would reach 18, but the size stops at 20.
        For shrink As Integer = 1 To 6
            form.Button2.PerformClick()
        Next
        Assert.Equal(20, form.Getwidth())
        form.SizeText.Text = ""
        form.Button2.PerformClick()
        Assert.Equal(18, form.Getwidth())
    End Sub

    <Fact>
    Public Sub ThresholdBarMovesTheCut()
        ' Grey 150 is above the starting cut, so it shows white; with the cut at 160 it shows
        ' black.
        Preview(Color.FromArgb(150, 150, 150), Color.FromArgb(150, 150, 150))
        Assert.Equal(Color.White.ToArgb(), Shown())
        ' Setting Value raises no Scroll, so OnScroll is called directly.
        form.HScrollBar1.Value = 160
        Program.Raise(form.HScrollBar1, "OnScroll", New ScrollEventArgs(ScrollEventType.ThumbPosition, 160))
        Program.Pump(300)
        Assert.Equal("160", form.Label5.Text)
        Assert.Equal(Color.Black.ToArgb(), Shown())
    End Sub

    <Fact>
    Public Sub GrayShowsTheGreyFrame()
        Preview(Color.FromArgb(200, 150, 100), Color.FromArgb(200, 150, 100))
        form.CheckBox1.Checked = True
        Program.Pump(300)
        Assert.Equal(Color.FromArgb(159, 159, 159).ToArgb(), Shown())
    End Sub

    <Fact>
    Public Sub ProcessScalesTheCentreToTheFrameAndKeepsItInside()
        Dim frame As New Bitmap(320, 240)
        frame.SetPixel(160, 120, Color.FromArgb(100, 100, 100))
        frame.SetPixel(319, 239, Color.White)
        greyScale.Gray = True
        ' A 320-wide frame in a 640 view gives scale 0.5: 320,240 maps to 160,120 (grey 100), and
        ' 640,480 maps to 320,240, which is clamped to 319,239 (white, 255).
        greyScale.Process(frame, 320, 240, 128, 640)
        Assert.Equal(100, greyScale.GrayValue)
        greyScale.Process(frame, 640, 480, 128, 640)
        Assert.Equal(255, greyScale.GrayValue)
    End Sub

    <Fact>
    Public Sub SetStoresTheThresholdThatGetShows()
        form.ThresholdText.Text = "200"
        ' Button6 stores the text's value; after the text is cleared, Button5 reads it back.
        form.Button6.PerformClick()
        form.ThresholdText.Text = ""
        form.Button5.PerformClick()
        Assert.Equal("200", form.ThresholdText.Text)
        Assert.Equal(200, Stored())
    End Sub

    <Fact>
    Public Sub SetRefusesAThresholdOver255()
        ' Button5 first loads the stored value so the text and the registry agree; the refused 300
        ' brings an "error" dialog and leaves both unchanged.
        form.Button5.PerformClick()
        Dim before As Object = Stored()
        form.ThresholdText.Text = "300"
        Assert.Equal("error", Program.DialogCaption(form, Sub() form.Button6.PerformClick()))
        Assert.Equal(before.ToString, form.ThresholdText.Text)
        Assert.Equal(before, Stored())
    End Sub
End Class
