''' <summary>Address look-ups for the kill switch rules.</summary>
Public NotInheritable Class KillSwitchHelper
    ''' <summary>Every address the endpoint's host name resolves to (an IP literal gives itself).</summary>
    Public Shared Function GetIPAddressFromDomainName(endpoint As Uri) As IEnumerable(Of Net.IPAddress)
        Return Net.Dns.GetHostAddresses(endpoint.DnsSafeHost)
    End Function
End Class

''' <summary>What the browser the user surfs with is; picks the wording of the HTTPS tips.</summary>
Public NotInheritable Class KillerSwitch
    ''' <summary>
    ''' True while a Firefox process runs from a Tor Browser folder (Tor Browser is a Firefox
    ''' build installed as "Tor Browser\Browser\firefox.exe").
    ''' </summary>
    Public Shared ReadOnly Property isTOR_BROWSER As Boolean
        Get
            For Each p In Process.GetProcessesByName("firefox")
                Try
                    If p.MainModule.FileName.IndexOf("Tor Browser", StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
                Catch ex As Exception
                End Try
            Next
            Return False
        End Get
    End Property
End Class

''' <summary>Where the program's helper programs live.</summary>
Public NotInheritable Class TripwireIP
    Public NotInheritable Class ConnectionSettings
        ''' <summary>Privoxy's folder, appended to the roaming or the startup folder.</summary>
        Public Const PrivoxyPath As String = UIBlackAndWhiteList.privoxyDir & "\"
    End Class
End Class
