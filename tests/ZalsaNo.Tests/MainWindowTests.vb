Imports System.Windows.Forms
Imports ZalsaNo

Public Class MainWindowTests

    Private Shared Function OpenForms() As List(Of Form)
        Return Application.OpenForms.Cast(Of Form).ToList()
    End Function

    ''' <summary>Clicks a menu item whose handler opens a modal window; notes the windows it saw and closes them.</summary>
    Private Shared Function ClickModal(item As ToolStripItem, main As Form) As List(Of Form)
        Dim seen As New List(Of Form)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f In OpenForms().Where(Function(x) x IsNot main AndAlso x.Visible)
                                   seen.Add(f)
                                   f.Close()
                               Next
                           End Sub
        t.Start()
        item.PerformClick()
        Pump(1000, Function() seen.Count > 0)
        t.Stop()
        Return seen
    End Function

    Private Shared Function HelpMenu(main As frmMain) As ToolStripDropDownButton
        Dim strip = main.Controls.Find("ToolStrip1", True).Cast(Of ToolStrip).First()
        Return CType(strip.Items(UIText.ProductMenuName), ToolStripDropDownButton)
    End Function

    ' Start: the main window shows its toolbar, and its VPN button opens the VPN window.
    <Fact>
    Public Sub MainWindow_OpensTheVpnWindow()
        Using main As New frmMain()
            main.Show()
            Pump(300)
            Assert.Equal(AppInfo.ProductName, main.Text)
            Dim vpn = main.Controls.Find("PanelTools", True)(0).Controls.Cast(Of Control).First(Function(c) c.Text = "VPN")
            CType(vpn, DevComponents.DotNetBar.ButtonX).PerformClick()
            Pump(2000, Function() OpenForms().OfType(Of frmVpn).Any())
            Dim opened = OpenForms().OfType(Of frmVpn).Single()
            opened.Close()
        End Using
    End Sub

    ' Help → About opens frmAbout; Help → Copy info puts the program's info on the clipboard.
    <Fact>
    Public Sub HelpMenu_AboutOpensTheAboutWindow_AndCopyInfoFillsTheClipboard()
        Using main As New frmMain()
            main.Show()
            Pump(300)
            Dim help = HelpMenu(main)
            Assert.Contains(ClickModal(help.DropDownItems(UIText.AboutItemName), main), Function(f) TypeOf f Is frmAbout)

            Clipboard.SetText("before")
            Dim box = ClickModal(help.DropDownItems(UIText.CopyInfoItemName), main)
            Assert.Equal(UIText.CopyInfoValue, Clipboard.GetText())
            Assert.NotEmpty(box)
        End Using
    End Sub

    ' Settings → a language item shows the restart alert (its texts are hidden).
    <Fact>
    Public Sub LanguageItem_ShowsTheRestartAlert()
        Using main As New frmMain()
            main.Show()
            Pump(300)
            Dim strip = main.Controls.Find("ToolStrip1", True).Cast(Of ToolStrip).First()
            Dim settings = CType(strip.Items(UIText.LanguageMenuName), ToolStripDropDownButton)
            Dim languages = settings.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(i) i.DropDownItems.Count = 2)
            Dim before = OpenForms()
            languages.DropDownItems(0).PerformClick()
            Pump(2000, Function() OpenForms().Except(before).Any())
            Dim alert = OpenForms().Except(before).Single()
            Assert.IsType(Of AlertCustom)(alert)
            alert.Close()
        End Using
    End Sub
End Class

Public Class MainWindowBrowserTests
    ' Help → Website opens the product page in the desktop's browser (xdg-open; here a script that notes its argument).
    <Fact>
    Public Sub HelpMenu_WebsiteOpensTheProductPageInTheBrowser()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Dim log = IO.Path.Combine(dir, "opened.txt")
        Dim opener = IO.Path.Combine(dir, "xdg-open")
        IO.File.WriteAllText(opener, "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & log & "'" & vbLf)
        Process.Start("chmod", "+x " & opener).WaitForExit()
        Dim oldPath = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", dir & ":" & oldPath)
        Try
            Using main As New frmMain()
                main.Show()
                Application.DoEvents()
                Dim strip = main.Controls.Find("ToolStrip1", True).Cast(Of ToolStrip).First()
                CType(strip.Items(UIText.ProductMenuName), ToolStripDropDownButton).DropDownItems(UIText.WebsiteItemName).PerformClick()
                Dim sw = Stopwatch.StartNew()
                While Not IO.File.Exists(log) AndAlso sw.ElapsedMilliseconds < 5000
                    Threading.Thread.Sleep(50)
                End While
                Assert.Contains(UIText.WebsiteUrl, IO.File.ReadAllText(log))
            End Using
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Try
    End Sub
End Class
