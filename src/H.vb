''' <summary>
''' Module A.H as seen from the root namespace: files here that name H without Imports A (and
''' those with it, since this class is found first) reach A.H's members through it.
''' </summary>
Public Class H
    ' The table's data is not part of this program: cor is empty.
    Public Shared ReadOnly Property cor As String = ""
    Public Const Do_not_show_this_Window_again As String = Global.A.H.Do_not_show_this_Window_again
    Public Const Merhaba_Ismail As String = Global.A.H.Merhaba_Ismail
    Public Shared Function u(text As String) As String
        Return Global.A.H.u(text)
    End Function
    Public Shared Function M(msg As String, color As Color, text As String) As String
        Return Global.A.H.M(msg, color, text)
    End Function
End Class
