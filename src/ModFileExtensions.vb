''' <summary>File and web helpers of the file downloader.</summary>
Public Module ModFileExtensions
    ''' <summary>The proxy web requests go through: the system's proxy settings.</summary>
    Public Function GetWebProxyConfig() As Net.IWebProxy
        Return Net.WebRequest.DefaultWebProxy
    End Function
End Module
