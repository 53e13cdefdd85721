' Video for Windows capture through avicap32: a capture window inside a picture box shows the
' camera's preview, and each frame is read back through the clipboard.
Public Class Cvideo
    ''' <summary>
    ''' Each capture message is an offset from WM_CAP_START, so driver connect is &amp;H400 + 10 =
    ''' &amp;H40A.
    ''' </summary>
    Private Const WM_CAP_START As Integer = &H400
    Private Const WM_CAP_DRIVER_CONNECT As Integer = WM_CAP_START + 10
    Private Const WM_CAP_DRIVER_DISCONNECT As Integer = WM_CAP_START + 11
    Private Const WM_CAP_EDIT_COPY As Integer = WM_CAP_START + 30
    Private Const WM_CAP_DLG_VIDEOFORMAT As Integer = WM_CAP_START + 41
    Private Const WM_CAP_DLG_VIDEOSOURCE As Integer = WM_CAP_START + 42
    Private Const WM_CAP_SET_PREVIEW As Integer = WM_CAP_START + 50
    Private Const WM_CAP_SET_PREVIEWRATE As Integer = WM_CAP_START + 52
    Private Const WM_CAP_SET_SCALE As Integer = WM_CAP_START + 53
    Private Const WM_CAP_GRAB_FRAME_NOSTOP As Integer = WM_CAP_START + 61
    Private Const WS_CHILD As Integer = &H40000000
    Private Const WS_VISIBLE As Integer = &H10000000
    ''' <summary>
    ''' CF_BITMAP is the clipboard format whose data is a GDI bitmap handle, which GetClipboardImage
    ''' turns into an Image.
    ''' </summary>
    Private Const CF_BITMAP As Integer = 2

    Private Declare Function capCreateCaptureWindowA Lib "avicap32.dll" (ByVal lpszWindowName As String, ByVal dwStyle As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hWndParent As IntPtr, ByVal nID As Integer) As IntPtr
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    Private Declare Function DestroyWindow Lib "user32" (ByVal hWnd As IntPtr) As Boolean
    Private Declare Function OpenClipboard Lib "user32" (ByVal hWndNewOwner As IntPtr) As Boolean
    Private Declare Function GetClipboardData Lib "user32" (ByVal uFormat As Integer) As IntPtr
    Private Declare Function CloseClipboard Lib "user32" () As Boolean

    ''' <summary>
    ''' Handle of the capture window, or IntPtr.Zero while none is open; the dialog methods and
    ''' ClosePreviewWindow all send to it.
    ''' </summary>
    Private hHwnd As IntPtr

    ' Creates the capture window in pic and connects driver device; False, with no window left, when
    ' the driver does not connect.
    Public Function OpenPreviewWindow(ByVal pic As Control, ByVal device As Integer, ByVal rate As Integer) As Boolean
        ' The window is a visible child of pic at 0,0 with pic's size, so the preview fills the
        ' picture box; its title is the device number as text.
        hHwnd = capCreateCaptureWindowA(device.ToString, WS_CHILD Or WS_VISIBLE, 0, 0, pic.Width, pic.Height, pic.Handle, 0)
        ' A zero reply means no driver connected; destroying the window and clearing hHwnd keeps
        ' the field from naming an unconnected window.
        If SendMessage(hHwnd, WM_CAP_DRIVER_CONNECT, device, 0) = 0 Then
            DestroyWindow(hHwnd)
            hHwnd = IntPtr.Zero
            Return False
        End If
        ' Scaling stretches the preview to the window, and rate is the preview interval in
        ' milliseconds; preview starts only after both are set.
        SendMessage(hHwnd, WM_CAP_SET_SCALE, 1, 0)
        SendMessage(hHwnd, WM_CAP_SET_PREVIEWRATE, rate, 0)
        SendMessage(hHwnd, WM_CAP_SET_PREVIEW, 1, 0)
        Return True
    End Function

    Public Function GethHwnd() As IntPtr
        Return hHwnd
    End Function

    ' Grabs the current frame, copies it to the clipboard and returns it.
    Public Function GetClipboardImage(ByVal hWnd As IntPtr) As Image
        ' The grab comes before the copy, so the clipboard receives the current frame without the
        ' preview stopping.
        SendMessage(hWnd, WM_CAP_GRAB_FRAME_NOSTOP, 0, 0)
        SendMessage(hWnd, WM_CAP_EDIT_COPY, 0, 0)
        OpenClipboard(hWnd)
        Try
            ' Finally closes the clipboard even when FromHbitmap throws.
            Return Image.FromHbitmap(GetClipboardData(CF_BITMAP))
        Finally
            CloseClipboard()
        End Try
    End Function

    Public Sub DisplayVideoSource()
        SendMessage(hHwnd, WM_CAP_DLG_VIDEOSOURCE, 0, 0)
    End Sub

    Public Sub DisplayVideoFormat()
        SendMessage(hHwnd, WM_CAP_DLG_VIDEOFORMAT, 0, 0)
    End Sub

    ''' <summary>
    ''' Preview stops before the driver disconnects, and the window goes last; clearing hHwnd keeps
    ''' later sends off the destroyed window.
    ''' </summary>
    Public Sub ClosePreviewWindow(ByVal device As Integer)
        SendMessage(hHwnd, WM_CAP_SET_PREVIEW, 0, 0)
        SendMessage(hHwnd, WM_CAP_DRIVER_DISCONNECT, device, 0)
        DestroyWindow(hHwnd)
        hHwnd = IntPtr.Zero
    End Sub
End Class
