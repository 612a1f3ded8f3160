Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports ZalsaNo

''' <summary>
''' The settings of the single Tor window as frmTorProxySwitcher builds it (profile Tor-1, roaming
''' folder in a temporary XDG_CONFIG_HOME). Start writes the instance's torrc, then stops at Tor's control
''' connection (its address is hidden text).
''' </summary>
Public Class TorSettingsTests
    Implements IClassFixture(Of TorRoamingFixture), IDisposable

    Private Form As frmTorProxySwitcher
    Private Ocx As TorProxyOcx
    Private ReadOnly Name As String = fs.appNames.tor1_browser

    Public Sub New(fx As TorRoamingFixture)
        ' The trial countdown rings its bell through Mono's SoundPlayer, which spins a core for good
        ' when ALSA has no device: sound goes to ALSA's null device instead.
        Dim asound = Path.Combine(Path.GetTempPath(), "asound-null.conf")
        File.WriteAllText(asound, "pcm.!default { type null }" & vbLf)
        Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", asound)
        Open()
    End Sub

    Private Sub Open()
        Form = New frmTorProxySwitcher With {.meFriendlyName = Name}
        Form.Show()
        Dim f = GetType(frmTorProxySwitcher).GetField("TorOcx", BindingFlags.Instance Or BindingFlags.NonPublic)
        Pump(Function() f.GetValue(Form) IsNot Nothing)
        Ocx = CType(f.GetValue(Form), TorProxyOcx)
        Pump(Function() Ocx.isMeLoaded)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        TorManager.StopAllTorInstances()
        File.Delete(TorManager.Torrc_Custom_Settings_File_Path(Name))
    End Sub

    Private Function C(field As String) As Object
        Return GetType(TorProxyOcx).GetProperty(field, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Ocx)
    End Function

    ''' <summary>Shows the tab (of SuperTabControl1) that holds the button and presses it.</summary>
    Private Sub Click(button As String, tab As Integer)
        C("SuperTabControl1").SelectedTabIndex = tab
        Application.DoEvents()
        C(button).PerformClick()
    End Sub

    ''' <summary>Start as the user presses it; returns the torrc Tor was started with.</summary>
    Private Function StartAndReadTorrc() As String()
        Click("StartTorProxy", 0)
        Return File.ReadAllLines(Path.Combine(TorManager.TorRoamingPath, Name, fs.appNames.data_directory, fs.appNames.Temp_torrc_Filename))
    End Function

    Private Function BridgeRows() As List(Of DevComponents.AdvTree.Node)
        Dim tree = GetType(BridgeList).GetProperty("AdvTree1", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(C("BridgeList1"))
        Return CType(tree, DevComponents.AdvTree.AdvTree).Nodes.Cast(Of DevComponents.AdvTree.Node).ToList()
    End Function

    ' Strict nodes is on unless "not strict" is ticked.
    <Fact>
    Public Sub Strictness_ReachesTheTorrc()
        C("CheckBoxNOTStrict").Checked = False
        Assert.Contains("StrictNodes 1", StartAndReadTorrc())
    End Sub

    ''' <summary>Two valid bridges and an invalid line pasted from the clipboard; returns the two bridges.</summary>
    Private Function PasteTwoBridges() As String()
        ' A German address from Tor's geoip table, which the country table is built from.
        Dim n = CLng(File.ReadLines("/usr/share/tor/geoip").First(Function(l) l.EndsWith(",DE")).Split(","c)(0))
        Dim bridges = {"obfs4 " & String.Join(".", {n >> 24, (n >> 16) And 255, (n >> 8) And 255, n And 255}.Select(Function(b) b.ToString())) & ":443 0123456789ABCDEF0123456789ABCDEF01234567 cert=abc iat-mode=0",
                       "198.51.100.7:9001 76543210FEDCBA9876543210FEDCBA9876543210"}
        Clipboard.SetText(bridges(0) & Environment.NewLine & "obfs4 no-address-here cert=abc" & Environment.NewLine & bridges(1))
        Click("btnAddBridges", 3)
        Return bridges
    End Function

    ' With bridges on, each valid pasted bridge is listed (with its country) and becomes a Bridge line
    ' of the torrc; the invalid line is dropped.
    <Fact>
    Public Sub PastedBridges_ValidKeptInvalidDropped_EachBecomesABridgeLine()
        Dim bridges = PasteTwoBridges()
        Assert.Equal(bridges.OrderBy(Function(b) b), CStr(C("BridgeList1").GetBridgeLines()).Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries).OrderBy(Function(b) b))
        Assert.Contains(BridgeRows(), Function(r) r.Cells(2).Text = "Germany")
        C("CheckBoxUseBridge").Checked = True
        Dim torrc = StartAndReadTorrc()
        Assert.Contains("Bridge " & bridges(0), torrc)
        Assert.Contains("Bridge " & bridges(1), torrc)
        Assert.Contains("UseBridges 1", torrc)
    End Sub

    ' With the bridges box clear, the listed bridges stay out of the torrc.
    <Fact>
    Public Sub BridgesOff_KeepTheBridgesOutOfTheTorrc()
        PasteTwoBridges()
        C("CheckBoxUseBridge").Checked = False
        Assert.DoesNotContain(StartAndReadTorrc(), Function(l) l.StartsWith("Bridge ") OrElse l.StartsWith("UseBridges"))
    End Sub

    ' A setting saved in the custom torrc editor is merged into the torrc when custom settings are on.
    <Fact>
    Public Sub SavedCustomSetting_ReachesTheTorrc()
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim dlg = Application.OpenForms.OfType(Of frmTORcustomsettings).FirstOrDefault()
                               If dlg Is Nothing OrElse Not dlg.Visible Then Return
                               ' Load ends by attaching the undo helper; until then it may still reset the baseline.
                               If dlg.GetType().GetField("defaultSettingsUndoHelper", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dlg) Is Nothing Then Return
                               t.Stop()
                               dlg.Controls.Find("TextBoxX1", True)(0).Parent.Controls.OfType(Of FastColoredTextBoxNS.FastColoredTextBox).Single().Text = "MaxCircuitDirtiness 600"
                               CType(dlg.Controls.Find("btnSave", True)(0), Button).PerformClick()
                               dlg.Close()
                           End Sub
        t.Start()
        Click("btnTorCustomSettings", 4)
        Assert.Equal("MaxCircuitDirtiness 600", File.ReadAllText(TorManager.Torrc_Custom_Settings_File_Path(Name)))
        C("CheckBoxUseCustomSettings").Checked = True
        Assert.Contains("MaxCircuitDirtiness 600", StartAndReadTorrc())
    End Sub

    ' Getting bridges through a web proxy: each bridge type (after the placeholder) names its own
    ' bridge. The web-proxy list's public address can't be reached here, so updating the list
    ' shows the error in a balloon and the dialog stays open.
    <Fact>
    Public Sub GetBridgesWithWebProxy_UnreachableListUpdate_ShowsTheErrorAndStaysOpen()
        C("ButtonItemGetBridgesWithWebProxy").RaiseClick()
        Dim dlg = Application.OpenForms.OfType(Of frmGetTorBridgeWithWebProxy).Single()
        Try
            Dim bridgeType As Object = dlg.Controls.Find("ComboBoxEx1", True)(0)
            Dim bridge = dlg.Controls.Find("TextBoxobfs4", True)(0)
            Assert.Equal("", bridge.Text)
            bridgeType.SelectedIndex = 1
            Assert.Equal("Obfs4", bridge.Text)
            bridgeType.SelectedIndex = 3
            Assert.Equal("meek_lite (Amazon)", bridge.Text)
            CType(dlg.Controls.Find("btnUpdateWebProxyList", True)(0), Object).PerformClick()
            Pump(Function() Application.OpenForms.OfType(Of AlertCustom).Any(), 10)
            Assert.NotEmpty(Application.OpenForms.OfType(Of AlertCustom))
            Assert.False(dlg.IsDisposed)
        Finally
            dlg.Close()
            For Each b In Application.OpenForms.OfType(Of AlertCustom).ToList()
                b.Close()
            Next
        End Try
    End Sub
End Class

''' <summary>The Tor window's silent Tor update against the update-server stand-in (offering 9.9.9).</summary>
Public Class TorSelfUpdateTests
    Implements IClassFixture(Of TorRoamingFixture), IClassFixture(Of UpdateServerFixture)
    Private ReadOnly Server As UpdateServerFixture

    Public Sub New(fx As TorRoamingFixture, server As UpdateServerFixture)
        Me.Server = server
    End Sub

    <Fact>
    Public Sub NewerTor_IsDownloadedToTheRoamingFolder()
        Using form As New frmTorProxySwitcher With {.meFriendlyName = fs.appNames.tor1_browser}
            form.Show()
            Dim f = GetType(frmTorProxySwitcher).GetField("TorOcx", BindingFlags.Instance Or BindingFlags.NonPublic)
            Pump(Function() f.GetValue(form) IsNot Nothing)
            Dim ocx = f.GetValue(form)
            Pump(Function() CType(ocx, TorProxyOcx).isMeLoaded)
            Try
                ' No setting turns the automatic update on in this program: the test sets its flag.
                GetType(TorProxyOcx).GetField("m_AutoUpdaterWork", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(ocx, True)
                GetType(TorProxyOcx).GetMethod("AutoUpdaterCheck", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ocx, Nothing)
                Pump(Function() File.Exists(TorManager.TorLatestRoamingPath7z), 30)
                ' When the updater is done, the window's wait box goes.
                Pump(Function() Not form.Controls.Find("WaitGrp", True).Any(Function(w) w.Visible), 10)
                Assert.DoesNotContain(form.Controls.Find("WaitGrp", True), Function(w) w.Visible)
                Assert.Equal(File.ReadAllBytes(Path.Combine(Server.Dir, "ProxyMask-9.9.9.zip")), File.ReadAllBytes(TorManager.TorLatestRoamingPath7z))
            Finally
                File.Delete(TorManager.TorLatestRoamingPath7z)
            End Try
        End Using
    End Sub
End Class
