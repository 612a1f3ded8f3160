''' <summary>
''' The VPN side of VpnOcx: the server list (a VPN Gate CSV the user imports, kept as a VpnItemsClass
''' XML file, best score first), the chosen server, and connecting to it over Windows RAS (SSTP)
''' through VPN_Connector. The ocx hands in its connect button and its log box.
''' </summary>
Public Class VpnClient
    Public ReadOnly btnConnect As DevComponents.DotNetBar.ButtonX
    Public ReadOnly Logger As LoggerConsole
    Public Property Servers As New List(Of VPNHolder)
    ''' <summary>The server Connect dials and the kill switch lets through.</summary>
    Public Property Selected As VPNHolder
    ''' <summary>True while rasdial runs.</summary>
    Public ReadOnly Property Busy As Boolean
    ''' <summary>Raised, on any thread, when the list or the connection changes.</summary>
    Public Event Changed As EventHandler

    Public Shared ReadOnly Property ListPath As String
        Get
            Return MM.Locations.Application_Path_Common() & "VpnServers.xml"
        End Get
    End Property

    Public Sub New(connectButton As DevComponents.DotNetBar.ButtonX, logBox As RichTextBox)
        btnConnect = connectButton
        Logger = New LoggerConsole(logBox)
    End Sub

    ''' <summary>Windows names the adapter of a dialled RAS entry after the entry.</summary>
    Public ReadOnly Property Is_VPN_Connected As Boolean
        Get
            Return VpnHelperFunctions.GetVpnAdaptor(VPN_Connector.VpnConnectionName) IsNot Nothing
        End Get
    End Property

    Public Sub LoadServers()
        Try
            If File.Exists(ListPath) Then SetServers(VpnItemsClass._LoadListFromXml(ListPath).VpnItems)
        Catch ex As Exception
            Logger.WriteLine(ex.Message, LoggerConsole.DebugCode.Error, True)
        End Try
        If Servers.Count = 0 Then Logger.WriteLine("No VPN server list yet: import one in the VPN Gate CSV form.", LoggerConsole.DebugCode.Warning, True)
    End Sub

    ''' <summary>Reads a VPN Gate CSV file (CRLF lines, two heading lines) and keeps it as the list file.</summary>
    Public Sub ImportCsv(path As String)
        Try
            Dim l = VpnHelperClass.ParseVpnCSV(File.ReadAllText(path))
            If l.Count = 0 Then
                Logger.WriteLine("No VPN server found in " & path, LoggerConsole.DebugCode.Warning, True)
                Return
            End If
            VpnItemsClass._SaveList2Xml(ListPath, New VpnItemsClass With {.VpnItems = l})
            SetServers(l)
            Logger.WriteLine(String.Format("{0} VPN servers read from {1}", l.Count, path), LoggerConsole.DebugCode.None, True)
        Catch ex As Exception
            Logger.WriteLine(ex.Message, LoggerConsole.DebugCode.Error, True)
        End Try
    End Sub

    Private Sub SetServers(l As List(Of VPNHolder))
        Servers = VPNHolder.Sort(If(l, New List(Of VPNHolder)), NameOf(VPNHolder.Score), False)
        RaiseEvent Changed(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Orders the list by a VPNHolder property (the grid's column names).</summary>
    Public Sub Sort(field As String, ascending As Boolean)
        Servers = VPNHolder.Sort(Servers, field, ascending)
        RaiseEvent Changed(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Dials the chosen server's SSTP host on a worker thread; rasdial's answer goes to the log.</summary>
    Public Sub Connect()
        Dim s = Selected
        If s Is Nothing Then
            Logger.WriteLine("Choose a VPN server first.", LoggerConsole.DebugCode.Warning, True)
            Return
        End If
        Dim host = s.SSTPhost & ":" & s.Port
        Logger.WriteLine(String.Format("Connecting to {0} ({1}) over SSTP ...", host, s.IP), LoggerConsole.DebugCode.None, True)
        _Busy = True
        RaiseEvent Changed(Me, EventArgs.Empty)
        Threading.Tasks.Task.Run(Sub() RunRas(host))
    End Sub

    Public Sub DisConnect()
        Logger.WriteLine("Disconnecting ...", LoggerConsole.DebugCode.None, True)
        RunRas(Nothing)
    End Sub

    ''' <summary>Dials host, or hangs up when host is Nothing. Where RAS cannot run, its error is logged.</summary>
    Private Sub RunRas(host As String)
        Dim output As String = String.Empty
        Try
            Dim ok = If(host Is Nothing, VPN_Connector.HangUp(output), VPN_Connector.Dial(host, output))
            Logger.WriteLine("rasdial: " & output.Trim(), If(ok, LoggerConsole.DebugCode.Good, LoggerConsole.DebugCode.Error), True)
        Catch ex As Exception
            Logger.WriteLine("RAS: " & ex.Message, LoggerConsole.DebugCode.Error, True)
        End Try
        _Busy = False
        RaiseEvent Changed(Me, EventArgs.Empty)
    End Sub

    ''' <summary>The chosen server's address and port, for the kill switch's allow rules.</summary>
    Public Sub GetKillSwitchIPandPorts(ByRef ips As List(Of String), ByRef ports As List(Of Integer))
        If ips Is Nothing Then ips = New List(Of String)
        If ports Is Nothing Then ports = New List(Of Integer)
        If Selected Is Nothing Then Return
        ips.Add(Selected.IP)
        ports.Add(Selected.Port)
    End Sub
End Class

''' <summary>
''' Windows RAS through rasdial: one entry, VpnConnectionName, in a phone book of the program's own,
''' set to SSTP only and to the host being dialled.
''' </summary>
Public NotInheritable Class VPN_Connector
    Public Const VpnConnectionName As String = "Proxy Mask VPN"
    ''' <summary>VPN Gate's public servers take vpn as user name and password.</summary>
    Private Const Login As String = "vpn"
    Private Const RasDial As String = "rasdial"

    Private Shared ReadOnly Property PhoneBook As String
        Get
            Return MM.Locations.Application_Path_Common() & "Vpn.pbk"
        End Get
    End Property

    Public Shared Function Dial(host As String, ByRef output As String) As Boolean
        File.WriteAllText(PhoneBook, String.Join(vbCrLf, {"[" & VpnConnectionName & "]", "Encoding=1", "Type=2", "VpnStrategy=5", "MEDIA=rastapi", "DEVICE=vpn", "PhoneNumber=" & host, ""}))
        Return MM.ProcessH.CmdHelper.RunSingleCommand(RasDial, String.Format("""{0}"" {1} {1} /PHONEBOOK:""{2}""", VpnConnectionName, Login, PhoneBook), output, 60000)
    End Function

    Public Shared Function HangUp(ByRef output As String) As Boolean
        Return MM.ProcessH.CmdHelper.RunSingleCommand(RasDial, String.Format("""{0}"" /DISCONNECT", VpnConnectionName), output, 20000)
    End Function
End Class

Public NotInheritable Class VpnHelperFunctions
    ''' <summary>The adapter of the named RAS connection while it is up; Nothing otherwise.</summary>
    Public Shared Function GetVpnAdaptor(connectionName As String) As Global.System.Net.NetworkInformation.NetworkInterface
        Return Global.System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces().FirstOrDefault(
            Function(n) n.Name = connectionName AndAlso n.OperationalStatus = Global.System.Net.NetworkInformation.OperationalStatus.Up)
    End Function
End Class
