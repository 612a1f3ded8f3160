Namespace Global.AppForms
    Public NotInheritable Class English
        ''' <summary>
        ''' True unless the user interface language is Turkish.
        ''' </summary>
        Public Shared ReadOnly Property MustUseEnglish As Boolean
            Get
                Return Not Global.A.f.A()
            End Get
        End Property
    End Class
End Namespace
