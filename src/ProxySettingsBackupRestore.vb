' Captures the current user's proxy settings into a shared in-memory list. The list holds one
' entry named misc.Empty with WinINET settings and four user environment variables, then one entry
' per value name found under a registry key. The list can be saved to an XML file and applied back
' later. SetToUseNoProxy resets each listed connection to no proxy and blanks the variables
' without altering the list, so a later restore brings the captured settings back.
' BackUpProxySettingsToMemory must run first; until then, restore and no-proxy calls work on an
' empty list and change nothing. An existing backup file means a restore is still owed, and
' restoring from the file deletes it.
Imports Microsoft.Win32
Imports System.Net.NetworkInformation
Imports ZalsaNo.MM
Public Class ProxySettingsBackupRestore

#Region "Methods"
    ''' <summary>
    ''' Built once, on first use of the class, by plain string concatenation.
    ''' </summary>
    Private Shared BackupFilePath As String = Locations.Application_Path_Common() + My_Namespace1.My_Class11.sI()

    ''' <summary>
    ''' Shared by every backup, restore and no-proxy call; after a complete backup its first entry
    ''' is the misc.Empty connection.
    ''' </summary>
    Private Shared LocalList As List(Of ConnectionSettings) = New List(Of ConnectionSettings)()

    Public Shared Function BackUpProxySettingsToMemory() As Boolean
        Try
            ' The list is cleared first, so a failure partway leaves a partial list and returns
            ' False.
            LocalList.Clear()
            Dim c As ConnectionSettings
            c = New ConnectionSettings()
            c.ConnectionName = misc.Empty
            c.Settings = WinINETProxyInfo.CreateFromNamedConnection(misc.Empty)
            c.EnvironmentProxyHttp = Environment.GetEnvironmentVariable(helpers.aa.ep, EnvironmentVariableTarget.User)
            c.EnvironmentProxyHttps = Environment.GetEnvironmentVariable(helpers.aa.er, EnvironmentVariableTarget.User)
            c.EnvironmentProxyALL = Environment.GetEnvironmentVariable(helpers.aa.eo, EnvironmentVariableTarget.User)
            c.EnvironmentProxyNO = Environment.GetEnvironmentVariable(helpers.aa.et, EnvironmentVariableTarget.User)
            LocalList.Add(c)
            ' Named connections get only WinINET settings. Their environment fields keep the
            ' ConnectionSettings defaults.
            For Each item In GetRasConnectionNames()
                c = New ConnectionSettings()
                c.ConnectionName = item
                c.Settings = WinINETProxyInfo.CreateFromNamedConnection(item)
                LocalList.Add(c)
            Next
            Return True
        Catch
            Return False
        End Try
    End Function
    Public Shared Function BackUpProxySettingsToFile() As Boolean
        Try
            ' Saves LocalList as it stands, so BackUpProxySettingsToMemory must have run; an empty
            ' list is saved as an empty backup.
            GF.DeleteFile(BackupFilePath, True)
            XMLx.Serialize2XMLfile(BackupFilePath, LocalList)
            Return True
        Catch
        End Try
        Return False
    End Function

    Public Shared Function RestoreProxySettingsFromMemory() As Boolean
        Try
            Restore(LocalList)
            Return True
        Catch
            Return False
        End Try
    End Function
    Public Shared Function RestoreProxySettingsFromFile() As Boolean
        Try
            ' A missing file skips the restore but still returns True. If reading or applying
            ' throws, False is returned before the delete, so the file remains and
            ' isProxySettingsNeedsToBeRestored stays True.
            If IO.File.Exists(BackupFilePath) Then
                Dim BackupList As List(Of ConnectionSettings) = XMLx.DeserializeFromXMLfile(Of List(Of ConnectionSettings))(BackupFilePath)
                Restore(BackupList)
            End If
            Application.DoEvents()
            GF.DeleteFile(BackupFilePath, True)
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Restore finishes by calling BackUpProxySettingsToMemory, which clears and refills
    ''' LocalList. After that the snapshot holds the state just applied, not the earlier one.
    ''' SetNoProxy leaves LocalList and its entries as they were, so a later restore applies the
    ''' earlier state. Restore runs the loop over LocalList to the end before that call, so the refill never
    ''' changes a list that is still being looped over.
    ''' </summary>
    Private Shared Sub Restore(ByVal _BackupList As List(Of ConnectionSettings))
        For Each c In _BackupList
            Try
                ' Each entry is applied in its own Try, so one failing connection does not stop
                ' the rest.
                If c.Settings IsNot Nothing Then
                    c.Settings.SetToUseProxy(c.ConnectionName)
                End If
            Catch
            End Try
            ' Only an entry whose name is null or empty writes the environment variables.
            If String.IsNullOrEmpty(c.ConnectionName) Then
                c.SetEnvironmentVariables()
            End If
        Next
        BackUpProxySettingsToMemory()
    End Sub
    Private Shared Sub SetNoProxy(ByVal _BackupList As List(Of ConnectionSettings))
        For Each c In _BackupList
            Dim blank As ConnectionSettings = c
            Try
                If c.Settings IsNot Nothing Then
                    c.Settings.Reset2NoProxy(c.ConnectionName)
                End If
                ' The blanking is inside the same Try and comes after Reset2NoProxy. If
                ' Reset2NoProxy throws, the entry's own values are used and
                ' SetEnvironmentVariables writes them back.
                blank = New ConnectionSettings()
                blank.EnvironmentProxyNO = misc.Empty
                blank.EnvironmentProxyALL = misc.Empty
                blank.EnvironmentProxyHttp = misc.Empty
                blank.EnvironmentProxyHttps = misc.Empty
            Catch
            End Try
            If String.IsNullOrEmpty(c.ConnectionName) Then
                blank.SetEnvironmentVariables()
            End If
        Next
    End Sub
    Public Shared Sub DeleteBackupFiles()
        GF.DeleteFile(BackupFilePath, True)
    End Sub
    Public Shared Function SetToUseNoProxy() As Boolean
        Try
            SetNoProxy(LocalList)
            Return True
        Catch
        End Try
        Return False
    End Function
    ''' <summary>
    ''' After the reset, this overload can also delete the backup file. Once deleted,
    ''' isProxySettingsNeedsToBeRestored returns False and RestoreProxySettingsFromFile has nothing
    ''' to apply.
    ''' </summary>
    Public Shared Function SetToUseNoProxy(ByVal DeleteBackupFiles As Boolean) As Boolean
        Try
            SetNoProxy(LocalList)
            If DeleteBackupFiles Then
                GF.DeleteFile(BackupFilePath, True)
            End If
            Return True
        Catch
        End Try
        Return False
    End Function
    Private Shared Function GetRasConnectionNames() As String()
        Dim c As String = baa.et.hS
        c = baa.et.cB
        ' The subkey path comes from baa.et.cB. If the key is missing, OpenSubKey returns Nothing
        ' and GetValueNames throws. BackUpProxySettingsToMemory then returns False with only the
        ' misc.Empty entry in the list.
        Using oReg As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(c, True)
            Return oReg.GetValueNames
        End Using
    End Function
    ''' <summary>
    ''' True while a backup file exists that RestoreProxySettingsFromFile has not yet removed.
    ''' </summary>
    Public Shared Function isProxySettingsNeedsToBeRestored() As Boolean
        Return System.IO.File.Exists(BackupFilePath)
    End Function
    Public Shared Function isProxiesSpecified(ByVal ConnectionName As String) As Boolean
        Dim c As WinINETProxyInfo = WinINETProxyInfo.CreateFromNamedConnection(ConnectionName)
        Return c.isProxiesSpecified
    End Function
    Public Shared Function GetCurrentProxyIP() As String
        Try
            Dim c = misc.Empty
            Dim i As ProxyIE = ProxyIE.GetCurrentProxy
            Dim d As WinINETProxyInfo = WinINETProxyInfo.CreateFromNamedConnection(misc.Empty)
            ' Or evaluates both sides; both objects are already read. If neither side holds,
            ' misc.Empty is returned. Otherwise the first non-empty value wins, in this order:
            ' WinINET HTTPS, HTTP and SOCKS, then the same three from ProxyIE.
            If d.isProxiesSpecified Or i.ProxyEnable > 0 Then
                If Not String.IsNullOrEmpty(d.HttpsProxy) Then
                    c = d.HttpsProxy
                ElseIf Not String.IsNullOrEmpty(d.HttpProxy) Then
                    c = d.HttpProxy
                ElseIf Not String.IsNullOrEmpty(d.SocksProxy) Then
                    c = d.SocksProxy
                ElseIf Not String.IsNullOrEmpty(i.HttpsProxy) Then
                    c = i.HttpsProxy
                ElseIf Not String.IsNullOrEmpty(i.HttpProxy) Then
                    c = i.HttpProxy
                ElseIf Not String.IsNullOrEmpty(i.SocksProxy) Then
                    c = i.SocksProxy
                End If
            End If
            Return c
        Catch
            Return misc.Empty
        End Try
    End Function
    ''' <summary>
    ''' Reports only whether an adapter is found for VpnConnectionName; any exception counts as not
    ''' active.
    ''' </summary>
    Public Shared Function isVPNactive() As Boolean
        Try
            Dim connectionname As String = VPN_Connector.VpnConnectionName
            Dim activeVPN As NetworkInterface = VpnHelperFunctions.GetVpnAdaptor(connectionname)
            Return activeVPN IsNot Nothing
        Catch
        End Try
        Return False
    End Function

#End Region
#Region "ConnectionSettings"
    ''' <summary>
    ''' One connection's WinINET settings plus, for the misc.Empty entry, four user environment
    ''' variable values; this is the item type of the XML backup list.
    ''' </summary>
    <Serializable> Public Class ConnectionSettings

        Public Property Settings As WinINETProxyInfo
        Private _ConnectionName As String

        Public Property ConnectionName As String
            Get
                ' A null or empty name reads back as misc.Empty, and the getter also stores that
                ' value in the field.
                If String.IsNullOrEmpty(_ConnectionName) Then
                    _ConnectionName = misc.Empty
                End If
                Return _ConnectionName
            End Get
            Set(value As String)
                _ConnectionName = value
            End Set
        End Property
        Private _EnvironmentProxyHttp As String = misc.Empty
        Public Property EnvironmentProxyHttp() As String
            Get
                Return _EnvironmentProxyHttp
            End Get
            Set(ByVal value As String)
                _EnvironmentProxyHttp = value
            End Set
        End Property
        Private _EnvironmentProxyHttps As String = misc.Empty
        Public Property EnvironmentProxyHttps() As String
            Get
                Return _EnvironmentProxyHttps
            End Get
            Set(ByVal value As String)
                _EnvironmentProxyHttps = value
            End Set
        End Property
        Private _EnvironmentProxyALL As String = misc.Empty
        Public Property EnvironmentProxyALL() As String
            Get
                Return _EnvironmentProxyALL
            End Get
            Set(ByVal value As String)
                _EnvironmentProxyALL = value
            End Set
        End Property
        Private _EnvironmentProxyNO As String = misc.Empty
        Public Property EnvironmentProxyNO() As String
            Get
                Return _EnvironmentProxyNO
            End Get
            Set(ByVal value As String)
                _EnvironmentProxyNO = value
            End Set
        End Property
        ''' <summary>
        ''' Each of the four writes goes through SetEnvironmentVariable, which swallows its own
        ''' error, so a failed write does not stop the others. One change notification follows the
        ''' last write.
        ''' </summary>
        Public Sub SetEnvironmentVariables()
            SetEnvironmentVariable(helpers.aa.ep, _EnvironmentProxyHttp, EnvironmentVariableTarget.User)
            SetEnvironmentVariable(helpers.aa.er, _EnvironmentProxyHttps, EnvironmentVariableTarget.User)
            SetEnvironmentVariable(helpers.aa.eo, _EnvironmentProxyALL, EnvironmentVariableTarget.User)
            SetEnvironmentVariable(helpers.aa.et, _EnvironmentProxyNO, EnvironmentVariableTarget.User)
            EnvironmentX.Notify_EnvironmentVariablesChanged()
        End Sub
        Private Sub SetEnvironmentVariable(ByVal variable As String, ByVal value As String, ByVal target As EnvironmentVariableTarget, Optional ByVal preserve As Boolean = False)
            Try
                EnvironmentX.SetEnvironmentVariable(variable, value, target, preserve)
            Catch
            End Try
        End Sub
    End Class

#End Region
End Class
