Namespace Global.A
Partial Module IO3
    ''' <summary>
    ''' Called first in Main, before any window exists: starts the automatic update check
    ''' (UpdateChecker.initAutoUpdates, at most every 5 days) once the message loop runs, with the
    ''' first open window as the owner of its new-version dialog.
    ''' </summary>
    Public Sub CheckForUpdates()
        AddHandler Application.Idle, AddressOf CheckForUpdatesWhenIdle
    End Sub

    Private Sub CheckForUpdatesWhenIdle(sender As Object, e As EventArgs)
        If Application.OpenForms.Count = 0 Then Return
        RemoveHandler Application.Idle, AddressOf CheckForUpdatesWhenIdle
        Global.ZalsaNo.MM.Updater.UpdateChecker.initAutoUpdates(Application.OpenForms(0), H.cor, Global.ZalsaNo.MM.GF.GetApplicationVersion())
    End Sub
End Module
End Namespace
