Imports System.Net
Imports System.Text

Namespace ProxyHub.DNSResolver

    ''' <summary>
    ''' DNS over HTTPS (RFC 8484): the caller appends Create_DNSoverHTTPS_Query to the server's query
    ''' URL (…?dns=), downloads it (CURL) and reads the addresses with ResolveDNS_From_DNSoverHTTPS_Response.
    ''' </summary>
    Public Class DnsOverHTTPS

        ''' <summary>A DNS query for the A (or, with IPv6, AAAA) records of hostName, in wire format,
        ''' base64url-encoded without padding.</summary>
        Public Shared Function Create_DNSoverHTTPS_Query(hostName As String, IPv6 As Boolean) As String
            ' id 0 (as RFC 8484 asks, for caching), recursion desired, one question
            Dim q As New List(Of Byte)(New Byte() {0, 0, 1, 0, 0, 1, 0, 0, 0, 0, 0, 0})
            For Each label In hostName.TrimEnd("."c).Split("."c)
                q.Add(CByte(label.Length))
                q.AddRange(Encoding.ASCII.GetBytes(label))
            Next
            q.AddRange(New Byte() {0, 0, If(IPv6, 28, 1), 0, 1}) ' end of name, type, class IN
            Return Convert.ToBase64String(q.ToArray).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
        End Function

        ''' <summary>The A (or AAAA) addresses of a DNS answer message; Nothing when the message is
        ''' an error (RCODE) or cannot be read.</summary>
        Public Shared Function ResolveDNS_From_DNSoverHTTPS_Response(message As Byte(), IPv6 As Boolean) As List(Of IPAddress)
            Try
                If (message(3) And 15) <> 0 Then Return Nothing
                Dim p = 12, res As New List(Of IPAddress)
                For i = 1 To message(4) * 256 + message(5) ' questions: name, type, class
                    p = SkipName(message, p) + 4
                Next
                For i = 1 To message(6) * 256 + message(7) ' answers: name, type, class, ttl, length, data
                    p = SkipName(message, p)
                    Dim type = message(p) * 256 + message(p + 1), n = message(p + 8) * 256 + message(p + 9)
                    p += 10
                    If type = If(IPv6, 28, 1) Then res.Add(New IPAddress(message.Skip(p).Take(n).ToArray))
                    p += n
                Next
                Return res
            Catch
                Return Nothing
            End Try
        End Function

        Private Shared Function SkipName(m As Byte(), p As Integer) As Integer
            Do
                If m(p) = 0 Then Return p + 1
                If m(p) >= 192 Then Return p + 2 ' compression pointer
                p += m(p) + 1
            Loop
        End Function

        ''' <summary>The JSON answer of the ?name= DoH form (Google / Cloudflare dns-json).</summary>
        Public Class DNSJson
            Public Class GoogleDNSResponse
                Public Property Answer As List(Of AnswerRecord)

                Public Class AnswerRecord
                    Public Property [type] As Integer
                    Public Property data As String
                End Class

                Public Shared Function Parse(json As String) As GoogleDNSResponse
                    Dim r = New Global.System.Web.Script.Serialization.JavaScriptSerializer().Deserialize(Of GoogleDNSResponse)(json)
                    If r.Answer Is Nothing Then r.Answer = New List(Of AnswerRecord)
                    Return r
                End Function
            End Class
        End Class
    End Class

End Namespace
