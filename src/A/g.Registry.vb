Imports Microsoft.Win32

Namespace Global.A
Partial Module g
    ''' <summary>The program's key under HKEY_CURRENT_USER.</summary>
    Public ReadOnly Property SubKeyName As String
        Get
            Return "Software\" & Global.ZalsaNo.My.Resources.APP_PRODUCT_NAME
        End Get
    End Property

    ''' <summary>
    ''' Writes value to HKEY_CURRENT_USER\subKey, under a value name made of the install folder
    ''' and name, so each installed copy keeps its own.
    ''' </summary>
    Public Sub WRITE_To_SpecifiRegistryKey(folder As String, subKey As String, name As String, value As String)
        Using k = Registry.CurrentUser.CreateSubKey(subKey)
            k.SetValue(Path.Combine(folder, name), value)
        End Using
    End Sub

    ''' <summary>The True/False WRITE_To_SpecifiRegistryKey stored; defaultValue when none.</summary>
    Public Function GetRegistryKeyValue(folder As String, subKey As String, name As String, defaultValue As Boolean) As Boolean
        Using k = Registry.CurrentUser.OpenSubKey(subKey)
            Dim b As Boolean
            If k IsNot Nothing AndAlso Boolean.TryParse(Convert.ToString(k.GetValue(Path.Combine(folder, name))), b) Then Return b
        End Using
        Return defaultValue
    End Function
End Module
End Namespace
