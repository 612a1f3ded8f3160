Namespace MM
''' <summary>MAC address checks and look-ups for Network.NetworkInterfaceEx.</summary>
Public Module MacAddressHelperClass
    Public Function isValidHexString(s As String) As Boolean
        Return RegExp.isValidHexString(s)
    End Function

    ''' <summary>
    ''' The address burned into the adapter with this PNP device id, as WMI reports it
    ''' (Win32_NetworkAdapter.PermanentAddress); empty when it is unknown.
    ''' </summary>
    Public Function GetNetworkAdapterPermanentAddress(pnpDeviceId As String) As String
        Try
            Dim q = "SELECT PermanentAddress FROM Win32_NetworkAdapter WHERE PNPDeviceID = '" & pnpDeviceId.Replace("\", "\\").Replace("'", "\'") & "'"
            Using s As New Global.System.Management.ManagementObjectSearcher(q)
                For Each o In s.Get()
                    Return Convert.ToString(o("PermanentAddress"))
                Next
            End Using
        Catch ex As Exception
        End Try
        Return String.Empty
    End Function
End Module
End Namespace
