Namespace Global.A
    Module f
        ''' <summary>
        ''' True when the user interface language is Turkish, the program's one language besides
        ''' English.
        ''' </summary>
        Function A() As Boolean
            Return Global.ZalsaNo.MM.Language.IsTurkish()
        End Function

        ''' <summary>
        ''' DoYouSeeThisWindow picks its Turkish texts with this.
        ''' </summary>
        Function WebSitesngpages() As Boolean
            Return A()
        End Function
    End Module
End Namespace
