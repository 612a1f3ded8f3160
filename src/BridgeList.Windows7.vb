Partial Class BridgeList
    ''' <summary>True on Windows 7 (NT 6.1), whose obfs4 instructions differ.</summary>
    Private Shared ReadOnly g_Is7 As Boolean = Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version.ToString(2) = "6.1"
End Class
