Imports System.Diagnostics
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports ZalsaNo

Public Class LicenceTests

    Private Shared Function Ctl(f As Control, name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    ' Register: frmKayit shows the product serial, which is the product id and the hashes of this
    ' machine's hardware (WMI) in Base32; an invented activation code leaves Activate disabled.
    <Fact>
    Public Sub Registration_ShowsThisMachinesSerial_AndAnInventedCodeCannotBeActivated()
        Using f As New frmKayit()
            f.Show()
            Pump(200)
            Dim sc = HWI.FixedLicense.SC
            Assert.Equal(sc.ToUpperInvariant(), Ctl(f, "lblSerial").Text)
            Dim plain = Encoding.UTF8.GetString(ZalsaNo.MM.Base32.Decode(sc))
            Dim parts = plain.Split({"-> "}, StringSplitOptions.None)(1).Split({":OK:"}, StringSplitOptions.None)
            Assert.Equal(HWI.GetProductID(AppInfo.ProductName).ToString(), parts(0))
            Assert.True(parts(1).Length >= 8 AndAlso parts(1).Length Mod 8 = 0, plain)

            Ctl(f, "txtACode").Text = "OOO" & ZalsaNo.MM.Base32.Encode(Encoding.UTF8.GetBytes("10.0.0.1:ABCDEFGH"), False)
            Assert.False(Ctl(f, "btnActivate2").Enabled)
        End Using
    End Sub

    ' What Activate does with a fixed code: AktifEt, then the licence type; an invented one stays NoLicense.
    <Fact>
    Public Sub InventedActivationCode_IsRefused()
        Dim code = "OOO" & ZalsaNo.MM.Base32.Encode(Encoding.UTF8.GetBytes("A made-up activation code 12345678"), False)
        HWI.AktifEt(code)
        Assert.Equal(HWI.LicenseType.NoLicense, HWI.GetActivationType())
        Assert.False(HWI.BagisYapmisMi(True))
    End Sub

    ' A universal key: the key check refuses it, and registering it anyway fails with the status text.
    <Fact>
    Public Sub InventedUniversalKey_IsRefusedWithTheLicenceStatusText()
        Dim key = "U4ABCD" & ZalsaNo.MM.Base32.Encode(Encoding.UTF8.GetBytes("not a universal licence key"), False)
        Assert.False(HWI.UniversalLicense.isValidUniversalLicenseKey(key))
        Using f As New Form
            Dim ex = Assert.Throws(Of ArgumentException)(Sub() frmKayit.HandleUniversalLicense(f, key))
            Assert.Equal(HWI.DateTimeHelper.GetLicenseExpirationStatusText(HWI.DateTimeHelper.LicenseExpirationStatus.Failed_To_Parse_License), ex.Message)
        End Using
        Assert.Equal(String.Empty, HWI.UniversalLicense.AC())
    End Sub

    <Fact>
    Public Sub FreshMachine_HasNotDonated()
        Assert.False(HWI.BagisYapmisMi(True))
        Assert.Equal(HWI.LicenseType.NoLicense, HWI.GetActivationType())
    End Sub

    ' The VPN window's countdown for a copy that has not donated: when the time is up every control of
    ' the window is hidden behind the warning panel, and frmVpn's handler hangs up and hides Connect.
    <Fact>
    Public Sub CountdownTimeUp_HidesTheVpnWindow_AndDisconnects()
        Using f As New frmVpn()
            f.Show()
            Pump(300)
            Dim countdown = CType(GetType(frmVpn).GetField("_CTimeOcx", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), CountTimeOCX)
            ' Load raised the count to its 1800 s minimum; the worker reads it 2 s after Start.
            countdown.CountDownFromInSecond = 1
            Dim panelTop = Ctl(f, "PanelTop")
            Pump(8000, Function() Not panelTop.Visible)
            Pump(300)
            Dim shown = f.Controls.Cast(Of Control).Where(Function(c) c.Visible).ToList()
            Assert.Single(shown)
            Assert.Equal(DockStyle.Fill, shown(0).Dock)
            Dim log As Object = Ctl(f, "RichTextBoxEx1")
            Assert.Contains("Disconnecting", CStr(log.RichTextBox.Text))
            panelTop.Visible = True
            Assert.False(Ctl(f, "btnConnect").Visible)
        End Using
    End Sub
End Class
