Namespace MM
    Partial Public Class Registery
        ''' <summary>Control sets are named ControlSet001, ControlSet002 ...</summary>
        Private Shared Function ControlSetPrefix() As String
            Return "ControlSet"
        End Function
        Private Shared Function ControlSetPostfixFormatStr() As String
            Return "000"
        End Function
    End Class
End Namespace
