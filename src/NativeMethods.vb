''' <summary>
''' Declared in ZalsaNo so that NativeMethods.GetIcon binds here, not to the framework's Friend
''' class of that name.
''' </summary>
Public NotInheritable Class NativeMethods
    ''' <summary>
    ''' The icon Windows shows for the file; small gives the small (16x16) size.
    ''' </summary>
    Public Shared Function GetIcon(path As String, small As Boolean) As Icon
        Dim ico As Icon = Icon.ExtractAssociatedIcon(path)
        Return If(small, New Icon(ico, SystemInformation.SmallIconSize), ico)
    End Function
End Class
