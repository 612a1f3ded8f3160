Imports System.Collections.Concurrent
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports ZalsaNo
Imports ZalsaNo.MM

Public Class SavedServer
    Public Property Host As String
    Public Property Port As Integer
End Class

Public Class RemainingTests
    ' A window busy with a long job shows one wait box over itself; Cancel reaches the job,
    ' progress turns the marquee into a percentage, Hide puts the box away (TorProxyOcx, frmKayit).
    <Fact>
    Public Sub Wait_ShowsOneBusyBoxWithCancelProgressAndHide()
        Using f As New Form With {.Size = New Size(500, 400)}
            f.Show()
            Dim cancelled = False
            Dim w As New Wait(f)
            w.Show("Updating Tor", Sub() cancelled = True)
            w.Show("Still updating", Sub() cancelled = True)
            Dim box = f.Controls.OfType(Of PleaseWaitOcx)().Single()
            Assert.True(box.Visible)
            Assert.Equal("Still updating", box.Controls.Find("lblMessage", True)(0).Text)
            box.btnCancel.PerformClick()
            Assert.True(cancelled)
            w.ReportProgress(200, 37)
            Assert.Equal(DevComponents.DotNetBar.eProgressItemType.Standard, box.ProgressBarItem.ProgressType)
            Assert.Equal((37 / 200 * 100).ToString("0.0") & "%", box.ProgressBarItem.Text)
            w.Hide()
            Assert.False(box.Visible)
            Assert.False(box.btnCancel.Visible)
        End Using
    End Sub

    Private Class PasteBox
        Inherits MacAddressInputBox
        Public Sub PasteText(text As String)
            Clipboard.SetText(text)
            Dim m = Message.Create(Handle, &H302, IntPtr.Zero, IntPtr.Zero)
            WndProc(m)
        End Sub
    End Class

    ' A number box takes the top-row digit keys as well as the keypad's, refuses a leading zero
    ' from either when asked to, and refuses letters and Shift+digit symbols.
    <Fact>
    Public Sub PreventNonNumericInputs_TakesTopRowDigits()
        Using box As New TextBox
            Assert.False(Devcomponent.PreventNonNumericInputs(box, New KeyEventArgs(Keys.D7)))
            Assert.True(Devcomponent.PreventNonNumericInputs(box, New KeyEventArgs(Keys.D0), False))
            Assert.True(Devcomponent.PreventNonNumericInputs(box, New KeyEventArgs(Keys.D1 Or Keys.Shift)))
            Assert.True(Devcomponent.PreventNonNumericInputs(box, New KeyEventArgs(Keys.A)))
        End Using
    End Sub

    ' Pasting an address: bare hex is grouped, other separators become ':', and an address that is
    ' not valid (here all zero) is dropped.
    <Fact>
    Public Sub MacAddressInputBox_PasteFormatsValidAddressesAndDropsInvalidOnes()
        Using f As New Form, box As New PasteBox
            f.Controls.Add(box)
            f.Show()
            box.PasteText("0a1b2c3d4e5f")
            Assert.Equal("0A:1B:2C:3D:4E:5F", box.Text)
            box.PasteText("00-00-00-00-00-00")
            Assert.Equal("0A:1B:2C:3D:4E:5F", box.Text)
            box.PasteText("aa.bb.cc.dd.ee.ff")
            Assert.Equal("AA:BB:CC:DD:EE:FF", box.Text.ToUpperInvariant())
        End Using
    End Sub

    ' The Tor window keeps its bridges gzip-compressed and then encrypted (TorProxyOcx.Bridges): reading
    ' reverses both steps and gives back the same text.
    <Fact>
    Public Sub Bridges_CompressThenEncrypt_ReadsBackTheSameText()
        Dim bridges = String.Join(vbLf, Enumerable.Repeat("obfs4 bridge.example:443 cert=abc iat-mode=0", 20))
        Dim saved = Kripto.EncryptByteArray(GZIPHelperClass.Compress(Encoding.UTF8.GetBytes(bridges)), xConstants.XhVr, Kripto.SymmetricAlgorithms.RijndaelManagedi)
        Assert.NotEqual(Of Byte)(&H1F, saved(0))
        Dim read = GZIPHelperClass.Decompress(Kripto.DecryptByteArray(saved, xConstants.XhVr, Kripto.SymmetricAlgorithms.RijndaelManagedi))
        Assert.Equal(bridges, Encoding.UTF8.GetString(read))
    End Sub

    Private Shared Function TempFolder() As String
        Dim d = Path.Combine(Path.GetTempPath(), "rt" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d & Path.DirectorySeparatorChar
    End Function

    ' Lists saved to a folder (one gzip JSON file each) load back in order.
    <Fact>
    Public Sub SaveLoadList_SavedListsLoadBack()
        Dim folder = TempFolder()
        Dim lists As New ConcurrentDictionary(Of Integer, List(Of SavedServer))
        lists(0) = New List(Of SavedServer) From {New SavedServer With {.Host = "a.example", .Port = 9050}}
        lists(1) = New List(Of SavedServer) From {New SavedServer With {.Host = "b.example", .Port = 8118}}
        SaveLoadList.Serialize2Folder(folder, "srv_", lists, True)
        Dim files = {folder & "srv_0", folder & "srv_1"}
        Dim back As New ConcurrentDictionary(Of Integer, List(Of SavedServer))
        SaveLoadList.DeserializeX2ListList(files, back)
        Assert.Equal("a.example", back(0)(0).Host)
        Assert.Equal(8118, back(1)(0).Port)
        Directory.Delete(folder, True)
    End Sub

    ' A list saved with a password (gzip, then Kripto) loads only with that password; a wrong one
    ' leaves the list out instead of throwing.
    <Fact>
    Public Sub SaveLoadList_PasswordListLoadsOnlyWithItsPassword()
        Dim folder = TempFolder()
        JsonHelperNet4.Serialize2JSONFile(folder & "p", New List(Of SavedServer) From {New SavedServer With {.Host = "c.example"}}, "secret")
        Dim ok As New ConcurrentDictionary(Of Integer, List(Of SavedServer))
        SaveLoadList.Deserialize2ListList({folder & "p"}, ok, "secret")
        Assert.Equal("c.example", ok(0)(0).Host)
        Dim wrong As New ConcurrentDictionary(Of Integer, List(Of SavedServer))
        SaveLoadList.Deserialize2ListList({folder & "p"}, wrong, "other")
        Assert.Empty(wrong)
        Directory.Delete(folder, True)
    End Sub
End Class
