Partial Class frmGetTorBridgeWithWebProxy
    ''' <summary>Whether the user is likely Persian (bridges are then asked for in Persian).</summary>
    Private Shared Function TryToGuessPersianGuest() As Boolean
        Return App.IsUserPersian
    End Function

    ''' <summary>Shows a caught error as an alert.</summary>
    Private Shared Sub TryCatchShowError(ex As Exception, autoClose As Boolean, timeout As Integer, location As LocationNew)
        AlertX.Alert(ex, autoClose, timeout, location)
    End Sub
End Class
