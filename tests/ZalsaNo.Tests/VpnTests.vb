Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports DevComponents.DotNetBar.SuperGrid
Imports ZalsaNo

Public Class VpnTests

    ''' <summary>A server list in the VPN Gate CSV form: two heading lines, CRLF, the OpenVPN config in Base64.</summary>
    Private Shared Function Row(host As String, ip As String, score As Integer, port As Integer) As String
        Dim config = Convert.ToBase64String(Encoding.UTF8.GetBytes("client" & vbCrLf & "proto tcp" & vbCrLf & "remote " & ip & " " & port & vbCrLf))
        Return String.Join(",", {host, ip, score.ToString(), "10", "1000000", "Japan", "JP", "5", "1000", "10", "100", "2weeks", "op", "", config})
    End Function

    ' VPN window: a server list is read, sorted by score and shown; Connect dials the chosen server's
    ' SSTP host through Windows RAS, whose failure here is logged; the kill switch gets that server's address.
    ' A Windows shutdown may close the window.
    <Fact>
    Public Sub VpnWindow_ReadsTheServerList_AndConnectReachesTheRasStepForTheChosenServer()
        Dim csv = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".csv")
        File.WriteAllText(csv, "*vpn_servers" & vbCrLf & "#HostName,IP,Score,Ping,Speed,CountryLong,CountryShort,NumVpnSessions,Uptime,TotalUsers,TotalTraffic,LogType,Operator,Message,OpenVPN_ConfigData_Base64" & vbCrLf &
                          Row("public-vpn-1", "127.0.0.11", 100, 1194) & vbCrLf & Row("public-vpn-2", "127.0.0.12", 900, 443) & vbCrLf & "broken,row" & vbCrLf & "*" & vbCrLf)
        Using f As New frmVpn()
            f.Show()
            Pump(300)
            Dim ocx = FindAll(f).OfType(Of VpnOcx).First()
            Dim client = ocx.VpnClient
            Dim kept = If(File.Exists(VpnClient.ListPath), File.ReadAllBytes(VpnClient.ListPath), Nothing)
            client.ImportCsv(csv)
            If kept Is Nothing Then File.Delete(VpnClient.ListPath) Else File.WriteAllBytes(VpnClient.ListPath, kept)
            Pump(200)
            Assert.Equal({"public-vpn-2", "public-vpn-1"}, client.Servers.Select(Function(s) s.HostName).ToArray())
            Dim grid = FindAll(ocx).OfType(Of SuperGridControl).First()
            Assert.Equal(2, grid.PrimaryGrid.VirtualRowCount)

            grid.PrimaryGrid.SelectedRows.Clear()
            grid.PrimaryGrid.VirtualRows(1).IsSelected = True
            client.btnConnect.PerformClick()
            Dim log = FindAll(ocx).OfType(Of RichTextBox).First()
            Pump(10000, Function() log.Text.Contains("RAS") OrElse log.Text.Contains("rasdial"))
            Assert.True(log.Text.Contains("public-vpn-1.opengw.net:1194"), log.Text)
            Assert.False(client.Is_VPN_Connected)

            Dim ips As List(Of String) = Nothing, ports As List(Of Integer) = Nothing
            client.GetKillSwitchIPandPorts(ips, ports)
            Assert.Equal({"127.0.0.11"}, ips.ToArray())
            Assert.Equal({1194}, ports.ToArray())
            Dim shutdown As New FormClosingEventArgs(CloseReason.WindowsShutDown, False)
            GetType(Form).GetMethod("OnFormClosing", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {shutdown})
            Assert.False(shutdown.Cancel)
            f.Close()
        End Using
    End Sub

End Class
