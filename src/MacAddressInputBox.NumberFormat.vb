Partial Public Class MacAddressInputBox
    ''' <summary>Each byte of an address as two upper-case hex digits.</summary>
    Private Const numberFormat As String = "X2"
End Class
