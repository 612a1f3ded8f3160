''' <summary>
''' Names and texts of frmAbout. The contact addresses are the support ones frmKayit shows; the
''' Pro texts are the same as the others. The thanks page is HTML for the WebBrowser.
''' </summary>
Public Class StrTranslate
    Public Const EmptyText As String = Strings.Empty
    Public Const DefaultFontName As String = UIText.ToolStripFontName
    Public Const ReflectionImageName As String = "ReflectionImage1"
    Public Const ReflectionImageResource As String = "ReflectionImage1.Image"
    Public Const ReflectionLabelName As String = "ReflectionLabel1"
    Public Const VersionLabelName As String = "lblVersion"
    Public Const AuthorLabelName As String = "lblauthor"
    Public Const LocationLabelName As String = "lblLocation"
    Public Const HomePageLabelName As String = "lblHomePage"
    Public Const AboutTheAuthorLabelName As String = "lblAboutTheAuthor"
    Public Const AboutValueLabelName As String = "lblAbout_"
    Public Const LabelX2Name As String = "LabelX2"
    Public Const AdressLabelName As String = "lblAdress"
    Public Const HomePageValueLabelName As String = "lblHomePage_"
    Public Const EmailValueLabelName As String = "lblEmail_"
    Public Const EmailLabelName As String = "lblEmail"
    Public Const KtuButtonName As String = "btnKtu"
    Public Const KtuButtonImageResource As String = "btnKtu.Image"
    Public Const UniversityLabelName As String = "lblUniversity"
    Public Const Panel1Name As String = "Panel1"
    Public Const WebBrowser1Name As String = "WebBrowser1"
    Public Const AboutFormName As String = "frmAbout"
    Public Const FormIconResource As String = "$this.Icon"

    Public Const ReflectionLabelText As String = "About"
    Public Const VersionLabelText As String = "Version"
    Public Const AuthorLabelText As String = "Author:"
    Public Const LocationLabelText As String = "Support:"
    Public Const HomePageLabelText As String = "Home page:"
    Public Const AboutTheAuthorLabelText As String = "About:"
    Public Const AboutValueLabelText As String = EmptyText
    Public Const LabelX2Text As String = EmptyText
    Public Const AdressLabelText As String = EmptyText
    Public Const ValueLabelText As String = EmptyText
    Public Const EmailLabelText As String = "E-mail:"
    Public Const KtuButtonText As String = EmptyText
    Public Const UniversityLabelText As String = EmptyText
    Public Const AboutFormText As String = "About"

    Public Const AboutTitleFormat As String = "{0}"
    Public Const AboutCaptionFormat As String = "About {0} {1}"
    Public Const VersionPrefix As String = "Version "
    Public Const HomePageFormatPart1 As String = "<a href=""{0}"">"
    Public Const HomePageFormatPart2 As String = "{1}</a>"
    Public Const HomePageFormatPart3 As String = "{2}"
    Public Const LinkArgument1 As String = "http://www.supportdesk.example"
    Public Const LinkArgument2 As String = "www.supportdesk.example"
    Public Const LinkArgument3 As String = EmptyText
    Public Const HomePageValueText As String = "<a href=""" & LinkArgument1 & """>" & LinkArgument2 & "</a>"
    Public Const MailToMarker As String = "mailto:"
    Public Const EmailValueText As String = "<a href=""" & MailToMarker & "help@supportdesk.example"">help@supportdesk.example</a>"
    Public Const AboutValueText As String = "Tor and proxy switcher, proxy checker and VPN tool."
    Public Const AdressText As String = EmptyText
    Public Const ProAuthorText As String = AuthorLabelText
    Public Const ProAboutTheAuthorText As String = AboutTheAuthorLabelText
    Public Const ProAboutValueText As String = AboutValueText
    Public Const ProLocationText As String = LocationLabelText
    Public Const ProAdressText As String = AdressText
    Public Const ProHomePageText As String = HomePageLabelText
    Public Const ProEmailText As String = EmailLabelText
    ''' <summary>Nothing in the program names this address.</summary>
    Public Const KtuUrl As String = EmptyText
    ''' <summary>Compared with lower-cased status text, so lower case.</summary>
    Public Const LinkPrefix As String = "http"

    Public Const ThanksHeader As String = "<html><body style=""font-family:Segoe UI;font-size:9pt""><h4>Thanks to</h4><ul>"
    Public Const ThanksItemStart As String = "<li>"
    Public Const ThanksItemFormat As String = "<a href=""{0}"" target=""_blank"">{1}</a>: {2}"
    Public Const ThanksItemEnd As String = "</li>"
    Public Const ThanksFooter1 As String = "</ul>"
    Public Const ThanksFooter2 As String = "<hr/>"
    Public Const ThanksFooter3 As String = "<h4>Disclaimer</h4>"
    Public Const ThanksClosing As String = "</body></html>"
    Public Const Disclaimer1 As String = "<p>This program is provided ""as is"", without warranty of any kind. "
    Public Const Disclaimer2 As String = "You use it at your own risk. "
    Public Const Disclaimer3 As String = "A proxy, Tor or VPN hides your address only from the sites you visit, not from every party on the way. "
    Public Const Disclaimer4 As String = "Obey the laws of your country and the terms of the services you use.</p>"
    Public Const Disclaimer5 As String = EmptyText
    Public Const ProDisclaimer1 As String = Disclaimer1
    Public Const ProDisclaimer2 As String = Disclaimer2
    Public Const ProDisclaimer3 As String = Disclaimer3
    Public Const ProDisclaimer4 As String = Disclaimer4
End Class
