Namespace Global.baa
    ' The table's data is not part of this program: each entry is empty.
    Friend NotInheritable Class et
        Shared ReadOnly Property hS As String = ""
        Shared ReadOnly Property cB As String = ""
    End Class
End Namespace
