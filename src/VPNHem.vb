' Turns a comma-separated server list into VPNHolder objects, and gives those objects a
' host-and-port identity, several sort orders and an XML round trip. ParseVpnCSV reads each data
' row, checks the IP, decodes the config column and calls ParseVpnPort to pull the port out of
' that column's "remote" line; any row that throws is dropped. VPNHolder counts two entries as
' equal when HostName:Port match ignoring case, and GetHashCode uses the same key so hash-based
' collections agree with Equals. Lists can be ordered with the shared Comparison fields, by
' property name through reflection in Sort, or by Uptime directly. VpnItemsClass wraps a list with
' a Version number for loading and saving through MM.XMLx.
Option Compare Text

Imports System.Net
Imports System.Reflection
Public Class VpnHelperClass

#Region "CSV"
    ''' <summary>
    ''' Builds one VPNHolder per usable row and returns them in input order; an empty or malformed
    ''' input gives an empty list rather than an exception.
    ''' </summary>
    Public Shared Function ParseVpnCSV(sCsv As String) As List(Of VPNHolder)
        Dim ll = New List(Of VPNHolder)

        ' Rows must be separated by CR+LF; text that uses bare LF stays one long line, which then
        ' fails the parse and yields nothing.
        Dim lines As String() = Split(sCsv, vbCrLf)

        ' Starting at index 2 means the first two lines (indices 0 and 1) are never read as data.
        For li As Integer = 2 To lines.Length - 1
            ' Each row has its own Try, so an exception stops only that row and the loop moves on
            ' to the next one.
            Try

                If String.IsNullOrEmpty(lines(li)) Then
                    Continue For
                End If

                ' Lines shorter than 10 characters, such as a trailing marker line, are skipped
                ' before any splitting.
                If lines(li).Length < 10 Then
                    Continue For
                End If

                ' A plain comma split with no quote handling, so a field that holds a comma shifts
                ' every later column; fewer than 15 fields makes values(14) throw and the row is
                ' dropped.
                Dim values = Split(lines(li), ",")

                Dim vpn = New VPNHolder()
                vpn.HostName = values(0)
                ' IPAddress.Parse throws on a malformed address, which drops the row; IP keeps the
                ' original text, not the parsed form.
                Dim parsedIp = IPAddress.Parse(values(1))
                vpn.IP = values(1)
                ' Numeric columns are lenient: TryParse leaves 0 on failure and VB writes the
                ' ByRef property back, so "abc" in the score column gives Score = 0 while the row
                ' is still kept.
                vpn.Score = 0
                Long.TryParse(values(2), vpn.Score)
                vpn.Ping = 0
                Int32.TryParse(values(3), vpn.Ping)
                vpn.Speed = 0
                Long.TryParse(values(4), vpn.Speed)
                vpn.CountryLong = values(5)
                vpn.CountryShort = values(6)
                ' Unlike its neighbours this uses Parse, so a non-integer session count throws and
                ' drops the whole row.
                vpn.NumVpnSessions = Int32.Parse(values(7))
                vpn.Uptime = 0
                Long.TryParse(values(8), vpn.Uptime)
                vpn.TotalUsers = 0
                Long.TryParse(values(9), vpn.TotalUsers)
                vpn.TotalTraffic = 0
                Long.TryParse(values(10), vpn.TotalTraffic)
                vpn.LogType = values(11)
                vpn.Operator_ = values(12)
                vpn.Message = values(13)
                ' OpenVPN_ConfigData_Base64 receives the result of the decode call, not the raw
                ' column text.
                vpn.OpenVPN_ConfigData_Base64 = MM.Base64.Decode.As_String(values(14))
                ' The raw column is decoded a second time inside ParseVpnPort; if no port can be
                ' found there the row is dropped.
                vpn.Port = ParseVpnPort(values(14))
                ' Derived from HostName alone, e.g. HostName "public-vpn-219" gives
                ' "public-vpn-219.opengw.net".
                vpn.SSTPhost = $"{vpn.HostName}.opengw.net"
                ll.Add(vpn)
            Catch ex As Exception
            End Try
        Next

        Return ll

    End Function

    ''' <summary>
    ''' Decodes the config text and returns the third space-separated token of the first line that
    ''' starts with "remote ". Example: "remote public-vpn-219.opengw.net 995" splits into "remote",
    ''' the host and "995", giving 995. Throws when no such line exists or the token is not an
    ''' integer.
    ''' </summary>
    Private Shared Function ParseVpnPort(OenVpnBase64DataString As String) As Integer
        'EXPECT :
        '
        ' remote public-vpn-219.opengw.net 995
        ' IF NOT FOUND EXCEPTION
        Dim Originating = MM.Base64.Decode.As_String(OenVpnBase64DataString)
        ' As in ParseVpnCSV, only CR+LF breaks lines here; with bare LF the test below can match
        ' only when the text itself begins with "remote ".
        Dim lines = Split(Originating, vbCrLf)
        For Each line As String In lines
            ' StartsWith with a string argument is case-sensitive, so "Remote " or "remote\t" is
            ' not matched.
            If line.StartsWith("remote ") Then
                ' Split with no delimiter breaks on single spaces, so two spaces in a row add an
                ' empty token and move the port away from index 2.
                Dim sparts = Split(line)
                Return Int32.Parse(sparts(2))
            End If
        Next
        ' The caller catches this and drops the row.
        Throw New Exception("Could not parse remote port. ")
    End Function
#End Region
End Class

''' <summary>
''' One server entry; members marked XmlIgnore are left out by XmlSerializer, so Tag,
''' LastConnectionTriedDate and ConnectedCount keep only in-memory state.
''' </summary>
<Serializable>Public Class VPNHolder
    Public Property HostName As String = ""
    Public Property IP As String
    Public Property Score As Long
    Public Property Ping As Int32
    Public Property Speed As Long
    Public Property CountryLong As String
    Public Property CountryShort As String
    Public Property NumVpnSessions As Int32
    Public Property Uptime As Long
    Public Property TotalUsers As Long
    Public Property TotalTraffic As Long
    Public Property LogType As String
    Public Property Operator_ As String
    Public Property Message As String
    Public Property OpenVPN_ConfigData_Base64 As String
    Public Property Port As Integer
    Public Property SSTPhost As String
    <Xml.Serialization.XmlIgnore>
    Public Tag As Object
    <Xml.Serialization.XmlIgnore>
    Public Property LastConnectionTriedDate As DateTime
    <Xml.Serialization.XmlIgnore>
    Public Property ConnectedCount As Int32
    ''' <summary>
    ''' Identity is HostName:Port compared ignoring case, so "VPN1:443" and "vpn1:443" are equal;
    ''' the other fields play no part. A Nothing argument throws inside the Try and returns False.
    ''' </summary>
    Protected Overloads Function Equals(other As VPNHolder) As Boolean
        Try
            Dim arg1 = $"{HostName}:{Port}"
            Dim arg2 = $"{other.HostName}:{other.Port}"
            Return (String.Compare(arg1, arg2, True) = 0)
        Catch e As Exception
            Return False
        End Try
    End Function

    Public Overrides Function Equals(obj As [Object]) As Boolean
        Try
            If ReferenceEquals(Nothing, obj) Then
                Return False
            End If
            If ReferenceEquals(Me, obj) Then
                Return True
            End If
            ' Exact type match, so an instance of a derived class never equals a VPNHolder.
            If obj.[GetType]() IsNot [GetType]() Then
                Return False
            End If
            ' DirectCast here selects the typed overload above.
            Return Equals(DirectCast(obj, VPNHolder))
        Catch e As Exception
            Return False
        End Try
    End Function

    Public Overrides Function GetHashCode() As Int32
        ' Hashes the same HostName:Port key with case ignored, so entries that Equals treats as
        ' equal land in the same bucket. Changing HostName or Port while an item sits in a HashSet
        ' or Dictionary changes its hash and makes it unfindable there.
        Return StringComparer.CurrentCultureIgnoreCase.GetHashCode($"{HostName}:{Port}")
    End Function

    ''' <summary>
    ''' These Comparison fields are used as list.Sort(VPNHolder.SortByPing_ASC); each DESC variant
    ''' negates its ASC result. The -1 start value is always overwritten.
    ''' </summary>
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByHostName_ASC As Comparison(Of VPNHolder) = Function(s1, s2)
                                                                       Dim ret As Int32 = -1
                                                                       ' String.CompareTo is culture-sensitive and throws
                                                                       ' when s1.HostName is Nothing; HostName starts as ""
                                                                       ' but IP has no default.
                                                                       ret = s1.HostName.CompareTo(s2.HostName)
                                                                       Return ret
                                                                   End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByHostName_DESC As Comparison(Of VPNHolder) = Function(s1, s2)
                                                                        Dim ret As Int32 = -1
                                                                        ret = s1.HostName.CompareTo(s2.HostName)
                                                                        Return ret * -1
                                                                    End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByIP_ASC As Comparison(Of VPNHolder) = Function(s1, s2)
                                                                 Dim ret As Int32 = -1
                                                                 ret = s1.IP.CompareTo(s2.IP)
                                                                 Return ret
                                                             End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByIP_DESC As Comparison(Of VPNHolder) = Function(s1, s2)
                                                                  Dim ret As Int32 = -1
                                                                  ret = s1.IP.CompareTo(s2.IP)
                                                                  Return ret * -1
                                                              End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByScore_ASC As Comparison(Of VPNHolder) = Function(s1, s2)
                                                                    Dim ret As Int32 = -1
                                                                    ret = s1.Score.CompareTo(s2.Score)
                                                                    Return ret
                                                                End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByScore_DESC As Comparison(Of VPNHolder) = Function(s1, s2)
                                                                     Dim ret As Int32 = -1
                                                                     ret = s1.Score.CompareTo(s2.Score)
                                                                     Return ret * -1
                                                                 End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByPing_ASC As Comparison(Of VPNHolder) = Function(s1, s2)
                                                                   Dim ret As Int32 = -1
                                                                   ret = s1.Ping.CompareTo(s2.Ping)
                                                                   Return ret
                                                               End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByPing_DESC As Comparison(Of VPNHolder) = Function(s1, s2)
                                                                    Dim ret As Int32 = -1
                                                                    ret = s1.Ping.CompareTo(s2.Ping)
                                                                    Return ret * -1
                                                                End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortBySpeed_ASC As Comparison(Of VPNHolder) = Function(s1, s2)
                                                                    Dim ret As Int32 = -1
                                                                    ret = s1.Speed.CompareTo(s2.Speed)
                                                                    Return ret
                                                                End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortBySpeed_DESC As Comparison(Of VPNHolder) = Function(s1, s2)
                                                                     Dim ret As Int32 = -1
                                                                     ret = s1.Speed.CompareTo(s2.Speed)
                                                                     Return ret * -1
                                                                 End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByCountryLong_ASC As Comparison(Of VPNHolder) = Function(s1, s2)
                                                                          Dim ret As Int32 = -1
                                                                          ' String.Compare with OrdinalIgnoreCase accepts
                                                                          ' Nothing on either side, and Nothing sorts before
                                                                          ' any text.
                                                                          ret = String.Compare(s1.CountryLong, s2.CountryLong, StringComparison.OrdinalIgnoreCase)
                                                                          Return ret
                                                                      End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByCountryLong_DESC As Comparison(Of VPNHolder) = Function(s1, s2)
                                                                           Dim ret As Int32 = -1
                                                                           ret = String.Compare(s1.CountryLong, s2.CountryLong, StringComparison.OrdinalIgnoreCase)
                                                                           Return ret * -1
                                                                       End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByNumVpnSessions_ASC As Comparison(Of VPNHolder) = Function(s1, s2)
                                                                             Dim ret As Int32 = -1
                                                                             ret = s1.NumVpnSessions.CompareTo(s2.NumVpnSessions)
                                                                             Return ret
                                                                         End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByNumVpnSessions_DESC As Comparison(Of VPNHolder) = Function(s1, s2)
                                                                              Dim ret As Int32 = -1
                                                                              ret = s1.NumVpnSessions.CompareTo(s2.NumVpnSessions)
                                                                              Return ret * -1
                                                                          End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByUptime_ASC As Comparison(Of VPNHolder) = Function(s1, s2)
                                                                     Dim ret As Int32 = -1
                                                                     ret = s1.Uptime.CompareTo(s2.Uptime)
                                                                     Return ret
                                                                 End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByUptime_DESC As Comparison(Of VPNHolder) = Function(s1, s2)
                                                                      Dim ret As Int32 = -1
                                                                      ret = s1.Uptime.CompareTo(s2.Uptime)
                                                                      Return ret * -1
                                                                  End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByTotalUsers_ASC As Comparison(Of VPNHolder) =
            Function(s1, s2)
                Dim ret As Int32 = -1
                ret = s1.TotalUsers.CompareTo(s2.TotalUsers)
                Return ret
            End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByTotalUsers_DESC As Comparison(Of VPNHolder) =
            Function(s1, s2)
                Dim ret As Int32 = -1
                ret = s1.TotalUsers.CompareTo(s2.TotalUsers)
                Return ret * -1
            End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByTotalTraffic_ASC As Comparison(Of VPNHolder) =
            Function(s1, s2)
                Dim ret As Int32 = -1
                ret = s1.TotalTraffic.CompareTo(s2.TotalTraffic)
                Return ret
            End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByTotalTraffic_DESC As Comparison(Of VPNHolder) =
            Function(s1, s2)
                Dim ret As Int32 = -1
                ret = s1.TotalTraffic.CompareTo(s2.TotalTraffic)
                Return ret * -1
            End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByPort_ASC As Comparison(Of VPNHolder) =
            Function(s1, s2)
                Dim ret As Int32 = -1
                ret = s1.Port.CompareTo(s2.Port)
                Return ret
            End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByPort_DESC As Comparison(Of VPNHolder) =
            Function(s1, s2)
                Dim ret As Int32 = -1
                ret = s1.Port.CompareTo(s2.Port)
                Return ret * -1
            End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByLogType_ASC As Comparison(Of VPNHolder) =
            Function(s1, s2)
                Dim ret As Int32 = -1
                ' Same ordinal, case-insensitive comparison as CountryLong, so "udp" and "UDP" are
                ' equal here.
                ret = String.Compare(s1.LogType, s2.LogType, StringComparison.OrdinalIgnoreCase)
                Return ret
            End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByLogType_DESC As Comparison(Of VPNHolder) =
            Function(s1, s2)
                Dim ret As Int32 = -1
                ret = String.Compare(s1.LogType, s2.LogType, StringComparison.OrdinalIgnoreCase)
                Return ret * -1
            End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByOperator__ASC As Comparison(Of VPNHolder) =
            Function(s1, s2)
                Dim ret As Int32 = -1
                ret = String.Compare(s1.Operator_, s2.Operator_, StringComparison.OrdinalIgnoreCase)
                Return ret
            End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByOperator__DESC As Comparison(Of VPNHolder) =
            Function(s1, s2)
                Dim ret As Int32 = -1
                ret = String.Compare(s1.Operator_, s2.Operator_, StringComparison.OrdinalIgnoreCase)
                Return ret * -1
            End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByMessage_ASC As Comparison(Of VPNHolder) =
            Function(s1, s2)
                Dim ret As Int32 = -1
                ret = String.Compare(s1.Message, s2.Message, StringComparison.OrdinalIgnoreCase)
                Return ret
            End Function
    <Xml.Serialization.XmlIgnore>
    Public Shared SortByMessage_DESC As Comparison(Of VPNHolder) =
            Function(s1, s2)
                Dim ret As Int32 = -1
                ret = String.Compare(s1.Message, s2.Message, StringComparison.OrdinalIgnoreCase)
                Return ret * -1
            End Function

    ''' <summary>
    ''' Looks up the key by public property name at run time and returns a new list, leaving lst
    ''' untouched. Example: Sort(list, "Ping", False) puts the highest Ping first. The name must
    ''' match a property exactly in case; an unknown name, or a field such as Tag, gives every item
    ''' a Nothing key, and since OrderBy is stable the order stays as it was.
    ''' </summary>
    Public Shared Function Sort(lst As List(Of VPNHolder), FieldValueNameToCompare As String, Optional Ascending As Boolean = True) As List(Of VPNHolder)
        If Ascending Then
            ' Keys are boxed Objects compared through their IComparable, so every item must give
            ' the same key type for the named property.
            Return lst.OrderBy(Function(x) GetPropValue(x, FieldValueNameToCompare)).ToList()
        Else
            Return lst.OrderByDescending(Function(x) GetPropValue(x, FieldValueNameToCompare)).ToList()
        End If
    End Function

    ''' <summary>
    ''' Returns the value of the named public instance property, or Nothing when the property is not
    ''' found or reading it throws.
    ''' </summary>
    Private Shared Function GetPropValue(src As Object, propName As String) As Object
        Try
            Dim t As Type = src.GetType()
            Dim prop As PropertyInfo = t.GetProperty(propName)
            If prop IsNot Nothing Then
                Return prop.GetValue(src, Nothing)
            End If
        Catch e As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Same lookup for public fields such as Tag; not found or any error gives Nothing.
    ''' </summary>
    Private Shared Function GetFieldValue(src As Object, propName As String) As Object
        Try
            Dim t As Type = src.GetType()
            Dim prop As FieldInfo = t.GetField(propName)
            If prop IsNot Nothing Then
                Return prop.GetValue(src)
            End If
        Catch e As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Orders by the Uptime property with a typed key instead of reflection and returns a new list.
    ''' </summary>
    Public Shared Function SortByUptime(lst As List(Of VPNHolder), FieldValueNameToCompare As String, Optional Ascending As Boolean = True) As List(Of VPNHolder)
        If Ascending Then
            Return lst.OrderBy(Function(x) x.Uptime).ToList()

        Else
            Return lst.OrderByDescending(Function(x) x.Uptime).ToList()

        End If
    End Function

End Class

#Region "xml serials"

''' <summary>
''' Container written to and read from XML as one unit; Version and VpnItems are public fields, so
''' XmlSerializer includes both.
''' </summary>
<Serializable>
Public Class VpnItemsClass
    Public Version As Long
    Public VpnItems As List(Of VPNHolder)
    ''' <summary>
    ''' Reading and writing are left to MM.XMLx, so any error or missing-file behaviour comes from
    ''' there.
    ''' </summary>
    Public Shared Function _LoadListFromXml(fPath As String) As VpnItemsClass
        Dim lst = MM.XMLx.DeserializeFromXMLfile(Of VpnItemsClass)(fPath)
        Return lst
    End Function
    ''' <summary>
    ''' Saves the whole container, including Version, to fPath; _LoadListFromXml reads the same
    ''' shape back.
    ''' </summary>
    Public Shared Sub _SaveList2Xml(fPath As String, vpns As VpnItemsClass)
        MM.XMLx.Serialize2XMLfile(Of VpnItemsClass)(fPath, vpns)
    End Sub
End Class

#End Region
