' Handles the proxy tester control's shutdown when its parent form closes, and shows a one-time
' tips dialog before refreshing the proxy list. For an accepted close, FormClosing stops the
' registry watcher and local proxy servers, cancels a running check, saves working proxies if
' changed, restores proxy settings, writes checker options to settings.ini and kills curl
' processes. ShowHowToAddProxyTips remembers its dismissal per application version, then starts a
' list update when needed.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO.Compression
Imports System.Security
Imports System.Media
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar

Partial Public Class ProxyTesterOcx

    Inherits ZalsaNo.MyOcxBase

    Private WithEvents byAnonimityUnknown As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' True only while CircularProgress1 is running.
    ''' </summary>
    Public ReadOnly Property isBusy As Boolean
        Get
            Return CircularProgress1.IsRunning
        End Get
    End Property

    Public Overrides Sub ParentForm_FormClosing(sender As Object, e As FormClosingEventArgs)
        ' Because of this, a failing shutdown step does not stop the steps after it.
        On Error Resume Next

        ' A close by the user, Windows shutdown or logoff, Task Manager, Application.Exit or the
        ' owner window goes ahead; any other close reason is cancelled here and skips every
        ' shutdown step below.
        If Not {CloseReason.UserClosing, CloseReason.WindowsShutDown, CloseReason.TaskManagerClosing, CloseReason.ApplicationExitCall, CloseReason.FormOwnerClosing}.Contains(e.CloseReason) Then
            e.Cancel = True
            Exit Sub
        End If

        ' Shutdown steps are also skipped if another handler has already cancelled the close.
        If Not e.Cancel Then
            StopRegistryWatcher()
            StopLocalProxyServers()

            If ProxyChecker IsNot Nothing Then
                ' Runs only when a checker instance exists.
                Cancell(True)
            End If

            If isDirty Then
                SaveWorkingProxies()
            End If

            RestoreProxySettings()

            ' The checking type is stored as the text of its integer value.
            SaveSetting("settings.ini", "proxytester", "ProxyCheckingType1", CInt(GetProxyVheckingType()).ToString)

            SaveSetting("settings.ini", "proxychecker", "CheckBoxForceHTTPS", CheckBoxForceHTTPS.Checked.ToString)
            SaveSetting("settings.ini", "proxychecker", "CheckBoxUseDOH", CheckBoxUseDOH.Checked.ToString)
            SaveSetting("settings.ini", "proxychecker", "CheckBoxUseDOHwithProxy", CheckBoxUseDOHwithProxy.Checked.ToString)

            On Error Resume Next
            System.Windows.Forms.Application.DoEvents()
            ' The DoEvents calls let pending messages run around killing the curl processes found
            ' at the path from a new CURLhelper.
            ProxyCheckerClass.KILL_CURL_PROCESSES(New CURLhelper(False)._CurlPath)
            System.Windows.Forms.Application.DoEvents()

        End If

    End Sub

    Public Overrides Sub ParentForm_FormClosed(sender As Object, e As FormClosedEventArgs)
        On Error Resume Next

    End Sub


    Private Sub ShowHowToAddProxyTips()
        On Error Resume Next

        ' The key includes the application version, so the tips show again after a version change.
        ' A missing value reads as False, so the dialog shows.
        Dim showHowToTips As Boolean = GetSetting("settings.ini", "ProxyMask", "ShowHowToAddProxyTips_" & ZalsaNo.MM.GF.GetApplicationVersion(), False)

        If showHowToTips = False Then

            Using cmd As New DevComponents.DotNetBar.Command
                cmd.Text = ZalsaNo.MM.Localization.GetLocalString("Don't show this dialog again", "ProxyMaskRes", Nothing)
                cmd.Checked = False

                Dim taskInfo As New DevComponents.DotNetBar.TaskDialogInfo("ProxyMask", eTaskDialogIcon.Information, AddProxyTipsTitle, AddProxyTipsContent,
                                            DevComponents.DotNetBar.eTaskDialogButton.Ok, eTaskDialogBackgroundColor.Default, Nothing, Nothing, cmd, "", Nothing)
                taskInfo.DialogColor = DevComponents.DotNetBar.eTaskDialogBackgroundColor.DarkBlue

                Dim res As DevComponents.DotNetBar.eTaskDialogResult = DevComponents.DotNetBar.TaskDialog.Show(Me, taskInfo)

                ' Written only when the box is checked, so unchecking never stores False.
                If cmd.Checked Then
                    SaveSetting("settings.ini", "ProxyMask", "ShowHowToAddProxyTips_" & ZalsaNo.MM.GF.GetApplicationVersion(), cmd.Checked.ToString)
                End If

            End Using


        End If


        If FoundedProxiesItems.ProxiesItems.Count < 1 Then
            UpdateProxyListAsync(True)
        Else

            ' A missing value defaults to ten days ago in UTC ticks, which counts as stale.
            Dim lastupdate As System.TimeSpan = New System.TimeSpan(GetSetting("settings.ini", "proxychecker", "proxylistlastupdatecheckeddate", DateTime.UtcNow.AddDays(-10).Ticks, Long.MaxValue, DateTime.UtcNow.AddDays(-10).Ticks))

            Dim LastUpdateDiff As Double
            ' For example, a stored time of ten days ago gives 240 hours, which is over the
            ' 120-hour (five-day) limit, so a refresh is needed.
            LastUpdateDiff = (New System.TimeSpan(DateTime.UtcNow.Ticks) - lastupdate).TotalHours
            Dim FreshNeeded As Boolean = If(LastUpdateDiff > 120, True, False)

            ' Defaults to True for a version with no stored value, so an update runs unless the
            ' setting is False.
            Dim AutoUpdateRequired As Boolean = GetSetting("settings.ini", "proxychecker", "AutoUpdateRequired_" & ZalsaNo.MM.GF.GetApplicationVersion(), True)
            If AutoUpdateRequired Or FreshNeeded Then
                UpdateProxyListAsync(True)
            End If
        End If


    End Sub


End Class
