Namespace MM
    ' The table's data is not part of this program: each entry is empty.
    Friend NotInheritable Class ProtectedText
        Friend NotInheritable Class Values
            Shared ReadOnly Property DefaultPassword As String = ""
            Shared ReadOnly Property UncompressedArgument As String = ""
            Shared ReadOnly Property CompressedArgument As String = ""
            Shared ReadOnly Property CannotReadMessage As String = ""
            Shared ReadOnly Property UncompressedParameter As String = ""
            Shared ReadOnly Property CannotWriteMessage As String = ""
            Shared ReadOnly Property CompressedParameter As String = ""
        End Class
    End Class
End Namespace
