Namespace My_Namespace1
    Friend Class My_Class11
        ' The table's data is not part of this program: sI is empty.
        Friend Shared Function sI() As String
            Return ""
        End Function
    End Class
End Namespace
