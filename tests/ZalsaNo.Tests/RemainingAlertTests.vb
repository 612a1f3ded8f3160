Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports ZalsaNo

Public Class RemainingAlertTests
    Private Shared Function Balloons() As List(Of AlertCustom)
        Return Application.OpenForms.OfType(Of AlertCustom)().ToList()
    End Function

    ''' <summary>Balloons other tests' jobs left open (they close by themselves later).</summary>
    Public Sub New()
        Balloons().ForEach(Sub(b) b.Dispose())
    End Sub

    ' An error alert shows one balloon with the message; the next alert replaces it.
    <Fact>
    Public Sub Alert_ShowsOneBalloonAndTheNextReplacesIt()
        Alerts.Alert(New InvalidOperationException("Tor did not start"), False, 10, LocationNew.BotomRight)
        Dim first = Balloons().Single()
        Assert.Equal(AlertCustom.msgTypeEnum.MsgError, first.msgType)
        Assert.Contains("Tor did not start", first.Controls.Find("LabelX2", True)(0).Text)
        Alerts.Alert("Connected", AlertCustom.msgTypeEnum.MsgInfo, False, 10, LocationNew.BotomRight)
        Assert.True(first.IsDisposed)
        Dim second = Balloons().Single()
        Assert.Equal(AlertCustom.msgTypeEnum.MsgInfo, second.msgType)
        second.Dispose()
    End Sub

    ' An error without a message shows nothing.
    <Fact>
    Public Sub Alert_EmptyErrorShowsNothing()
        Alerts.Alert("", False, 10, LocationNew.BotomRight)
        Assert.Empty(Balloons())
    End Sub

    ' The proxy tester's list of test addresses: an added address is saved to its file and comes
    ' back in a new list; text that is not an address is ignored.
    <Fact>
    Public Sub ComboTreeX_AddedAddressIsSavedAndRestored()
        Dim file = Path.GetTempFileName()
        Using f As New Form, c As New ComboTreeX With {.FilePath = file}
            f.Controls.Add(c)
            f.Show()
            c.init("customurlholder")
            c.AddItem("https://check.example/ip")
            c.AddItem("not an address")
            Assert.Equal(2, c.itemCount)
        End Using
        Using f As New Form, c As New ComboTreeX With {.FilePath = file}
            f.Controls.Add(c)
            f.Show()
            c.init("customurlholder")
            Assert.Equal(2, c.itemCount)
            Assert.Equal("https://check.example/ip", c.DropDownList.Nodes(1).Cells(0).TagString)
            ' A second add of a listed address is refused; a new one is saved beside the restored one.
            c.AddItem("https://check.example/ip")
            c.AddItem("https://b.example/")
            Assert.Equal(3, c.itemCount)
        End Using
        Using f As New Form, c As New ComboTreeX With {.FilePath = file}
            f.Controls.Add(c)
            f.Show()
            c.init("customurlholder")
            Assert.Equal(3, c.itemCount)
        End Using
        IO.File.Delete(file)
    End Sub

    ' The DNS list: the built-in presets always come first, only the user's own entries are saved,
    ' and saving none removes the file.
    <Fact>
    Public Sub DnsList_SavesOnlyUserEntriesAndLoadsThemAfterThePresets()
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Dim list = DNShelper.LoadDNSlist(file)
        Dim presets = list.Count
        Assert.True(list.All(Function(d) d.isDefault))
        list.Add(New DNSsetting With {.Name = "Office", .DNS1 = "dns1.example", .DNS2 = "dns2.example"})
        DNShelper.SaveDNSlist(file, list)
        Dim back = DNShelper.LoadDNSlist(file)
        Assert.Equal(presets + 1, back.Count)
        Assert.Equal("dns2.example", back.Last().DNS2)
        DNShelper.SaveDNSlist(file, back.Take(presets).ToList())
        Assert.False(IO.File.Exists(file))
    End Sub
End Class
