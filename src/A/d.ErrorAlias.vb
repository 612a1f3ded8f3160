Namespace Global.A
Partial Module d
    ''' <summary>
    ''' The name HWI and DNShelper use for ShowError.
    ''' </summary>
    Sub A(ByVal Text As String, ByVal AutoClose As Boolean, ByVal AutoCloseTimeOut As Integer, Location As Global.ZalsaNo.LocationNew)
        ShowError(Text, AutoClose, AutoCloseTimeOut, Location)
    End Sub
    Sub A(ByVal ex As Exception, ByVal AutoClose As Boolean, ByVal AutoCloseTimeOut As Integer, Location As Global.ZalsaNo.LocationNew)
        ShowError(ex, AutoClose, AutoCloseTimeOut, Location)
    End Sub
End Module
End Namespace
