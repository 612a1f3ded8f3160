Namespace MM
Partial Public Class Devcomponent
    ''' <summary>
    ''' The style of a first start, and the value read when the saved style is missing or out of range.
    ''' </summary>
    Private Shared ReadOnly DefaultStyleIndex As Integer = eStyle.Office2010Blue
    Private Shared ReadOnly Property AppName As String
        Get
            Return A.H.AppName
        End Get
    End Property
    ''' <summary>
    ''' Skin, window and language settings are kept in the program's INI file through module A.g.
    ''' </summary>
    Private Shared Function ReadINI(file As String, section As String, key As String, defaultValue As String) As String
        Return A.g.a(file, section, key, defaultValue)
    End Function
    Private Shared Function ReadINI(file As String, section As String, key As String, min As Integer, max As Integer, defaultValue As Integer) As Integer
        Return A.g.A(file, section, key, min, max, defaultValue)
    End Function
    Private Shared Sub WriteINI(file As String, section As String, key As String, value As String)
        A.g.B(file, section, key, value)
    End Sub
    ''' <summary>
    ''' The registered (donor) user gets the colour choices.
    ''' </summary>
    Private Shared Function IsLoggedIn() As Boolean
        Return HWI.BagisYapmisMi(False)
    End Function
End Class
End Namespace
