Namespace MM
    ''' <summary>
    ''' Localised texts. No translation table ships with the program, so every lookup returns the
    ''' English default the caller passes in.
    ''' </summary>
    Public Class Localization
        Public Class LANG_KEYS
            Public Const EN As String = "en"
            Public Const AnonymityChecker_Exceptions As String = "AnonymityChecker_Exceptions"
        End Class
        Public Class Strings
            Public Const Anonymity_Checker_CannotAccess As String = "Your own public IP address could not be determined, so the anonymity of the proxy cannot be judged."
        End Class
        ''' <summary>Passed where no text is meant (the twin code passes the empty string).</summary>
        Public Const Translate As String = Global.ZalsaNo.Strings.Empty

        ''' <summary>Returns text: the English default. section and culture pick nothing.</summary>
        Public Shared Function GetLocalString(text As String, Optional section As String = Nothing, Optional culture As Object = Nothing) As String
            Return text
        End Function
        Public Shared Function IsTurkish() As Boolean
            Return Language.IsTurkish()
        End Function
        Public Shared ReadOnly Property CurrentLanguage_is_Turkish As Boolean
            Get
                Return Language.IsTurkish()
            End Get
        End Property
    End Class

    Public Class Language
        ''' <summary>True when the current UI culture is Turkish.</summary>
        Public Shared Function IsTurkish() As Boolean
            Return Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName = "tr"
        End Function
    End Class

    Public Class Translator
        ''' <summary>Returns text unchanged (English default).</summary>
        Public Shared Function Translate(text As String) As String
            Return text
        End Function
    End Class

    Public Class LanguageHelper
        ''' <summary>The native language of the menus is Turkish.</summary>
        Public Shared Function IsNativeLanguage() As Boolean
            Return Language.IsTurkish()
        End Function
    End Class

End Namespace

''' <summary>MM.Localization, reached without Imports ZalsaNo.MM.</summary>
Public Class Localization
    Inherits MM.Localization
End Class

Public Class ProxyTRfunc
    Public Shared ReadOnly Property IsTurkish As Boolean
        Get
            Return MM.Language.IsTurkish()
        End Get
    End Property
End Class
