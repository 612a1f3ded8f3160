Partial Public Class AlertCustom
    ''' <summary>The alert CountryNameFromIP shows (AlertCustom.Show with the alert family's arguments).</summary>
    Public Overloads Shared Sub Show(text As String, msgType As msgTypeEnum, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alerts.Alert(text, msgType, autoClose, timeout, location)
    End Sub
End Class
