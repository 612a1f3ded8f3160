' Sets up the file paths for a bundled curl executable and a proxy tester executable, in both the
' application's startup folder and its roaming folder. When asked to, it extracts them from a 7z
' archive into the roaming folder. It does this when a version-keyed registry check calls for it
' or when any expected file is missing there. Static cleanup routines first kill running processes
' that use those files, then delete the roaming copies, retrying for about two seconds. Two
' serializable classes at the end hold a list of TOR proxy settings.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports DevComponents.Instrumentation
Imports System.Management
Imports DotRas
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.ComponentModel
Imports System.Threading
Imports System.Xml.Serialization
Imports System.Text

Public Class CURLhelper

    ''' <summary>
    ''' Returns the roaming copy of curl (appdatarootPath plus the curl file name), not the
    ''' startup-folder copy held in curlExecutablePath.
    ''' </summary>
    Public ReadOnly Property _CurlPath As String
        Get
            Return curlPath
        End Get
    End Property

    Public ReadOnly Property _ProxyTesterExeRoamingPath As String
        Get
            Return ProxyTesterExeRoamingPath
        End Get
    End Property


    Private appdatarootPath As String = String.Empty
    Private curlSubFolder As String = String.Empty
    Private folder7Z As String = String.Empty
    Private ParentApplicationPath As String = String.Empty
    Private ParentApplicationRoamingPath As String = String.Empty
    Private curlExecutablePath As String = String.Empty
    Private curlPath As String = String.Empty
    Private ProxyTesterExePath As String = String.Empty
    Private ProxyTesterExeRoamingPath As String = String.Empty


    ''' <summary>
    ''' With CreateFilesorFolder False, the constructor only computes paths and touches no files.
    ''' DeleteFileFromRoaming relies on this to read curlExecutablePath.
    ''' </summary>
    Sub New(ByVal CreateFilesorFolder As Boolean)

        appdatarootPath = MM.GF.GetApplicationRoamingFolder() & subfolder7z
        curlSubFolder = MM.GF.ApplicationStartupPath() & subfolder7z
        folder7Z = MM.GF.ApplicationStartupPath() & vbBackslash

        ParentApplicationPath = MM.GF.ApplicationStartupPath()
        ParentApplicationRoamingPath = MM.GF.GetApplicationRoamingFolder()

        curlExecutablePath = curlSubFolder & f_curl_exe
        curlPath = appdatarootPath & f_curl_exe

        ' Under APPX, the roaming path for the proxy tester is the startup-folder path itself.
        ' Otherwise it points into the roaming folder. ProxyTesterExePath is the same in both
        ' branches.
        If HP.isAPPX Then
            ProxyTesterExePath = ParentApplicationPath & ProxyTesterExeName
            ProxyTesterExeRoamingPath = ProxyTesterExePath
        Else
            ProxyTesterExePath = ParentApplicationPath & ProxyTesterExeName
            ProxyTesterExeRoamingPath = ParentApplicationRoamingPath & ProxyTesterExeName
        End If

        If CreateFilesorFolder Then
            CreateFiles()
        End If
    End Sub

    Private Sub CreateFiles()

        Dim filesToBeMoved As List(Of String) = New List(Of String)
        filesToBeMoved.Add(ProxyTesterDLLName)
        filesToBeMoved.Add(f_curl_exe)
        filesToBeMoved.Add(f_curl_ca_bundle_crt)

        Dim ProxyTester As String = MM.GF.ApplicationStartupPath() & ProxyTesterExeName
        Dim ProxyTesterRoaming As String = MM.GF.GetApplicationRoamingFolder() & ProxyTesterExeName

        Dim extractfiles As Boolean = _
            DSO.isKEYexists(REGISTRY_KEY_UPDATE, REGISTRY_PROXY_NAME, RELEASE_VERSION & MM.GF.GetApplicationVersion(), True)

        Try
            ' Any one of the three files missing from the roaming curl folder forces extraction,
            ' whatever the registry said.
            For Each t In filesToBeMoved
                If Not File.Exists(Path.Combine(appdatarootPath, t)) Then
                    extractfiles = True
                    Exit For
                End If
            Next

            ' Old roaming copies are removed first, which also kills processes holding them. Then
            ' there is a one-second pause before the archive is extracted into the roaming curl
            ' subfolder. The registry value is written only if extraction did not throw, because
            ' it follows inside the same Try.
            If extractfiles Then
                DeleteFromRoaming4RefreshFilesPurpose()
                MM.GF.Delay(1000)
                MM.ProcessH.ExtractWith7za(folder7Z, MM.GF.GetApplicationRoamingFolder() & subfolder7z, False)
                DSO.InsertOrUpdateRegistryValue(REGISTRY_KEY_UPDATE, REGISTRY_PROXY_NAME, RELEASE_VERSION & MM.GF.GetApplicationVersion(), False.ToString)
            End If
        Catch ex As Exception
        End Try

        ' The executable is copied into roaming only when the source exists and no roaming copy is
        ' present yet, so an existing roaming copy is never overwritten here.
        If File.Exists(ProxyTester) Then
            If Not File.Exists(ProxyTesterRoaming) Then
                File.Copy(ProxyTester, ProxyTesterRoaming, False)
            End If
        End If

        Try
            Dim SystemX86ProxyTesterDLL = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.SystemX86), ProxyTesterDLLName)
            Dim SystemProxyTesterDLL = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.System), ProxyTesterDLLName)

            Dim doesProxyTesterExistInSYSTEM32OrSYSWOW64 As Boolean = File.Exists(SystemX86ProxyTesterDLL) OrElse _
                File.Exists(SystemProxyTesterDLL)

            ' Only when the DLL is in neither system folder is the older-named DLL in roaming
            ' renamed to the new name. This happens only if the new one is absent. A failed move,
            ' such as a missing old file, is swallowed by the Catch.
            If Not doesProxyTesterExistInSYSTEM32OrSYSWOW64 Then
                Dim proxyHubOLDDLL As String = MM.GF.GetApplicationRoamingFolder() & ProxyHubOLDDLLname
                Dim proxyHubNEWDLL As String = MM.GF.GetApplicationRoamingFolder() & ProxyTesterDLLName

                If Not File.Exists(proxyHubNEWDLL) Then
                    File.Move(proxyHubOLDDLL, proxyHubNEWDLL)
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' for this function to work, file and folder should not have read only properties or permissions.
    ''' </summary>
    ''' <remarks></remarks>

    Public Shared Sub DeleteFromRoaming4RefreshFilesPurpose()
        ' Each step has its own Try, so a failure in one step does not stop the next. The final
        ' DeleteDirectory targets the same folder that DeleteFileFromRoaming already tried to
        ' remove.
        Try
            Try
                DeleteFromRoaming_ProxyTesterExeFILES_FirstStep()
            Catch ex As Exception
            End Try

            Try
                DeleteFileFromRoaming()
            Catch ex As Exception
            End Try

            Dim fct As String = MM.GF.GetApplicationRoamingFolder() & subfolder7z
            MM.GF.DeleteDirectory(fct, True, True)

        Catch ex As Exception
        End Try
    End Sub


    Private Shared Sub DeleteFromRoaming_ProxyTesterExeFILES_FirstStep()
        Dim ProxyTesterRoaming As String = MM.GF.GetApplicationRoamingFolder() & ProxyTesterExeName
        ' The returned count is used only to decide whether to wait 200 ms so killed processes can
        ' release the file.
        Dim num As Integer = ProxyCheckerClass.KILL_ProxyTesterExe_PROCESSES(ProxyTesterRoaming)
        System.Diagnostics.Debug.WriteLine(num)

        ' Under APPX, processes are killed but the file is left in place.
        If HP.isAPPX Then Exit Sub
        If num > 0 Then MM.GF.Delay(200)

        Dim old As DateTime = Now
        ' Deletion is retried every 20 ms, pumping UI messages, until it succeeds or about 2000 ms
        ' have passed. After that it gives up without error.
        While MM.GF.DeleteFile(ProxyTesterRoaming, True) = False
            Thread.Sleep(20)
            Application.DoEvents()
            If (Now - old).TotalMilliseconds > 2000 Then
                Exit While
            End If
        End While
    End Sub

    Private Shared Sub DeleteFileFromRoaming()
        ' The False argument keeps this helper from calling CreateFiles. CreateFiles itself
        ' reaches this method through DeleteFromRoaming4RefreshFilesPurpose, so True would
        ' re-enter extraction.
        Dim helper As CURLhelper = New CURLhelper(False)
        ' Processes are matched by the startup-folder curl path, while the directory deleted below
        ' is the roaming curl folder.
        Dim num As Integer = ProxyCheckerClass.KILL_CURL_PROCESSES(helper.curlExecutablePath)
        System.Diagnostics.Debug.WriteLine(num)
        If num > 0 Then MM.GF.Delay(200)

        Dim _curlDirectoryInRoaming As String = MM.GF.GetApplicationRoamingFolder() & subfolder7z

        Dim old As DateTime = Now

        While MM.GF.DeleteDirectory(_curlDirectoryInRoaming, True, True) = False
            Thread.Sleep(20)
            Application.DoEvents()
            If (Now - old).TotalMilliseconds > 2000 Then
                Exit While
            End If
        End While
    End Sub

End Class

<Serializable>
Public Class CustomSettings4TOR

    ''' <summary>
    ''' This field is not initialized, so it is Nothing until a caller assigns a list.
    ''' </summary>
    Public TORproxySettings As List(Of TORproxySetting)

End Class

<Serializable>
Public Class TORproxySetting

    Public Host As String
    Public Port As Integer
    Public ProxyType As TORproxyType
    Public UserName As String
    Public Password As String

    ''' <summary>
    ''' The output is built branch by branch. HTTP, HTTPS and SOCKS5 add credential lines only when
    ''' UserName is non-empty. SOCKS4 never adds credentials. Any other ProxyType returns
    ''' String.Empty.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sb As StringBuilder = New StringBuilder()
        If ProxyType = TORproxyType.HTTP Then
            sb.AppendFormat("", Host, Port).AppendLine()
            If Not String.IsNullOrEmpty(UserName) Then sb.AppendFormat("", UserName, Password).AppendLine()
            Return sb.ToString()
        ElseIf ProxyType = TORproxyType.HTTPS Then
            sb.AppendFormat("", Host, Port).AppendLine()
            If Not String.IsNullOrEmpty(UserName) Then sb.AppendFormat("", UserName, Password).AppendLine()
            Return sb.ToString()
        ElseIf ProxyType = TORproxyType.SOCKS4 Then
            sb.AppendFormat("", Host, Port).AppendLine()
            Return sb.ToString()
        ElseIf ProxyType = TORproxyType.SOCKS5 Then
            sb.AppendFormat("", Host, Port).AppendLine()
            ' SOCKS5 writes the user name and the password on separate lines. Both lines depend
            ' only on UserName, so a password given without a user name is dropped.
            If Not String.IsNullOrEmpty(UserName) Then sb.AppendFormat("", UserName).AppendLine()
            If Not String.IsNullOrEmpty(UserName) Then sb.AppendFormat("", Password).AppendLine()
            Return sb.ToString()
        Else
            Return String.Empty
        End If
    End Function

End Class
