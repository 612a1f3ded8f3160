' Maps ad details to XML for XmlSerializer, with an AdsInfo root and one same-named element per
' field. The icon is held as Base64 text, and the description and URL each come in EN and TR
' forms.
Imports System.Xml.Serialization

<XmlRootAttribute("AdsInfo")>
Public Class AdsInfo
    <XmlElement("ApplicationName")>
    Public ApplicationName As String
    <XmlElement("IconBase64")>
    Public IconBase64 As String
    <XmlElement("AppName")>
    Public AppName As String
    <XmlElement("DescriptionEN")>
    Public DescriptionEN As String
    <XmlElement("DescriptionTR")>
    Public DescriptionTR As String
    <XmlElement("UrlEn")>
    Public UrlEn As String
    <XmlElement("UrlTR")>
    Public UrlTR As String
End Class
