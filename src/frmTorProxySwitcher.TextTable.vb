Partial Class frmTorProxySwitcher
    ' The table's data is not part of this program: every text read through OL is empty.
    Friend Shared Function OL(s As String) As String
        Return String.Empty
    End Function
End Class
