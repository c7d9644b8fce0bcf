Public Class WinAPI

    ' general win api static methods

    ' Declarations

    ' set focus to a window from its caption
    ' Api functions

    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr

    Private Declare Function BringWindowToTop Lib "user32" (ByVal Hwnd As Long) As Long

    Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As IntPtr) As Boolean

    ''' <summary>
    ''' Looks up a top-level window of any class by its exact caption and asks Windows to bring it
    ''' to the foreground. If no window matches, nothing is brought forward.
    ''' </summary>
    Public Shared Sub SetWindowToTop(ByVal Caption As String)
        SetForegroundWindow(FindWindow(Nothing, Caption))
    End Sub

End Class
