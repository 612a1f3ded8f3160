''' <summary>
''' A form that helps the user reach a bridge-request page through a public web proxy. On load it
''' fills a bridge-type list, translates the labels into Persian when the user seems to be Persian,
''' and loads the proxy list from an XML file. The roaming copy of that file is used if it exists,
''' otherwise the copy in the startup folder. Choosing a proxy builds step-by-step instructions with
''' a portal link derived from the proxy's host, and choosing a bridge type fills the bridge text
''' box. The update button downloads a fresh list into the roaming folder and reloads it, so later
''' loads use the downloaded copy.
''' </summary>
Public Class frmGetTorBridgeWithWebProxy
    ''' <summary>
    ''' Startup-folder copy of the proxy list, set on load and used only when the roaming copy is
    ''' absent.
    ''' </summary>
    Private GetBridgesWithWebProxyOrgPathXML As String
    ''' <summary>
    ''' Roaming-folder copy of the proxy list; the update button writes here and loading prefers it.
    ''' </summary>
    Private GetBridgesWithWebProxyOrgRoamingPathXML As String
    ''' <summary>
    ''' Remote location that the update button downloads the proxy list from.
    ''' </summary>
    Private GetBridgesWithWebProxyOrgXML As String = "https://tunnelportal.example/getbridgeswithweb.xml"
    ''' <summary>
    ''' Base URL for every generated link; page names such as "torbrowser.html" and per-proxy pages
    ''' are appended to it.
    ''' </summary>
    Private BridgeAddressBase64 As String = "https://tunnelportal.example/"
    Private IsPersian As Boolean = False

    Public Sub New()

        InitializeComponent()

    End Sub

    Private Sub ReadGetBridgesWithWebProxyOrgFileList(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Cached once here and used for all text choices in this form except the empty-list
            ' error, which asks again.
            IsPersian = TryToGuessPersianGuest()
            GetBridgesWithWebProxyOrgPathXML = MM.GF.ApplicationStartupPath & "\getbridgeswithweb.xml"
            GetBridgesWithWebProxyOrgRoamingPathXML = MM.GF.GetApplicationRoamingFolder() & "\getbridgeswithweb.xml"
            If IsPersian Then
                ComboBoxEx1.Items.Add("Choose Bridge Type...")
            Else
                ComboBoxEx1.Items.Add("Choose Bridge Type...")
            End If
            ComboBoxEx1.Items.Add("obfs4 - Recommended")
            ComboBoxEx1.Items.Add("meek_lite (Azure)")
            ComboBoxEx1.Items.Add("meek_lite (Amazon)")
            ComboBoxEx1.Items.Add("snowflake")

            If IsPersian Then
                ComboBoxEx1.Items.Add("i don't know!")
            Else
                ComboBoxEx1.Items.Add("i don't know.")
            End If

            ' Selecting the placeholder raises ChangedTypeOfBridge, which leaves the bridge text
            ' box empty until a real type is chosen.
            ComboBoxEx1.SelectedIndex = 0
            ' The labels must be translated before DownloadWebproxies runs, because selecting a
            ' proxy builds the instructions from these label and button texts.
            If IsPersian Then
                lblchoosebridgetype.Text = "انتخاب نوع پل:"
                btnUpdateWebProxyList.Text = "به روز رسانی لیست پراکسی وب"
                btncopybridgeurl.Text = "کپی"
                lblChooseWebProxy.Text = "انتخاب پراکسی وب:"
                lblBrdigeAddress.Text = "آدرس پل:"
                Me.Text = "دریافت پل Tor با استفاده از پراکسی وب"
                btnOpenWebProxy.Text = "پراکسی وب باز"
            End If
            Dim Tip As String = String.Empty
            If IsPersian Then
                Tip = "لیست وب پراکسی برای دستگاه شما برای اتصال به وب سایت دریافت پل استفاده می شود"
            Else
                Tip = "List of Proxy WebSites Used to Connect to TunnelPortal.example"
            End If
            MM.Devcomponent.AddToolTip(ComboWebProxies, Tip, String.Empty, String.Empty, Nothing, Nothing, Nothing, False, 1, False)
            ' Loading the list selects the first proxy, which builds the first instructions. Any
            ' exception in this handler, including an empty list, is swallowed and the form stays
            ' open.
            DownloadWebproxies()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub GenerateBridgeStringObfs4String()
        Try
            Dim bridges4Str = String.Empty
            Dim tmpselected As String
            ' Throws if no proxy is selected; the catch below then reports the error and closes
            ' the form.
            tmpselected = ComboWebProxies.SelectedItem.ToString()
            Dim tempwebsite = New Uri(tmpselected)
            Dim MYhost As String = tempwebsite.Host.ToLowerInvariant()
            bridges4Str = BridgeAddressBase64 & Replace(MYhost, ".", vbNullString) & ".html"
            Dim MessageToUserObfs4 = String.Empty
            If IsPersian Then
                MessageToUserObfs4 = "مهمان عزیز. نیازی به انتظار برای ایمیل پل نیست!"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 = MessageToUserObfs4 & "1- " & lblchoosebridgetype.Text & " ↑"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 = MessageToUserObfs4 & "2- " & lblBrdigeAddress.Text & " ↑"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 = MessageToUserObfs4 & "3- " & lblChooseWebProxy.Text & " ↑"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 = MessageToUserObfs4 & "4- روی دکمه " & btnOpenWebProxy.Text & " کلیک کنید"
                MessageToUserObfs4 &= vbNewLine
                ' Includes whatever the bridge text box holds at this moment, which is empty if no
                ' bridge type has been chosen yet.
                MessageToUserObfs4 = MessageToUserObfs4 & "5- پل: " & TextBoxobfs4.Text & " "
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 = MessageToUserObfs4 & "=> " & bridges4Str & " "
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 &= "برای نصب آخرین نسخه TorBrowser از لینک زیر:"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 = MessageToUserObfs4 & "=> " & BridgeAddressBase64 & "torbrowser.html"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 &= "بعد از نصب به راحتی پلها رو با استفاده از لینکهای زیر به بخش BridgeDB Browser اضافه کنید"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 = MessageToUserObfs4 & "=> " & BridgeAddressBase64 & "bridgedb.html"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 &= "توجه: لینک های بالا فقط یک بار استفاده می شوند. لینک دریافت پل در قسمت بالا نشان داده شده است."
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 &= "توجه: شما باید هدر Bridge را اضافه کنید، قبل از اضافه کردن Bridge به مرورگر Bridge DB"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 &= "موفق باشید"
                MessageToUserObfs4 &= "!"
                MessageToUserObfs4 &= vbNewLine
                LabelXX1.BackColor = Color.White
                LabelXX1.FullScreenButonText = "TunnelPortal.example - پراکسی وب باز"
                LabelXX1._DocumentText = MessageToUserObfs4
            Else
                MessageToUserObfs4 = "You can now get bridges directly below without waiting for bridge Email!"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 = MessageToUserObfs4 & "1- " & lblchoosebridgetype.Text & " ↑"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 = MessageToUserObfs4 & "2- Check " & lblBrdigeAddress.Text & " ↑"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 = MessageToUserObfs4 & "3- " & lblChooseWebProxy.Text & " ↑"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 = MessageToUserObfs4 & "4- Click on " & btnOpenWebProxy.Text & " button"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 = MessageToUserObfs4 & "5- Bridge: " & TextBoxobfs4.Text & " "
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 = MessageToUserObfs4 & "=> " & bridges4Str & " "
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 &= "To install latest version of TorBrowser visit below Link:"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 = MessageToUserObfs4 & "=> " & BridgeAddressBase64 & "torbrowser.html"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 &= "After installing TorBrowser the easy way to addbridges is using BridgeDB Browser You can visit the following LINK to add these bridges:"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 = MessageToUserObfs4 & "=> " & BridgeAddressBase64 & "bridgedb.html"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 &= "Note: You only looking for the TorBrowser Page to install the latest version of TorBrowser and use included BridgeDB browser to install bridges next time you open TorBrowser"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 &= "Note: You should add the Bridge Header before adding Bridge to Bridge DB Browser"
                MessageToUserObfs4 &= vbNewLine
                MessageToUserObfs4 &= "Good luck"
                MessageToUserObfs4 &= "!"
                MessageToUserObfs4 &= vbNewLine
                LabelXX1.BackColor = Color.White
                LabelXX1.FullScreenButonText = "TunnelPortal.example - Open Web Proxy"
                LabelXX1._DocumentText = MessageToUserObfs4
            End If
        Catch ex As Exception
            ' Any failure here closes the whole form after the error is shown.
            TryCatchShowError(ex, True, 10, LocationNew.BotomRight)
            Me.Close()
        End Try
    End Sub

    Private Sub btnUpdateWebProxyList_Click(sender As Object, e As EventArgs) Handles btnUpdateWebProxyList.Click
        Try
            Cursor = Cursors.WaitCursor()
            ' The list is saved to the roaming path, so from now on DownloadWebproxies reads the
            ' downloaded copy instead of the startup-folder one.
            MM.GF.DownloadSmallFiles_toFile(GetBridgesWithWebProxyOrgXML, GetBridgesWithWebProxyOrgRoamingPathXML, True, 4000, False)
            ' A reload failure, such as a list with no valid URLs, closes the form. A download
            ' failure only shows the error and leaves the form open.
            Try
                DownloadWebproxies()
            Catch ex As Exception
                TryCatchShowError(ex, True, 10, LocationNew.BotomRight)
                Me.Close()
            End Try
        Catch ex As Exception
            TryCatchShowError(ex, True, 10, LocationNew.BotomRight)
        End Try
        ' Runs after both error paths, so the wait cursor is always cleared.
        cursor = cursors.Default
    End Sub
    Private Sub DownloadWebproxies()
        ComboWebProxies.Items.Clear()
        Dim MyFile2load = String.Empty
        ' The downloaded copy takes priority. If neither file exists, ReadAllLines throws and the
        ' caller's handler deals with it.
        If IO.File.Exists(GetBridgesWithWebProxyOrgRoamingPathXML) Then
            MyFile2load = GetBridgesWithWebProxyOrgRoamingPathXML
        Else
            MyFile2load = GetBridgesWithWebProxyOrgPathXML
        End If
        Dim AllLines() As String = IO.File.ReadAllLines(MyFile2load, System.Text.Encoding.UTF8)
        Dim webhash As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each element In AllLines
            ' Lines that are not well-formed URIs, such as XML tags or blank lines, are skipped,
            ' so the file only needs one proxy URL per line.
            If MM.GF.IsWellFormedUriString(element) Then
                If Not webhash.Contains(element) Then
                    ComboWebProxies.Items.Add(element)
                    webhash.Add(element)
                End If
            End If
        Next
        ' An empty result throws a localized message instead of leaving the combo box with nothing
        ' selected.
        If ComboWebProxies.Items.Count < 1 Then
            If TryToGuessPersianGuest() Then
                Throw New Exception("لطفاً به روز رسانی را امتحان کنید و وب‌سایت دریافت پل را بررسی کنید و به روز رسانی را امتحان کنید روی دکمه 'روزآمد رسانی پراکسی' در زیر ")
            Else
                Throw New Exception("Please Try Update and Check TunnelPortal Website")
            End If
        End If
        ' Selecting the first entry raises WebProxyIndexChanged, which rebuilds the instructions
        ' for that proxy.
        ComboWebProxies.SelectedIndex = 0
    End Sub
    Private Function FillObfs4Bridge() As String
        ' Gives a culture-tagged label such as "obfs4 recommended [fa]".
        Dim tmpstr = $"obfs4 recommended [{MM.OS.TryToGuessUserCulture().TwoLetterISOLanguageName}]"
        Dim BridgeString2Add = String.Empty

        ' Checks run in order and the first match wins. Index 0 is the "Choose Bridge Type..."
        ' placeholder, which adds nothing.
        If ComboBoxEx1.SelectedIndex = 1 Then
            BridgeString2Add = "Obfs4"
        ElseIf ComboBoxEx1.SelectedIndex = 2 Then
            BridgeString2Add = "meek_lite (Azure)"
        ElseIf ComboBoxEx1.SelectedIndex = 3 Then
            BridgeString2Add = "meek_lite (Amazon)"
        ElseIf ComboBoxEx1.SelectedIndex = 4 Then
            BridgeString2Add = "snowflake"
        ElseIf ComboBoxEx1.SelectedIndex = ComboBoxEx1.Items.Count - 1 Then
            BridgeString2Add = "I don’t know"
        End If

        ' None of the chosen strings contains a {0} placeholder, so Format returns them unchanged.
        ' An empty string stays empty.
        BridgeString2Add = String.Format(BridgeString2Add, tmpstr)
        Return BridgeString2Add
    End Function
    Private Sub ChangedTypeOfBridge(sender As Object, e As EventArgs) Handles ComboBoxEx1.SelectedIndexChanged
        Try
            ' Runs on every type change, including the placeholder selection made on load.
            TextBoxobfs4.Text = FillObfs4Bridge()
        Catch ex As Exception
            TryCatchShowError(ex, True, 10, LocationNew.BotomRight)
        End Try
    End Sub
    Private Sub btnOpenBridgePage_Click(sender As Object, e As EventArgs) Handles btnOpenBridgePage.Click
        ' Any error while opening the link is ignored silently, with no message to the user.
        On Error Resume Next
        MM.GF.OpenLinkInWebBrowser(TextBoxobfs4.Text, True)
    End Sub
    Private Sub btnOpenWebProxyClick(sender As Object, e As EventArgs) Handles btnOpenWebProxy.Click
        On Error Resume Next
        ' Fails silently when no proxy is selected, because of the Resume Next above.
        MM.GF.OpenLinkInWebBrowser(ComboWebProxies.SelectedItem.ToString(), True)
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btncopybridgeurl.Click
        Try
            ' Clipboard.SetText rejects an empty string, so copying while the placeholder type is
            ' selected shows an error.
            Clipboard.SetText(TextBoxobfs4.Text)
        Catch ex As Exception
            TryCatchShowError(ex, True, 10, LocationNew.BotomRight)
        End Try
    End Sub

    Private Sub WebProxyIndexChanged(sender As Object, e As EventArgs) Handles ComboWebProxies.SelectedIndexChanged
        GenerateBridgeStringObfs4String()
    End Sub
    Private Sub TextBoxobfs4MouseClick(sender As Object, e As MouseEventArgs) Handles TextBoxobfs4.MouseClick
        On Error Resume Next
        ' Selecting the whole text on click makes it easy to copy by hand; errors are ignored.
        TextBoxobfs4.SelectAll()
    End Sub

    Private Sub TextBoxobfs4TextChanged(sender As Object, e As EventArgs) Handles TextBoxobfs4.TextChanged

    End Sub
End Class
