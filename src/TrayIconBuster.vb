''' <summary>
''' Removes the notification-area icons of a process before it is killed, so no dead icon stays
''' behind: every window of the process's threads gets NIM_DELETE for the usual icon ids. Windows
''' only; elsewhere the native calls fail and nothing happens.
''' </summary>
Public Module TrayIconBuster
    Private Delegate Function EnumWindowsProc(hWnd As IntPtr, lParam As IntPtr) As Boolean
    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Function EnumThreadWindows(threadId As Integer, callback As EnumWindowsProc, lParam As IntPtr) As Boolean
    End Function
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, CharSet:=Runtime.InteropServices.CharSet.Unicode)>
    Private Structure NOTIFYICONDATA
        Public cbSize As Integer
        Public hWnd As IntPtr
        Public uID As Integer
        Public uFlags As Integer
        Public uCallbackMessage As Integer
        Public hIcon As IntPtr
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=64)>
        Public szTip As String
    End Structure
    <Runtime.InteropServices.DllImport("shell32.dll", CharSet:=Runtime.InteropServices.CharSet.Unicode)>
    Private Function Shell_NotifyIcon(message As Integer, ByRef data As NOTIFYICONDATA) As Boolean
    End Function
    Private Const NIM_DELETE As Integer = 2

    Public Sub RemoveIconFromSystemTray(p As Process)
        Try
            For Each t As ProcessThread In p.Threads
                EnumThreadWindows(t.Id,
                    Function(h, l)
                        For id = 0 To 9
                            Dim d As New NOTIFYICONDATA With {.hWnd = h, .uID = id}
                            d.cbSize = Runtime.InteropServices.Marshal.SizeOf(d)
                            Shell_NotifyIcon(NIM_DELETE, d)
                        Next
                        Return True
                    End Function, IntPtr.Zero)
            Next
        Catch ex As Exception
        End Try
    End Sub
End Module
