' Lets the user place a square crosshair on a live camera preview and adjust a brightness
' threshold. On each Timer1 tick, a frame taken from the video window goes to greyScale.Process
' with the crosshair centre and threshold, the processed image is shown and the crosshair is
' redrawn. The crosshair's centre is written to text boxes that the next tick reads back. Mouse
' dragging and the size buttons change the shared box fields, which other code reads through the
' getter functions. Minimizing hides the form to the tray, and a separate threshold is loaded from
' and saved to the current user's registry.
Imports Microsoft.Win32

Public Class CalibrationForm
    Inherits System.Windows.Forms.Form
    Private WithEvents Video As New Cvideo
    Private PreviewOpen As Boolean = False
    Private n As Integer  '數第幾次存取影像
    Private m_PanStartPoint As Point
    ''' <summary>
    ''' Set on left mouse down and cleared on mouse up; MouseMove pans the box only while this is
    ''' True.
    ''' </summary>
    Private moveactive As Boolean = False
    ''' <summary>
    ''' True until viewButton is first clicked. It decides whether Resize schedules Timer2 and
    ''' whether viewButton redraws or only centres the box.
    ''' </summary>
    Private firstopen As Boolean = True
    Private img As Bitmap
    Private p As New Pen(Color.Red, 1)
    ''' <summary>
    ''' Created once in Load and used by drawretangle, so drawretangle needs Load to have run first.
    ''' </summary>
    Private g As Graphics
    ''' <summary>
    ''' Side lengths of the crosshair box in pixels; every change sets h equal to w.
    ''' </summary>
    Private w, h As Integer
    ''' <summary>
    ''' Top-left corner of the box inside PreviewPic. Dragging keeps it between 0 and the picture
    ''' size minus w or h.
    ''' </summary>
    Private lefttopx, lefttopy As Single
    Public grayValue As Integer
    Public threshold As Integer
    Private mythreshold As String

    Public Sub New()
        InitializeComponent()
        AddHandler PreviewPic.MouseDown, AddressOf PreviewPic_MouseDown
    End Sub

    Private Sub CalibrationForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        w = 20
        h = w
        ' Val turns a non-numeric label into 0.
        threshold = Val(Label5.Text)
        ' With a width of 320, (320 - 20) / 2 = 150, so the box spans 150 to 170 and is centred at
        ' 160.
        lefttopx = (PreviewPic.Width - w) / 2
        lefttopy = (PreviewPic.Height - h) / 2

        If firstopen Then
            NotifyIcon1.Icon = My.Resources.edicon
            Me.Icon = My.Resources.edicon
            g = PreviewPic.CreateGraphics()
        End If


    End Sub

    Private Sub CalibrationForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If (Me.WindowState = FormWindowState.Minimized) Then
            NotifyIcon1.Visible = True
            Me.Hide()
        Else
            If Not (firstopen) Then
                ' Timer2 runs drawlastdata once on its next tick, after the restored form is back
                ' on screen.
                Timer2.Enabled = True

            End If
        End If
    End Sub

    Private Sub RestoreWindow()


        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.Focus()
    End Sub
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click

        Call RestoreWindow()

    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Application.Exit()
    End Sub

    Private Sub viewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles viewButton.Click

        Try

            ' Opens only one preview. viewButton stays disabled until okButton closes the preview
            ' and enables it again.
            If Not (PreviewOpen) And Not (Timer1.Enabled) Then
                PreviewOpen = Video.OpenPreviewWindow(sourcePic, 0, 30)
                Timer1.Enabled = True
                viewButton.Enabled = False

            End If

            ' The first click only centres the box; the crosshair is drawn by the timer ticks that
            ' follow.
            If Not firstopen Then
                drawretangle()
            Else
                firstopen = False
                w = 20
                h = w
                lefttopx = (PreviewPic.Width - w) / 2
                lefttopy = (PreviewPic.Height - h) / 2
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "error message", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try

    End Sub


    Private Sub closeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub



    Private Sub PreviewPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviewPic.Click

    End Sub

    Private Sub PreviewPic_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            moveactive = True
            m_PanStartPoint = e.Location
        End If
    End Sub

    Private Sub PreviewPic_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PreviewPic.MouseMove


        ToolTip1.SetToolTip(PreviewPic, e.X & ", " & e.Y)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Dim deltaX As Integer
            Dim deltaY As Integer

            If moveactive Then


                ' The movement is relative to the last mouse point, which is reset after each move.
                ' A move from 100 to 105 shifts the box 5 px.
                deltaX = e.X - m_PanStartPoint.X
                deltaY = e.Y - m_PanStartPoint.Y
                lefttopx = lefttopx + deltaX
                lefttopy = lefttopy + deltaY

                ' With a width of 320 and w = 20, lefttopx ends up between 0 and 300.
                If lefttopx < 0 Then
                    lefttopx = 0
                End If

                If lefttopy < 0 Then
                    lefttopy = 0
                End If

                If lefttopx > PreviewPic.Width - w Then
                    lefttopx = PreviewPic.Width - w
                End If

                If lefttopy > PreviewPic.Height - h Then
                    lefttopy = PreviewPic.Height - h
                End If

                ' Clamping to zero again means that when the box is wider than the picture, the
                ' upper clamp's negative limit gives way to 0.
                If lefttopx < 0 Then
                    lefttopx = 0
                End If

                If lefttopy < 0 Then
                    lefttopy = 0
                End If
                ' Resetting the start point makes the next move relative to this position, not to
                ' the original press.
                m_PanStartPoint.X = e.X
                m_PanStartPoint.Y = e.Y
                drawretangle()
            End If
        End If
    End Sub

    Public Sub drawretangle()


        ' Refresh repaints the picture and so erases the crosshair drawn earlier on the unbuffered
        ' Graphics, which must happen before the new lines are drawn.
        PreviewPic.Refresh()
        g.DrawLine(p, lefttopx, lefttopy + h / 2.0F, lefttopx + w, lefttopy + h / 2.0F)
        g.DrawLine(p, lefttopx + w / 2.0F, lefttopy, lefttopx + w / 2.0F, lefttopy + h)
        grayValueText.Text = grayValue
        ' These boxes carry the centre to Timer1_Tick; for example lefttopx 150 + 20 / 2 = 160.
        centerXText.Text = lefttopx + w / 2
        centerYText.Text = lefttopy + h / 2

    End Sub

    Private Sub defaultButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles defaultButton.Click
        w = 20
        h = w
        lefttopx = (PreviewPic.Width - w) / 2
        lefttopy = (PreviewPic.Height - h) / 2
        drawretangle()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick


        Try

            Dim imgc As Bitmap
            Dim clip As Image = Video.GetClipboardImage(Video.GethHwnd)
            ' The clip is copied into a new Bitmap so the clipboard image can be disposed at once.
            Dim srcimg As Bitmap = New Bitmap(clip)
            clip.Dispose()
            greyScale.Gray = CheckBox1.Checked
            ' The centre is parsed back from the text boxes, so it is the one shown at the
            ' previous redraw.
            imgc = greyScale.Process(srcimg, Val(centerXText.Text), Val(centerYText.Text), threshold, PreviewPic.Width)
            grayValue = greyScale.GrayValue
            ' The old image is disposed only after PreviewPic has been given the new one.
            Dim previous As Image = PreviewPic.Image
            PreviewPic.Image = imgc
            If previous IsNot Nothing Then previous.Dispose()

            drawretangle()


        Catch ex As Exception
            ' A failed frame is skipped and the timer keeps running.
            Err.Clear()
        End Try

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Video.DisplayVideoSource()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Grows by 2 and pulls the corner back so the box stays inside; at lefttopx 300 with width
        ' 320, w becomes 22 and lefttopx 298.
        w = w + 2 : h = w

        If lefttopx > PreviewPic.Width - w Then
            lefttopx = PreviewPic.Width - w
        End If

        If lefttopy > PreviewPic.Height - h Then
            lefttopy = PreviewPic.Height - h
        End If

        drawretangle()
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Shrinks by 2 but not below the SizeText value; with SizeText 10 and w 10, w drops to 8
        ' and is raised back to 10.
        w = w - 2 : h = w

        If w < Int(Val(SizeText.Text)) Then
            w = Int(Val(SizeText.Text))
            h = w
        End If


        drawretangle()
    End Sub
    ''' <summary>
    ''' Paints a fixed 320 by 240 area black through a window device context; the Graphics is
    ''' disposed before the DC is released.
    ''' </summary>
    Public Sub blackpic()

        Dim br As Brush = New SolidBrush(Color.Black)
        Dim pichandle As IntPtr = GUI.GetDC(PreviewPic.Handle)
        Dim picg As Graphics = Graphics.FromHdc(pichandle)
        picg.FillRectangle(br, New Rectangle(0, 0, 320, 240))
        br.Dispose()
        picg.Dispose()
        GUI.ReleaseDC(PreviewPic.Handle, pichandle)

    End Sub


    ''' <summary>
    ''' Minimizing here triggers Resize, which hides the form and shows the tray icon.
    ''' </summary>
    Private Sub okButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles okButton.Click
        Me.TopMost = False
        Call Video.ClosePreviewWindow(0)
        Timer1.Enabled = False
        PreviewOpen = False
        viewButton.Enabled = True
        Me.WindowState = FormWindowState.Minimized

    End Sub



    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' n counts how often the last position has been shown, and drawlastdata prints it.
        n = n + 1
        drawlastdata()
        Timer2.Enabled = False

    End Sub
    ''' <summary>
    ''' Draws the crosshair, then writes the count and the centre text in yellow through a separate
    ''' device context on top of the refreshed picture.
    ''' </summary>
    Public Sub drawlastdata()

        Dim pichandle As IntPtr = GUI.GetDC(PreviewPic.Handle)
        Dim picg As Graphics = Graphics.FromHdc(pichandle)

        drawretangle()

        Using textFont As New Font("細明體", 10)
            picg.DrawString("前一次畫面：" + n.ToString + ",X=" + centerXText.Text + " , Y=" + centerYText.Text, textFont, Brushes.Yellow, 10.0F, 10.0F)
        End Using

        picg.Dispose()
        GUI.ReleaseDC(PreviewPic.Handle, pichandle)


    End Sub

    ''' <summary>
    ''' Declared without a return type, so these getters return the box values as Object.
    ''' </summary>
    Public Function Getwidth()
        Return w

    End Function

    Public Function Gethigh()

        Return h
    End Function
    Public Function Getlefttopx()

        Return lefttopx
    End Function

    Public Function Getlefttopy()

        Return lefttopy
    End Function

    Private Sub NotifyIcon1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.DoubleClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.Focus()

    End Sub

    Private Sub PreviewPic_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PreviewPic.MouseUp
        moveactive = False
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Video.DisplayVideoFormat()
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick

    End Sub
    Private Sub ToolTip1_Popup(ByVal sender As Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles ToolTip1.Popup

    End Sub

    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll

        ' Timer1_Tick uses the new threshold on the next frame; the label keeps the value that
        ' Load reads back.
        threshold = HScrollBar1.Value
        Label5.Text = threshold.ToString

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        ' Reads the stored threshold, which Button6 also uses to refill the box after a rejected
        ' entry.
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\LightPen", True)
            mythreshold = key.GetValue("CheckEnv Threshold")
        End Using
        ThresholdText.Text = mythreshold

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click


        Try
            ' Only 0 to 255 inclusive is saved, as a DWord; for example 300 is rejected and the
            ' box is refilled.
            If Val(ThresholdText.Text) >= 0 And Val(ThresholdText.Text) <= 255 Then
                Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\LightPen", True)
                    key.SetValue("CheckEnv Threshold", Val(ThresholdText.Text), RegistryValueKind.DWord)
                End Using

            Else
                ' mythreshold stays Nothing until Get has been pressed. In that case the box is cleared.
                ThresholdText.Text = mythreshold
                MessageBox.Show("Threshold value must be between 0 to 255 ", "error", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "error message", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try

    End Sub
End Class
