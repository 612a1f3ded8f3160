Imports System.Runtime.InteropServices

''' <summary>Environment variables for other programs (e.g. http_proxy, https_proxy).</summary>
Public Class EnvironmentX

    ''' <summary>
    ''' Sets name to value at target scope; with preserve an existing non-empty value is kept.
    ''' </summary>
    Public Shared Sub SetEnvironmentVariable(name As String, value As String, target As EnvironmentVariableTarget, preserve As Boolean)
        If preserve AndAlso Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable(name, target)) Then Return
        Environment.SetEnvironmentVariable(name, value, target)
    End Sub

    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Private Shared Function SendMessageTimeout(hWnd As IntPtr, Msg As Integer, wParam As IntPtr, lParam As String, fuFlags As Integer, uTimeout As Integer, ByRef lpdwResult As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Tells running Windows programs that the user's environment changed (WM_SETTINGCHANGE,
    ''' "Environment"). Does nothing where there is no user32 (Mono on Linux).
    ''' </summary>
    Public Shared Sub Notify_EnvironmentVariablesChanged()
        Try
            Dim r As IntPtr
            SendMessageTimeout(New IntPtr(&HFFFF), &H1A, IntPtr.Zero, "Environment", 2, 5000, r)
        Catch ex As Exception
        End Try
    End Sub

End Class
