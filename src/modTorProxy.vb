Option Compare Text

Public Class TorBridge
    ' parse this Bridge line
    ' obfs4 IP:Port FG
    ' meek_lite 192.0.2.1:80 url=https://meek.az786092.vo.msecnd.net/,front=ajax.aspnet.cdn.com  (AKA Microsoft Labs)
    Private Bridgeline_line As String = String.Empty
    Private _ip As String = String.Empty
    Private _port As Integer = 80
    Private is_meek As Boolean
    Private meek_url As String
    Private meek_Front As String
    Public isUP As Boolean = False

    Public Sub New(Bridgeline__ As String)
        ' this a real Bridge line

        Bridgeline_line = Bridgeline__.Trim()

        ' start ignoring everything before "bridge"
        If Bridgeline_line.ToLowerInvariant().StartsWith("bridge") Then
            Bridgeline_line = Bridgeline_line.Substring(Bridgeline_line.IndexOf(" ") + 1).Trim
        End If

        ' is this the meek bridge line
        is_meek = Bridgeline_line.ToLowerInvariant().StartsWith("meek_lite")

        If is_meek Then
            ' Commas count as separators so "url=...,front=..." splits into separate tokens; runs
            ' of separators give empty tokens, which the first branch skips.
            Dim Parametros() As String = Bridgeline_line.Split(New Char() {" "c, ","c})
            For Each MiniParametro As String In Parametros
                If String.IsNullOrEmpty(MiniParametro) Then

                ElseIf MiniParametro.ToLowerInvariant().StartsWith("url=") Then
                    ' All the text after the first "=" is kept.
                    meek_url = MiniParametro.Substring(4)
                ElseIf MiniParametro.ToLowerInvariant().StartsWith("front=") Then
                    ' A meek line without url= or front= leaves that field Nothing, while non-meek
                    ' lines get empty strings.
                    meek_Front = MiniParametro.Substring(6)
                End If
            Next
        Else
            meek_url = String.Empty
            meek_Front = String.Empty
        End If

        Dim midireccion As String = String.Empty



        ' The search runs on the stripped line from the Bridgeline property, and only the first
        ' match is used.
        Dim tempados As List(Of String) = IPhelper.ExtractIPaddressAndPortInTExt(Bridgeline)

        If tempados.Count > 0 Then
            midireccion = tempados(0)

            Dim IPyPuerto() As String = Split(midireccion, ":")
            _ip = IPyPuerto(0)
            If MM.GF.IsValidIP(_ip) Then
                ' TryParse writes 0 into _port when the text is not a number, replacing the
                ' default of 80.
                If Integer.TryParse(IPyPuerto(1), _port) Then

                End If
            End If
        End If

        ' A second pass with Arasinda overrides the IP and port only when its result passes
        ' IsValidIP.
        midireccion = MM.GF.Arasinda(Bridgeline, "Bridge ", " ")

        If MM.GF.IsValidIP(midireccion) Then
            Me._ip = midireccion
            Dim midireccion2 As String = MM.GF.Arasinda(Bridgeline, "Bridge :", " ")
            If Integer.TryParse(midireccion2, Me._port) Then

            End If
        End If

        ' No instance exists without a valid IP, and isUP is set only after this check.
        If MM.GF.IsValidIP(Me._ip) = False Then
            Throw New ArgumentException("Invalid IP or no IP at all on Bridgeline")
        End If

        Me.isUP = True

    End Sub

    Public ReadOnly Property IsObfuscated As Boolean
        Get
            Try
                If String.IsNullOrEmpty(Bridgeline_line) Then Return False

                Dim palabras_bridgeline() As String = Split(Bridgeline_line.Trim(), " ")

                palabras_bridgeline = Split(palabras_bridgeline(0), ":")

                Dim possible_ip As String = palabras_bridgeline(0).Trim().Trim("["c, "]"c)

                Dim fakeIP As Net.IPAddress = Nothing

                If Net.IPAddress.TryParse(possible_ip, fakeIP) Then
                    Return False
                End If


            Catch ex As Exception

            End Try
            Return True
        End Get
    End Property
    Public ReadOnly Property Bridgeline() As String
        Get
            Return Bridgeline_line
        End Get
    End Property

    Public ReadOnly Property BridgelinePort80() As String
        Get
            Try
                ' With port 9001, every ":9001" becomes ":80"; ports 80 and 443 give an empty
                ' string.
                If Me.Port <> 80 AndAlso Me.Port <> 443 Then
                    Return Replace(Me.Bridgeline, String.Format(":{0}", Me.Port), String.Format(":{0}", 80))
                End If
            Catch ex As Exception

            End Try
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property BridgelinePort443() As String
        Get
            Try
                If Me.Port <> 80 AndAlso Me.Port <> 443 Then
                    Return Replace(Me.Bridgeline, String.Format(":{0}", Me.Port), String.Format(":{0}", 443))
                End If
            Catch ex As Exception

            End Try
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property IP() As String
        Get
            Return Me._ip
        End Get
    End Property

    Public ReadOnly Property Port() As Integer
        Get
            Return Me._port
        End Get
    End Property

    Public ReadOnly Property isMeek() As Boolean
        Get
            Return is_meek
        End Get
    End Property

    Public ReadOnly Property URL() As String
        Get
            Return meek_url
        End Get
    End Property

    Public ReadOnly Property front() As String
        Get
            Return meek_Front
        End Get
    End Property
End Class

''' <summary>
''' Plain public fields with no validation; the class is marked for serialization.
''' </summary>
<Serializable()> _
Public Class TorNetworkProxy
    Public ProxyType As TorProxyType
    Public ProxyIPorAddress As String
    Public ProxyPort As Integer
    Public Username As String
    Public UserPassword As String

    Enum TorProxyType
        DIRECT_NO_PROXY ' no_proxy
        SYSTEM_PROXY ' use_system_proxy_settings
        SOCKS4 ' use_proxy
        SOCKS5 ' use_proxy
        HTTP_HTTPS ' HTTP / CONNECT proxy
    End Enum
End Class
