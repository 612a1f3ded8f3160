Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro.ColorTables
Imports ZalsaNo.MM.Drwing
Imports System.Text
Imports Microsoft.Win32

''' <summary>
''' Each nested class describes one requirement with the same members: Title, WhyNeeded,
''' Available, SetAvailable and a CMD text for manual setup.
''' </summary>
Public Class Requirements


    ''' <summary>
    ''' The owner window makes the question modal to that window.
    ''' </summary>
    Public Shared Sub AskUserToFixRequirements(owner As IWin32Window, Msg As String)
        ' Only Yes starts a second instance with AdminRestartArguments; this instance is not
        ' closed here.
        If MessageBox.Show(owner, Msg, AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            '~~> Start App as administrator
            Dim intResult As Boolean = MM.ProcessH.RunCommandWithCMD(Application.ExecutablePath, AdminRestartArguments, True, True, -1, True)

        End If
    End Sub

    ''' <summary>
    ''' Same as the owner overload, but the message box has no parent window.
    ''' </summary>
    Public Shared Sub AskUserToFixRequirements(Msg As String)

        If MessageBox.Show(Msg, AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            '~~> Start App as administrator
            Dim intResult As Boolean = MM.ProcessH.RunCommandWithCMD(Application.ExecutablePath, AdminRestartArguments, True, True, -1, True)

        End If

    End Sub

    ''' <summary>
    ''' Builds a two-paragraph message: the service warning, a blank line, then the reporting
    ''' hint, each with the prefix for the OS bitness.
    ''' </summary>
    Public Shared Function MessageForServices(svcTitle As String) As String

        Dim msg As String = ""

        If MM.Is64Windows Then
            msg = msg & ServicePrefix64 & svcTitle & " is not running/disabled. Set it later manually to running and automatic start or right-click Proxy Mask icon in the notification tray panel and select ""Exit"" and then start Proxy Mask again as administrator to set it up automatically."
            msg &= vbCrLf
            msg &= vbCrLf
            msg &= ServicePrefix64 & "A screenshot is always the best but you can just right click in the UI console and select ""Copy all"". Please report in detail, it helps a lot."

        Else
            msg = msg & ServicePrefix32 & svcTitle & " is not running/disabled. Set it later manually to running and automatic start or right-click Proxy Mask icon in the notification tray panel and select ""Exit"" and then start Proxy Mask again as administrator to set it up automatically."
            msg &= vbCrLf
            msg &= vbCrLf
            msg &= ServicePrefix32 & "A screenshot is always the best but you can just right click in the UI console and select ""Copy all"". Please report in detail, it helps a lot."
        End If

        Return msg
    End Function


    ''' <summary>
    ''' MaxUserPort and the dynamic TCP port range; Vista and later use netsh, older systems get
    ''' registry text.
    ''' </summary>
    Public Class TCP_MAXUSERPORT
        ''' <summary>
        ''' Title of this Windows Requirement
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function Title() As String
            Return "TCP MaxUserPort registry value"
        End Function
        ''' <summary>
        ''' Reason why it would be good to set the value.
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function WhyNeeded() As String
            Return "This registry value would be good (without reboot required) to be set because it sharply reduces latency and increases number of open TCP connections on a network interface."
        End Function
        ''' <summary>
        ''' True if registry value is set as we want.
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function Available() As Boolean
            Try
                Using Key As RegistryKey = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\Tcpip\Parameters", False)

                    ' A missing value reads as 0 and fails the check; a missing key or a
                    ' non-numeric value throws and also returns False.
                    Dim val As Int32 = CInt(Key.GetValue("MaxUserPort", 0).ToString)

                    ' The limit is 64000: 65534 passes, the Windows default of 5000 fails.
                    If val < 64000 Then Return False


                    Return True
                End Using
            Catch ex As Exception
                Return False
            End Try

        End Function
        ''' <summary>
        ''' Set Registry value as we want.
        ''' </summary>
        ''' <returns> True is operation performed without error, and False if the Exception arisen.</returns>
        Public Shared Function SetAvailable() As Boolean
            ' The netsh helper swallows its own exceptions; a failed registry write
            ' is passed on and returns False.
            Try
                ' With a single argument, VB picks the overload without the optional
                ' parameter, so this runs the netsh helper and not the registry helper.
                SetAsUserException(False)
                ' 65534 matches the top port of the netsh range; Available accepts any value
                ' from 64000.
                SetAsUserException(False, 65534)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
        ''' <summary>
        ''' This commands expand TCP/IP stack to accept 65k of maximum opened ports for outgoing and incoming connections. Because each TCP connection needs its own opened port. This is better for users with high download speeds.
        ''' </summary>
        ''' <param name="Disable"> True if it needs to return to the default.</param>
        Private Shared Sub SetAsUserException(Disable As Boolean)
            Try
                ' Before Vista nothing is run, and only the registry write applies.
                If MM.OS.Is_Windows_Vista_or_Later Then
                    If Disable = False Then
                        ' Ports 1025 to 65534: 1025 + 64510 - 1 = 65534.
                        If MM.ProcessH.RunCommandWithCMD(ConsolePath, "netsh int ipv4 set dynamicport tcp start= 1025 num= 64510", True, True, -1, False) Then

                        End If
                    Else
                        ' Windows default range, ports 49152 to 65534: 49152 + 16383 - 1 =
                        ' 65534.
                        If MM.ProcessH.RunCommandWithCMD(ConsolePath, "netsh int ipv4 set dynamicport tcp start= 49152 num= 16383", True, True, -1, False) Then

                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Sets the TCP MaxUserPort value directly in the local machine registry.
        ''' </summary>
        ''' <param name="Disable">True to delete the value again.</param>
        ''' <param name="value">The DWORD value to set.</param>
        Private Shared Sub SetAsUserException(Disable As Boolean, Optional value As Int32 = 65534)
            Try
                Dim keyword As String = "System\CurrentControlSet\Services\Tcpip\Parameters"
                ' Opening for write under HKLM needs administrator rights; if it fails, or the
                ' key is missing, the exception is passed to the caller and nothing is written.
                Using Key As RegistryKey = Registry.LocalMachine.OpenSubKey(keyword, True)
                    If Disable = False Then
                        Key.SetValue("MaxUserPort", value, RegistryValueKind.DWord)

                    Else
                        ' False means a missing value does not throw.
                        Key.DeleteValue("MaxUserPort", False)
                    End If

                    ' Flush writes the change to disk before the key is closed.
                    Key.Flush()
                End Using

            Catch ex As Exception
                Throw

            End Try
        End Sub
        ''' <summary>
        ''' Manual instructions for Vista and later: the netsh command and the command that
        ''' restores the default range.
        ''' </summary>
        Private Shared Function TextCMD() As String
            With New StringBuilder

                .AppendFormat("-  {0}", Title).AppendLine()
                .AppendFormat("-  {0}", WhyNeeded).AppendLine()
                .AppendFormat("-  {0}", "Command: netsh int ipv4 set dynamicport tcp start= 1025 num= 64510").AppendLine()
                .AppendLine("Restore default: netsh int ipv4 set dynamicport tcp start= 49152 num= 16383")
                .AppendLine()

                Return .ToString

            End With
        End Function
        ''' <summary>
        ''' Registry-file text for systems before Vista.
        ''' </summary>
        Private Shared Function RegCMD() As String
            Dim path As String = "HKEY_LOCAL_MACHINE\System\CurrentControlSet\Services\Tcpip\Parameters\"
            Dim dwName As String = "MaxUserPort"
            Dim dwValue As Int32 = 64000
            Dim dwValueString As String = "dword"
            ' dwValue is an Int32, so dwValueString stays "dword"; the String and Int64
            ' branches only matter if its type changes.
            If dwValue.GetType Is GetType(String) Then
                dwValueString = "string"
            ElseIf dwValue.GetType Is GetType(Int32) Then
                dwValueString = "dword"
            ElseIf dwValue.GetType Is GetType(Int64) Then
                dwValueString = "hex"
            End If
            Dim CodeString As String = ""
            If String.CompareOrdinal(dwValueString, "string") = 0 Then
                CodeString = String.Format("""{0}""", dwValue)
            Else
                CodeString = dwValue.ToString("x8")
            End If
            With New StringBuilder
                .AppendFormat("-  {0}", Title).AppendLine()
                .AppendFormat("-  {0}", WhyNeeded).AppendLine()
                .AppendFormat("Windows Registry Editor Version 5.00" & vbCrLf & "[{0}]" & vbCrLf & """{1}""={2}:{3}", path, dwName, dwValueString, CodeString).AppendLine()

                .AppendLine()
                Return .ToString
            End With
        End Function
        ''' <summary>
        ''' Vista and later get netsh text, older systems get registry text, matching what
        ''' SetAsUserException does.
        ''' </summary>
        Public Shared ReadOnly Property CMD() As String
            Get
                Dim useCMD As Boolean = MM.OS.Is_Windows_Vista_or_Later
                If useCMD Then
                    Return TextCMD()
                Else
                    Return RegCMD()
                End If
            End Get
        End Property
    End Class
    Public Class SSTPSVC_UseHttps
        ''' <summary>
        ''' Title of this Windows Requirement
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function Title() As String
            Return "Secure Socket Tunneling Protocol Service (SSTP Service) - ""Enable SSL VPN connection"" (You = Client -> VPN Server)"
        End Function
        ''' <summary>
        ''' Reason why it would be good to set the value.
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function WhyNeeded() As String
            Return "This registry value is about to create VPN server on the remote machine, with target that if user wants the SSL VPN connection it will keep the service running all the time until it is turned off by admin IT support."
        End Function
        ''' <summary>
        ''' True if registry value is set as we want.
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function Available() As Boolean
            Try
                ' The key path comes from SSTPTcpStack_; a missing key throws and makes the
                ' check return False.
                Using Key As RegistryKey = Registry.LocalMachine.OpenSubKey(SSTPTcpStack_, False)


                    ' Only the exact value 1 counts; a missing value reads as 0.
                    If CInt(Key.GetValue("AlwaysOn", 0).ToString) = 1 Then
                        Return True
                    End If

                    Return False
                End Using
            Catch ex As Exception
                Return False
            End Try

        End Function
        ''' <summary>
        ''' Set Registry value as we want.
        ''' </summary>
        ''' <returns> True is operation performed without error, and False if the Exception arisen.</returns>
        Public Shared Function SetAvailable() As Boolean
            Try
                ' Needs write access to HKLM; any failure returns False.
                Using Key As RegistryKey = Registry.LocalMachine.OpenSubKey(SSTPTcpStack_, True)
                    Key.SetValue("AlwaysOn", 1, RegistryValueKind.DWord)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Shared ReadOnly Property CMD() As String
            Get
                ' This text uses its own literal path and does not read SSTPTcpStack_.
                Dim path As String = "HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\SstpSvc\Parameters\"
                Dim dwName As String = "AlwaysOn"
                Dim dwValue As Int32 = 1
                Dim dwValueString As String = "dword"
                If dwValue.GetType Is GetType(String) Then
                    dwValueString = "string"
                ElseIf dwValue.GetType Is GetType(Int32) Then
                    dwValueString = "dword"
                ElseIf dwValue.GetType Is GetType(Int64) Then
                    dwValueString = "hex"
                End If
                Dim CodeString As String = ""
                If String.CompareOrdinal(dwValueString, "string") = 0 Then
                    CodeString = String.Format("""{0}""", dwValue)
                Else
                    CodeString = dwValue.ToString("x8")
                End If
                With New StringBuilder
                    .AppendFormat("-  {0}", Title).AppendLine()
                    .AppendFormat("-  {0}", WhyNeeded).AppendLine()
                    .AppendFormat("Windows Registry Editor Version 5.00" & vbCrLf & "[{0}]" & vbCrLf & """{1}""={2}:{3}", path, dwName, dwValueString, CodeString).AppendLine()

                    .AppendLine()
                    Return .ToString
                End With
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Remote Acess Connection Manager
    ''' </summary>
    Public Class RASMAN
        ''' <summary>
        ''' Title of this Windows Requirement
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function Title() As String
            Return "Remote Access Connection Manager"
        End Function
        ''' <summary>
        ''' Reason why it would be good to set the value.
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function WhyNeeded() As String
            Return "This Remote Access Connection Manager Service is required for Proxy Mask to startup, create and use process of Generate Proxy with Machine in Cloud to ALL machines in network."
        End Function
        ''' <summary>
        ''' True if service is running by <see cref="MM.Services.GetServiceStatus(String)"/>.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Available() As Boolean
            Try

                ' Any state other than Running, including StartPending, counts as not
                ' available.
                Dim Status As ServiceProcess.ServiceControllerStatus = MM.Services.GetServiceStatus(MM.RASMANSvcName)


                If Status = ServiceProcess.ServiceControllerStatus.Running Then
                    Return True
                End If

                Return False
            Catch ex As Exception
                Return False
            End Try

        End Function
        ''' <summary>
        ''' Set a service as we want - it Starts it.
        ''' </summary>
        ''' <returns> True is operation performed without error, and False if the Exception arisen.</returns>
        Public Shared Function SetAvailable() As Boolean
            Try
                Dim Status As ServiceProcess.ServiceControllerStatus = MM.Services.GetServiceStatus(MM.RASMANSvcName)

                ' This only starts the service; the start type shown in CMD is not changed
                ' here.
                If Not Status = ServiceProcess.ServiceControllerStatus.Running Then
                    MM.Services.StartService(MM.RASMANSvcName)
                End If

                Return True

            Catch ex As Exception
                Return False

            End Try
        End Function

        ''' <summary>
        ''' Text for the user to run by hand; nothing here executes it.
        ''' </summary>
        Public Shared ReadOnly Property CMD() As String
            Get
                With New StringBuilder
                    .AppendFormat("-  {0}", Title).AppendLine()
                    .AppendFormat("-  {0}", WhyNeeded).AppendLine()
                    .AppendLine("Command: net start RASMAN")
                    .AppendLine("Sets the service to Automatic: sc config RASMAN start= auto")
                    .AppendLine()

                    Return .ToString
                End With
            End Get
        End Property
    End Class

    Public Class SSTPSVC
        ''' <summary>
        ''' Title of this Windows Requirement
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function Title() As String
            Return "Secure Socket Tunneling Protocol Service"
        End Function
        ''' <summary>
        ''' Reason why it would be good to set the value.
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function WhyNeeded() As String
            Return "This Service accepts VPN connections (i.e. your = client PC's network traffic is being sent to a VPN server and requested from an online media source via a VPN network interface). "
        End Function
        ''' <summary>
        ''' True if service is running by <see cref="MM.Services.GetServiceStatus(String)"/>.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Available() As Boolean
            Try

                ' Any state other than Running, including StartPending, counts as not
                ' available.
                Dim Status As ServiceProcess.ServiceControllerStatus = MM.Services.GetServiceStatus(MM.SSTPSVCName)


                If Status = ServiceProcess.ServiceControllerStatus.Running Then
                    Return True
                End If

                Return False
            Catch ex As Exception
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Set a service as we want - it Starts it.
        ''' </summary>
        ''' <returns> True is operation performed without error, and False if the Exception arisen.</returns>
        Public Shared Function SetAvailable() As Boolean
            Try
                Dim Status As ServiceProcess.ServiceControllerStatus = MM.Services.GetServiceStatus(MM.SSTPSVCName)

                ' This only starts the service; the start type shown in CMD is not changed
                ' here.
                If Not Status = ServiceProcess.ServiceControllerStatus.Running Then
                    MM.Services.StartService(MM.SSTPSVCName)
                End If

                Return True

            Catch ex As Exception
                Return False

            End Try
        End Function

        Public Shared ReadOnly Property CMD() As String
            Get
                With New StringBuilder
                    .AppendFormat("-  {0}", Title).AppendLine()
                    .AppendFormat("-  {0}", WhyNeeded).AppendLine()

                    .AppendLine("Command: net start sstpsvc")
                    .AppendLine("Sets the service to Automatic: sc config sstpsvc start= auto")
                    .AppendLine()

                    Return .ToString
                End With
            End Get
        End Property
    End Class

    Public Class WINHTTPAUTOPROXYSVC
        ''' <summary>
        ''' Title of this Windows Requirement
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function Title() As String
            Return "WinHTTP Web Proxy Auto-Discovery Service"
        End Function
        ''' <summary>
        ''' Reason why it would be good to set the value.
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function WhyNeeded() As String
            Return "This Windows Service is required to be running all the time for the normal and faster functionality of the Web Server in Proxy Mask."
        End Function
        ''' <summary>
        ''' True if service is running by <see cref="MM.Services.GetServiceStatus(String)"/>.
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function Available() As Boolean
            Try
                ' Any state other than Running, including StartPending, counts as not
                ' available.
                Dim Status As ServiceProcess.ServiceControllerStatus = MM.Services.GetServiceStatus(MM.WinHTTPAutoProxySvc)


                If Status = ServiceProcess.ServiceControllerStatus.Running Then
                    Return True
                End If

                Return False
            Catch ex As Exception
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Set a service as we want - it Starts it.
        ''' </summary>
        ''' <returns> True is operation performed without error, and False if the Exception arisen.</returns>
        Public Shared Function SetAvailable() As Boolean
            Try
                Dim Status As ServiceProcess.ServiceControllerStatus = MM.Services.GetServiceStatus(MM.WinHTTPAutoProxySvc)

                ' This only starts the service; the start type shown in CMD is not changed
                ' here.
                If Not Status = ServiceProcess.ServiceControllerStatus.Running Then
                    MM.Services.StartService(MM.WinHTTPAutoProxySvc)
                End If

                Return True

            Catch ex As Exception
                Return False

            End Try
        End Function

        Public Shared ReadOnly Property CMD() As String
            Get
                With New StringBuilder
                    .AppendFormat("-  {0}", Title).AppendLine()
                    .AppendFormat("-  {0}", WhyNeeded).AppendLine()
                    .AppendLine("Command: net start WinHTTPAutoProxySvc")
                    .AppendLine("Sets the service to Automatic: sc config WinHTTPAutoProxySvc start= demand")
                    .AppendLine()

                    Return .ToString
                End With
            End Get
        End Property
    End Class


    Public Class WINMGMT
        ''' <summary>
        ''' Title of this Windows Requirement
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function Title() As String
            Return "Windows Management Instrumentation Service"
        End Function
        ''' <summary>
        ''' Reason why it would be good to set the value.
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function WhyNeeded() As String
            Return "This Windows Service is required to be running all the time for quick and efficient work of the SCM proxy management in Proxy Mask."
        End Function
        ''' <summary>
        ''' True if service is running by <see cref="MM.Services.GetServiceStatus(String)"/>.
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function Available() As Boolean
            Try
                ' Any state other than Running, including StartPending, counts as not
                ' available.
                Dim Status As ServiceProcess.ServiceControllerStatus = MM.Services.GetServiceStatus(MM.WinMGMT)


                If Status = ServiceProcess.ServiceControllerStatus.Running Then
                    Return True
                End If

                Return False
            Catch ex As Exception
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Set a service as we want - it Starts it.
        ''' </summary>
        ''' <returns> True is operation performed without error, and False if the Exception arisen.</returns>
        Public Shared Function SetAvailable() As Boolean
            Try
                Dim Status As ServiceProcess.ServiceControllerStatus = MM.Services.GetServiceStatus(MM.WinMGMT)

                ' This only starts the service; the start type shown in CMD is not changed
                ' here.
                If Not Status = ServiceProcess.ServiceControllerStatus.Running Then
                    MM.Services.StartService(MM.WinMGMT)
                End If

                Return True

            Catch ex As Exception
                Return False

            End Try
        End Function

        Public Shared ReadOnly Property CMD() As String
            Get
                With New StringBuilder
                    .AppendFormat("-  {0}", Title).AppendLine()
                    .AppendFormat("-  {0}", WhyNeeded).AppendLine()
                    .AppendLine("Command: net start Winmgmt")
                    .AppendLine("Sets the service to Automatic: sc config Winmgmt start= auto")
                    .AppendLine()
                    Return .ToString
                End With
            End Get
        End Property
    End Class


    Public Class Firewall_MPSSVC
        ''' <summary>
        ''' Title of this Windows Requirement
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function Title() As String
            Return "Firewall Service, also needds to be set from the WF.msc"
        End Function
        ''' <summary>
        ''' Reason why it would be good to set the value.
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function WhyNeeded() As String
            Return "This service is required for the proxy ACL enforcement of client computers by Windows Server (if you run that, then check WINMGMT service /above/, which is also required to be active for SCM proxy management and doubled proxy security)."
        End Function
        ''' <summary>
        ''' True if service is running by <see cref="MM.Services.GetServiceStatus(String)"/>.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Available() As Boolean
            Try
                ' The service name is a literal here, unlike the other classes, which take it
                ' from MM.
                Dim Status As ServiceProcess.ServiceControllerStatus = MM.Services.GetServiceStatus("MPSSVC")


                If Status = ServiceProcess.ServiceControllerStatus.Running Then
                    Return True
                End If

                Return False
            Catch ex As Exception
                Return False
            End Try

        End Function
        ''' <summary>
        ''' Set a service as we want - it Starts it.
        ''' </summary>
        ''' <returns> True is operation performed without error, and False if the Exception arisen.</returns>
        Public Shared Function SetAvailable() As Boolean
            Try
                Dim Status As ServiceProcess.ServiceControllerStatus = MM.Services.GetServiceStatus("MPSSVC")

                ' This only starts the service; the start type shown in CMD is not changed
                ' here.
                If Not Status = ServiceProcess.ServiceControllerStatus.Running Then
                    MM.Services.StartService("MPSSVC")
                End If

                Return True

            Catch ex As Exception
                Return False

            End Try
        End Function

        Public Shared ReadOnly Property CMD() As String
            Get
                With New StringBuilder
                    .AppendFormat("-  {0}", Title).AppendLine()
                    .AppendFormat("-  {0}", WhyNeeded).AppendLine()
                    .AppendLine("Command: net start MPSSVC")
                    .AppendLine("Sets the service to Automatic: sc config MPSSVC start= auto")
                    .AppendLine()
                    Return .ToString
                End With
            End Get
        End Property
    End Class

End Class

''' <summary>
''' Keeps every form passed to LoadDefaultStyle and gives it the shared Metro colours once.
''' </summary>
Public Class MainStyleManager
    ''' <summary>
    ''' Control becomes True once the form's BackColor has been set, so no form is painted
    ''' twice.
    ''' </summary>
    Private Class FormInfo
        Public Handle As IntPtr
        Public Form As Form
        Public Control As Boolean
    End Class

    ''' <summary>
    ''' _Lock guards the one-time colour build; ___ThreadSafeLock guards the form dictionary.
    ''' The order is always _Lock, then ___ThreadSafeLock. LoadDefaultStyle releases the
    ''' dictionary lock before it calls ApplyStyleAsync, so no thread holds them in the reverse
    ''' order.
    ''' </summary>
    Shared _Lock As Object = New Object()
    Shared _Updated As Boolean = False
    Shared _Updating As Boolean = False
    ''' <summary>
    ''' OLE colour integers in 0x00BBGGRR form: red (#FF0000) is stored as 255.
    ''' </summary>
    Public Shared BackColor_, BorderColor As Integer

    ''' <summary>
    ''' Created on first use and keyed by window handle. Entries are removed when their form
    ''' closes.
    ''' </summary>
    Private Shared ___Forms As Dictionary(Of IntPtr, FormInfo) = Nothing
    Private Shared ___SyncRoot As Object = New Object()
    Private Shared ___ThreadSafeLock As Object = New Object()

    Public Shared Sub LoadDefaultStyle(frm As Form)
        ' Any error skips to the next statement, so a failed registration still goes on to
        ' apply the style.
        On Error Resume Next
        SyncLock ___ThreadSafeLock
            If Not frm Is Nothing Then

                If ___Forms Is Nothing Then
                    ___Forms = New Dictionary(Of IntPtr, FormInfo)
                End If

                ' Reading frm.Handle creates the window handle if it does not exist yet. A
                ' form already registered is ignored.
                If Not ___Forms.ContainsKey(frm.Handle) Then
                    ___Forms.Add(frm.Handle, New FormInfo With {.Handle = frm.Handle, .Form = frm, .Control = False})
                    AddHandler frm.FormClosed, AddressOf ___FormClosed
                End If

            End If

        End SyncLock
        ' This parses as Not ((frm Is Nothing) = True), so it runs only for a non-null form,
        ' and only once the colours have been built.
        If Not frm Is Nothing = True AndAlso _Updated Then
            ApplyStyleToReg()
        End If

        ' After the first successful build this returns at once, and new forms are painted
        ' only through ApplyStyleToReg above.
        ApplyStyleAsync()
    End Sub

    Private Shared Sub ___FormClosed(sender As Object, e As FormClosedEventArgs)
        SyncLock ___ThreadSafeLock
            If ___Forms Is Nothing Then Return
            Dim keys As New List(Of IntPtr)
            For Each info As FormInfo In ___Forms.Values
                If info.Form Is sender Then keys.Add(info.Handle)
            Next
            For Each key As IntPtr In keys
                ___Forms.Remove(key)
            Next
        End SyncLock
        RemoveHandler DirectCast(sender, Form).FormClosed, AddressOf ___FormClosed
    End Sub

    ''' <summary>
    ''' Builds the Metro colors once and applies them to the registered forms.
    ''' </summary>
    Private Shared Sub ApplyStyleAsync()
        ' Errors are skipped line by line, so _Updated still becomes True after a failure and
        ' the build is never retried.
        On Error Resume Next
        SyncLock _Lock
            ' The build runs once per process.
            If _Updated Then Return

            ' SyncLock lets the same thread enter again, so this flag stops a nested call made
            ' while the build is running.
            If _Updating Then Return

            _Updating = True

            ' The first pair of assignments is replaced by the second pair; only
            ' ThemeColorHtml and the amount 230 reach the style.
            BorderColor = ColorTranslator.ToOle(ColorTranslator.FromHtml(BaseColorHtml))
            BackColor_ = MM.Drwing.WhitenColor(BorderColor, 220)
            BorderColor = ColorTranslator.ToOle(ColorTranslator.FromHtml(ThemeColorHtml))
            BackColor_ = MM.Drwing.WhitenColor(BorderColor, 230)

            ' StyleManager settings are global to DotNetBar and affect every Metro control in
            ' the process.
            StyleManager.Style = eStyle.Metro
            StyleManager.MetroColorGeneratorParameters = New MetroColorGeneratorParameters(ColorTranslator.FromOle(BackColor_), ColorTranslator.FromOle(BorderColor))

            ' This call takes ___ThreadSafeLock while _Lock is held, which keeps the lock
            ' order described at _Lock.
            ApplyStyleToReg()

            _Updating = False
            _Updated = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Paints only forms not yet marked, then marks them, so a form keeps the colours that were
    ''' current at the time it was painted.
    ''' </summary>
    Private Shared Sub ApplyStyleToReg()
        On Error Resume Next
        SyncLock ___ThreadSafeLock
            If ___Forms Is Nothing Then Return
            For Each frm As FormInfo In ___Forms.Values
                If Not frm.Control = True Then
                    ' This assigns the same global parameters again for every unmarked form.
                    StyleManager.MetroColorGeneratorParameters = New MetroColorGeneratorParameters(ColorTranslator.FromOle(BackColor_), ColorTranslator.FromOle(BorderColor))
                    frm.Form.BackColor = ColorTranslator.FromOle(BackColor_)
                    frm.Control = True
                End If

            Next
        End SyncLock
    End Sub

End Class
