Partial Public NotInheritable Class AppCore

    ''' <summary>Shows an error as the program's alert (ErrorReporter).</summary>
    Public NotInheritable Class ErrorReporter
        Public Shared Sub ShowException(ex As Exception, autoClose As Boolean, timeout As Integer, location As LocationNew)
            Alerts.Alert(ex, autoClose, timeout, location)
        End Sub
    End Class

End Class
