Namespace My_Namespace1
    Friend Class My_Class11
        ''' <summary>File name (in the common application folder) of ProxySettingsBackupRestore's backup
        ''' of the user's proxy settings.</summary>
        Friend Shared Function sI() As String
            Return "ProxySettingsBackup.xml"
        End Function
    End Class
End Namespace
