''' <summary>
''' The bridge dialog TorProxyOcx opens from its local-proxy button: the web-proxy bridge dialog,
''' plus the local proxies it runs while it is open, stopped by StopLocalProxyServers.
''' </summary>
Public Class frmGetTorBridgeWithProxy
    Inherits frmGetTorBridgeWithWebProxy

    Friend ReadOnly LocalProxies As New List(Of ProxyHubLocalProxy)

    Public Sub StopLocalProxyServers()
        For Each p In LocalProxies
            p.StopLocalProxy()
        Next
        LocalProxies.Clear()
    End Sub

    Private Sub Me_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        StopLocalProxyServers()
    End Sub
End Class
