''' <summary>
''' The list of upstream proxies TorProxyOcx chains with Tor (ProxyOrderChooser, splitProxy, ...):
''' one node per proxy, typed "type://host:port" (http, https, socks4, socks5) into the box below
''' and added with Enter. A checked node is left out of Proxies (the owner marks it with
''' AddMustDisabledIndex from PreviewCheckChanged); EnableIPCheckBox turns the whole list on and off.
''' AllowLocalProxy lets a proxy on this machine stand in the list.
''' </summary>
Public Class ProxyChainingList
    Inherits UserControl

    Public ReadOnly TitleLabel As New LabelX With {.Dock = DockStyle.Top, .Height = 20}
    Public ReadOnly EnableIPCheckBox As New ButtonX With {.Dock = DockStyle.Bottom, .Height = 23, .Text = "On"}
    Friend WithEvents Tree As New DevComponents.AdvTree.AdvTree With {.Dock = DockStyle.Fill}
    Friend WithEvents txtNew As New TextBox With {.Dock = DockStyle.Bottom}
    Private ReadOnly mustDisabled As New HashSet(Of DevComponents.AdvTree.Node)
    Private listEnabled As Boolean = True

    Public Event PreviewCheckChanged(sender As Object, node As DevComponents.AdvTree.Node)
    Public Property AllowLocalProxy As Boolean

    Public Sub New()
        Controls.AddRange({Tree, txtNew, EnableIPCheckBox, TitleLabel})
        AddHandler EnableIPCheckBox.Click, Sub()
                                               listEnabled = Not listEnabled
                                               EnableIPCheckBox.Text = If(listEnabled, "On", "Off")
                                               Tree.Enabled = listEnabled
                                           End Sub
    End Sub

    Public Sub MeLoad()
        Tree.Nodes.Clear() : mustDisabled.Clear()
    End Sub

    Public Sub AddMustDisabledIndex(node As DevComponents.AdvTree.Node)
        mustDisabled.Add(node)
    End Sub

    Public Sub RemoveMustDisabledIndex(node As DevComponents.AdvTree.Node)
        mustDisabled.Remove(node)
    End Sub

    ''' <summary>Every proxy of the list, in its order.</summary>
    Public ReadOnly Property ProxiesAll As ProxyHub.ProxyInfo()
        Get
            Return (From n In Tree.Nodes.Cast(Of DevComponents.AdvTree.Node)() Let p = TryCast(n.Tag, ProxyHub.ProxyInfo) Where p IsNot Nothing AndAlso (AllowLocalProxy OrElse IPhelper.isRemotelyAccessibleIPv4(p.Hostname, False)) Select p).ToArray
        End Get
    End Property

    ''' <summary>The proxies in use: none while the list is off, and no must-disabled one.</summary>
    Public ReadOnly Property Proxies As ProxyHub.ProxyInfo()
        Get
            If Not listEnabled Then Return {}
            Return ProxiesAll.Where(Function(p) Not mustDisabled.Any(Function(n) n.Tag Is p)).ToArray
        End Get
    End Property

    Private Sub txtNew_KeyDown(sender As Object, e As KeyEventArgs) Handles txtNew.KeyDown
        If e.KeyCode <> Keys.Enter Then Return
        Dim u As Uri = Nothing
        Dim t = -1
        If Uri.TryCreate(txtNew.Text.Trim, UriKind.Absolute, u) AndAlso u.Port > 0 Then t = Array.IndexOf({"http", "https", "socks4", "socks5"}, u.Scheme.ToLower)
        If t < 0 Then Return
        Tree.Nodes.Add(New DevComponents.AdvTree.Node With {.Text = txtNew.Text.Trim, .CheckBoxVisible = True, .Tag = New ProxyHub.ProxyInfo(u.Host, u.Port, CType(t, ProxyHub.ProxyType), False)})
        txtNew.Clear()
    End Sub

    Private Sub Tree_AfterCheck(sender As Object, e As DevComponents.AdvTree.AdvTreeCellEventArgs) Handles Tree.AfterCheck
        If e.Cell IsNot Nothing Then RaiseEvent PreviewCheckChanged(Me, e.Cell.Parent)
    End Sub
End Class
