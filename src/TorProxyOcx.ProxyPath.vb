' Manages the proxy-path part of the Tor proxy control. It fills a browser menu for opening the
' bridges page, stops Tor and the local proxies, keeps the Start and proxy-mode controls in step
' with the selected configuration and TorMode, paints a strip of checked proxy icons, and writes
' colored lines into a popup log window. Several methods share state:
' previousSelectedConfigurationComboboxIndex controls the icon strip and the enabling rules,
' CurrentlyRunnigsTorProxies decides node colors, and fctb and frmLogMessagesFrame are created and
' cleared together. A registry change only enables tmrRegistryChanged. RegWatcherRun then decides
' what to stop and always redraws the path through DrawCurrentProxyPath.
Imports DevComponents
Imports DevComponents.DotNetBar

Partial Public Class TorProxyOcx
    Inherits MyOcxBase

    Private friendlyOCXName As String
    Private ocxDescription As String
    ''' <summary>
    ''' Last cmbConfigs index stored while the control is loaded. Index 0 blanks the icon strip and
    ''' stops torProxyLst_AfterCheck from enabling Start; index 2 selects a different label text
    ''' from every other index.
    ''' </summary>
    Private previousSelectedConfigurationComboboxIndex As Integer
    ''' <summary>
    ''' Tor proxy ids checked by SetProxyPathNodeToDefaultColors; a node whose TorProxyId is in this
    ''' set gets the highlight style whether or not it is checked.
    ''' </summary>
    Private CurrentlyRunnigsTorProxies As HashSet(Of String)
    Private wasTorStartedBefore As Boolean
    ''' <summary>
    ''' A non-empty value counts as Tor being active in DrawCurrentProxyPath, even when
    ''' IsAnyTorRunning returns False.
    ''' </summary>
    Private waitingCellId As String
    ''' <summary>
    ''' Passed as the sender when FORCE_STOP_TOR_Click calls btnStop_Click.
    ''' </summary>
    Private btnConfigureBridgesDropDownPortArea As ButtonItem
    ''' <summary>
    ''' Parent menu whose sub-items ConfigureBridgesFillDropDownPortArea clears and rebuilds on each
    ''' call.
    ''' </summary>
    Private btnConfigureBridgesOpenWith As ButtonItem
    ''' <summary>
    ''' Both styles are created on first use in SetProxyPathNodeToDefaultColors, and one instance is
    ''' shared by every node that uses it.
    ''' </summary>
    Private tbbVideoInformationDefaultBackColor As ElementStyle
    Private tbbVideoInformationRedBackColor As ElementStyle
    ''' <summary>
    ''' The four text styles are created lazily by Logit and reused for every later line.
    ''' </summary>
    Private fctBlackStyle As FastColoredTextBoxNS.TextStyle
    Private fctDarkRedStyle As FastColoredTextBoxNS.TextStyle
    Private fctRedStyle As FastColoredTextBoxNS.TextStyle
    Private fctBlueStyle As FastColoredTextBoxNS.TextStyle
    ''' <summary>
    ''' Text box of the log window; it is set together with frmLogMessagesFrame and cleared when
    ''' that window closes. Logit does nothing while it is Nothing.
    ''' </summary>
    Private fctb As FastColoredTextBoxNS.FastColoredTextBox
    ''' <summary>
    ''' A non-Nothing value means a log window is open, so LogMessagesFrameItem_Click returns
    ''' without opening a second one.
    ''' </summary>
    Private frmLogMessagesFrame As Form
    ''' <summary>
    ''' Created once by RegisterRegWatcherComputerLastLogoutTime; its callback is
    ''' RegWatcher_ComputerLastLogoutTime.
    ''' </summary>
    Private regWatcherComputerLastLogoutTime As MM.RegistryWatcher
    Private frmGetTorBridgeInternal As frmGetTorBridgeWithProxy

    ''' <summary>
    ''' Builds one ImageAndText button per browser returned from the registry lookup, with the
    ''' browser's path as tooltip and its BrowserInfo in Tag for btnFileDrop_Click. Under On Error
    ''' Resume Next, a statement that fails for one browser is skipped and the loop goes on.
    ''' </summary>
    Private Sub ConfigureBridgesFillDropDownPortArea()
        On Error Resume Next
        ' Clearing first keeps repeated calls from adding duplicate entries.
        btnConfigureBridgesOpenWith.SubItems.Clear()

        Dim btnDropFilePort As ButtonItem
        Dim allInstalledBrowsers1 As List(Of MM.GF.BrowserInfo) = MM.GF.GetInstalledWebBrowsersFromRegistry
        For Each myInstallInfo As MM.GF.BrowserInfo In allInstalledBrowsers1
            btnDropFilePort = New ButtonItem
            btnDropFilePort.Tooltip = myInstallInfo.Path
            btnDropFilePort.ButtonStyle = eButtonStyle.ImageAndText
            btnDropFilePort.Name = myInstallInfo.JustExeNameNoextension
            btnDropFilePort.Image = myInstallInfo(24, 24)
            btnDropFilePort.ImagePosition = eImagePosition.Top
            AddHandler btnDropFilePort.Click, AddressOf btnFileDrop_Click
            btnDropFilePort.Text = btnDropFilePort.Name
            ' btnFileDrop_Click reads this tag back to reach the executable path.
            btnDropFilePort.Tag = myInstallInfo
            btnConfigureBridgesOpenWith.SubItems.Add(btnDropFilePort)
        Next
    End Sub

    ''' <summary>
    ''' Opens the bridges page, or its Persian variant for Persian users, in the clicked browser. If
    ''' the tag is not a BrowserInfo, or its executable no longer exists (for example, a browser
    ''' uninstalled after the menu was built), the page opens through the generic link opener
    ''' instead.
    ''' </summary>
    Private Sub btnFileDrop_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        Dim btnDropFilePort As ButtonItem = TryCast(sender, ButtonItem)
        If btnDropFilePort Is Nothing Then
            Exit Sub
        End If
        Dim myBridgesUrl As String = clsTranslationHelper.BRIDGES_URL
        If App.IsUserPersian Then
            myBridgesUrl = clsTranslationHelper.BRIDGES_URL_PERSIAN
        End If
        Dim myInstallInfoIndexed As MM.GF.BrowserInfo = TryCast(btnDropFilePort.Tag, MM.GF.BrowserInfo)
        If myInstallInfoIndexed Is Nothing OrElse Not IO.File.Exists(myInstallInfoIndexed.Path) Then
            MM.GF.OpenLinkInWebBrowser(myBridgesUrl, True)
            Exit Sub
        End If
        MM.GF.OpenLinkInWebBrowser1(myBridgesUrl, myInstallInfoIndexed.Path)
    End Sub

    ''' <summary>
    ''' Builds a confirmation text in the user's language from translation strings and asks Yes/No.
    ''' On Yes it force-closes client sockets on each local proxy listener that exists, then runs
    ''' the normal stop handler. Any exception is shown through Alert rather than propagated.
    ''' </summary>
    Private Sub FORCE_STOP_TOR_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim myMessage As String = clsTranslationHelper.THERE_ARE_NO_LOG_MESSAGES
            If App.IsUserPersian Then
                myMessage = clsTranslationHelper.THIS_WILL_CLOSE_ALL_TOR_AND_PROXY_FA_IR
                myMessage &= clsTranslationHelper.THIS_IS_IMPLEMENTED_TO_GIVE_USER_FULL_CONTROL_OF_APP
                myMessage &= clsTranslationHelper.THIS_IS_IMPLEMENTED_TO_GIVE_USER_FULL_CONTROL_OF_APP
                myMessage &= clsTranslationHelper.FORSE_START_THIS_ACTION_INDICTES_EXPODING_LOTOF_PROCC_RESOUCE
            Else
                myMessage = clsTranslationHelper.THIS_WILL_CLOSE_ALL_TOR_AND_PROXY_EN_US
                myMessage &= clsTranslationHelper.THIS_IS_IMPLEMENTED_TO_GIVE_USER_FULL_CONTROL_OF_APP
                myMessage &= clsTranslationHelper.THIS_IS_IMPLEMENTED_TO_GIVE_USER_FULL_CONTROL_OF_APP
                myMessage &= clsTranslationHelper.FORSE_START_THIS_ACTION_INDICTES_EXPODING_LOTOF_PROCC_RESOUCE_EN_US
            End If
            If MessageBox.Show(Me, myMessage, ApplicationNameConsts.APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' Sockets are closed on both listeners before btnStop_Click runs the regular stop
                ' sequence.
                If ProxyHubLocalProxy_ IsNot Nothing Then ProxyHubLocalProxy_.ProxyListener.FORCE_CLOSE_ALL_CLIENT_SOCKETS()
                If ProxyHubLocalProxyBeforechainer_ IsNot Nothing Then
                    ProxyHubLocalProxyBeforechainer_.ProxyListener.FORCE_CLOSE_ALL_CLIENT_SOCKETS()
                End If
                btnStop_Click(btnConfigureBridgesDropDownPortArea, New System.EventArgs)
            End If
        Catch ex As Exception
            Alert(ex, True, 10, LocationNew.BotomRight)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the bridges page (Persian variant for Persian users) through the generic opener, with
    ''' no browser choice.
    ''' </summary>
    Private Sub SWITCH_TOR_SETTINGS_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        Dim myBridgesUrl As String = clsTranslationHelper.BRIDGES_URL
        If App.IsUserPersian Then
            myBridgesUrl = clsTranslationHelper.BRIDGES_URL_PERSIAN
        End If
        MM.GF.OpenLinkInWebBrowser(myBridgesUrl, True)
    End Sub

    ''' <summary>
    ''' Logs the user-name and password case options in the user's language, then stops this
    ''' control's Tor instances and the bridge form's local proxies. It resets the Start buttons and
    ''' turns off the WinINET proxy. If isCancelRequested is True again after those calls, it exits
    ''' before the configuration controls are re-enabled.
    ''' </summary>
    Private Sub btnStop_Click1(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next

        Dim UsernameValue As String = clsTranslationHelper.THERE_ARE_NO_LOG_MESSAGES

        Dim listOfProxiesEn As New System.Text.StringBuilder
        If App.IsUserPersian Then
            ' The user-name case-sensitive message is logged with the Good code; the other three
            ' messages use None.
            If CheckBoxItem1.Checked Then
                ocxDescription = clsTranslationHelper.userNamescharectersAreCaseSensitive
                Logger.WriteLine(ocxDescription, LoggerConsole.DebugCode.Good, True)
            Else
                ocxDescription = clsTranslationHelper.userNamescharectersAreNotCaseSensitive
                Logger.WriteLine(ocxDescription, LoggerConsole.DebugCode.None, True)
            End If

            If chbPasswordIsCaseSensitive.Checked Then
                ocxDescription = clsTranslationHelper.passwordIsCaseSensitive
                Logger.WriteLine(ocxDescription, LoggerConsole.DebugCode.None, True)
            Else
                ocxDescription = clsTranslationHelper.passwordNotRequired
                Logger.WriteLine(ocxDescription, LoggerConsole.DebugCode.None, True)
            End If
        Else
            If CheckBoxItem1.Checked Then
                ocxDescription = clsTranslationHelper.userNamescharectersAreCaseSensitive_EN_US
                Logger.WriteLine(ocxDescription, LoggerConsole.DebugCode.Good, True)
            Else
                ocxDescription = clsTranslationHelper.userNamescharectersAreNotCaseSensitive_EN_US
                Logger.WriteLine(ocxDescription, LoggerConsole.DebugCode.None, True)
            End If
            If chbPasswordIsCaseSensitive.Checked Then
                ocxDescription = clsTranslationHelper.passwordIsCaseSensitive_EN_US
                Logger.WriteLine(ocxDescription, LoggerConsole.DebugCode.None, True)
            Else
                ocxDescription = clsTranslationHelper.passwordNotRequired_EN_US
                Logger.WriteLine(ocxDescription, LoggerConsole.DebugCode.None, True)
            End If
        End If
        ' Only instances under this control's friendly name are stopped; afterwards the
        ' control-port flag takes the checkbox's current value.
        TorManager.StopTorInstances(meFriendlyName)
        TorManager.ENABLE_TOR_CONTROL_PORT = chbEnableTorControlPort.Checked
        ' The bridge form may already be closed and disposed, so it is touched only while alive.
        If frmGetTorBridgeInternal IsNot Nothing AndAlso Not frmGetTorBridgeInternal.IsDisposed Then
            frmGetTorBridgeInternal.StopLocalProxyServers()
            frmGetTorBridgeInternal.Visible = False
        End If
        ' All four start buttons get the same localized text, read once into btnStart1.
        btnStart1.Text = MM.Localization.GetLocalString(clsTranslationHelper.START_TOR_SHORT, friendlyOCXName, Nothing)
        btnStart2.Text = btnStart1.Text
        btnStart3.Text = btnStart1.Text
        btnStart4.Text = btnStart1.Text

        btnStart3.Image = Nothing
        btnStart4.Image = Nothing

        ' The flags are reset here so that a cancel raised during the next two calls can be seen
        ' on the check below.
        wasTorStartedBefore = False
        isCancelRequested = False

        SetProxyOffAtWinINET()
        HWI.BagisYapmisMi(False)
        If isCancelRequested Then
            Exit Sub
        End If
        btnSocksPort.Enabled = True
        EnableConfigurationControls()
        FillProxyChainTypesInGrid()
        ' Start is disabled after a stop. Through the TorMode rule below, cmbProxyMode and
        ' chbEnableTorControlPort therefore end disabled too, even in SingleTor mode.
        btnStartTor.Enabled = False
        ' The same rule appears in the two handlers below: cmbProxyMode follows btnStartTor only
        ' in SingleTor, or in ChainTor when meFriendlyName equals ChainTor_Preconfigured ignoring
        ' case. MultipleTor and any other ChainTor name keep it disabled.
        If TorMode = TorModes.SingleTor Then
            cmbProxyMode.Enabled = btnStartTor.Enabled
        ElseIf TorMode = TorModes.MultipleTor Then
            cmbProxyMode.Enabled = False
        ElseIf TorMode = TorModes.ChainTor Then
            If String.Compare(meFriendlyName, clsTranslationHelper.ChainTor_Preconfigured, True) = 0 Then
                cmbProxyMode.Enabled = btnStartTor.Enabled
            Else
                cmbProxyMode.Enabled = False
            End If
        End If
        UcProxySettings.BringToFront()
        UcProxySettings.Visible = True

        chbEnableTorControlPort.Enabled = btnStartTor.Enabled
        cmbConfigsOrChangeToDevolopper()

        btnStop.Enabled = True


    End Sub

    ''' <summary>
    ''' Once the control is loaded, it stores the new index, saves it to the ini file under this
    ''' control's friendly name, and enables Start and the controls that follow it. The label text
    ''' and the icon strip are refreshed even before loading, using whatever index is stored.
    ''' </summary>
    Private Sub cmbConfigs_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        On Error Resume Next
        If isMeLoaded Then
            ' Must be stored before CreateAndRefreshCheckmarksOfTorProxyLst runs, because that
            ' method reads this field.
            previousSelectedConfigurationComboboxIndex = cmbConfigs.SelectedIndex

            'put config to ini file
            SetIniValue(clsTranslationHelper.TOR_CONFIG, meFriendlyName, clsTranslationHelper.TOR_LAST_USED_CONFIG_COMBO_CONFIG_NAME, cmbConfigs.SelectedIndex.ToString)


            btnStartTor.Enabled = True
            If TorMode = TorModes.SingleTor Then
                cmbProxyMode.Enabled = btnStartTor.Enabled
            ElseIf TorMode = TorModes.MultipleTor Then
                cmbProxyMode.Enabled = False
            ElseIf TorMode = TorModes.ChainTor Then
                If String.Compare(meFriendlyName, clsTranslationHelper.ChainTor_Preconfigured, True) = 0 Then
                    cmbProxyMode.Enabled = btnStartTor.Enabled
                Else
                    cmbProxyMode.Enabled = False
                End If
            End If
            chbEnableTorControlPort.Enabled = btnStartTor.Enabled
        End If
        ' Index 2 shows the replace warning; index 1 and every other index show the
        ' manual-configuration message.
        If previousSelectedConfigurationComboboxIndex = 1 Then
            lblCustomFile.Text = MM.Localization.GetLocalString(clsTranslationHelper.messageYouOostInManualConfFileInPortArea, friendlyOCXName, Nothing)
        ElseIf previousSelectedConfigurationComboboxIndex = 2 Then
            lblCustomFile.Text = MM.Localization.GetLocalString(clsTranslationHelper.YOU_PASTED_AYOUT_REPLACE_WARNING, friendlyOCXName, Nothing)
        Else
            lblCustomFile.Text = MM.Localization.GetLocalString(clsTranslationHelper.messageYouOostInManualConfFileInPortArea, friendlyOCXName, Nothing)
        End If
        CreateAndRefreshCheckmarksOfTorProxyLst()
        cmbConfigsOrChangeToDevolopper()

    End Sub

    ''' <summary>
    ''' Recolors the node that owns the toggled cell, and re-enables Start only when a configuration
    ''' other than index 0 is selected and the control is loaded. The icon strip is redrawn in every
    ''' case.
    ''' </summary>
    Private Sub torProxyLst_AfterCheck(ByVal sender As Object, ByVal e As AdvTree.AdvTreeCellEventArgs)
        On Error Resume Next
        SetProxyPathNodeToDefaultColors(e.Cell.Parent)
        If previousSelectedConfigurationComboboxIndex > 0 Then
            If isMeLoaded Then
                btnStartTor.Enabled = True

                If TorMode = TorModes.SingleTor Then
                    cmbProxyMode.Enabled = btnStartTor.Enabled
                ElseIf TorMode = TorModes.MultipleTor Then
                    cmbProxyMode.Enabled = False
                ElseIf TorMode = TorModes.ChainTor Then
                    If String.Compare(meFriendlyName, clsTranslationHelper.ChainTor_Preconfigured, True) = 0 Then
                        cmbProxyMode.Enabled = btnStartTor.Enabled
                    Else
                        cmbProxyMode.Enabled = False
                    End If
                End If
                chbEnableTorControlPort.Enabled = btnStartTor.Enabled
            End If
        End If
        CreateAndRefreshCheckmarksOfTorProxyLst()
    End Sub

    ''' <summary>
    ''' Picks the first cell's style. A node whose ProxyPath_ tag has a running TorProxyId gets the
    ''' highlight style in both check states. Otherwise a checked node gets blue text and an
    ''' unchecked one gets ElementStyle1.
    ''' </summary>
    Private Sub SetProxyPathNodeToDefaultColors(ByVal ProxyPathNode As AdvTree.Node)
        On Error Resume Next
        If ProxyPathNode Is Nothing Then
            Exit Sub
        End If
        If Me.tbbVideoInformationDefaultBackColor Is Nothing Then
            Me.tbbVideoInformationDefaultBackColor = New ElementStyle
            Me.tbbVideoInformationDefaultBackColor.TextColor = Color.Blue
        End If
        If Me.tbbVideoInformationRedBackColor Is Nothing Then
            Me.tbbVideoInformationRedBackColor = New ElementStyle
            Me.tbbVideoInformationRedBackColor.BackColor = ColorTranslator.FromHtml(clsTranslationHelper.FFFF00_COLOR)

        End If
        Dim isProxySelectedInApp As Boolean = False

        ' A node whose Tag is not a ProxyPath_ is treated as not running.
        Dim myParentTag As ProxyPath_ = TryCast(ProxyPathNode.Tag, ProxyPath_)
        If myParentTag IsNot Nothing Then
            If CurrentlyRunnigsTorProxies.Contains(myParentTag.TorProxyId) Then
                isProxySelectedInApp = True
            End If
        End If

        If ProxyPathNode.Checked Then
            If isProxySelectedInApp Then
                ProxyPathNode.Cells(0).StyleNormal = Me.tbbVideoInformationRedBackColor
            Else
                ProxyPathNode.Cells(0).StyleNormal = Me.tbbVideoInformationDefaultBackColor
            End If
        Else
            If isProxySelectedInApp Then
                ProxyPathNode.Cells(0).StyleNormal = Me.tbbVideoInformationRedBackColor
            Else
                ProxyPathNode.Cells(0).StyleNormal = ElementStyle1
            End If

        End If

    End Sub

    Private Sub pb1_Paint(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' Draws the images of checked, visible nodes from left to right on pb1's bitmap, with 2-pixel
    ''' gaps and vertical centering. When the stored configuration index is 0, it swaps in a blank
    ''' bitmap the size of the control.
    ''' </summary>
    Private Sub CreateAndRefreshCheckmarksOfTorProxyLst()
        On Error Resume Next
        Dim spacing As Integer = 2
        If pb1.Image Is Nothing Then
            ' The first bitmap is twice the control's width; icons past its right edge are
            ' clipped.
            pb1.Image = New Bitmap(2 * pb1.Width, pb1.Height)
            Using myg As Graphics = Graphics.FromImage(pb1.Image)
                myg.Clear(Color.White)
            End Using
        End If
        If previousSelectedConfigurationComboboxIndex > 0 Then
            Using myg As Graphics = Graphics.FromImage(pb1.Image)
                myg.Clear(Color.White)
                Dim width As Integer = spacing
                For Each node As AdvTree.Node In torProxyLst.Nodes
                    If node.Checked AndAlso node.Visible Then
                        Dim img As Image = node.Image
                        ' Example: an image 24 high and icons of 16×16 give y = (24-16)\2 = 4 and
                        ' x positions 2, 20, 38.
                        myg.DrawImage(img, New Point(width, (pb1.Image.Height - img.Height) \ 2))
                        width += img.Width + spacing
                    End If
                Next
                ' The Image object itself is unchanged, so the PictureBox has to be told to
                ' repaint.
                pb1.Invalidate()
            End Using
        Else
            ' The old bitmap is disposed only after the new one is assigned. Later calls reuse
            ' this control-sized bitmap, because Image is no longer Nothing.
            Dim oldImage As Image = pb1.Image
            pb1.Image = New Bitmap(pb1.Width, pb1.Height)
            If oldImage IsNot Nothing Then oldImage.Dispose()
            Using myg As Graphics = Graphics.FromImage(pb1.Image)
                myg.Clear(Color.White)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Appends one message as a colored line at the end of the log text box. The first matching
    ''' phrase decides the color, so a message containing both the torrc-creation phrase and a
    ''' closing phrase is dark red. The user's selection is kept when it is non-empty or sits above
    ''' the last two lines; otherwise the caret is made visible if the box is not focused.
    ''' </summary>
    Private Sub Logit(ByVal logmessageStr As String)
        ' A local copy keeps one reference for the whole call, even if
        ' frmLogMessagesFrame_FormClosed clears the field meanwhile.
        Dim fctb As FastColoredTextBoxNS.FastColoredTextBox = Me.fctb
        Try
            If fctb Is Nothing Then
                Exit Sub
            End If

            If Me.fctBlackStyle Is Nothing Then
                Me.fctBlackStyle = New FastColoredTextBoxNS.TextStyle(System.Drawing.Brushes.Black, Nothing, System.Drawing.FontStyle.Regular)
            End If
            If Me.fctDarkRedStyle Is Nothing Then
                Me.fctDarkRedStyle = New FastColoredTextBoxNS.TextStyle(System.Drawing.Brushes.DarkRed, Nothing, System.Drawing.FontStyle.Regular)
            End If
            If Me.fctRedStyle Is Nothing Then
                Me.fctRedStyle = New FastColoredTextBoxNS.TextStyle(System.Drawing.Brushes.Red, Nothing, System.Drawing.FontStyle.Regular)
            End If
            If Me.fctBlueStyle Is Nothing Then
                Me.fctBlueStyle = New FastColoredTextBoxNS.TextStyle(System.Drawing.Brushes.Blue, Nothing, System.Drawing.FontStyle.Regular)
            End If
            Dim style As FastColoredTextBoxNS.Style = fctBlackStyle
            ' An empty message exits before BeginUpdate, so the EndUpdate block below does not
            ' run.
            If String.IsNullOrEmpty(logmessageStr) Then
                Exit Sub
            End If

            If logmessageStr.Contains(clsTranslationHelper.CREATE_TORRC_FILE) Then
                style = Me.fctDarkRedStyle
            ElseIf logmessageStr.Contains(clsTranslationHelper.TOR_HAS_EXITED_OUT_OF_THE_BLUE) OrElse logmessageStr.Contains(clsTranslationHelper.CLOSING_TOR) OrElse logmessageStr.Contains(clsTranslationHelper.will_be_terminated) OrElse logmessageStr.Contains(clsTranslationHelper.TOR_PROCESS_WAS_KILLED) Then
                style = Me.fctRedStyle
            ElseIf logmessageStr.Contains(clsTranslationHelper.Tor_config_fill_) Then
                style = Me.fctBlueStyle
            ElseIf logmessageStr.Contains(clsTranslationHelper.STARTED_TO_COSTUMIZE_TORRC_FILE_WITH_USER_SETTINGS) Then
                style = fctBlackStyle
            End If
            ' Adding a line break makes each message start on its own line.
            If Not logmessageStr.EndsWith(Environment.NewLine) Then
                logmessageStr &= Environment.NewLine
            End If

            ' Both update scopes are closed in the separate Try below, so they unwind even if the
            ' insertion throws.
            fctb.BeginUpdate()
            fctb.Selection.BeginUpdate()
            'remember user selection
            Dim userSelection As FastColoredTextBoxNS.Range = fctb.Selection.Clone()
            'add text with predefined style
            fctb.Selection.Start = If(fctb.LinesCount > 0, New FastColoredTextBoxNS.Place(fctb(fctb.LinesCount - 1).Count, fctb.LinesCount - 1), New FastColoredTextBoxNS.Place(0, 0))
            fctb.InsertText(logmessageStr, style)
            'restore user selection
            If Not userSelection.IsEmpty OrElse userSelection.Start.iLine < fctb.LinesCount - 2 Then
                fctb.Selection.Start = userSelection.Start
                fctb.Selection.End = userSelection.End
            Else
                If Not fctb.Focused Then
                    fctb.DoCaretVisible()
                End If
            End If
        Catch ex As Exception

        End Try
        Try

            If fctb IsNot Nothing Then
                fctb.Selection.EndUpdate()
                fctb.EndUpdate()
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Opens at most one window holding the messages returned by GetLogMessagesUpToTenSecondsAgo.
    ''' On any failure it closes the half-built window and clears the field, so a later click can
    ''' try again.
    ''' </summary>
    Private Sub LogMessagesFrameItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If frmLogMessagesFrame IsNot Nothing Then
                Exit Sub
            End If
            Dim myLogMessages As String = GetLogMessagesUpToTenSecondsAgo()

            If String.IsNullOrEmpty(myLogMessages) Then
                myLogMessages = clsTranslationHelper.THERE_ARE_NO_LOG_MESSAGES
            End If
            ' From here until the window closes, Logit writes to this box.
            fctb = New FastColoredTextBoxNS.FastColoredTextBox
            fctb.Dock = DockStyle.Fill
            fctb.Language = FastColoredTextBoxNS.Language.HTML
            fctb.WordWrap = False
            fctb.ReadOnly = True
            frmLogMessagesFrame = New Form
            AddHandler frmLogMessagesFrame.Load, AddressOf ShowLogMessages
            AddHandler frmLogMessagesFrame.FormClosed, AddressOf frmLogMessagesFrame_FormClosed

            frmLogMessagesFrame.StartPosition = FormStartPosition.CenterScreen
            frmLogMessagesFrame.Controls.Add(fctb)

            Try
                ' The window icon comes from btnTor1's image; if that conversion throws, the
                ' parent form's icon is used when there is one.
                frmLogMessagesFrame.Icon = MM.Drwing.ConvertImageToIcon(btnTor1.Image)
            Catch ex As Exception
                If Me.ParentForm IsNot Nothing Then

                    frmLogMessagesFrame.Icon = Me.ParentForm.Icon
                End If
            End Try
            frmLogMessagesFrame.Text = clsTranslationHelper.LOG_MESSAGES_OF_LAST_TEN_SECONDS_EN_US

            fctb.Dock = DockStyle.Fill
            If Not String.IsNullOrEmpty(myLogMessages) Then
                ' The text is handed to the box as a UTF-8 stream through OpenBindingFile.
                Dim ms As New IO.MemoryStream()
                Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(myLogMessages)
                ms.Write(bytes, 0, bytes.Length)
                fctb.OpenBindingFile(ms, System.Text.Encoding.UTF8)
            End If

            ' Minimum width is 1000 or the primary working-area width, whichever is smaller (800
            ' on an 800-wide screen); minimum height is 600.
            frmLogMessagesFrame.MinimumSize = New Size(Math.Min(1000, Screen.PrimaryScreen.WorkingArea.Width), 600)
            frmLogMessagesFrame.WindowState = FormWindowState.Normal
            frmLogMessagesFrame.Show()
        Catch ex As Exception
            If frmLogMessagesFrame IsNot Nothing AndAlso Not frmLogMessagesFrame.IsDisposed Then
                frmLogMessagesFrame.Close()
            End If
            frmLogMessagesFrame = Nothing
            Alert(FormatColoredText(ex.Message, Color.DarkRed, clsTranslationHelper.ERROR_TEXT_STYLE), AlertCustom.msgTypeEnum.MsgError, True, 10, LocationNew.BotomRight)
        End Try


    End Sub

    Private Sub ShowLogMessages(ByVal sender As Object, ByVal e As EventArgs)

        On Error Resume Next

        ' Pending window messages are processed before GoEnd scrolls to the last line.
        Application.DoEvents()
        If fctb IsNot Nothing Then
            fctb.GoEnd()
        End If

    End Sub

    Private Sub frmLogMessagesFrame_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        On Error Resume Next
        ' Clearing both fields lets the next click build a new window and stops Logit from
        ' writing.
        frmLogMessagesFrame = Nothing
        fctb = Nothing

    End Sub

    Private Sub clearLogMessages_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
    End Sub

    Private Sub torProxyLst_NodeMouseUp(ByVal sender As Object, ByVal e As AdvTree.TreeNodeMouseEventArgs)
        On Error Resume Next
        ' A mouse-up anywhere on the node flips its check state.
        e.Node.Checked = Not e.Node.Checked
    End Sub

    Private Sub resetProxyChanges_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        For Each node As AdvTree.Node In torProxyLst.Nodes
            node.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' animCounter is Static, so it persists between calls. Trace: calls 1 to 7 see counter values
    ''' 0 to 6 and alternate blue, orange and so on, ending on blue. The seventh call then pushes
    ''' the counter to 7, sets orange, resets it to 0 and stops tmrStart.
    ''' </summary>
    Private Sub StartClock(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next

        Static animCounter As Integer = 0

        If animCounter Mod 2 = 0 Then
            btnStartMain.ColorTable = eButtonColor.BlueWithBackground
        Else
            btnStartMain.ColorTable = eButtonColor.OrangeWithBackground
        End If

        ' Increment counter.
        animCounter += 1

        ' Stop timer after 6 ticks.
        If animCounter > 6 Then
            animCounter = 0
            btnStartMain.ColorTable = eButtonColor.OrangeWithBackground
            tmrStart.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Creates the watcher only once, watching value changes under the key in the current-user
    ''' hive. If creation throws, the field stays Nothing and a later call tries again.
    ''' </summary>
    Private Sub RegisterRegWatcherComputerLastLogoutTime()
        Try
            If regWatcherComputerLastLogoutTime Is Nothing Then
                Dim mString As String = clsTranslationHelper.HKEY_CURRENT_USER_SOFTWARE_MICROSOFT_WINDOWS_CURRENTVERSION_EXPLORER_IMPORTANTDATES
                regWatcherComputerLastLogoutTime = MM.RegistryWatcher.WatchKey(Microsoft.Win32.RegistryHive.CurrentUser, _
                                                                          mString, _
                                                                          MM.RegistryWatcher.RegistryEventFilter.Values, _
                                                                          New EventHandler(AddressOf RegWatcher_ComputerLastLogoutTime))
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stops and disposes the watcher only while it is watching.
    ''' </summary>
    Private Sub UnRegisterRegWatcherComputerLastLogoutTime()
        Try
            If regWatcherComputerLastLogoutTime Is Nothing Then
                Exit Sub
            End If
            If regWatcherComputerLastLogoutTime.IsWatching Then
                regWatcherComputerLastLogoutTime.Stop()
                regWatcherComputerLastLogoutTime.Dispose()
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' The callback can arrive off the UI thread, so it re-invokes itself on the UI thread. There
    ''' it only enables tmrRegistryChanged and leaves the work to RegWatcherRun.
    ''' </summary>
    Private Sub RegWatcher_ComputerLastLogoutTime(sender As Object, e As EventArgs)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New MethodInvoker(Sub() RegWatcher_ComputerLastLogoutTime(sender, e)))
            Else
                tmrRegistryChanged.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Disables the timer first, so one registry change leads to one run. Unless a cancel is
    ''' pending, it does nothing while proxies are running. Otherwise it stops all Tor instances if
    ''' Start is enabled, or, with proxy mode index 0 and a local proxy present, stops that proxy
    ''' and alerts the user. The path is redrawn in every case.
    ''' </summary>
    Private Sub RegWatcherRun(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        tmrRegistryChanged.Enabled = False

        If Not isCancelRequested Then
            Debug.WriteLine(clsTranslationHelper.THE_REG_KEY_WAS_CHANGED)

            If CheckIfAnyProxiesAreRunning() Then
                Debug.WriteLine(clsTranslationHelper.TOR_IS_RUNNING_NOT_GOING_TO_STOP_TOR)
            ElseIf btnStartTor.Enabled Then
                TorManager.StopAllTorInstances()
            ElseIf cmbProxyMode.SelectedIndex = 0 Then
                If IsLocalProxyRunning() Then
                    StopLastUsedProxyForWebRequest()
                    Dim message As String = clsTranslationHelper.THERE_ARE_NO_LOG_MESSAGES
                    If App.IsUserPersian Then
                        message = clsTranslationHelper.ENSURE_CLOSE_PROXY_IS_CLOSED
                        message &= clsTranslationHelper.LOCAL_PROXY_WAS_STOPPED
                    Else
                        message = clsTranslationHelper.ENSURE_CLOSE_PROXY_IS_CLOSED_EN_US
                        message &= clsTranslationHelper.LOCAL_PROXY_WAS_STOPPED_EN_US
                    End If
                    Alert(message, False, 10, LocationNew.BotomRight)
                End If
            End If
        End If
        DrawCurrentProxyPath()
    End Sub

    ''' <summary>
    ''' The local proxy counts as running whenever the object exists.
    ''' </summary>
    Private Function IsLocalProxyRunning() As Boolean
        Return ProxyHubLocalProxy_ IsNot Nothing
    End Function

    ''' <summary>
    ''' Rebuilds ProxyPath as addresses in order: local listener, then WinINET proxy, then
    ''' before-chainer proxies, then chain proxies. It also builds the list of labeled stages that
    ''' DrawProxyPathImages draws. Proxy mode index 0 is treated as non-Tor, and any other index as
    ''' Tor.
    ''' </summary>
    Public Sub DrawCurrentProxyPath()
        On Error Resume Next
        ProxyPath = New List(Of String)
        Dim isTorSelected As Boolean = cmbProxyMode.SelectedIndex <> 0
        Dim winInetProxy As WinINETProxyInfo = WinINETProxyInfo.CreateFromNamedConnection(clsTranslationHelper.THERE_ARE_NO_LOG_MESSAGES)
        Dim isWinInetProxySpecified As Boolean = winInetProxy.isProxiesSpecified
        Dim isLocalProxyInWinInet As Boolean = False
        Dim hasLocalProxy As Boolean = ProxyHubLocalProxy_ IsNot Nothing
        Dim isTorActive As Boolean = IsAnyTorRunning() OrElse Not String.IsNullOrEmpty(waitingCellId)
        Dim chainerProxiesCount As Integer = 0
        If hasLocalProxy Then
            chainerProxiesCount = LocalProxyChainSettings.Proxies.Count()
        End If
        Dim beforeChainerProxiesCount As Integer = 0
        If ProxyHubLocalProxyBeforechainer_ IsNot Nothing Then
            beforeChainerProxiesCount = ProxyHubLocalProxyBeforechainer_.Proxies.Count
        End If
        Dim isTorSettingsEnabled As Boolean = btnSwitchTorSettings.Enabled
        Dim pathItems As New List(Of KeyValuePair(Of String, Bitmap))
        If ProxyHubLocalProxy_ IsNot Nothing Then
            Dim localProxyAddress As String = String.Format(clsTranslationHelper.HOST_PORT_FORMAT, ProxyHubLocalProxy_.ProxyListener.ListenerHost, ProxyHubLocalProxy_.ProxyListener.ListenerPort)
            ProxyPath.Add(localProxyAddress)
            ' The formatted listener address is compared exactly, case-sensitively, with the
            ' WinINET HTTP proxy, so that proxy is not listed twice.
            isLocalProxyInWinInet = String.Compare(localProxyAddress, winInetProxy.HttpProxy) = 0
        End If
        ' In Tor mode the WinINET proxy is left out of ProxyPath.
        If isTorSelected Then
        ElseIf isWinInetProxySpecified Then
            If Not isLocalProxyInWinInet Then
                ProxyPath.Add(winInetProxy.HttpProxy)
            End If
        End If
        If ProxyHubLocalProxyBeforechainer_ IsNot Nothing Then
            For Each proxy As ProxyHub.ProxyInfo In ProxyHubLocalProxyBeforechainer_.Proxies
                ProxyPath.Add(String.Format(clsTranslationHelper.HOST_PORT_FORMAT, proxy.Hostname, proxy.Port))
            Next
        End If
        If hasLocalProxy Then
            For Each proxy As ProxyHub.ProxyInfo In LocalProxyChainSettings.Proxies
                ProxyPath.Add(String.Format(clsTranslationHelper.HOST_PORT_FORMAT, proxy.Hostname, proxy.Port))
            Next
        End If
        ' Example: non-Tor mode, WinINET proxy set, a local proxy, one before-chainer proxy and
        ' three chain proxies give Computer, Local proxy, Proxy, Chainer, Proxies, Internet.
        If isTorSelected Then
            pathItems.Add(New KeyValuePair(Of String, Bitmap)(clsTranslationHelper.PATH_YOUR_COMPUTER_WITH_TOR, My.Resources.ProxyPathTorComputer))
        Else
            pathItems.Add(New KeyValuePair(Of String, Bitmap)(clsTranslationHelper.PATH_YOUR_COMPUTER, My.Resources.ProxyPathComputer))
        End If
        ' With no WinINET proxy outside Tor mode, the path is drawn as Computer to Internet, even
        ' when a local proxy exists.
        If Not isWinInetProxySpecified AndAlso Not isTorSelected Then
            pathItems.Add(New KeyValuePair(Of String, Bitmap)(clsTranslationHelper.PATH_INTERNET, My.Resources.ProxyPathInternet))
        ElseIf hasLocalProxy Then
            pathItems.Add(New KeyValuePair(Of String, Bitmap)(clsTranslationHelper.PATH_LOCAL_PROXY, My.Resources.ProxyPathLocalProxy))
            If beforeChainerProxiesCount = 1 Then
                pathItems.Add(New KeyValuePair(Of String, Bitmap)(clsTranslationHelper.PATH_PROXY, My.Resources.ProxyPathProxy))
            ElseIf beforeChainerProxiesCount > 1 Then
                pathItems.Add(New KeyValuePair(Of String, Bitmap)(clsTranslationHelper.PATH_PROXIES, My.Resources.ProxyPathProxies))
            End If
            pathItems.Add(New KeyValuePair(Of String, Bitmap)(clsTranslationHelper.PATH_PROXY_CHAINER, My.Resources.ProxyPathChainer))
            If chainerProxiesCount = 1 Then
                pathItems.Add(New KeyValuePair(Of String, Bitmap)(clsTranslationHelper.PATH_PROXY, My.Resources.ProxyPathProxy))
            ElseIf chainerProxiesCount > 1 Then
                pathItems.Add(New KeyValuePair(Of String, Bitmap)(clsTranslationHelper.PATH_PROXIES, My.Resources.ProxyPathProxies))
            End If
            pathItems.Add(New KeyValuePair(Of String, Bitmap)(clsTranslationHelper.PATH_INTERNET, My.Resources.ProxyPathInternet))
        ElseIf isTorSelected Then
            pathItems.Add(New KeyValuePair(Of String, Bitmap)(clsTranslationHelper.PATH_INTERNET, My.Resources.ProxyPathInternet))
        ElseIf isWinInetProxySpecified Then
            pathItems.Add(New KeyValuePair(Of String, Bitmap)(clsTranslationHelper.PATH_PROXY, My.Resources.ProxyPathProxy))
            pathItems.Add(New KeyValuePair(Of String, Bitmap)(clsTranslationHelper.PATH_INTERNET, My.Resources.ProxyPathInternet))
        Else
            pathItems.Add(New KeyValuePair(Of String, Bitmap)(clsTranslationHelper.PATH_INTERNET, My.Resources.ProxyPathInternet))
        End If
        DrawProxyPathImages(pathItems)
    End Sub

End Class
