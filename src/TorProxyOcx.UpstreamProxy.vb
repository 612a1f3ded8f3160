' Manages the upstream proxy that Tor connects through, and shuts the control down when its form
' closes. The proxy type combo and the address, port, username and password boxes are the only
' source of the settings. ig_GetTorNetworkProxy validates them into a TorNetworkProxy, which
' igGetUpstreamStaticProxy turns into a ProxyHub.ProxyInfo and GetLocalProxyToUse_STRING turns
' into display text. igSerializeSettingsWithCurrentValues and igLoadTorNetWorkOptionsXML write and
' read that object as one XML file per friendly name. Field change handlers re-enable the save
' button and grey out fields the chosen type does not use, and ParentForm_FormClosing stops Tor
' and saves the remaining settings.
Imports ZalsaNo.MM
Imports DevComponents.DotNetBar
Imports IPNetwork2
Imports DevComponents.AdvTree
Imports ProxyHub
Imports System.Text
Imports WebScrapingAutomation
Imports DotRas
Imports ZalsaNo.My.Resources


Partial Public Class TorProxyOcx
    Inherits MyOcxBase
    ''' <summary>
    ''' Prefix passed to Localization.GetLocalString when building the validation error messages.
    ''' </summary>
    Dim meLocalStringsPrefix As String
    Dim _TorNodeOptions As String
    ''' <summary>
    ''' Set once the language strings have been assigned, so igAssignLanguageStrings_InnerLoad runs
    ''' its body only once.
    ''' </summary>
    Dim mbLoadedControlProperly As Boolean
    Dim mbClosed As Boolean
    ''' <summary>
    ''' Cached WinINET proxy info; GetLocalProxyToUse_STRING uses it instead of a fresh query while
    ''' ProxyHubLocalProxy_ exists.
    ''' </summary>
    Dim myProxyCheck As WinINETProxyInfo
    ''' <summary>
    ''' Bridge-fetching windows; ParentForm_FormClosing closes any of them that are still open.
    ''' </summary>
    Dim myFormGetBridge As Form
    Dim messageBoxWithProxyGetBridge As frmGetTorBridgeWithProxy
    Dim messageBoxWithWEBProxyGetBridge As frmGetTorBridgeWithWebProxy

    ''' <summary>
    ''' Returns Nothing when Tor should connect directly, or when any step throws. Unusable control
    ''' values raise an ArgumentException instead.
    ''' </summary>
    Private Function igGetUpstreamStaticProxy() As ProxyHub.ProxyInfo
        Try

            ' Single and multiple modes fall through to the user's settings. In chain mode, only
            ' the instance whose friendly name matches strings.SingleTor does so; every other
            ' chain member returns ForcedUpstreamProxy4Chain before the controls are read.
            If Me.TorMode = TorModes.SingleTor Then
                'Ok
            ElseIf Me.TorMode = TorModes.MultipleTor Then
                'ok
            ElseIf Me.TorMode = TorModes.ChainTor Then
                If String.Compare(meFriendlyName, strings.SingleTor, True) = 0 Then
                    'ok
                Else
                    'return upstream chain's socks..
                    Return ForcedUpstreamProxy4Chain 'dev: Added via chaining singletors
                End If
            End If


            ' Validation failures from the controls leave this call as ArgumentException and are
            ' rethrown by the handler below, not swallowed.
            Dim aTorNetworkProxy As TorNetworkProxy = ig_GetTorNetworkProxy()
            If aTorNetworkProxy Is Nothing Then Return Nothing
            If aTorNetworkProxy.ProxyType = TorNetworkProxy.TorProxyType.DIRECT_NO_PROXY Then
                Return Nothing
            ElseIf aTorNetworkProxy.ProxyType = TorNetworkProxy.TorProxyType.SYSTEM_PROXY Then
                Return igGetSystemProxy()
            ElseIf aTorNetworkProxy.ProxyType = TorNetworkProxy.TorProxyType.SOCKS4 Then
                ' The address and port come from the controls. The SOCKS and HTTP types map one to
                ' one onto ProxyHub types, with HTTP_HTTPS mapped to ProxyHub.ProxyType.HTTPS.
                Return New ProxyHub.ProxyInfo(aTorNetworkProxy.ProxyIPorAddress, aTorNetworkProxy.ProxyPort, ProxyHub.ProxyType.SOCKS4, False)
            ElseIf aTorNetworkProxy.ProxyType = TorNetworkProxy.TorProxyType.SOCKS5 Then
                Return New ProxyHub.ProxyInfo(aTorNetworkProxy.ProxyIPorAddress, aTorNetworkProxy.ProxyPort, ProxyHub.ProxyType.SOCKS5, False)
            ElseIf aTorNetworkProxy.ProxyType = TorNetworkProxy.TorProxyType.HTTP_HTTPS Then
                Return New ProxyHub.ProxyInfo(aTorNetworkProxy.ProxyIPorAddress, aTorNetworkProxy.ProxyPort, ProxyHub.ProxyType.HTTPS, False)
            End If
        Catch ex As ArgumentException
            Throw
        Catch ex As Exception

        End Try
        ' Reached when the type matches no branch or when a non-argument exception was swallowed.
        Return Nothing
    End Function
    ''' <summary>
    ''' Fills the system proxy label from the WinINET settings of the named connection strings.a99.
    ''' </summary>
    Private Sub igReadInfoFromWININET()
        Dim aSb As System.Text.StringBuilder = New System.Text.StringBuilder
        Try
            Dim aWinInetProxyInfo As WinINETProxyInfo = WinINETProxyInfo.CreateFromNamedConnection(strings.a99)
            If aWinInetProxyInfo.isProxiesSpecified Then

                ' Only one proxy is shown, in priority order HTTPS, then HTTP, then SOCKS; for
                ' example, when both HTTP and SOCKS are set, only the HTTP one appears.
                If Not String.IsNullOrEmpty(aWinInetProxyInfo.HttpsProxy) Then
                    aSb.AppendFormat(strings.a100, aWinInetProxyInfo.HttpsProxy)
                ElseIf Not String.IsNullOrEmpty(aWinInetProxyInfo.HttpProxy) Then
                    aSb.AppendFormat(strings.a100, aWinInetProxyInfo.HttpProxy)
                ElseIf Not String.IsNullOrEmpty(aWinInetProxyInfo.SocksProxy) Then
                    aSb.AppendFormat(strings.a83, aWinInetProxyInfo.SocksProxy)
                Else
                    MyOcx_SetSystemProxyLabel(strings.a101)
                    Exit Sub
                End If
                MyOcx_SetSystemProxyLabel(aSb.ToString)

            Else
                MyOcx_SetSystemProxyLabel(strings.a101)

            End If
        Catch ex As Exception
            ' On failure the label shows the exception message instead of a proxy.
            MyOcx_SetSystemProxyLabel(ex.Message)
        End Try

    End Sub
    Private Sub MyOcx_SetSystemProxyLabel(txt As String)
        On Error Resume Next
        ' The localized and default UI use different format strings, and both wrap the same text.
        If AppCore.UiLanguage.IsLocalized() Then
            txtCurrentSystProxy.Text = String.Format(strings.a5, txt)
        Else
            txtCurrentSystProxy.Text = String.Format(strings.a102, txt)
        End If
    End Sub
    Private Function GetLocalProxyToUse_STRING() As String
        Dim aSb As StringBuilder = New StringBuilder
        Try

            ' When a pre-chainer local proxy exists, its listener host and port are returned at
            ' once and the Tor proxy settings are not read.
            If ProxyHubLocalProxyBeforechainer_ IsNot Nothing Then
                Return String.Format(strings.aVI, ProxyHubLocalProxyBeforechainer_.ProxyListener.ListenerHost, ProxyHubLocalProxyBeforechainer_.ProxyListener.ListenerPort)
            End If


            ' With ProxyHubLocalProxy_ running, the cached myProxyCheck is used; otherwise WinINET
            ' is queried now.
            Dim BombExcept_ As Boolean = ProxyHubLocalProxy_ IsNot Nothing
            Dim winInetProxy As WinINETProxyInfo = myProxyCheck
            If Not BombExcept_ Then winInetProxy = WinINETProxyInfo.CreateFromNamedConnection(strings.a99)

            Dim aTorNetworkProxy As TorNetworkProxy = ig_GetTorNetworkProxy()
            If aTorNetworkProxy Is Nothing Then
                'nop
            Else
                If aTorNetworkProxy.ProxyType = TorNetworkProxy.TorProxyType.DIRECT_NO_PROXY Then
                    'nop..tor will use system proxy or nothing at all
                ElseIf aTorNetworkProxy.ProxyType = TorNetworkProxy.TorProxyType.SYSTEM_PROXY Then
                    ' System proxy mode reports the WinINET proxy with the same HTTPS, then HTTP,
                    ' then SOCKS priority as the label.
                    If winInetProxy.isProxiesSpecified Then
                        If Not String.IsNullOrEmpty(winInetProxy.HttpsProxy) Then
                            aSb.AppendFormat(strings.aVw, winInetProxy.HttpsProxy)
                        ElseIf Not String.IsNullOrEmpty(winInetProxy.HttpProxy) Then
                            aSb.AppendFormat(strings.aVw, winInetProxy.HttpProxy)
                        ElseIf Not String.IsNullOrEmpty(winInetProxy.SocksProxy) Then
                            aSb.AppendFormat(strings.aVx, winInetProxy.SocksProxy)
                        Else
                            ''nop
                        End If
                    End If
                ElseIf aTorNetworkProxy.ProxyType = TorNetworkProxy.TorProxyType.SOCKS4 Then
                    aSb.AppendFormat(strings.aVy, aTorNetworkProxy.ProxyIPorAddress, aTorNetworkProxy.ProxyPort)
                ElseIf aTorNetworkProxy.ProxyType = TorNetworkProxy.TorProxyType.SOCKS5 Then
                    aSb.AppendFormat(strings.aVI, aTorNetworkProxy.ProxyIPorAddress, aTorNetworkProxy.ProxyPort)
                    ' SOCKS5 credentials are appended each on a new line, and only when non-empty.
                    If Not String.IsNullOrEmpty(aTorNetworkProxy.Username) Then aSb.AppendLine.AppendFormat(strings.aVJ, aTorNetworkProxy.Username)
                    If Not String.IsNullOrEmpty(aTorNetworkProxy.UserPassword) Then aSb.AppendLine.AppendFormat(strings.aVK, aTorNetworkProxy.UserPassword)
                ElseIf aTorNetworkProxy.ProxyType = TorNetworkProxy.TorProxyType.HTTP_HTTPS Then
                    aSb.AppendFormat(strings.aVz, aTorNetworkProxy.ProxyIPorAddress, aTorNetworkProxy.ProxyPort)
                    ' For HTTP, one extra line carries both username and password, added only when
                    ' the username is non-empty.
                    If Not String.IsNullOrEmpty(aTorNetworkProxy.Username) Then aSb.AppendLine.AppendFormat(strings.aVL, aTorNetworkProxy.Username, aTorNetworkProxy.UserPassword)
                Else
                    ''nop..unknown proxy type??
                End If
            End If
        Catch ex As ArgumentException
            ' Control validation errors still reach the caller.
            Throw
        Catch ex As Exception

        End Try
        ' Any other exception returns whatever was appended before it, which may be an empty string.
        Return aSb.ToString

    End Function

    ''' <summary>
    ''' When no options are stored, each read returns a new value from GF.RandomHexStringGen(12),
    ''' and that value is not kept in _TorNodeOptions.
    ''' </summary>
    Private ReadOnly Property meTorNodeOptions As String
        Get
            If String.IsNullOrEmpty(_TorNodeOptions) Then
                Return GF.RandomHexStringGen(12)
            End If

            Return _TorNodeOptions
        End Get
    End Property

    Private Sub igSerializeSettingsWithCurrentValues()

        ' The roaming folder, friendly name and strings.a103 form the settings path;
        ' igLoadTorNetWorkOptionsXML builds the same path, so the two must stay in step.
        Dim aPath As String = GF.GetApplicationRoamingFolder & meFriendlyName & strings.a103
        ' Invalid control input throws here, before anything is written.
        Dim aTorNetworkProxy As TorNetworkProxy = ig_GetTorNetworkProxy()
        ' Writes a default TorNetworkProxy if none is built, so a settings file is still written.
        If aTorNetworkProxy Is Nothing Then aTorNetworkProxy = New TorNetworkProxy
        XMLx.Serialize2XMLfile(Of TorNetworkProxy)(aPath, aTorNetworkProxy)

    End Sub
    ''' <summary>
    ''' Builds a TorNetworkProxy from the controls. The combo index is cast straight to
    ''' TorProxyType, so the combo item order must match the enum.
    ''' </summary>
    Private Function ig_GetTorNetworkProxy() As TorNetworkProxy
        Try
            Dim aTorNetworkProxy As TorNetworkProxy = New TorNetworkProxy
            aTorNetworkProxy.ProxyType = CType(cmbTorProxyType.SelectedIndex, TorNetworkProxy.TorProxyType)
            ' Indices 0 and 1 need no endpoint, so their address, credentials and port stay unset.
            If cmbTorProxyType.SelectedIndex > 1 Then
                aTorNetworkProxy.ProxyIPorAddress = txtTorProxyAddress.Text
                If String.IsNullOrEmpty(aTorNetworkProxy.ProxyIPorAddress) Then
                    txtTorProxyAddress.Focus()
                    Throw New ArgumentException(Localization.GetLocalString(strings.aVM, meLocalStringsPrefix, Nothing))
                End If

                aTorNetworkProxy.Username = txtTorProxyUsername.Text
                aTorNetworkProxy.UserPassword = txtTorProxyPassword.Text
                Dim aOutTcpPort As UInteger = 0
                ' A port such as "abc" or "-1" fails TryParse, while "0" or "70000" parses but
                ' fails the range check below; all of these raise the same error.
                If Not UInteger.TryParse(txtTorProxyPort.Text, aOutTcpPort) Then
                    txtTorProxyPort.Focus()
                    Throw New ArgumentException(Localization.GetLocalString(strings.aVN, meLocalStringsPrefix, Nothing))
                End If

                If aOutTcpPort < 1 OrElse aOutTcpPort > 65535 Then
                    txtTorProxyPort.Focus()
                    Throw New ArgumentException(Localization.GetLocalString(strings.aVN, meLocalStringsPrefix, Nothing))
                End If
                ' The range check keeps the value within Integer, so CInt cannot overflow.
                aTorNetworkProxy.ProxyPort = CInt(aOutTcpPort)

            End If

            Return aTorNetworkProxy
        Catch ex As Exception
            ' Invalid input surfaces as an error to the caller, with the offending field focused.
            Throw
        End Try


    End Function
    Private Sub igAssignLanguageStrings_InnerLoad()
        ' Each failing assignment is skipped, so the flag below is still set even if some labels
        ' were not updated.
        On Error Resume Next

        If Me.mbLoadedControlProperly Then Exit Sub
        Dim aTMPLSTR As String = strings.a99
        ' The localized branch also sets field labels and watermarks; the default branch sets only
        ' the button, the system proxy label and the hint.
        If AppCore.UiLanguage.IsLocalized() Then
            btnSaveOptions.Text = strings.aVO
            lblSystemProxy.Text = strings.aVO
            lblTorProxyType.Text = strings.aVQ
            lblIPoraddress.Text = strings.aVR
            lblLoginUsername.Text = strings.aVS
            lblPassword.Text = strings.aVT
            txtTorProxyPassword.WatermarkText = strings.aVU
            txtTorProxyUsername.WatermarkText = strings.aVU
            txtTorProxyAddress.WatermarkText = strings.aVV
            aTMPLSTR = strings.aVW
            aTMPLSTR = aTMPLSTR & strings.aHX
            lblHint.Text = aTMPLSTR
        Else
            btnSaveOptions.Text = strings.aXm
            lblSystemProxy.Text = strings.aXm
            aTMPLSTR = strings.aVX
            aTMPLSTR = aTMPLSTR & strings.aVY
            lblHint.Text = aTMPLSTR
        End If


        mbLoadedControlProperly = True
    End Sub
    Private Sub igLoadTorNetWorkOptionsXML()
        Try
            ' Labels are set before the controls are filled.
            igAssignLanguageStrings_InnerLoad()
            Dim aPath As String = GF.GetApplicationRoamingFolder & meFriendlyName & strings.a103
            Dim aTorNetworkProxy As TorNetworkProxy = Nothing

            ' A missing or unreadable settings file is treated as no settings, and the load falls
            ' back to a default TorNetworkProxy.
            Try
                If IO.File.Exists(aPath) Then aTorNetworkProxy = XMLx.DeserializeFromXMLfile(Of TorNetworkProxy)(aPath)

            Catch ex As Exception

            End Try

            If aTorNetworkProxy Is Nothing Then aTorNetworkProxy = New TorNetworkProxy
            ' The five items are added in a fixed order so that casting the stored ProxyType to an
            ' index selects the matching entry, and ig_GetTorNetworkProxy casts it back.
            cmbTorProxyType.Items.Clear()
            cmbTorProxyType.Items.Add(strings.aVZ)
            cmbTorProxyType.Items.Add(strings.aWa)
            cmbTorProxyType.Items.Add(strings.aWb)
            cmbTorProxyType.Items.Add(strings.aWc)
            cmbTorProxyType.Items.Add(strings.aWd)
            cmbTorProxyType.SelectedIndex = CInt(aTorNetworkProxy.ProxyType)
            txtTorProxyAddress.Text = aTorNetworkProxy.ProxyIPorAddress
            txtTorProxyUsername.Text = aTorNetworkProxy.Username
            txtTorProxyPassword.Text = aTorNetworkProxy.UserPassword

            ' A port of zero or less, as in a default object, is not shown as a number.
            If aTorNetworkProxy.ProxyPort > 0 Then
                txtTorProxyPort.Text = aTorNetworkProxy.ProxyPort.ToString
            Else
                txtTorProxyPort.Text = strings.a99
            End If

        Catch ex As Exception
        End Try
        Try
            ' Disabled last, after the fields are filled, so the button starts disabled even if
            ' filling the fields ran change handlers that enable it.
            btnSaveOptions.Enabled = False
        Catch ex As Exception

        End Try

    End Sub
    Private Sub btnSaveOptions_Click(sender As Object, e As EventArgs)
        Try

            ' Disabled first; if validation fails, it stays disabled until a field changes again.
            btnSaveOptions.Enabled = False
            Dim aTorNetworkProxy As TorNetworkProxy = New TorNetworkProxy
            aTorNetworkProxy.ProxyType = CType(cmbTorProxyType.SelectedIndex, TorNetworkProxy.TorProxyType)

            If cmbTorProxyType.SelectedIndex > 1 Then
                aTorNetworkProxy.ProxyIPorAddress = txtTorProxyAddress.Text
                If String.IsNullOrEmpty(aTorNetworkProxy.ProxyIPorAddress) Then
                    txtTorProxyAddress.Focus()
                    Throw New ArgumentException(Localization.GetLocalString(strings.aVM, meLocalStringsPrefix, Nothing))
                End If

                aTorNetworkProxy.Username = txtTorProxyUsername.Text
                aTorNetworkProxy.UserPassword = txtTorProxyPassword.Text
                Dim aOutTcpPort As UInteger = 0
                If Not UInteger.TryParse(txtTorProxyPort.Text, aOutTcpPort) Then
                    txtTorProxyPort.Focus()
                    Throw New ArgumentException(Localization.GetLocalString(strings.aVN, meLocalStringsPrefix, Nothing))
                End If

                If aOutTcpPort < 1 OrElse aOutTcpPort > 65535 Then
                    txtTorProxyPort.Focus()
                    Throw New ArgumentException(Localization.GetLocalString(strings.aVN, meLocalStringsPrefix, Nothing))
                End If
                aTorNetworkProxy.ProxyPort = CInt(aOutTcpPort)

            End If

            ' Rebuilds the proxy from the controls and writes the XML file.
            igSerializeSettingsWithCurrentValues()


        Catch ex As Exception
            ' Validation errors and write errors are both reported here rather than thrown.
            AppCore.ErrorReporter.ShowException(ex, True, 10, LocationNew.BotomRight)
        End Try


    End Sub

    Private Sub SetEnabledStateOfTextbox(ByVal t As DevComponents.DotNetBar.Controls.TextBoxX)
        On Error Resume Next
        If t.Enabled Then
            ' Color.Empty restores the default background for enabled boxes; disabled boxes are
            ' greyed.
            t.BackColor = Color.Empty
        Else
            t.BackColor = Color.LightGray
        End If

    End Sub
    Private Sub ig_ENABLE_DISABLE_PROXY_TYPE_LABELS_TEXTBOX()
        On Error Resume Next
        ' Types at indices 0 and 1 use no endpoint, so all four boxes are disabled and reset.
        ' Index 2 enables only address and port, and higher indices also enable username and
        ' password.
        If cmbTorProxyType.SelectedIndex < 2 Then
            txtTorProxyAddress.Enabled = False
            txtTorProxyUsername.Enabled = False
            txtTorProxyPassword.Enabled = False
            txtTorProxyPort.Enabled = False
            txtTorProxyAddress.Text = strings.a99
            txtTorProxyUsername.Text = strings.a99
            txtTorProxyPassword.Text = strings.a99
            txtTorProxyPort.Text = strings.a99
        Else
            txtTorProxyAddress.Enabled = cmbTorProxyType.SelectedIndex > 1
            txtTorProxyUsername.Enabled = cmbTorProxyType.SelectedIndex > 1 AndAlso (Not cmbTorProxyType.SelectedIndex = 2)
            txtTorProxyPassword.Enabled = cmbTorProxyType.SelectedIndex > 1 AndAlso (Not cmbTorProxyType.SelectedIndex = 2)
            txtTorProxyPort.Enabled = cmbTorProxyType.SelectedIndex > 1
        End If

        ' The system proxy label is refreshed on every field change while its panel is enabled.
        If pnlSystemProxy.Enabled Then igReadInfoFromWININET()

        SetEnabledStateOfTextbox(txtTorProxyAddress)
        SetEnabledStateOfTextbox(txtTorProxyUsername)
        SetEnabledStateOfTextbox(txtTorProxyPassword)
        SetEnabledStateOfTextbox(txtTorProxyPort)

    End Sub
    Private Sub cmbProxyType_Changed(sender As Object, e As EventArgs)
        On Error Resume Next
        ig_ENABLE_DISABLE_PROXY_TYPE_LABELS_TEXTBOX()
        ' Any edit re-runs the field state update and allows saving again.
        btnSaveOptions.Enabled = True
    End Sub
    Private Sub txtTorProxyUsername_Changed(sender As Object, e As EventArgs)
        On Error Resume Next
        ig_ENABLE_DISABLE_PROXY_TYPE_LABELS_TEXTBOX()
        btnSaveOptions.Enabled = True
    End Sub
    Private Sub txtTorProxyAddress_Changed(sender As Object, e As EventArgs)
        On Error Resume Next

        ig_ENABLE_DISABLE_PROXY_TYPE_LABELS_TEXTBOX()
        btnSaveOptions.Enabled = True
    End Sub
    Private Sub txtTorProxyPort_Changed(sender As Object, e As EventArgs)
        On Error Resume Next

        ig_ENABLE_DISABLE_PROXY_TYPE_LABELS_TEXTBOX()
        btnSaveOptions.Enabled = True
    End Sub
    Private Sub chkDefaultPorts_Changed(sender As Object, e As EventArgs)
        On Error Resume Next

    End Sub
    Private Sub tglDirectNO_PROXY_Changed(sender As Object, e As EventArgs)

    End Sub
    Private Sub txtTorProxyPassword_Changed(sender As Object, e As EventArgs)
        On Error Resume Next
        ig_ENABLE_DISABLE_PROXY_TYPE_LABELS_TEXTBOX()
        btnSaveOptions.Enabled = True
    End Sub
    Public Overrides Sub ParentForm_FormClosing(sender As Object, e As FormClosingEventArgs) 'overriden

        On Error Resume Next
        ''Tor's parent form will call this function when the form is closing
        ''dev: user wants to close tor now
        If e.CloseReason <> CloseReason.UserClosing Then
            ' Close requests not started by the user are cancelled, so only a user close runs the
            ' shutdown below.
            e.Cancel = True 'windows 10 sends window manager/shutdown event..dont let it close us..
            Exit Sub
        End If
        If e.Cancel Then
            Exit Sub
        End If
        ' Order matters: Tor is stopped and messages are pumped before settings are saved, so the
        ' stop handler has run before state is saved.
        OptimizeFormCloseEvent()

        Me.isCancelRequested = True
        'dev: user wants to kill the tor now
        btnTorStop_Click(btnTorStop, New EventArgs)
        Application.DoEvents()
        SerializeAndSaveSettings()

        Dim sboptions As System.Text.StringBuilder = New System.Text.StringBuilder
        ' Builds the list of enabled torrc options. Each checked node with a
        ' ModelTorrcOptionDescription tag adds its upper-cased ItemTorrc plus the strings.bW
        ' separator; an untagged node is added only when its name matches strings.aWe.
        For Each aNode As DevComponents.AdvTree.Node In treeBridgesOrTorrcOptions.Nodes
            If aNode.Checked Then
                Dim ajetext As ModelTorrcOptionDescription = TryCast(aNode.Tag, ModelTorrcOptionDescription)
                If ajetext IsNot Nothing Then
                    sboptions.Append(ajetext.ItemTorrc.ToUpperInvariant).Append(strings.bW)
                Else
                    If String.Compare(aNode.Name, strings.aWe, True) = 0 Then
                        sboptions.Append(aNode.Name).Append(strings.bW)
                    End If
                End If
            End If
        Next
        Me.mbClosed = True



        ' With On Error Resume Next, a failing save does not stop the saves that follow.
        AppCore.AppSettings.SaveSetting(strings.rg, meFriendlyName, strings.bg, sboptions.ToString)
        AppCore.AppSettings.SaveSetting(strings.rg, meFriendlyName, strings.QE, chkAutostartup.Checked.ToString)
        AppCore.AppSettings.SaveSetting(strings.rg, meFriendlyName, strings.PH, chkBringBackOnClosing.Checked.ToString)
        AppCore.AppSettings.SaveSetting(strings.rg, meFriendlyName, strings.bf, chkAutostartupWithWindows.Checked.ToString)
        AppCore.AppSettings.SaveSetting(strings.rg, meFriendlyName, strings.aQ6, tglUseBridge.Checked.ToString)
        AppCore.AppSettings.SaveSetting(strings.rg, meFriendlyName, strings.bk, cmb_Torrc_TransportUDP_Selector.SelectedIndex.ToString)

        Dim START_WITH_NEWNYM As Integer = sgcmbInterval.SelectedIndex
        ' The last interval entry is stored as 0. For example, with 5 items, index 4 is saved as
        ' 0, while index 2 is saved as 2.
        If START_WITH_NEWNYM = sgcmbInterval.Items.Count - 1 Then
            START_WITH_NEWNYM = 0
        End If

        ''dev: this one is a bit fushy...since its used for single cascades only, we are not saving it for chains (to prevent windows registry bloating)
        If TorMode = TorModes.SingleTor OrElse String.Compare(meFriendlyName, strings.RK, True) = 0 Then
            ' The interval and the node-getting method are saved only in SingleTor mode or for the
            ' strings.RK instance.
            AppCore.AppSettings.SaveSetting(strings.rg, meFriendlyName, strings.Lv, START_WITH_NEWNYM.ToString)
            AppCore.AppSettings.SaveSetting(strings.rg, meFriendlyName, strings.dQ, cmbGetTorNodestoGetMethods.SelectedIndex.ToString)
        End If

        AppCore.AppSettings.SaveSetting(strings.rg, meFriendlyName, strings.h, chkBridgeWithBrowserForUser.Checked.ToString)
        AppCore.AppSettings.SaveSetting(strings.rg, meFriendlyName, strings.aCd, chkPreserveNodesBetweenSessions.Checked.ToString)
        AppCore.AppSettings.SaveSetting(strings.rg, meFriendlyName, strings.bi, udBridgeUpdateFrequency.Value.ToString)

        Dim aFSPath As String = String.Concat(GF.GetApplicationRoamingFolder, meFriendlyName, strings.bu)


        ' Bridge text longer than 5 characters is UTF-8 encoded, encrypted with key strings.bh and
        ' written to the strings.bu file. Shorter text causes that file to be deleted.
        If txtBridgeLines.GetBridgeLines().Length > 5 Then
            Dim sToByteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(txtBridgeLines.GetBridgeLines())
            Dim aSaved As Byte() = Kripto.EncryptByteArray(sToByteArray, strings.bh, Kripto.SymmetricAlgorithms.RijndaelManagedi)
            System.IO.File.WriteAllBytes(aFSPath, aSaved)
        Else
            ''dev: no bridges..delete any bridge file
            GF.DeleteFile(aFSPath, True)
        End If

        AppCore.AppSettings.SaveSetting(strings.rg, meFriendlyName, strings.BY, chkPrivoxyPreserve.Checked.ToString)
        AppCore.AppSettings.SaveSetting(strings.rg, meFriendlyName, strings.BU, chkHtmlProxyPreserve.Checked.ToString)

        Application.DoEvents()
        Dim curl As CURLhelper = New CURLhelper(False)
        ' Stops curl processes started from this helper's path before the dialogs are closed.
        ProxyCheckerClass.KILL_CURL_PROCESSES(curl._CurlPath)
        Application.DoEvents()


        ' Each bridge dialog is closed only if it exists and, for the two typed dialogs, has not
        ' been disposed.
        If Me.messageBoxWithProxyGetBridge IsNot Nothing AndAlso Not Me.messageBoxWithProxyGetBridge.IsDisposed Then Me.messageBoxWithProxyGetBridge.Close()
        If Me.messageBoxWithWEBProxyGetBridge IsNot Nothing AndAlso Not Me.messageBoxWithWEBProxyGetBridge.IsDisposed Then Me.messageBoxWithWEBProxyGetBridge.Close()
        If Me.myFormGetBridge IsNot Nothing Then Me.myFormGetBridge.Close()

        pnlTorrcAdvanced.Enabled = False

        ' The Tor folder is deleted only for the single-Tor instance or mode, not for chain or
        ' multiple instances.
        If String.Compare(strings.SingleTor, meFriendlyName, True) = 0 OrElse (TorMode = TorModes.SingleTor) Then
            TorManager.DeleteTorFolder()

        End If

        Timer1.Stop()

    End Sub

    Public Overrides Sub ParentForm_FormClosed(sender As Object, e As FormClosedEventArgs)
        On Error Resume Next

    End Sub


    Private Sub btnSupportMe_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        Dim sourceMenuItem As ButtonItem = TryCast(sender, ButtonItem)
        ' The lower-cased menu item name is checked against three substrings in turn, and the
        ' first match picks the page to open.
        If sourceMenuItem.Name.ToLowerInvariant.Contains(strings.QV) Then
            GF.OpenLinkInWebBrowser(strings.PZ, True)
        ElseIf sourceMenuItem.Name.ToLowerInvariant.Contains(strings.QW) Then
            GF.OpenLinkInWebBrowser(strings.aQ0, True)
        ElseIf sourceMenuItem.Name.ToLowerInvariant.Contains(strings.QX) Then
            GF.OpenLinkInWebBrowser(strings.Ql, True)
        End If
    End Sub


    Private Sub btnLaunchBrowserX_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        ' Hosts the test-sites control in the container before the rank and location info is
        ' loaded.
        ccBrowserHost.Control = wwwTestWebSitesInteg
        igLoadAlexaRanksAndGeoLocationInfo()
    End Sub

End Class
