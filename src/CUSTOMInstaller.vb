' Registered through RunInstaller(True), so install tools create this class and call its Install,
' Uninstall and lifecycle overrides. After a successful install it calls SetAvailable on six
' Requirements members in a fixed order. Uninstall stops running processes and then removes the
' application's temp and roaming folders. Most of the overrides only forward to the base class.
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.IO
Imports System.Reflection

<RunInstaller(True)>
Public Class CustomInstaller
    Inherits Installer

    Private components As IContainer
    Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub


    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The base Dispose runs in Finally, so it still happens if disposing the container throws.
        Try
            If disposing Then
                If (components IsNot Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#Region " Component Designer generated code "

    Dim asm As Assembly = System.Reflection.Assembly.GetExecutingAssembly()
    Dim root As String = System.IO.Path.GetDirectoryName(asm.Location)
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New Container()
    End Sub

#End Region
    Protected Overrides Sub OnAfterInstall(ByVal savedState As System.Collections.IDictionary)
        MyBase.OnAfterInstall(savedState)
        ' With Resume Next, a failing SetAvailable call moves on to the next one. Later
        ' requirements still get their turn, and nothing here can fail the install.
        On Error Resume Next
        Requirements.WINMGMT.SetAvailable()
        Requirements.WINHTTPAUTOPROXYSVC.SetAvailable()
        Requirements.SSTPSVC.SetAvailable()
        Requirements.RASMAN.SetAvailable()
        Requirements.SSTPSVC_UseHttps.SetAvailable()
        Requirements.TCP_MAXUSERPORT.SetAvailable()

    End Sub


    Protected Overrides Sub OnAfterRollback(ByVal savedState As System.Collections.IDictionary)
        MyBase.OnAfterRollback(savedState)
    End Sub

    Protected Overrides Sub OnAfterUninstall(ByVal savedState As System.Collections.IDictionary)
        MyBase.OnAfterUninstall(savedState)
        On Error Resume Next
    End Sub

    Protected Overrides Sub OnBeforeInstall(ByVal savedState As System.Collections.IDictionary)
        MyBase.OnBeforeInstall(savedState)
    End Sub

    Protected Overrides Sub OnBeforeRollback(ByVal savedState As System.Collections.IDictionary)
        MyBase.OnBeforeRollback(savedState)
    End Sub

    Protected Overrides Sub OnBeforeUninstall(ByVal savedState As System.Collections.IDictionary)
        MyBase.OnBeforeUninstall(savedState)
        On Error Resume Next
    End Sub

    Protected Overrides Sub OnCommitted(ByVal savedState As System.Collections.IDictionary)
        MyBase.OnCommitted(savedState)

    End Sub

    Protected Overrides Sub OnCommitting(ByVal savedState As System.Collections.IDictionary)
        MyBase.OnCommitting(savedState)
    End Sub

    Public Overrides Sub Install(stateSaver As System.Collections.IDictionary)
        MyBase.Install(stateSaver)
        ' Any exception from HWI.InstallerBunuKursun is swallowed. The base install already done
        ' stands, and no rollback is triggered from here.
        Try
            HWI.InstallerBunuKursun()
        Catch

        End Try


    End Sub

    Public Overrides Sub Uninstall(savedState As System.Collections.IDictionary)
        MyBase.Uninstall(savedState)
        ' From here on each failing statement is skipped. A process that has already exited or a
        ' folder that cannot be removed does not stop the rest of the cleanup or fail the
        ' uninstall.
        On Error Resume Next

        ' Every process whose name equals helpers.aa.cor is killed before the folders below are
        ' deleted, so none of them is still running during the deletion.
        Dim myProcess() As Process = Process.GetProcessesByName(helpers.aa.cor)
        For Each proc As Process In myProcess
            proc.Kill()
        Next

        TorManager.KILL_OBFS_PROXY_PROCESSES()
        TorManager.Kill_TOR_BEFORE_STARTING_NEW_ONE()
        CURLhelper.DeleteFromRoaming4RefreshFilesPurpose()

        MM.GF.Delay(1000)

        ' Each folder is checked for existence first, so a missing folder skips its delete call.
        If Directory.Exists(MM.Locations.GetApplicationTempFolder()) Then
            MM.GF.DeleteDirectory(MM.Locations.GetApplicationTempFolder(), True, True)
        End If

        Dim roamingpath As String = MM.Locations.Application_Path_Roaming()
        If Directory.Exists(roamingpath) Then
            MM.GF.DeleteDirectory(roamingpath, True, True)
        End If

    End Sub
End Class
