Partial Public Class ProxyHubSettings
    ''' <summary>The run's environment may name the proxy-list server (e.g. stubs/ProxyListServer):
    ''' variables named as the fields.</summary>
    Shared Sub New()
        WorkingProxyListOnlineLocation = If(Environment.GetEnvironmentVariable(NameOf(WorkingProxyListOnlineLocation)), WorkingProxyListOnlineLocation)
        WorkingProxyListOnlineVersionFile = If(Environment.GetEnvironmentVariable(NameOf(WorkingProxyListOnlineVersionFile)), WorkingProxyListOnlineVersionFile)
        WorkingProxyByUsersListOnlineVersionFile = If(Environment.GetEnvironmentVariable(NameOf(WorkingProxyByUsersListOnlineVersionFile)), WorkingProxyByUsersListOnlineVersionFile)
    End Sub
End Class
