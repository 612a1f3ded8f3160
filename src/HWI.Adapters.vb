Partial Public Class HWI
    ''' <summary>The machine's physical network adapters (their MACs are part of the licence refresh report).</summary>
    Public Shared Function GetFixedNetworkAdapters() As List(Of MM.Network.NetworkInterfaceEx)
        Return MM.Network.NetworkHelper.GetAllNetworkAdapters(False).FindAll(Function(n) n.isRealAdapter)
    End Function
End Class
