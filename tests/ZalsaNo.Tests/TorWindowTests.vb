Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Windows.Forms
Imports ZalsaNo

''' <summary>
''' The single Tor window as the program builds it: frmTorProxySwitcher puts a TorProxyOcx on its
''' first Timer1 tick; each test presses the control's own buttons against the Tor stand-in (the
''' build's tor32.7z, unpacked into a temporary roaming folder: XDG_CONFIG_HOME under Mono).
''' </summary>
Public Class TorWindowFixture
    Implements IDisposable
    Public ReadOnly Home As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly Made As Boolean
    ' The user's system proxy, put back at the end (the tests set their own "previous" one).
    Private ReadOnly UserProxy As WinINETProxyInfo = WinINETProxyInfo.CreateFromNamedConnection("")

    Public Sub New()
        If String.IsNullOrEmpty(Home) OrElse Not Home.StartsWith(Path.GetTempPath().TrimEnd("/"c)) Then
            Home = Path.Combine(Path.GetTempPath(), "torwindow-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(Home)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Home)
            Made = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        TorManager.StopAllTorInstances()
        UserProxy.SetNamedConnection("")
        Try
            If Made Then Directory.Delete(Home, True)
        Catch
        End Try
    End Sub
End Class

Public Class TorWindowTests
    Implements IClassFixture(Of TorWindowFixture), IDisposable

    ' The system proxy the user had before Tor (LAN settings, the connection named "").
    Private Const PreviousProxy As String = "127.0.0.1:3128"
    Private ReadOnly Form As New frmTorProxySwitcher
    Private ReadOnly Ocx As TorProxyOcx

    Public Sub New(fx As TorWindowFixture)
        WinINETProxyInfo.CreateFromStrings(PreviousProxy, "<local>").SetNamedConnection("")
        ' The window's own profile name is hidden text (empty here), which gives no ports; the
        ' tests name the profile like the Tor profiles of the program (Tor-1 ...).
        Form.meFriendlyName = fs.appNames.tor1_browser
        Form.Show()
        ' The window creates its Tor control on the first Timer1 tick.
        Dim f = GetType(frmTorProxySwitcher).GetField("TorOcx", BindingFlags.Instance Or BindingFlags.NonPublic)
        Pump(Function() f.GetValue(Form) IsNot Nothing)
        Ocx = CType(f.GetValue(Form), TorProxyOcx)
        Pump(Function() Ocx.isMeLoaded)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ocx.Cancel()
        Form.Dispose()
        TorManager.StopAllTorInstances()
    End Sub

    ''' <summary>Start, as the user presses it; returns the local listener's port.</summary>
    Private Function StartTor() As Integer
        C("StartTorProxy").PerformClick()
        Pump(Function() Ocx.FinalTorProxy IsNot Nothing)
        Return Ocx.ProxyHubLocalProxy_.ProxyListener.ListenerPort
    End Function

    ''' <summary>A control of the Tor control by its field name (the fields are Friend).</summary>
    Private Function C(name As String) As Object
        Return GetType(TorProxyOcx).GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Ocx)
    End Function

    Private Function LogText() As String
        Return C("RichTextBoxEx1").RichTextBox.Text
    End Function

    <Fact>
    Public Sub Start_ReachesReady_AndPointsSystemProxyAtListener()
        Dim port = StartTor()
        Assert.Equal(100, C("pbTorProgress").Value)
        Assert.Contains("Bootstrapped 100%", LogText())
        Assert.Equal("127.0.0.1:" & port, WinINETProxyInfo.CreateFromNamedConnection("").HttpProxy)
        Assert.False(C("StartTorProxy").Enabled)
        Assert.True(C("StopTorProxy").Enabled)
    End Sub

    <Fact>
    Public Sub RequestThroughListener_ReachesLocalHttpServer()
        Dim port = StartTor()
        Using web As New TestHttpServer
            Dim req = CType(WebRequest.Create(web.Url), HttpWebRequest)
            req.Proxy = New WebProxy("127.0.0.1", port)
            req.Timeout = 15000
            Using resp = req.GetResponse(), r As New StreamReader(resp.GetResponseStream())
                Assert.Equal("hello from the test server", r.ReadToEnd())
            End Using
            Assert.Equal(1, web.Requests)
        End Using
    End Sub

    <Fact>
    Public Sub NewIdentity_IsAcceptedByTor()
        StartTor()
        C("btnNewTorNetwork").PerformClick()
        Pump(Function() LogText().Contains("250 OK"), 5)
        Assert.Contains("250 OK", LogText())
    End Sub

    <Fact>
    Public Sub Stop_RestoresThePreviousSystemProxy()
        StartTor()
        C("StopTorProxy").PerformClick()
        Assert.Equal(PreviousProxy, WinINETProxyInfo.CreateFromNamedConnection("").HttpProxy)
        Assert.Null(Ocx.ProxyHubLocalProxy_)
        Assert.True(C("StartTorProxy").Enabled)
    End Sub

    <Fact>
    Public Sub ControlCommand_ReplyAppears()
        StartTor()
        C("SuperTabControl1").SelectedTabIndex = 4
        Application.DoEvents()
        C("txtcommand").Text = "GETINFO version"
        C("btnSendCommand").PerformClick()
        Pump(Function() LogText().Contains("250-version="), 5)
        Assert.Contains("250-version=", LogText())
    End Sub

    <Fact>
    Public Sub DeleteData_RemovesTheProfilesDataFolder()
        StartTor()
        Dim data = Path.Combine(TorManager.TorRoamingPath, Ocx.meFriendlyName, fs.appNames.data_directory)
        Assert.True(Directory.Exists(data))
        C("StopTorProxy").PerformClick()
        C("SuperTabControl1").SelectedTabIndex = 4
        Application.DoEvents()
        C("btnDeleteTorDataFolder").PerformClick()
        Assert.False(Directory.Exists(data))
    End Sub

    ' When the trial countdown ends, the window cancels Tor, gives the proxy back and hides the control.
    <Fact>
    Public Sub TrialTimeUp_CancelsTorAndHidesTheControl()
        StartTor()
        GetType(frmTorProxySwitcher).GetMethod("CountTimeOCX_TimeIsUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Form, {Nothing, EventArgs.Empty})
        Assert.False(Ocx.Visible)
        Assert.Null(Ocx.ProxyHubLocalProxy_)
        Assert.Equal(PreviousProxy, WinINETProxyInfo.CreateFromNamedConnection("").HttpProxy)
    End Sub

    ' Without a running Tor, new identity does nothing and stop leaves the user's proxy alone.
    <Fact>
    Public Sub NewIdentityAndStop_WithoutTor_ChangeNothing()
        C("btnNewTorNetwork").PerformClick()
        C("StopTorProxy").PerformClick()
        Assert.DoesNotContain("250 OK", LogText())
        Assert.Equal(PreviousProxy, WinINETProxyInfo.CreateFromNamedConnection("").HttpProxy)
    End Sub
End Class
