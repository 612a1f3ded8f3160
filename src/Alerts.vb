''' <summary>
''' The alert family: the names the callers use for the balloon of A.d. Five arguments (markup
''' text, kind, auto close, seconds, place) go to A.d.ShowCustom. Four arguments (an exception or
''' a text, auto close, seconds, place) show an error through A.d.ShowError.
''' </summary>
Public Module Alerts

    Public Sub Alert(text As String, msgType As AlertCustom.msgTypeEnum, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Global.A.d.ShowCustom(text, msgType, autoClose, timeout, location)
    End Sub

    ''' <summary>
    ''' err is an Exception or a String.
    ''' </summary>
    Public Sub Alert(err As Object, autoClose As Boolean, timeout As Integer, location As LocationNew)
        If TypeOf err Is Exception Then
            Global.A.d.ShowError(DirectCast(err, Exception), autoClose, timeout, location)
        Else
            Global.A.d.ShowError(CStr(err), autoClose, timeout, location)
        End If
    End Sub

    Public Sub ShowAlert(text As String, msgType As AlertCustom.msgTypeEnum, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alert(text, msgType, autoClose, timeout, location)
    End Sub

    Public Sub ShowAlert(err As Object, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alert(err, autoClose, timeout, location)
    End Sub

    Public Sub ShowToast(text As String, msgType As AlertCustom.msgTypeEnum, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alert(text, msgType, autoClose, timeout, location)
    End Sub

    Public Sub ShowBottomAlert(text As String, msgType As AlertCustom.msgTypeEnum, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alert(text, msgType, autoClose, timeout, location)
    End Sub

    Public Sub msg_(text As String, msgType As AlertCustom.msgTypeEnum, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alert(text, msgType, autoClose, timeout, location)
    End Sub

    Public Sub msg_(err As Object, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alert(err, autoClose, timeout, location)
    End Sub

    Public Sub Alertt(text As String, msgType As AlertCustom.msgTypeEnum, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alert(text, msgType, autoClose, timeout, location)
    End Sub

    Public Sub Alertt(err As Object, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alert(err, autoClose, timeout, location)
    End Sub

    ''' <summary>
    ''' Also called on the text itself: ToFontHtml(...).AlertMe(kind, ...).
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Sub AlertMe(text As String, msgType As AlertCustom.msgTypeEnum, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alert(text, msgType, autoClose, timeout, location)
    End Sub

End Module

Public NotInheritable Class AlertX
    Public Shared Sub Alert(text As String, msgType As AlertCustom.msgTypeEnum, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alerts.Alert(text, msgType, autoClose, timeout, location)
    End Sub

    Public Shared Sub Alert(err As Object, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alerts.Alert(err, autoClose, timeout, location)
    End Sub
End Class

''' <summary>
''' The alert half of vngas; its string members are declared with the other string holders.
''' </summary>
Partial Public Class vngas
    Public Shared Sub ShowAlert(text As String, msgType As AlertCustom.msgTypeEnum, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alerts.Alert(text, msgType, autoClose, timeout, location)
    End Sub

    Public Shared Sub ShowError(ex As Exception, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alerts.Alert(ex, autoClose, timeout, location)
    End Sub
End Class

Partial Public Class AlertCustom
    ''' <summary>The alert CountryNameFromIP shows (AlertCustom.Show with the alert family's arguments).</summary>
    Public Overloads Shared Sub Show(text As String, msgType As msgTypeEnum, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alerts.Alert(text, msgType, autoClose, timeout, location)
    End Sub

    Public Shared Sub ShowAlert(text As String, msgType As msgTypeEnum, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alerts.Alert(text, msgType, autoClose, timeout, location)
    End Sub

    Public Shared Sub ShowAlert(err As Object, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alerts.Alert(err, autoClose, timeout, location)
    End Sub
End Class

''' <summary>
''' A plain message, shown as information.
''' </summary>
Public NotInheritable Class Notifications
    Public Shared Sub ShowMessage(text As String, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alerts.Alert(text, AlertCustom.msgTypeEnum.MsgInfo, autoClose, timeout, location)
    End Sub
End Class

Public NotInheritable Class ErrorLog
    Public Shared Sub Report(ex As Exception, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alerts.Alert(ex, autoClose, timeout, location)
    End Sub
End Class

Public NotInheritable Class ErrorReporter
    Public Shared Sub Show(ex As Exception, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alerts.Alert(ex, autoClose, timeout, location)
    End Sub
End Class

''' <summary>
''' frmTorMulti's D.ErrorShow. Being in ZalsaNo, this class is also what DoYouSeeThisWindow's
''' d.ShowMe binds to (the namespace is searched before that file's Imports A).
''' </summary>
Public NotInheritable Class D
    Public Shared Sub ErrorShow(err As Object, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alerts.Alert(err, autoClose, timeout, location)
    End Sub

    Public Shared Sub ShowMe(err As Object, autoClose As Boolean, timeout As Integer, location As LocationNew)
        Alerts.Alert(err, autoClose, timeout, location)
    End Sub
End Class
