Imports System.Runtime.InteropServices
Imports System.Text

Public Class WindowMonitor
    <DllImport("user32.dll")>
    Private Shared Function GetForegroundWindow() As IntPtr
    End Function

    <DllImport("user32.dll")>
    Private Shared Function GetWindowText(hWnd As IntPtr, text As StringBuilder, count As Integer) As Integer
    End Function

    Public Shared Function GetForegroundWindowHandle() As IntPtr
        Return GetForegroundWindow()
    End Function

    Public Shared Function GetActiveWindowText(handle As IntPtr, title As StringBuilder, count As Integer) As Integer
        Return GetWindowText(handle, title, count)
    End Function
End Class
