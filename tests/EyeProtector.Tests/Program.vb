Imports System.Reflection
Imports System.Threading

' The program's own My.Application, opened up to create its main form as Run does, and what the
' tests need to drive that form: its message loop, a camera frame, the screen and standard error.
Friend Class Program
    Inherits Global.EyeProtector.My.MyApplication

    Private Declare Function dup Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function dup2 Lib "libc" (ByVal fd As IntPtr, ByVal fd2 As Integer) As Integer

    Public Shared Function Start() As CalibrationForm
        Dim app As New Program()
        app.OnCreateMainForm()
        app.MainForm.Show()
        Pump(200)
        Return app.MainForm
    End Function

    Public Shared Sub Pump(ByVal milliseconds As Integer)
        Dim until As Date = Date.Now.AddMilliseconds(milliseconds)
        While Date.Now < until
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ' Points the camera stand-in at a 320 x 240 frame: left half one colour, right half another.
    Public Shared Sub Camera(ByVal left As Color, ByVal right As Color)
        Dim path As String = IO.Path.GetTempFileName()
        Using frame As New Bitmap(320, 240), g As Graphics = Graphics.FromImage(frame), brush As New SolidBrush(left)
            g.Clear(right)
            g.FillRectangle(brush, 0, 0, 160, 240)
            frame.Save(path, Imaging.ImageFormat.Png)
        End Using
        Environment.SetEnvironmentVariable("CAMERA_FRAME", path)
    End Sub

    ' Calls a protected On... method of control, as the control does when the event happens.
    Public Shared Sub Raise(ByVal control As Control, ByVal method As String, ByVal e As EventArgs)
        control.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

    ' What control shows on the screen.
    Public Shared Function OnScreen(ByVal control As Control) As Bitmap
        Dim shot As New Bitmap(control.Width, control.Height)
        Using g As Graphics = Graphics.FromImage(shot)
            g.CopyFromScreen(control.PointToScreen(Point.Empty), Point.Empty, control.Size)
        End Using
        Return shot
    End Function

    ' What action writes to standard error, native code included.
    Public Shared Function StandardError(ByVal action As Action) As String
        Dim path As String = IO.Path.GetTempFileName()
        Dim saved As Integer = dup(2)
        Using file As IO.FileStream = IO.File.OpenWrite(path)
            dup2(file.SafeFileHandle.DangerousGetHandle(), 2)
            action()
            dup2(saved, 2)
        End Using
        Return IO.File.ReadAllText(path)
    End Function

    ' Runs action, closes the dialog that it opens and returns the dialog's caption.
    Public Shared Function DialogCaption(ByVal owner As Form, ByVal action As Action) As String
        Dim caption As String = Nothing
        Using closer As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        For Each open As Form In Application.OpenForms
                                            If open IsNot owner Then
                                                caption = open.Text
                                                open.Close()
                                                Exit For
                                            End If
                                        Next
                                    End Sub
            closer.Start()
            action()
        End Using
        Return caption
    End Function
End Class
