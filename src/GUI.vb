' The user32 device-context calls that the form draws through.
Public Class GUI
    Public Declare Function GetDC Lib "user32" (ByVal hWnd As IntPtr) As IntPtr
    Public Declare Function ReleaseDC Lib "user32" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
End Class
