Partial Public Class ClassGetRawHTML
    ''' <summary>Request methods, in lower case (Method compares its value lowered).</summary>
    Private Const GET_ As String = "get", HEAD_ As String = "head"

    ''' <summary>The proxy requests go through: the one set here, else the system's.</summary>
    Private ReadOnly Property Firefox_Object_Proxy As Net.IWebProxy
        Get
            Return If(_Proxy, Net.WebRequest.DefaultWebProxy)
        End Get
    End Property
End Class
