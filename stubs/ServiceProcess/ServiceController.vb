' Stands in for System.ServiceProcess, the Windows service control manager, which Mono leaves
' unimplemented. It knows the Windows services the program checks (MM/Services.vb, StyleManager.vb),
' all present and running as on a normal Windows host; Start and Stop change a service's state for
' the rest of the run. Any other name is a service that is not installed.
Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    Public Enum ServiceStartMode
        Boot = 0
        System = 1
        Automatic = 2
        Manual = 3
        Disabled = 4
    End Enum

    Public Class ServiceController
        Inherits ComponentModel.Component
        ' Service names are case-insensitive, as on Windows.
        Private Shared ReadOnly States As New Dictionary(Of String, ServiceControllerStatus)(StringComparer.OrdinalIgnoreCase) From {
            {"Winmgmt", ServiceControllerStatus.Running}, {"RasMan", ServiceControllerStatus.Running},
            {"SstpSvc", ServiceControllerStatus.Running}, {"WinHttpAutoProxySvc", ServiceControllerStatus.Running},
            {"MpsSvc", ServiceControllerStatus.Running}}
        Private ReadOnly Name As String

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                SyncLock States
                    If States.ContainsKey(Name) Then Return States(Name)
                End SyncLock
                Throw New InvalidOperationException("Service " & Name & " was not found on computer '.'.")
            End Get
        End Property

        ' There is no service control manager to open: an empty handle, which advapi32 calls refuse.
        Public ReadOnly Property ServiceHandle As Runtime.InteropServices.SafeHandle
            Get
                Return New Microsoft.Win32.SafeHandles.SafeWaitHandle(IntPtr.Zero, False)
            End Get
        End Property

        Public Sub Start()
            SetStatus(ServiceControllerStatus.Running)
        End Sub

        Public Sub [Stop]()
            SetStatus(ServiceControllerStatus.Stopped)
        End Sub

        Private Sub SetStatus(value As ServiceControllerStatus)
            If Status = value Then Throw New InvalidOperationException("Service " & Name & " is already " & value.ToString().ToLowerInvariant() & ".")
            SyncLock States
                States(Name) = value
            End SyncLock
        End Sub
    End Class
End Namespace
