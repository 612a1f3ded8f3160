''' <summary>
''' Addresses of the online proxy lists. Nothing in the program names the files on the maker's
''' server, so they stay empty until set.
''' </summary>
Partial Public Class ProxyHubSettings
    Public Shared WorkingProxyListOnlineLocation As String = String.Empty
    Public Shared WorkingProxyListOnlineVersionFile As String = String.Empty
    Public Shared WorkingProxyByUsersListOnlineVersionFile As String = String.Empty
End Class

Public Class Common
    Public Const SettingsFilename As String = "settings.ini"
End Class

Public Class Vars
    ''' <summary>An IPv4 address and port, "host:port".</summary>
    Public Const U_CHECK As String = "^(\d{1,3}\.){3}\d{1,3}:\d{1,5}$"
End Class

Public Class helpers
    Public Class aa
        ' The table's data is not part of this program: each named entry is empty.
        Public Const ep As String = ""
        Public Const er As String = ""
        Public Const eo As String = ""
        Public Const et As String = ""
        Public Const cor As String = ""
    End Class
End Class

' The table's data is not part of this program: each named entry is empty.
Public Class sbc
    Public Shared ReadOnly Property M As String = ""
    Public Shared ReadOnly Property LM As String = ""
    Public Shared ReadOnly Property Su As String = ""
End Class

''' <summary>Windows version values under HKLM.</summary>
Public Class SP
    Public Shared ReadOnly Property ParametersKey As String
        Get
            Return "SOFTWARE\Microsoft\Windows NT\CurrentVersion"
        End Get
    End Property
    Public Const _CurrentVersion As String = "CurrentVersion"
    Public Const _CurrentMajorVersionNumber As String = "CurrentMajorVersionNumber"
    Public Const _CurrentMinorVersionNumber As String = "CurrentMinorVersionNumber"
    Public Const _CurrentBuild As String = "CurrentBuild"
    Public Const _Version As String = "Version"
    Public Const _Major As String = "Major"
    Public Const _Minor As String = "Minor"
    Public Const _Build As String = "Build"
    Public Const _FullVersion As String = "Full version"
End Class
