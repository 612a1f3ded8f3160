' Stands in for the DNSCrypt stamps library DNShelper.vb calls (DnsCrypt.Stamps.StampTools.Decode,
' DnsCrypt.Models.StampProtocol): it decodes "sdns://" DNS stamps (base64url; a protocol byte,
' 8 bytes of properties, then length-prefixed fields) into the parts DNShelperDOH reads.
Namespace DnsCrypt.Models
    Public Enum StampProtocol As Byte
        Plain = 0
        DnsCrypt = 1
        DoH = 2
    End Enum

    Public Class StampProperties
        Public NoLog As Boolean
        Public NoFilter As Boolean
    End Class

    Public Class DnsStamp
        Public Protocol As StampProtocol
        Public Properties As New StampProperties
        Public Address As String
        Public Hostname As String
        Public Path As String
        Public ProviderName As String
    End Class
End Namespace

Namespace DnsCrypt.Stamps
    Public Class StampTools
        ''' <summary>Nothing when the text is not a well-formed stamp.</summary>
        Public Shared Function Decode(stamp As String) As Models.DnsStamp
            Const Prefix As String = "sdns://"
            If stamp Is Nothing OrElse Not stamp.StartsWith(Prefix, StringComparison.OrdinalIgnoreCase) Then Return Nothing
            Try
                Dim b64 = stamp.Substring(Prefix.Length).Trim().Replace("-"c, "+"c).Replace("_"c, "/"c)
                Dim bin = Convert.FromBase64String(b64.PadRight(b64.Length + (4 - b64.Length Mod 4) Mod 4, "="c))
                Dim s As New Models.DnsStamp With {.Protocol = CType(bin(0), Models.StampProtocol)}
                If s.Protocol > Models.StampProtocol.DoH Then Return s
                Dim props = BitConverter.ToUInt64(bin, 1)
                s.Properties.NoLog = (props And 2UL) <> 0
                s.Properties.NoFilter = (props And 4UL) <> 0
                Dim i = 9
                s.Address = ReadLP(bin, i)
                If s.Protocol = Models.StampProtocol.DoH Then
                    ' VLP set of certificate hashes: the high bit of a length says another follows.
                    Dim more = True
                    While more
                        more = (bin(i) And &H80) <> 0
                        i += 1 + (bin(i) And &H7F)
                    End While
                    s.Hostname = ReadLP(bin, i)
                    s.Path = ReadLP(bin, i)
                ElseIf s.Protocol = Models.StampProtocol.DnsCrypt Then
                    ReadLP(bin, i)
                    s.ProviderName = ReadLP(bin, i)
                End If
                Return s
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Private Shared Function ReadLP(bin As Byte(), ByRef i As Integer) As String
            Dim n = bin(i)
            Dim s = System.Text.Encoding.UTF8.GetString(bin, i + 1, n)
            i += 1 + n
            Return s
        End Function
    End Class
End Namespace
