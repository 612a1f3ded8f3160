' Looks up the country of an IPv4 or IPv6 address in a range table, and builds an HTTPS warning
' alert worded for Tor Browser or Firefox. The table is deserialized once from a gzip-compressed
' XML file in the startup folder. GetCountryInfo loads the shared ip2countryHolder on its first
' call, finds the first range that contains the address, then maps that range's geoname id to a
' location row that supplies the name and two-letter code. In debug builds, ip2countryHolder can
' fill its own lists from GeoLite2 CSV files, write compact CSV exports, and serialize itself to
' XML and gzip.
Option Compare Text

Imports System.Net
Imports System.Net.Sockets
Imports System.Xml.Serialization

Imports System.Text.RegularExpressions

Public Class HttpsEverWhere

    ''' <summary>
    ''' Returns the Tor Browser add-ons label when KillerSwitch.isTOR_BROWSER is true, and the
    ''' Firefox label otherwise. If reading the flag throws, it falls back to the Firefox label, so
    ''' callers always get some text.
    ''' </summary>
    Public Shared Function GetHTTPSeveryWhereText() As String
        Try
            If KillerSwitch.isTOR_BROWSER Then
                Return UIBlackAndWhiteList.GetAddOnsButtonText_TorBrowser
            Else
                Return UIBlackAndWhiteList.GetAddOnsButtonText_Firefox
            End If
        Catch ex As Exception
            Return UIBlackAndWhiteList.GetAddOnsButtonText_Firefox
        End Try
    End Function

    ''' <summary>
    ''' Returns at once when HttpsEverWhereEnabled is true. Otherwise it assembles one of four
    ''' messages and shows it as an exclamation alert at the bottom right. isTOR chooses the set of
    ''' tips, and KillerSwitch.isTOR_BROWSER chooses the browser wording. Every exception is
    ''' swallowed, so a failure just means no alert appears.
    ''' </summary>
    Public Shared Sub WarnUserForHTTP(HttpsEverWhereEnabled As Boolean, isTOR As Boolean)
        Try
            If HttpsEverWhereEnabled Then Exit Sub

            Dim Msg As String = UIBlackAndWhiteList.BlankString
            If isTOR = False Then
                ' isTOR is False here: the tips cover the secure connection shown by the browser,
                ' and the Tor Browser variant adds the attention, settings and red-button texts.
                If KillerSwitch.isTOR_BROWSER Then
                    Msg = H.u(GetHTTPSeveryWhereText) & UIBlackAndWhiteList.Browser_TorBrowser_Text
                    Msg &= vbCrLf
                    Msg &= UIBlackAndWhiteList.Browser_TorBrowser_TipAttention
                    Msg &= vbCrLf
                    Msg &= UIBlackAndWhiteList.Browser_TorBrowser_TipSettings
                    Msg &= vbCrLf
                    Msg &= UIBlackAndWhiteList.Browser_TorBrowser_TipRedButton
                    ' The red-button and continue texts are joined with no vbCrLf between them, in
                    ' this branch and in the one below.
                    Msg &= UIBlackAndWhiteList.Browser_TorBrowser_TipContinue

                Else
                    Msg = H.u(GetHTTPSeveryWhereText) & UIBlackAndWhiteList.Browser_Firefox_Text
                    Msg &= vbCrLf
                    Msg &= UIBlackAndWhiteList.Browser_TorBrowser_Firefox_SecureConnection
                    Msg &= vbCrLf
                    Msg &= UIBlackAndWhiteList.Browser_TorBrowser_Firefox_Secure
                End If

            Else

                ' isTOR is True here: the tips cover opening or entering a new URL and, for Tor
                ' Browser, the security level.
                If KillerSwitch.isTOR_BROWSER Then
                    Msg = H.u(GetHTTPSeveryWhereText) & UIBlackAndWhiteList.Browser_TorBrowser_Text
                    Msg &= vbCrLf
                    Msg &= UIBlackAndWhiteList.Browser_TorBrowser_TorTipOpenNewURL
                    Msg &= vbCrLf
                    Msg &= UIBlackAndWhiteList.Browser_TorBrowser_TorTipEnterNewURL
                    Msg &= vbCrLf
                    Msg &= UIBlackAndWhiteList.Browser_TorBrowser_TorTipSecurityLevel
                    Msg &= vbCrLf
                    Msg &= UIBlackAndWhiteList.Browser_TorBrowser_TipRedButton
                    Msg &= UIBlackAndWhiteList.Browser_TorBrowser_TipContinue
                Else
                    Msg = H.u(GetHTTPSeveryWhereText) & UIBlackAndWhiteList.Browser_Firefox_Text
                    Msg &= vbCrLf
                    Msg &= UIBlackAndWhiteList.Browser_TorBrowser_Text_CheckHTTPSsecureConnection
                    Msg &= vbCrLf
                    Msg &= UIBlackAndWhiteList.Browser_TorBrowser_Text_CheckHTTPSsecure
                    Msg &= vbCrLf
                    Msg &= UIBlackAndWhiteList.Browser_TorBrowser_Firefox_Secure
                End If
            End If


            ' The finished message goes through H.M together with Color.DarkRed and one more text,
            ' and the result is what the alert displays.
            Msg = H.M(Msg, Color.DarkRed, UIBlackAndWhiteList.Browser_CheckHTTPSsecure_Public_Text)

            AlertCustom.Show(Msg,
                             AlertCustom.msgTypeEnum.MsgExclamation, True, 30, LocationNew.BotomRight)
        Catch ex As Exception

        End Try
    End Sub

End Class
Public Class CountryNameFromIP

    ''' <summary>
    ''' Shared by every call. It stays Nothing until a load succeeds, and every lookup reads from
    ''' it.
    ''' </summary>
    Private Shared refThisCacheThing As ip2countryHolder = Nothing
    ''' <summary>
    ''' Set to True before the first load attempt, and nothing in this class resets it. The file is
    ''' therefore read at most once per process: if that load fails, the cache stays Nothing and
    ''' every later call returns an empty CountryInfoMini.
    ''' </summary>
    Private Shared isRunningX As Boolean = False

    ''' <summary>
    ''' c3 is the empty result. It is returned for a failed load, a null or empty address, an
    ''' unparsable address, no matching range, or no matching location row. Only a full match builds
    ''' a populated CountryInfoMini.
    ''' </summary>
    Public Shared Function GetCountryInfo(IPAddress_ As String) As CountryInfoMini
        Dim c3 As New CountryInfoMini

        Try

            If isRunningX = False Then
                isRunningX = True
                If refThisCacheThing Is Nothing Then
                    Try

                        ' Reads the whole gzip file, decompresses it in memory, decodes it as
                        ' UTF-8 and deserializes it into ip2countryHolder before caching it.
                        Dim pathtoFile As String = MM.GF.ApplicationStartupPath & UIBlackAndWhiteList.ip2country_gz_File
                        Dim bytesGZIP As Byte() = IO.File.ReadAllBytes(pathtoFile)
                        bytesGZIP = MM.GF.gZipDeCompress(bytesGZIP)

                        Dim XMLstring As String = Text.Encoding.UTF8.GetString(bytesGZIP)

                        Dim resultObject As ip2countryHolder = MM.XMLx.DeserializeFromXMLString(Of ip2countryHolder)(XMLstring)
                        refThisCacheThing = resultObject
                    Catch ex As Exception
                        ' isRunningX is already True at this point, so this failure is never
                        ' retried.
                        Return c3

                    End Try

                End If
            End If


            If refThisCacheThing Is Nothing Then
                Return c3
            End If



            ' The empty check comes after the load block, so even a call with an empty address
            ' triggers the one-time load.
            If String.IsNullOrEmpty(IPAddress_) Then
                Return c3
            End If

            ' IPAddress.Parse throws on text that is not an address. The outer Catch then falls
            ' through to return the empty result.
            Dim refIPAddress As IPAddress = IPAddress.Parse(IPAddress_)

            If refIPAddress.AddressFamily = AddressFamily.InterNetwork Then
                ' The address becomes an Int64 and is compared inclusively against BeginingIP and
                ' EndingIP. For a stored range S=100, E=199, the values 100, 150 and 199 match,
                ' but 200 does not.
                Dim lngIP As Int64 = MM.GF.GetIPNumber(IPAddress_)
                Dim c As ip2country = Nothing
                ' A linear scan in list order; the first containing range wins and ends the loop.
                For Each s As ip2country In refThisCacheThing.ip2countries
                    If lngIP >= s.BeginingIP AndAlso lngIP <= s.EndingIP Then
                        c = s
                        Exit For
                    End If
                Next

                If c Is Nothing Then
                    Return c3
                End If

                Dim c2 As GeoLite2_Country_Locations = Nothing
                ' This scan does not exit early, so if several location rows share a geoname id,
                ' the last one wins.
                For Each c1 As GeoLite2_Country_Locations In refThisCacheThing.CountryLocations
                    If c1.geoname_id = c.Geoname_id Then
                        c2 = c1
                    End If
                Next

                If c2 Is Nothing Then
                    Return c3
                End If


                Dim x As New CountryInfoMini With {.CountryName = c2.country_name, .TwoLetterCode = c2.country_iso_code}
                Return x

            ElseIf refIPAddress.AddressFamily = AddressFamily.InterNetworkV6 Then
                Dim c As ip2countryIPV6 = Nothing
                For Each s As ip2countryIPV6 In refThisCacheThing.ip2countriesIPV6

                    Dim b As IPAddress = IPAddress.Parse(s.BeginingIP)
                    Dim e As IPAddress = IPAddress.Parse(s.EndingIP)
                    If IPhelper.isAddressInRangeIPV6(refIPAddress, b, e) Then
                        c = s
                        Exit For
                    End If
                Next

                If c Is Nothing Then
                    Return c3
                End If

                Dim c2 As GeoLite2_Country_Locations = Nothing
                For Each c1 As GeoLite2_Country_Locations In refThisCacheThing.CountryLocations
                    If c1.geoname_id = c.Geoname_id Then
                        c2 = c1
                    End If
                Next

                If c2 Is Nothing Then
                    Return c3
                End If


                Dim x As New CountryInfoMini With {.CountryName = c2.country_name, .TwoLetterCode = c2.country_iso_code}
                Return x


            End If

        Catch ex As Exception

        End Try
        ' Reached after a swallowed exception, or for an address family that is neither
        ' InterNetwork nor InterNetworkV6.
        Return c3
    End Function


End Class


''' <summary>
''' One row of the GeoLite2 country locations CSV, with fields filled from columns 0 to 6 in order.
''' It has no XML attributes, so it serializes as elements named after the fields.
''' </summary>
<Serializable>
Public Class GeoLite2_Country_Locations

    Public geoname_id As Int64
    Public locale_code As String
    Public continent_code As String
    Public continent_name As String
    Public country_iso_code As String
    Public country_name As String
    Public is_in_european_union As Integer

End Class

''' <summary>
''' An IPv4 range stored as inclusive Int64 bounds, serialized as the short elements id, S and E.
''' </summary>
<Serializable>
Public Class ip2country
    <System.Xml.Serialization.XmlElementAttribute("id")>
    Public Geoname_id As Int64

    <System.Xml.Serialization.XmlElementAttribute("S")>
    Public BeginingIP As Int64

    <System.Xml.Serialization.XmlElementAttribute("E")>
    Public EndingIP As Int64


End Class


''' <summary>
''' IPv6 bounds are kept as address text because a 128-bit value does not fit in Int64;
''' GetCountryInfo parses them at lookup time.
''' </summary>
<Serializable>
Public Class ip2countryIPV6
    <System.Xml.Serialization.XmlElementAttribute("id")>
    Public Geoname_id As Int64

    <System.Xml.Serialization.XmlElementAttribute("S")>
    Public BeginingIP As String

    <System.Xml.Serialization.XmlElementAttribute("E")>
    Public EndingIP As String


End Class

''' <summary>
''' The XML root is dataroot. Because XmlElementAttribute sits on each list, the items appear as
''' repeated V4, CL and V6 elements with no wrapper element. The lists start out empty, so a missing
''' section deserializes as an empty list.
''' </summary>
<Serializable>
<System.Xml.Serialization.XmlRoot("dataroot")>
Public Class ip2countryHolder


    <System.Xml.Serialization.XmlElementAttribute("V4")>
    Public ip2countries As List(Of ip2country) = New List(Of ip2country)
    <System.Xml.Serialization.XmlElementAttribute("CL")>
    Public CountryLocations As List(Of GeoLite2_Country_Locations) = New List(Of GeoLite2_Country_Locations)
    <System.Xml.Serialization.XmlElementAttribute("V6")>
    Public ip2countriesIPV6 As List(Of ip2countryIPV6) = New List(Of ip2countryIPV6)

    ''' <summary>
    ''' ParseCSVFromText always drops the first line as the header. A row with fewer than seven
    ''' columns, or with a non-numeric id or EU flag, throws inside the Try and is skipped silently.
    ''' </summary>
    Private Function GetCountryLocations() As List(Of GeoLite2_Country_Locations)
        Dim filename As String = MM.GF.ApplicationStartupPath & UIBlackAndWhiteList.GeoLite2_Country_locations_en_csv
        Dim csvContent As String = IO.File.ReadAllText(filename, Text.Encoding.UTF8)
        Dim parsedCsv As List(Of String()) = ParseCSVFromText(csvContent)
        Dim CountryLocations As New List(Of GeoLite2_Country_Locations)
        For Each line As String() In parsedCsv
            Try
                Dim CountryLocation_ As New GeoLite2_Country_Locations
                CountryLocation_.geoname_id = Int64.Parse(line(0))
                CountryLocation_.locale_code = line(1)
                CountryLocation_.continent_code = line(2)
                CountryLocation_.continent_name = line(3)
                CountryLocation_.country_iso_code = line(4)
                CountryLocation_.country_name = line(5)
                CountryLocation_.is_in_european_union = Integer.Parse(line(6))
                CountryLocations.Add(CountryLocation_)
            Catch ex As Exception

            End Try
        Next
        Return CountryLocations
    End Function

    ''' <summary>
    ''' Column 0 is a CIDR network. The geoname id comes from column 1, or from column 2 when column
    ''' 1 is not a number. Rows with fewer than three columns throw on line(2) and are skipped.
    ''' </summary>
    Private Function GetIP2Country_v4() As List(Of ip2country)
        Dim filename As String = MM.GF.ApplicationStartupPath & UIBlackAndWhiteList.GeoLite2_Country_Blocks_IPv4_csv

        Dim csvContent() As String = IO.File.ReadAllLines(filename, Text.Encoding.UTF8)
        Dim parsedCsv As List(Of String()) = ParseCSVFromLines(csvContent)
        Dim ip2countries As New List(Of ip2country)
        For Each line As String() In parsedCsv
            Try
                Dim network As String = line(0)
                Dim geoname_id As Int64 = 0
                Dim isProxy As String = line(2)
                If Int64.TryParse(line(1), geoname_id) = False Then
                    geoname_id = Int64.Parse(line(2))
                End If
                Dim ip2country_ As New ip2country

                Dim net As IPNetwork = IPNetwork.Parse(network)
                ip2country_.BeginingIP = MM.GF.GetIPNumberX(net.Network.ToString)
                ip2country_.EndingIP = MM.GF.GetIPNumberX(net.Broadcast.ToString)
                ip2country_.Geoname_id = geoname_id
                ip2countries.Add(ip2country_)

            Catch ex As Exception

            End Try
        Next
        Return ip2countries
    End Function

    ''' <summary>
    ''' Uses the same column rules as GetIP2Country_v4, but the bounds stay as address text and the
    ''' end is LastUsable rather than Broadcast.
    ''' </summary>
    Private Function GetIP2Country_v6() As List(Of ip2countryIPV6)
        Dim filename As String = MM.GF.ApplicationStartupPath & UIBlackAndWhiteList.GeoLite2_Country_Blocks_IPv6_csv
        Dim csvContent() As String = IO.File.ReadAllLines(filename, Text.Encoding.UTF8)
        Dim parsedCsv As List(Of String()) = ParseCSVFromLines(csvContent)
        Dim ip2countries As New List(Of ip2countryIPV6)
        For Each line As String() In parsedCsv
            Try
                Dim network As String = line(0)
                Dim geoname_id As Int64 = 0
                Dim isProxy As String = line(2)
                If Int64.TryParse(line(1), geoname_id) = False Then
                    geoname_id = Int64.Parse(line(2))
                End If
                Dim ip2country_ As New ip2countryIPV6

                Dim net As IPNetwork = IPNetwork.Parse(network)
                ip2country_.BeginingIP = net.Network.ToString
                ip2country_.EndingIP = net.LastUsable.ToString
                ip2country_.Geoname_id = geoname_id
                ' Only prefixes shorter than /128 are kept, so single-address entries never reach
                ' the list.
                If net.Cidr < 128 Then
                    ip2countries.Add(ip2country_)
                End If

            Catch ex As Exception

            End Try
        Next
        Return ip2countries
    End Function

    ''' <summary>
    ''' Does nothing unless MM.GF.isDebug is true. It replaces all three lists from the CSV files,
    ''' writes two compact CSV exports, then serializes this instance to XML and compresses that
    ''' file. Exceptions from this method are not caught.
    ''' </summary>
    Public Sub Convert_GeoLite2_Country_Blocks_to_ip2countryList_XML_AND_GZ_formcsv()

        If MM.GF.isDebug = False Then Exit Sub

        Me.CountryLocations = GetCountryLocations()
        Me.ip2countries = GetIP2Country_v4()
        Me.ip2countriesIPV6 = GetIP2Country_v6()

        Dim countryLocationsDIC As New Dictionary(Of Int64, GeoLite2_Country_Locations)
        For Each countryLocation As GeoLite2_Country_Locations In Me.CountryLocations
            ' Dictionary.Add throws on a duplicate geoname id, which stops the whole conversion.
            countryLocationsDIC.Add(countryLocation.geoname_id, countryLocation)
        Next

        Dim sb As New Text.StringBuilder
        For Each ipc As ip2country In Me.ip2countries
            ' Every range's geoname id must have a location row, or the indexer throws and the
            ' export stops. Only codes of exactly two characters are written.
            Dim TwoLetterCountryCode As String = countryLocationsDIC(ipc.Geoname_id).country_iso_code
            If String.IsNullOrEmpty(TwoLetterCountryCode) = False AndAlso TwoLetterCountryCode.Length = 2 Then
                sb.AppendFormat(UIBlackAndWhiteList.CSVFormat_IP2country_mini, ipc.BeginingIP, ipc.EndingIP, TwoLetterCountryCode).AppendLine()
            End If
        Next
        Dim utf8WithoutBom As New Text.UTF8Encoding(False)
        Dim myFile As String = MM.GF.ApplicationStartupPath & UIBlackAndWhiteList.IPv4_export_csv
        IO.File.WriteAllText(myFile, sb.ToString)

        sb = New Text.StringBuilder
        For Each ipc As ip2countryIPV6 In Me.ip2countriesIPV6
            Dim TwoLetterCountryCode As String = countryLocationsDIC(ipc.Geoname_id).country_iso_code
            If String.IsNullOrEmpty(TwoLetterCountryCode) = False AndAlso TwoLetterCountryCode.Length = 2 Then
                sb.AppendFormat(UIBlackAndWhiteList.CSVFormat_IP2country_mini, ipc.BeginingIP, ipc.EndingIP, TwoLetterCountryCode).AppendLine()
            End If
        Next
        Dim myFile2 As String = MM.GF.ApplicationStartupPath & UIBlackAndWhiteList.IPv6_export_csv
        IO.File.WriteAllText(myFile2, sb.ToString)

        Dim path As String = MM.GF.ApplicationStartupPath & UIBlackAndWhiteList.ip2country_gz_FileXML
        ' Me is serialized, so all three freshly loaded lists go into the XML.
        MM.XMLx.Serialize2XMLfile(path, Me)
        MM.GF.GzipCompressFile(New IO.FileInfo(path))
    End Sub

    ''' <summary>
    ''' Starts at index 1, so the header line is always dropped, and an empty array gives an empty
    ''' list. Lines that split into a single field, such as blank lines, are skipped. Quotes are
    ''' trimmed before spaces, so "DE" becomes DE but a field with a space before its quote keeps
    ''' the quote.
    ''' </summary>
    Public Shared Function ParseCSVFromLines(lines As String()) As List(Of String())
        Dim data As New List(Of String())

        For i = 1 To lines.Length - 1
            Try
                Dim line As String() = Regex.Split(lines(i), UIBlackAndWhiteList.CsvParser)
                If line.Length > 1 Then
                    For l = 0 To line.Length - 1
                        line(l) = line(l).Trim(""""c).Trim
                    Next
                    data.Add(line)
                End If
            Catch ex As Exception

            End Try
        Next
        Return data
    End Function


    ''' <summary>
    ''' Reads the file as UTF-8 lines and applies the same header and field rules as
    ''' ParseCSVFromLines.
    ''' </summary>
    Public Shared Function ParseCSVFromFile(sCsvPath As String) As List(Of String())

        Dim lines() As String = IO.File.ReadAllLines(sCsvPath, Text.Encoding.UTF8)
        Return ParseCSVFromLines(lines)

    End Function


    Public Shared Function ParseCSVFromText(sCsv As String) As List(Of String())

        ' Splits on line feeds, with carriage return plus line feed counted as one break. Text
        ' without a line break becomes a single line, which is skipped as the header, so the
        ' result is an empty list.
        Dim lines() As String = Split(sCsv.Replace(vbCrLf, vbLf), vbLf)
        ' From here the steps match ParseCSVFromLines: the header is skipped, single-field lines
        ' are dropped, and quotes then spaces are trimmed.
        Dim data As New List(Of String())

        For i = 1 To lines.Length - 1
            Try
                Dim line As String() = Regex.Split(lines(i), UIBlackAndWhiteList.CsvParser)
                If line.Length > 1 Then
                    For l = 0 To line.Length - 1
                        line(l) = line(l).Trim(""""c).Trim
                    Next
                    data.Add(line)
                End If
            Catch ex As Exception

            End Try
        Next
        Return data
    End Function

End Class
