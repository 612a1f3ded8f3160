' Finds a per-user profile folder, keeps one cached proxySettings object loaded from an XML file
' there, and turns settings into an IWebProxy for network calls. GetProxySettings loads on first
' use through loadProxySettings, which resolves the folder with fProfilesDirectory. When the file
' is missing, empty or unreadable, loadProxySettings calls createNew4Updating so that
' UpdateProxySettings writes a default file. The module fields fProfilesOptionsPath,
' _profileOptionsFn and proxsettings are shared by these methods, so the folder is computed once
' and the file name must be set before any save.
Imports ZalsaNo
#Region "Using Directives"

Imports System.Net
Imports System.IO
#End Region

Namespace Global.A

Partial Module G
    ''' <summary>
    ''' Cache for fProfilesDirectory. It must stay declared above _profileOptionsFn: module fields
    ''' initialize in textual order, and if it came later its initializer would overwrite the path
    ''' cached by the call on the next line.
    ''' </summary>
    Private fProfilesOptionsPath As String = baa.ben.an()
    ''' <summary>
    ''' Settings file path, rebuilt by loadProxySettings; UpdateProxySettings writes wherever this
    ''' currently points.
    ''' </summary>
    Private _profileOptionsFn As String = fProfilesDirectory() & baa.ben.adA()
#Region "Proxy Settings"
    ''' <summary>
    ''' Cached settings: Nothing until GetProxySettings first runs, then reused rather than reread
    ''' from disk.
    ''' </summary>
    Private proxsettings As ZalsaNo.proxySettings = Nothing
    Private Function GetDebuggerStatus() As Boolean
        On Error Resume Next
        If System.Diagnostics.Debugger.IsAttached = True Then
            Return True
        Else
            Return False
        End If
    End Function

#Region "Get App Profile options directory"
    Private Function AppDATA() As String
        Dim path As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        ' Trims any trailing backslash from the roaming application data folder before appending
        ' the suffix from baa.ben.Bg().
        Return path.TrimEnd("\"c) & baa.ben.Bg()
    End Function

    Private Function fProfilesDirectory() As String
        ' Later calls return the cached folder, so directory creation and the debugger check run
        ' only while the cache is null or empty.
        If Not String.IsNullOrEmpty(fProfilesOptionsPath) Then
            Return fProfilesOptionsPath
        End If
        Dim ret As String = String.Empty
        ret = AppDATA() & H.cor & baa.ben.Bg()
        ' A failure to create the folder is swallowed; the path is still cached and returned, so
        ' later reads find no file and later writes fail silently.
        Try
            If Not Directory.Exists(ret) Then Directory.CreateDirectory(ret)
        Catch fx As Exception

        End Try


        ' Under a debugger the profile folder becomes the application startup folder; that path is
        ' not created here, while the application data folder above already was.
        If GetDebuggerStatus() Then
            ret = Application.StartupPath.TrimEnd("\"c) & baa.ben.Bg()
        End If

        fProfilesOptionsPath = ret
        Return ret
    End Function
#End Region
#Region "Proxy Profile Settings - Load/Save/Update"
    Public Function GetProxySettings() As ZalsaNo.proxySettings
        On Error Resume Next
        ' The return value of loadProxySettings is discarded; the result is read from
        ' proxsettings, which both the deserialization and createNew4Updating assign.
        If proxsettings Is Nothing Then
            loadProxySettings()
        End If

        Return proxsettings
    End Function
    Private Function loadProxySettings() As ZalsaNo.proxySettings
        Try
            ' Rebuilt on every load so that any save by createNew4Updating goes to the folder
            ' fProfilesDirectory just resolved.
            _profileOptionsFn = (fProfilesDirectory() & baa.ben.adA())
            If (System.IO.File.Exists(_profileOptionsFn)) Then
                proxsettings = ZalsaNo.MM.XMLx.DeserializeFromXMLfile(Of ZalsaNo.proxySettings)(_profileOptionsFn)
                ' A file that deserializes to Nothing is handled like a missing one: defaults are
                ' cached and written over it.
                If (proxsettings Is Nothing) Then
                    createNew4Updating()
                    Return New ZalsaNo.proxySettings
                End If
            Else
                createNew4Updating()
                Return New ZalsaNo.proxySettings
            End If
        Catch x As Exception
            ' Any exception while reading also falls back to fresh defaults and overwrites the
            ' file.
            Debug.WriteLine(baa.ben.ada() & x.Message)
            createNew4Updating()
            Return New ZalsaNo.proxySettings
        End Try
        Return proxsettings
    End Function

    ''' <summary>
    ''' Replaces the cache with a default proxySettings and saves it; errors are ignored, so the
    ''' cache holds defaults even when the save fails.
    ''' </summary>
    Private Sub createNew4Updating()
        On Error Resume Next
        proxsettings = Nothing
        proxsettings = New ZalsaNo.proxySettings()
        UpdateProxySettings(proxsettings)  '### This will create options xml file
    End Sub

    ''' <summary>
    ''' Writes op to _profileOptionsFn without touching proxsettings, so GetProxySettings keeps
    ''' returning its cached instance unless op is that same object; errors are ignored.
    ''' </summary>
    Public Sub UpdateProxySettings(ByVal op As ZalsaNo.proxySettings)
        On Error Resume Next
        ' Clearing the read-only flag and other attributes first lets the serializer overwrite a
        ' file that was marked read-only.
        Dim fi As New IO.FileInfo(_profileOptionsFn)
        If fi.Exists Then
            fi.IsReadOnly = False
            fi.Attributes = FileAttributes.Normal
        End If

        ZalsaNo.MM.XMLx.Serialize2XMLfile(Of ZalsaNo.proxySettings)(_profileOptionsFn, op)
    End Sub

    Public Function getWebProxySettings(ByVal op As ZalsaNo.proxySettings) As IWebProxy
        Try

            Dim UserID As String = baa.ben.an()
            Dim CurProxyCreds As System.Net.NetworkCredential = Nothing
            Dim CurProxy As System.Net.IWebProxy = Nothing
            With op
                ' noProxy and unknown options give Nothing; the IE and system proxies get
                ' DefaultNetworkCredentials only when they carry no credentials of their own.
                Select Case op.ProxyOption
                    Case ZalsaNo.useProxy.noProxy
                        CurProxy = Nothing
                        Return CurProxy
                    Case ZalsaNo.useProxy.useIEproxy
                        CurProxy = ZalsaNo.ProxyIE.GetIEProxy
                        If CurProxy IsNot Nothing Then
                            If CurProxy.Credentials Is Nothing Then
                                CurProxy.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
                            End If
                        End If
                        Return CurProxy
                    Case ZalsaNo.useProxy.autoDetect
                        CurProxy = ZalsaNo.ProxyIE.GetSystemProxy
                        If CurProxy IsNot Nothing Then
                            If CurProxy.Credentials Is Nothing Then
                                CurProxy.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
                            End If
                        End If
                        Return CurProxy
                    Case ZalsaNo.useProxy.userDefinedProxy
                        If Not String.IsNullOrEmpty(.proxyAdress) Then
                            CurProxy = Nothing
                            CurProxy = New System.Net.WebProxy(.proxyAdress, .Port)
                            If .AuthenticationRequired Then
                                CurProxyCreds = New System.Net.NetworkCredential(.UserName, .UserPass, .Domain)
                            End If



                            If CurProxyCreds IsNot Nothing Then CurProxy.Credentials = CurProxyCreds
                            If CurProxy IsNot Nothing Then
                                If CurProxy.Credentials Is Nothing Then
                                    CurProxy.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
                                End If
                            End If
                            Return CurProxy
                        Else
                            Return Nothing
                        End If
                    Case Else
                        CurProxy = Nothing
                        Return CurProxy
                End Select
            End With
        Catch ex As Exception
            ' Any failure, such as an address and port that cannot form a URI, is shown to the
            ' user, and the caller gets Nothing.
            MessageBox.Show(ex.Message, baa.ben.aCq(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Function
#End Region


    ''' <summary>
    ''' Ignores saved settings and returns the system proxy only when ProxyIE reports a proxy as
    ''' enabled. Any exception, including one from GetCurrentProxy returning Nothing, silently
    ''' yields Nothing, unlike the overload above, which shows a message.
    ''' </summary>
    Public Function getWebProxySettings() As IWebProxy
        Try

            Dim proxy As ZalsaNo.ProxyIE = ZalsaNo.ProxyIE.GetCurrentProxy

            If (proxy.isProxyEnabled = True) Then ' the proxy server may need network credentials
                Dim si As IWebProxy = ZalsaNo.ProxyIE.GetSystemProxy
                If (si IsNot Nothing) Then
                    If (si.Credentials Is Nothing) Then si.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
                End If
                Return si ' IE system wide proxy settings
            End If
            Return Nothing ' no IE proxy settings found
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
#End Region
End Module
End Namespace
