''' <summary>
''' VPN panel of frmVpn: the server list (best score first; a column heading sorts by that column),
''' the import and connect buttons, the state line and the log. VpnClient does the work.
''' </summary>
Public Class VpnOcx
    Public WithEvents VpnClient As VpnClient

    Public Sub New()
        InitializeComponent()
        VpnClient = New VpnClient(btnConnect, RichTextBoxEx1.RichTextBox)
    End Sub

    Private Sub VpnOcx_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        VpnClient.LoadServers()
        ShowState()
    End Sub

    Private Sub VpnClient_Changed(sender As Object, e As EventArgs) Handles VpnClient.Changed
        If IsHandleCreated AndAlso InvokeRequired Then
            BeginInvoke(New EventHandler(AddressOf VpnClient_Changed), sender, e)
            Return
        End If
        ShowState()
    End Sub

    Private Sub ShowState()
        gridServers.PrimaryGrid.VirtualRowCount = VpnClient.Servers.Count
        Dim connected = VpnClient.Is_VPN_Connected
        btnConnect.Text = If(connected, "Disconnect", "Connect")
        btnConnect.Enabled = Not VpnClient.Busy
        lblStatus.Text = String.Format("{0}    {1} servers", If(connected, "Connected to " & VpnClient.Selected?.HostName, "Not connected"), VpnClient.Servers.Count)
        TakeSelection()
    End Sub

    Private Sub gridServers_LoadVirtualRow(sender As Object, e As SuperGrid.GridVirtualRowEventArgs) Handles gridServers.LoadVirtualRow
        If e.GridRow.Index >= VpnClient.Servers.Count Then Return
        Dim s = VpnClient.Servers(e.GridRow.Index)
        For Each c In e.GridRow.Cells
            c.Value = CallByName(s, c.GridColumn.Name, CallType.Get)
        Next
    End Sub

    Private Sub gridServers_SelectionChanged(sender As Object, e As SuperGrid.GridEventArgs) Handles gridServers.SelectionChanged
        TakeSelection()
    End Sub

    ''' <summary>
    ''' The highlighted row (the first when several are) is the server to dial, also after a sort,
    ''' unless a connection is up or being made.
    ''' </summary>
    Private Sub TakeSelection()
        Dim rows = gridServers.PrimaryGrid.SelectedRows
        If rows.Count = 0 OrElse VpnClient.Busy OrElse VpnClient.Is_VPN_Connected Then Return
        If rows(0).Index < VpnClient.Servers.Count Then VpnClient.Selected = VpnClient.Servers(rows(0).Index)
    End Sub

    Private Sub gridServers_ColumnHeaderClick(sender As Object, e As SuperGrid.GridColumnHeaderClickEventArgs) Handles gridServers.ColumnHeaderClick
        VpnClient.Sort(e.GridColumn.Name, e.GridColumn.SortDirection = SuperGrid.SortDirection.Ascending)
    End Sub

    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click
        If VpnClient.Is_VPN_Connected Then VpnClient.DisConnect() Else VpnClient.Connect()
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        Using d As New OpenFileDialog With {.Filter = "VPN Gate CSV (*.csv)|*.csv|All files (*.*)|*.*"}
            If d.ShowDialog(Me) = DialogResult.OK Then VpnClient.ImportCsv(d.FileName)
        End Using
    End Sub
End Class
