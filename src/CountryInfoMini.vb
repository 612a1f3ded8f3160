''' <summary>
''' Holds a country's two-letter code and its name; both setters turn Nothing or empty input into an
''' empty string, so neither property ever returns Nothing.
''' </summary>
Public Class CountryInfoMini
    Private _Code As String
    Private _country As String
    Public Sub New()
        Me._Code = ""
        Me._country = ""
    End Sub
    Public Property TwoLetterCode As String
        Get
            Return _Code
        End Get
        Set(value As String)
            _Code = If(String.IsNullOrEmpty(value), "", value)
        End Set
    End Property

    ''' <summary>
    ''' XML serialization writes CountryName under the element name FullName.
    ''' </summary>
    <Xml.Serialization.XmlElement("FullName")>
    Public Property CountryName As String
        Get
            Return _country
        End Get
        Set(value As String)
            _country = If(String.IsNullOrEmpty(value), "", value)
        End Set
    End Property

End Class
