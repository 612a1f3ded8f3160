Namespace Global.baa
    ' The table's data is not part of this program: each entry is empty.
    Friend NotInheritable Class su
        Shared ReadOnly Property ZW As String = ""
        Shared ReadOnly Property WaK As String = ""
    End Class
End Namespace
