Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

' Turns each preview frame grey, or cuts it to black and white at a threshold.
Public Class greyScale
    ' True: Process returns the grey frame; False: the black-and-white one.
    Public Shared Gray As Boolean
    ' The grey value (0 to 255) of the frame's pixel under the centre given to the last Process.
    Public Shared GrayValue As Integer

    ' centerX and centerY are in the coordinates of a preview viewWidth wide, and scale to the frame.
    Public Shared Function Process(ByVal frame As Bitmap, ByVal centerX As Integer, ByVal centerY As Integer, ByVal level As Integer, ByVal viewWidth As Integer) As Bitmap
        Dim scale As Double = frame.Width / viewWidth
        Dim x As Integer = Math.Min(Int(centerX * scale), frame.Width - 1)
        Dim y As Integer = Math.Min(Int(centerY * scale), frame.Height - 1)
        Dim data As BitmapData = frame.LockBits(New Rectangle(0, 0, frame.Width, frame.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        Dim px(data.Stride * frame.Height - 1) As Byte
        Dim centre As Integer = y * data.Stride + x * 4
        Marshal.Copy(data.Scan0, px, 0, px.Length)
        For i As Integer = 0 To px.Length - 4 Step 4
            Dim v As Integer = (px(i + 2) * 299 + px(i + 1) * 587 + px(i) * 114) \ 1000
            If i = centre Then GrayValue = v
            If Not Gray Then v = If(v > level, 255, 0)
            px(i) = v : px(i + 1) = v : px(i + 2) = v
        Next
        Marshal.Copy(px, 0, data.Scan0, px.Length)
        frame.UnlockBits(data)
        Return frame
    End Function
End Class
