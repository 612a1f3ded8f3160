Partial Public Class frmKayit
    ''' <summary>The edition the program runs as.</summary>
    Public Shared ReadOnly Property cox As ProductType
        Get
            Return AppInfo.Edition
        End Get
    End Property

    ''' <summary>True when the UI language is the native one (the Turkish buttons).</summary>
    Public Shared Function NVB() As Boolean
        Return MM.LanguageHelper.IsNativeLanguage()
    End Function

    ''' <summary>True when this copy holds a fixed activation code (the texts for fixed-licence users).</summary>
    Private Shared Function isFixedLicense() As Boolean
        Return HWI.FixedLicense.isFixedLicense(HWI.FixedLicense.AC)
    End Function

    Private Shared Function GetProductType() As ProductType
        Return AppInfo.Edition
    End Function

    Private Shared Function GetProName() As String
        Return AppInfo.ProductName
    End Function

    ''' <summary>Label markup: text in a colour, inside tag (e.g. "b") when one is given.</summary>
    Private Shared Function ColorMeRed(text As String, color As Color, Optional tag As String = "") As String
        text = Strings.HTMLColored(text, color)
        Return If(String.IsNullOrEmpty(tag), text, "<" & tag & ">" & text & "</" & tag & ">")
    End Function

    Private Shared Function ColorMeRed(text As String, colorName As String, tag As String) As String
        Return ColorMeRed(text, Color.FromName(colorName), tag)
    End Function

    Private Shared Function ColorMeDarkBlue(text As String) As String
        Return ColorMeRed(text, Color.DarkBlue)
    End Function
End Class
