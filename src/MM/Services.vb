Imports System.ComponentModel
Imports System.Runtime.InteropServices

Namespace MM
    ''' <summary>
    ''' Reads and changes Windows service start modes and state, through ServiceController, the
    ''' registry, ChangeServiceConfig or an external command.
    ''' </summary>
    Public Class Services

        ''' <summary>
        ''' The numeric values mirror the registry Start values 0 to 4 plus 5 for delayed auto
        ''' start. StartService turns each into a resource string for the config command.
        ''' </summary>
        Public Enum Service_StartMode
            boot_ = 0
            system_ = 1
            auto_ = 2
            demand_ = 3
            disabled_ = 4
            delayedauto_ = 5

        End Enum

        ''' <summary>
        ''' Results of GetServiceStartMode. The values from 2 to 4 line up with the registry Start
        ''' values, and AutomaticDelayed is 1 so it falls out of Start minus DelayedAutostart.
        ''' </summary>
        Public Enum SvcStartMode

            Failed = -1
            Undefinied = 0
            AutomaticDelayed = 1
            Automatic = 2
            Manual = 3
            Disabled = 4
        End Enum


        <DllImport("advapi32.dll", CharSet:=CharSet.Unicode, SetLastError:=True)> _
        Private Shared Function ChangeServiceConfig(ByVal hService As IntPtr, _
                    ByVal dwServiceType As UInt32, _
                    ByVal dwStartType As UInt32, _
                    ByVal dwErrorControl As UInt32, _
                    ByVal lpBinaryPathName As String, _
                    ByVal lpLoadOrderGroup As String, _
                    ByVal lpdwTagId As IntPtr, _
                    <[In]()> ByVal lpDependencies() As Char, _
                    ByVal lpServiceStartName As String, _
                    ByVal lpPassword As String, _
                    ByVal lpDisplayName As String) As Boolean
        End Function
        Private Declare Auto Function OpenService Lib "advapi32.dll" (ByVal hSCManager As IntPtr, ByVal lpServiceName As String, ByVal dwDesiredAccess As UInt32) As IntPtr

        Private Declare Unicode Function OpenSCManager Lib "advapi32.dll" Alias "OpenSCManagerW" (ByVal lpMachineName As String, ByVal lpDatabaseName As String, ByVal dwDesiredAccess As UInt32) As IntPtr

        <DllImport("advapi32.dll")> _
        Private Shared Function CloseServiceHandle(ByVal hSCObject As IntPtr) As Int32
        End Function


        ''' <summary>
        ''' Passing SERVICE_NO_CHANGE for a parameter tells ChangeServiceConfig to leave that
        ''' setting as it is.
        ''' </summary>
        Const SERVICE_NO_CHANGE As UInt32 = &HFFFFFFFFL
        Const SERVICE_QUERY_CONFIG As UInt32 = &H1

        Const SERVICE_AUTO_START As UInt32 = &H2                'Started by the service control manager during system startup.


        Const SC_MANAGER_ALL_ACCESS As UInt32 = &HF003FI        ' All possible access rights for the SCM 

        'Changes the start mode of a service.
        Private Shared Sub SetServiceStartMode(ByVal c As ServiceProcess.ServiceController, ByVal d As ServiceProcess.ServiceStartMode)

            ' Only the start type is changed. The numeric value of ServiceStartMode is passed
            ' directly, so Automatic (2) matches SERVICE_AUTO_START. The Using block disposes the
            ' ServiceHandle SafeHandle afterwards.
            Using handle As Runtime.InteropServices.SafeHandle = c.ServiceHandle
                If Not ChangeServiceConfig( _
                   handle.DangerousGetHandle(), _
                   SERVICE_NO_CHANGE, _
                   CType(d, UInt32), _
                   SERVICE_NO_CHANGE, _
                   Nothing, _
                   Nothing, _
                   IntPtr.Zero, _
                   Nothing, _
                   Nothing, _
                   Nothing, _
                   Nothing) Then
                    ' Failure is reported as an ExternalException whose inner Win32Exception
                    ' carries the last Win32 error code.
                    Throw New Runtime.InteropServices.ExternalException("ChangeService", New Win32Exception(Marshal.GetLastWin32Error()))
                End If
            End Using

        End Sub

        ''' <summary>
        ''' Derives the start mode from the Start and DelayedAutostart registry values. A missing
        ''' key, a missing Start value or any exception gives Failed. Start values below 2 give
        ''' Undefinied.
        ''' </summary>
        Public Shared Function GetServiceStartMode(ByVal svcName As String) As SvcStartMode

            ' value reading from the registry;
            ' -1 as default: service does not exists
            Dim registeredValue As Integer = 0
            Dim defaultValue As Integer = 0
            Dim rootKey As Microsoft.Win32.RegistryKey = Nothing

            Try

                ' try to open the key in the registry
                rootKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\services\" & svcName, _
                 False)
                ' if key does not exist, the service doesn't exists
                If rootKey Is Nothing Then

                    Return SvcStartMode.Failed
                End If

                registeredValue = Convert.ToInt32(rootKey.GetValue("Start", -1))
                defaultValue = Convert.ToInt32(rootKey.GetValue("DelayedAutostart", 0))

                ' if value is -1, value not found, service does not exists
                If registeredValue = -1 Then

                    Return SvcStartMode.Failed
                End If

                If registeredValue < SvcStartMode.Automatic Then
                    Return SvcStartMode.Undefinied
                End If
                ' DelayedAutostart counts only for automatic services. Start=2 with
                ' DelayedAutostart=1 gives 2-1=1, AutomaticDelayed. Start=3 has the delay cleared,
                ' giving 3, Manual.
                If registeredValue <> SvcStartMode.Automatic Then defaultValue = 0

                Return DirectCast([Enum].Parse(GetType(SvcStartMode), (registeredValue - defaultValue).ToString()), SvcStartMode)

            Catch ex As Exception

                Return SvcStartMode.Failed
            Finally

                If rootKey IsNot Nothing Then

                    rootKey.Dispose()
                End If
            End Try

        End Function


        ''' <summary>
        ''' ServiceController.Status throws InvalidOperationException for an unknown service name.
        ''' The exception propagates to the caller.
        ''' </summary>
        Public Shared Function GetServiceStatus(ByVal serviceName As String) As ServiceProcess.ServiceControllerStatus
            Using result As New ServiceProcess.ServiceController(serviceName)
                Return result.Status
            End Using
        End Function

        'Starts a service
        'name: Name of the service
        Public Shared Sub StartService(ByVal serviceName As String)
            ' With admin rights, the service is first switched to Automatic start and then started
            ' directly. Otherwise, the command named by the const_sc resource is run with a start
            ' argument.
            If (GF.IsAdmin = True) Then
                Using serviceController As New ServiceProcess.ServiceController(serviceName)
                    Services.SetServiceStartMode(serviceController, ServiceProcess.ServiceStartMode.Automatic)
                    serviceController.Start()
                End Using
            Else
                ' Double quotes are removed so the name cannot close the quoted argument early.
                If serviceName IsNot Nothing Then serviceName = serviceName.Replace("""", String.Empty)
                Dim arguments As String = String.Format("start ""{0}""", serviceName)
                Dim s As String = ""
                ProcessH.CmdHelper.RunSingleCommand(My.Resources.const_sc, arguments, s, 20000)
            End If

        End Sub

        ''' <summary>
        ''' Sets the start type through the const_sc command's config argument. Enum values outside
        ''' the listed ones fall back to const_auto. This overload issues only the config command.
        ''' </summary>
        Public Shared Sub StartService(ByVal serviceName As String, ByVal StartupMode As Service_StartMode)
            Dim StartupMode_s As String = ""

            If (StartupMode = Service_StartMode.boot_) Then
                StartupMode_s = My.Resources.const_boot
            ElseIf (StartupMode = Service_StartMode.system_) Then
                StartupMode_s = My.Resources.const_system
            ElseIf (StartupMode = Service_StartMode.auto_) Then
                StartupMode_s = My.Resources.const_auto
            ElseIf (StartupMode = Service_StartMode.demand_) Then
                StartupMode_s = My.Resources.const_demand
            ElseIf (StartupMode = Service_StartMode.disabled_) Then
                StartupMode_s = My.Resources.const_disabled
            ElseIf (StartupMode = Service_StartMode.delayedauto_) Then
                StartupMode_s = My.Resources.const_delayedauto
            Else
                StartupMode_s = My.Resources.const_auto
            End If

            If serviceName IsNot Nothing Then serviceName = serviceName.Replace("""", String.Empty)
            Dim arguments As String = String.Format("config ""{0}"" start= {1}", serviceName, StartupMode_s)
            Dim s As String = ""
            ProcessH.CmdHelper.RunSingleCommand(My.Resources.const_sc, arguments, s, 20000)

        End Sub

        ''' <summary>
        ''' Stop raises an exception if the service cannot be stopped or does not exist. Nothing
        ''' here catches it.
        ''' </summary>
        Public Shared Sub StopService(ByVal serviceName As String)
            Using serviceController As New ServiceProcess.ServiceController(serviceName)
                serviceController.Stop()
            End Using

        End Sub
    End Class
End Namespace
