''' <summary>
''' Shared separators and DevComponents text markup (font, b, u, br tags).
''' </summary>
Partial Public Class Strings
    Public Const Empty As String = ""
    Public Const NewLine As String = vbCrLf

    Public Shared Function HTMLColored(text As String, color As Color) As String
        Return "<font color=""#" & color.R.ToString("X2") & color.G.ToString("X2") & color.B.ToString("X2") & """>" & text & "</font>"
    End Function
    Public Shared Function Highlight(text As String) As String
        Return "<b>" & text & "</b>"
    End Function
    ''' <summary>Colours text unless color is Empty; face, when given, sets the font family.</summary>
    Public Shared Function GetStringWithCustomFont(text As String, color As Color, Optional face As String = Nothing) As String
        If Not color.IsEmpty Then text = HTMLColored(text, color)
        If Not String.IsNullOrEmpty(face) Then text = "<font face=""" & face & """>" & text & "</font>"
        Return text
    End Function
End Class

Public Class misc
    Public Const Empty As String = Strings.Empty
End Class


''' <summary>
''' Alert markup (A.d, AlertCustom). NewLineMe is the plain line break the callers write,
''' NewLineEn the markup break the balloon shows; [Nothing] is a placeholder that survives
''' removeHtmlTags while a copied text is cleaned.
''' </summary>
Public Class en
    Public Const NewLineEn As String = "<br/>"
    Public Const NewLineMe As String = Strings.NewLine
    Public Const BR2 As String = NewLineMe & NewLineMe
    Public Const Balloon As String = NewLineMe
    Public Const [Nothing] As String = "{{NL}}"
    Public Const DoubleQuote As String = """"
    Public Const SingleQuote As String = "'"
    Public Const Quot As String = Strings.Empty
    Public Const CopiedToClipboard As String = "copy"
    Public Const MyFilesDir As String = "<a href=""" & CopiedToClipboard & """>Copy to clipboard</a>"
    Public Const StyleSheet As String = "+1"
    Public Const Black As String = "Segoe UI Black"
End Class

Public Class ResourceText
    Public Const DefaultText As String = Strings.Empty
    Public Const LineSeparator As String = en.NewLineEn
    Public Const UpgradeAllowedTags As String = Strings.Empty
    Public Const DnsWarningLine1 As String = "Your DNS requests may leave the proxy."
    Public Const DnsWarningLine2 As String = "Websites can then learn your real location from the DNS server you use."
    Public Const DnsWarningLine3 As String = "Send DNS requests through the proxy (remote DNS) in your browser,"
    Public Const DnsWarningLine4 As String = "or use an encrypted DNS service."
    Public Const DnsWarningLine5 As String = "Use the DNS over HTTPS setting of your browser where it has one."
    Public Const DnsWarningLine6 As String = "Test for DNS leaks after each change."
    Public Const DnsWarningAltLine1 As String = DnsWarningLine1
    Public Const DnsWarningAltLine2 As String = DnsWarningLine2
    Public Const DnsWarningAltLine3 As String = DnsWarningLine3
    Public Const DnsWarningAltLine4 As String = DnsWarningLine4
    Public Const UpgradeTitle As String = "An upgrade is available"
    Public Const UpgradeLine1 As String = "An upgraded edition of this program is available."
    Public Const UpgradeLine2 As String = "It removes the limits of this edition."
    Public Const UpgradeLinkLine As String = "Open the product page to upgrade."
    Public Const UpgradeLine3 As String = "Do you want to upgrade now?"
    Public Const UpgradeAltTitle As String = UpgradeTitle
    Public Const UpgradeAltLine1 As String = UpgradeLine1
    Public Const UpgradeAltLine2 As String = UpgradeLine2
    Public Const UpgradeAltLinkLine As String = UpgradeLinkLine
    Public Const UpgradeAltLine3 As String = UpgradeLine3
End Class


''' <summary>Texts of the bridge list and the Tor windows.</summary>
Public Class Language
    Public Shared ReadOnly Property Tr As Boolean
        Get
            Return MM.Language.IsTurkish()
        End Get
    End Property
    Public Const Button_Confirm As String = "Confirm"
    Public Const ObfuscationMissing As String = "Not obfuscated"
    Public Const ObfuscationMissingInstructions As String = "This bridge has no pluggable transport, so a censor can recognise the Tor traffic."
    Public Const ObfuscationMissingInstructionSteps As String = "Get obfs4 bridges (Get Bridges) and replace this line with them."
    Public Const ObfuscationMissingInstructionsWin7 As String = ObfuscationMissingInstructions
    Public Const ObfuscationMissingInstructionStepsWin7 As String = ObfuscationMissingInstructionSteps
End Class
