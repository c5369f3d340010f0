Imports System.Runtime.InteropServices

''' <summary>
''' The three user32 functions of the second-instance path of Form1.Load: bring the first
''' instance's window to the front, restore it, and send it the "new instance" message (1281).
''' They exist only on Windows. Under Mono a named mutex is private to its process, so every start
''' runs as a first instance and these are never called.
''' </summary>
Public Class Win32Calls

    <DllImport("user32.dll")>
    Public Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll")>
    Public Shared Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    End Function

    <DllImport("user32.dll")>
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As IntPtr
    End Function

End Class
