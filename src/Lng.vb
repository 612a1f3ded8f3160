' The table's data is not part of this program: every text read through Lng.Elm is empty.
Friend NotInheritable Class Lng
    Shared Function Elm(s As String) As String
        Return String.Empty
    End Function
End Class
