' Builds the TorProxyOcx control when it loads and runs a periodic Tor update check. MeLoad first
' restores this instance's bridge lines from an encrypted file in the roaming folder. It then
' reads its options from the settings file, using meFriendlyName as the section, and fills combo
' boxes, captions and tooltips from resources, picking one text set or the other by
' PackageInfo.InCryptedFiles(). After that it calls the other loaders and applies the SingleTor,
' MultipleTor and ChainTor rules that force or free several selections. The Wait object created in
' MeLoad is later shown by AutoUpdaterCheck, which starts a SilentUpdater only when more than nine
' days have passed since the stored start time; SilentUpdater_Completed passes the result back to
' the UI thread.
Imports DevComponents.DotNetBar
Imports DevComponents.Editors
Imports ZalsaNo.MM

Partial Public Class TorProxyOcx
    Inherits MyOcxBase
    'for control common data
    Private m_FriendlyNameINI As String
    ''' <summary>
    ''' Start-mode index as MeLoad reads it from the settings file. It is bounded by the combo's
    ''' item range and copied into cmbStartMode.SelectedIndex right after.
    ''' </summary>
    Private m_IndexOriginalChainTor As Integer
    ''' <summary>
    ''' Created in MeLoad from the parent form before AutoUpdaterCheck runs. AutoUpdaterCheck calls
    ''' Show on it, so it must exist before that call.
    ''' </summary>
    Private m_Wait As Wait
    ''' <summary>
    ''' Gates AutoUpdaterCheck: while it is False, the check returns at once without reading or
    ''' writing the update timestamp.
    ''' </summary>
    Private m_AutoUpdaterWork As Boolean

    ''' <summary>
    ''' Fills every control on the panel in one pass. Later steps read values set by earlier ones,
    ''' such as the combo items used to build tooltips and btnBridgeLines.Text used inside other
    ''' texts. Moving blocks around can therefore change what text ends up displayed.
    ''' </summary>
    Public Overrides Sub MeLoad()
        ' With On Error Resume Next, any failing statement below is skipped and the next one runs.
        ' A missing resource, a bad file or an out-of-range index does not stop the load; it only
        ' leaves that one control or variable unchanged.
        On Error Resume Next
        Dim tmpText As String = String.Empty
        Dim FilePath As String

        ' The bridge file name is built from this instance's friendly name, so each instance has
        ' its own file in the roaming folder.
        FilePath = (GF.GetApplicationRoamingFolder & meFriendlyName & ".TorBridgeLines")
        If System.IO.File.Exists(FilePath) Then

            Dim encryptedByte() As Byte = System.IO.File.ReadAllBytes(FilePath)
            ' The whole file is decrypted at once with a key taken from the resources. If
            ' decryption fails, the error is skipped, decryptedByte stays Nothing, the next line
            ' fails too, and tmpText stays empty.
            Dim decryptedByte() As Byte = Kripto.DecryptByteArray(encryptedByte, My.Resources.BridgeLinesEncKey, Kripto.SymmetricAlgorithms.RijndaelManagedi)
            ' ASCIIEncoding.UTF8 is the shared UTF8 encoding, so the decrypted bytes are read as
            ' UTF-8. The text passes through TorManager.ArrangeBridgeLines before it is used.
            tmpText = TorManager.ArrangeBridgeLines(System.Text.ASCIIEncoding.UTF8.GetString(decryptedByte))
        End If
        ' If there is no usable text (no file, a failed decrypt or an empty result), the bridge
        ' list is cleared instead. No earlier bridges stay on the hub.
        If Not String.IsNullOrEmpty(tmpText) Then
            Me.TorHub1.Tor.Bridges.AddBridge(tmpText)
        Else
            Me.TorHub1.Tor.Bridges.Clear()
        End If

        Me.GroupPanel1.BackColor = ColorTranslator.FromHtml(My.Resources.GuiColor)

        Me.superTooltip1.Tooltip = Localization.GetLocalString(My.Resources.TorProxyOcx_InsertYour, m_FriendlyNameINI, Nothing)

        ' These checkbox states are read from the section named after this instance, with the
        ' defaults given here (True, True, False, False) when no value is stored.
        Me.chkUseForclosedAccessibility.Checked = IniSettings.Read(My.Resources.SettingsFullPath, Me.meFriendlyName, My.Resources.UseForclosedAccessibility, True)
        Me.chkHideInfoCloser.Checked = IniSettings.Read(My.Resources.SettingsFullPath, Me.meFriendlyName, My.Resources.HideInfoClosedAccessibility, True)
        ' The filter panel can only be used while the hide-info option is checked. This ties its
        ' initial state to the value just loaded.
        Me.pnlEnableClosedAccessibilityFilter.Enabled = Me.chkHideInfoCloser.Checked
        Me.chkEnableTranslatedSearch.Checked = IniSettings.Read(My.Resources.SettingsFullPath, Me.meFriendlyName, My.Resources.TorEnableTranslatedSearch, False)
        Me.chkAllowLocalHostProxy.Checked = IniSettings.Read(My.Resources.SettingsFullPath, Me.meFriendlyName, My.Resources.TorAllowLocalhostProxy, False)

        ' The guessed culture's two-letter code (for example "en" for an English culture) is put
        ' into the resource pattern. The result, lang, fills the first placeholder of the
        ' bridge-lines template below.
        Dim lang As String = String.Format(My.Resources.DefaultYahooLanguage, OS.TryToGuessUserCulture.TwoLetterISOLanguageName)

        ' The two menu button items reuse the images already set on the matching custom buttons,
        ' so the two stay alike.
        ButtonItem1.Image = ButtonCustom1.Image
        ButtonItem2.Image = ButtonCustom2.Image

        tmpText = String.Empty
        ' Every PackageInfo.InCryptedFiles() branch in this method picks between two parallel sets
        ' of resource strings. The control structure is the same in both branches.
        If PackageInfo.InCryptedFiles() Then
            Me.superTooltip2.Tooltip = My.Resources.TorOcx_BridgesTooltipCrypted
            Me.btnBridgeLines.Text = My.Resources.TorOcx_BridgeLinesTextCrypted
            Me.chkUseForclosedAccessibility.Text = My.Resources.TorOcx_UseClosedAccessibilityCrypted
            Me.pnlEnableClosedAccessibilityFilter.Text = My.Resources.TorOcx_ClosedAccessibilityPanelCrypted
            Me.TextBoxAdv2.Text = My.Resources.TorOcx_SearchSpeedCrypted
            Me.chkHideInfoCloser.Text = My.Resources.TorOcx_HideInfoCloserCrypted
            Me.lblTranslatedSearch.Text = My.Resources.TorOcx_TranslatedSearchCrypted
            Me.ButtonItem1.Text = My.Resources.TorOcx_ButtonItem1Crypted
            Me.ButtonItem2.Text = My.Resources.TorOcx_ButtonItem2Crypted

            ' The template is optional: when the file is missing under the startup path, tmpText
            ' stays empty.
            Dim templatePath As String = GF.ApplicationStartupPath() & My.Resources.TorOcx_BridgeLinesTemplateCrypted
            If System.IO.File.Exists(templatePath) Then
                tmpText = System.IO.File.ReadAllText(templatePath, System.Text.Encoding.UTF8)
                ' String.Format fills {0}, {1} and {2} with the language string, the bridge button
                ' text and the panel text. If the template holds a stray brace, the format fails
                ' and, under Resume Next, tmpText keeps the unformatted template.
                tmpText = String.Format(tmpText, lang, Me.btnBridgeLines.Text, Me.pnlEnableClosedAccessibilityFilter.Text)
            End If
        Else
            Me.superTooltip2.Tooltip = My.Resources.TorOcx_BridgesTooltip
            Me.btnBridgeLines.Text = My.Resources.TorOcx_BridgeLinesText
            Me.chkUseForclosedAccessibility.Text = My.Resources.TorOcx_UseClosedAccessibility
            Me.pnlEnableClosedAccessibilityFilter.Text = My.Resources.TorOcx_ClosedAccessibilityPanel
            Me.TextBoxAdv2.Text = My.Resources.TorOcx_SearchSpeed
            Me.chkHideInfoCloser.Text = My.Resources.TorOcx_HideInfoCloser
            Me.lblTranslatedSearch.Text = My.Resources.TorOcx_TranslatedSearch

            Dim templatePath As String = GF.ApplicationStartupPath() & My.Resources.TorOcx_BridgeLinesTemplate
            If System.IO.File.Exists(templatePath) Then
                tmpText = System.IO.File.ReadAllText(templatePath, System.Text.Encoding.UTF8)
                tmpText = String.Format(tmpText, lang, Me.btnBridgeLines.Text, Me.pnlEnableClosedAccessibilityFilter.Text)
            End If
        End If

        If PackageInfo.InCryptedFiles() Then
            tmpText = My.Resources.TorOcx_HowToConfigCrypted
            tmpText &= My.Resources.TorOcx_HowToConfigCrypted_1
        Else
            tmpText = My.Resources.TorOcx_HowToConfig
        End If
        ' The same how-to text becomes the tooltip of both the checkbox and the bridge button, so
        ' both controls show the same help.
        Devcomponent.AddToolTip(Me.chkUseForclosedAccessibility, tmpText, String.Empty, String.Empty, New Size(300, 0), Nothing, Nothing, False, 1, False)
        Devcomponent.AddToolTip(Me.btnBridgeLines, tmpText, String.Empty, String.Empty, New Size(300, 0), Nothing, Nothing, False, 1, False)

        If PackageInfo.InCryptedFiles() Then
            tmpText = My.Resources.TorOcx_BridgeInfoCrypted
            tmpText &= My.Resources.TorOcx_BridgeInfoCrypted_1
        Else
            tmpText = My.Resources.TorOcx_BridgeInfo
            tmpText &= My.Resources.TorOcx_BridgeInfo_1
        End If
        Devcomponent.AddToolTip(Me.lblBridgeInfo, tmpText, String.Empty, String.Empty, New Size(200, 0), Nothing, Nothing, False, 1, False)

        If PackageInfo.InCryptedFiles() Then
            'If the input box of the custom bridge is empty then I use a default bridge
            tmpText = My.Resources.TorOcx_BridgeToolTipCrypted_1
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_BridgeToolTipCrypted_2
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_BridgeToolTipCrypted_3
            tmpText &= My.Resources.newLine

            Dim MyBridgeLines As String = String.Empty
            ' The bridge button's current text is placed between the head and tail resources. This
            ' block must therefore run after btnBridgeLines.Text is set above.
            MyBridgeLines = My.Resources.TorOcx_MyBridgeLinesCrypted_Head & Me.btnBridgeLines.Text & My.Resources.TorOcx_MyBridgeLinesCrypted_Tail
            MyBridgeLines &= My.Resources.TorOcx_MyBridgeLinesCrypted_1
            MyBridgeLines &= My.Resources.TorOcx_MyBridgeLinesCrypted_2
            ' Only the custom-bridge part is colored dark red; the predefined-bridge text is
            ' appended afterwards without coloring.
            MyBridgeLines = DrawXmlColoredText(MyBridgeLines, Color.DarkRed)
            MyBridgeLines &= My.Resources.TorOcx_PredBridgeLinesCrypted
            tmpText &= MyBridgeLines
        Else
            'If the input box of the custom bridge is empty then I use a default bridge
            tmpText = My.Resources.TorOcx_BridgeToolTip_1
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_BridgeToolTip_2
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_BridgeToolTip_3
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_BridgeToolTip_4
            tmpText &= My.Resources.newLine

            Dim MyBridgeLines As String = String.Empty
            MyBridgeLines = My.Resources.TorOcx_MyBridgeLines_Head & Me.btnBridgeLines.Text & My.Resources.TorOcx_MyBridgeLines_Tail
            MyBridgeLines &= My.Resources.TorOcx_MyBridgeLines_1
            MyBridgeLines &= My.Resources.TorOcx_MyBridgeLines_2
            MyBridgeLines = DrawXmlColoredText(MyBridgeLines, Color.DarkRed)
            MyBridgeLines &= My.Resources.TorOcx_PredBridgeLines
            tmpText &= MyBridgeLines
        End If
        ' The finished text joins the tooltip lines, the colored custom part and the predefined
        ' part, in that order.
        Me.ButtonCustom12.Text = tmpText

        'I write torrc file's path as text
        Me.TextBoxAdv14.Text = Localization.GetLocalString(My.Resources.TorOcx_TorrcPathKey, m_FriendlyNameINI, Nothing)
        If PackageInfo.InCryptedFiles() Then
            ' Split(":")(0) keeps only the text before the first colon of the torrc path caption,
            ' for example "abc:def" gives "abc". With no colon, the whole caption is used.
            tmpText = String.Format(My.Resources.TorOcx_ReadMoreCrypted, Me.TextBoxAdv14.Text.Split(":")(0))
            tmpText &= My.Resources.TorOcx_ReadMoreCrypted_1
            tmpText &= My.Resources.TorOcx_ReadMoreCrypted_2
            tmpText &= My.Resources.TorOcx_ReadMoreCrypted_3
        Else
            tmpText = String.Format(My.Resources.TorOcx_ReadMore, Me.TextBoxAdv14.Text.Split(":")(0))
            tmpText &= My.Resources.TorOcx_ReadMore_1
            tmpText &= My.Resources.TorOcx_ReadMore_2
            tmpText &= My.Resources.TorOcx_ReadMore_3
        End If
        Me.LabelItem8.Text = tmpText

        ' The Tor folder is deleted when this instance's name matches the second-Tor alias,
        ' ignoring case, or when only a single Tor runs. It happens before InitTorHub.
        If String.Compare(My.Resources.TorOcx_SecondTorAlias, meFriendlyName, True) = 0 OrElse TorMode = TorModes.SingleTor Then
            TorManager.DeleteTorFolder()
        End If

        ' Created here, before AutoUpdaterCheck is reached further down, because that method shows
        ' this object.
        m_Wait = New Wait(Me.ParentForm)
        tmpText = String.Empty
        InitTorHub()
        Me.GroupPanel1.BackColor = ColorTranslator.FromHtml(My.Resources.GuiColor)
        Me.lblCaption1.Text = Localization.GetLocalString(My.Resources.TorOcx_Caption1Key, m_FriendlyNameINI, Nothing)
        Me.lblCaption2.Text = Localization.GetLocalString(My.Resources.TorOcx_Caption2Key, m_FriendlyNameINI, Nothing)
        Me.lblCaption3.Text = Localization.GetLocalString(My.Resources.TorOcx_Caption3Key, m_FriendlyNameINI, Nothing)
        Me.lblCaption4.Text = Localization.GetLocalString(My.Resources.TorOcx_Caption4Key, m_FriendlyNameINI, Nothing)
        Me.btnInfo1.Tooltip = Localization.GetLocalString(My.Resources.TorOcx_Info1Key, m_FriendlyNameINI, Nothing)
        Me.btnInfo2.Tooltip = Localization.GetLocalString(My.Resources.TorOcx_Info2Key, m_FriendlyNameINI, Nothing)
        Me.btnInfo3.Tooltip = Localization.GetLocalString(My.Resources.TorOcx_Info3Key, m_FriendlyNameINI, Nothing)
        Me.chkOption1.Text = Localization.GetLocalString(My.Resources.TorOcx_Option1Key, m_FriendlyNameINI, Nothing)
        ' Option 1 is always checked on load and is not restored from the settings file, unlike
        ' options 2 to 5.
        Me.chkOption1.Checked = True
        ' Defaults here are False for options 2 and 3 and True for options 4 and 5 when nothing is
        ' stored.
        Me.chkOption2.Checked = IniSettings.Read(My.Resources.SettingsFullPath, Me.meFriendlyName, My.Resources.TorOcx_Option2Setting, False)
        Me.chkOption3.Checked = IniSettings.Read(My.Resources.SettingsFullPath, Me.meFriendlyName, My.Resources.TorOcx_Option3Setting, False)
        Me.chkOption4.Checked = IniSettings.Read(My.Resources.SettingsFullPath, Me.meFriendlyName, My.Resources.TorOcx_Option4Setting, True)
        Me.chkOption5.Checked = IniSettings.Read(My.Resources.SettingsFullPath, Me.meFriendlyName, My.Resources.TorOcx_Option5Setting, True)
        Me.lblTitle1.Text = Localization.GetLocalString(My.Resources.TorOcx_TitleKey, m_FriendlyNameINI, Nothing)
        Me.btnHelp1.Tooltip = My.Resources.TorOcx_Help1Tooltip
        Me.btnHelp2.Tooltip = My.Resources.TorOcx_Help2Tooltip
        If PackageInfo.InCryptedFiles() Then
            Me.btnHelp1.Tooltip = My.Resources.TorOcx_Help1TooltipCrypted
            Me.btnHelp2.Tooltip = My.Resources.TorOcx_Help2TooltipCrypted
            Me.chkOption5.Text = My.Resources.TorOcx_Option5TextCrypted
        End If
        ' Titles 2 to 4 copy title 1, so all four show the same localized text.
        Me.lblTitle2.Text = Me.lblTitle1.Text
        Me.lblTitle3.Text = Me.lblTitle1.Text
        Me.lblTitle4.Text = Me.lblTitle1.Text
        Me.btnHelp3.Tooltip = Localization.GetLocalString(My.Resources.TorOcx_Help3Key, m_FriendlyNameINI, Nothing)
        LoadBridgeSettings()
        Me.TextBoxAdv14.Text = Localization.GetLocalString(My.Resources.TorOcx_TorrcPathKey, m_FriendlyNameINI, Nothing)
        LoadTorrcSettings()
        If PackageInfo.InCryptedFiles() Then
            Me.chkOption2.Text = My.Resources.TorOcx_Option2TextCrypted
            Me.chkOption3.Text = My.Resources.TorOcx_Option3TextCrypted
        Else
            Me.chkOption2.Text = My.Resources.TorOcx_Option2Text
        End If

        tmpText = String.Empty
        If PackageInfo.InCryptedFiles() Then
            tmpText &= My.Resources.TorOcx_Option5ToolTip_1
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_Option5ToolTip_2
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_Option5ToolTip_3
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_Option5ToolTip_4Crypted
            tmpText &= My.Resources.newLine
        Else
            tmpText &= My.Resources.TorOcx_Option5ToolTip_1
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_Option5ToolTip_2
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_Option5ToolTip_3
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_Option5ToolTip_4
            tmpText &= My.Resources.newLine
        End If
        Devcomponent.AddToolTip(Me.chkOption5, DrawXmlColoredText(tmpText, Color.Empty, My.Resources.TorOcx_XmlFontSize), String.Empty, String.Empty, New Size(550, 0), Nothing, Nothing, False, 1, True)

        If PackageInfo.InCryptedFiles() Then
            Me.cmbStartMode.Items.Add(Localization.GetLocalString(My.Resources.TorOcx_StartModeItem1CryptedKey, m_FriendlyNameINI, Nothing))
        Else
            Me.cmbStartMode.Items.Add(Localization.GetLocalString(My.Resources.TorOcx_StartModeItem1Key, m_FriendlyNameINI, Nothing))
        End If
        Me.cmbStartMode.Items.Add(Localization.GetLocalString(My.Resources.TorOcx_StartModeItem2Key, m_FriendlyNameINI, Nothing))
        Me.cmbStartMode.Items.Add(Localization.GetLocalString(My.Resources.TorOcx_StartModeItem3Key, m_FriendlyNameINI, Nothing))
        ' The stored index is read with 0 and Count - 1 as the range arguments and 0 as the
        ' default. With three items added above, that range is 0 to 2.
        m_IndexOriginalChainTor = IniSettings.Read(My.Resources.SettingsFullPath, Me.meFriendlyName, My.Resources.TorOcx_StartModeSetting, 0, Me.cmbStartMode.Items.Count - 1, 0)
        ' The selection made here is the same value kept in m_IndexOriginalChainTor, so the two
        ' start out equal.
        Me.cmbStartMode.SelectedIndex = m_IndexOriginalChainTor

        If PackageInfo.InCryptedFiles() Then
            Dim threadItem As New ComboItem()
            threadItem.Text = My.Resources.TorOcx_ThreadItem1Crypted
            threadItem.Image = My.Resources.ThreadModeIcon1
            Me.cmbThreadNumber.Items.Add(threadItem)
            threadItem = New ComboItem()
            threadItem.Text = My.Resources.TorOcx_ThreadItem2Crypted
            threadItem.Image = My.Resources.ThreadModeIcon2
            Me.cmbThreadNumber.Items.Add(threadItem)
        Else
            Dim threadItem As New ComboItem()
            threadItem.Text = My.Resources.TorOcx_ThreadItem1
            threadItem.Image = My.Resources.ThreadModeIcon1
            Me.cmbThreadNumber.Items.Add(threadItem)
            threadItem = New ComboItem()
            threadItem.Text = My.Resources.TorOcx_ThreadItem2
            threadItem.Image = My.Resources.ThreadModeIcon2
            Me.cmbThreadNumber.Items.Add(threadItem)
        End If
        ' The saved thread index is read with 0 and 1 as the range arguments, because two items
        ' were added. Whether it is used depends on the mode below.
        Dim threadIndex As Integer = IniSettings.Read(My.Resources.SettingsFullPath, Me.meFriendlyName, My.Resources.TorOcx_ThreadNumberSetting, 0, Me.cmbThreadNumber.Items.Count - 1, 0)
        ' Only SingleTor, and the first instance in ChainTor, use the saved thread index.
        ' MultipleTor and every other ChainTor instance are forced to the second item, index 1.
        If TorMode = TorModes.SingleTor Then
            Me.cmbThreadNumber.SelectedIndex = threadIndex
        ElseIf TorMode = TorModes.MultipleTor Then
            Me.cmbThreadNumber.SelectedIndex = 1
        ElseIf TorMode = TorModes.ChainTor Then
            ' The instance name is compared to the first-Tor alias ignoring case, so a name that
            ' differs only in letter case still counts as the first instance.
            If String.Compare(meFriendlyName, My.Resources.TorOcx_FirstTorAlias, True) = 0 Then
                Me.cmbThreadNumber.SelectedIndex = threadIndex
            Else
                Me.cmbThreadNumber.SelectedIndex = 1
            End If
        End If

        If PackageInfo.InCryptedFiles() Then
            Me.ProxyListOcx1.TitleLabel.Text = My.Resources.TorOcx_ProxyList1TitleCrypted
            Me.ProxyListOcx2.TitleLabel.Text = My.Resources.TorOcx_ProxyList2TitleCrypted
        Else
            Me.ProxyListOcx1.TitleLabel.Text = My.Resources.TorOcx_ProxyList1Title
            Me.ProxyListOcx2.TitleLabel.Text = My.Resources.TorOcx_ProxyList2Title
        End If
        Me.ProxyListOcx1.MeLoad()
        Me.ProxyListOcx2.MeLoad()

        tmpText = String.Empty
        If PackageInfo.InCryptedFiles() Then
            tmpText = DrawXmlBoldText(My.Resources.TorOcx_ThreadInfoCrypted_1)
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadInfoCrypted_2
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadInfoCrypted_3
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadInfoCrypted_4
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadInfoCrypted_5
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadInfoCrypted_6
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadInfoCrypted_7
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadInfoCrypted_8
            tmpText &= My.Resources.TorOcx_ThreadInfoCrypted_9
            tmpText &= My.Resources.newLine
            tmpText &= DrawXmlColoredText(My.Resources.TorOcx_ThreadInfoCrypted_10, Color.DarkRed, My.Resources.TorOcx_XmlFontSize)
        Else
            tmpText = DrawXmlBoldText(My.Resources.TorOcx_ThreadInfo_1)
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadInfo_2
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadInfo_3
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadInfo_4
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadInfo_5
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadInfo_6
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadInfo_7
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadInfo_8
            tmpText &= My.Resources.TorOcx_ThreadInfo_9
            tmpText &= My.Resources.TorOcx_ThreadInfo_10
            tmpText &= My.Resources.newLine
            tmpText &= DrawXmlColoredText(My.Resources.TorOcx_ThreadInfo_11, Color.DarkRed, My.Resources.TorOcx_XmlFontSize)
        End If
        Me.lblThreadInfo.Text = tmpText

        tmpText = String.Empty
        If PackageInfo.InCryptedFiles() Then
            tmpText = My.Resources.TorOcx_ThreadNoteCrypted_1
            tmpText &= My.Resources.TorOcx_ThreadNoteCrypted_2
            tmpText &= My.Resources.TorOcx_ThreadNoteCrypted_3
            tmpText &= My.Resources.TorOcx_ThreadNoteCrypted_4
        Else
            tmpText = My.Resources.TorOcx_ThreadNote_1
            tmpText &= My.Resources.TorOcx_ThreadNote_2
            tmpText &= My.Resources.TorOcx_ThreadNote_3
            tmpText &= My.Resources.TorOcx_ThreadNote_4
            tmpText &= My.Resources.TorOcx_ThreadNote_5
        End If
        Me.lblThreadNote.Text = tmpText
        Me.lblThreadNote.WordWrap = True
        Me.lblThreadNote.TextAlignment = StringAlignment.Near

        tmpText = String.Empty
        If PackageInfo.InCryptedFiles() Then
            ' The tooltip reuses the combo items' own text as bold headings, so it must be built
            ' after cmbThreadNumber has its two items.
            tmpText = DrawXmlBoldText(Me.cmbThreadNumber.Items(0).ToString)
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadItem1DescCrypted
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.newLine
            tmpText &= DrawXmlBoldText(Me.cmbThreadNumber.Items(1).ToString)
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadItem2DescCrypted
        Else
            tmpText = DrawXmlBoldText(Me.cmbThreadNumber.Items(0).ToString)
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadItem1Desc
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.newLine
            tmpText &= DrawXmlBoldText(Me.cmbThreadNumber.Items(1).ToString)
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadItem2Desc
        End If
        Devcomponent.AddToolTip(Me.cmbThreadNumber, tmpText, String.Empty, String.Empty, New Size(550, 0), Nothing, Nothing, False, 1, False)

        If PackageInfo.InCryptedFiles() Then
            Dim portItem As New ComboItem()
            portItem.Text = My.Resources.TorOcx_PortGenItem1Crypted
            portItem.Image = My.Resources.PortGeneratorIcon1
            Me.cmbPortGenerators.Items.Add(portItem)
            portItem = New ComboItem()
            portItem.Text = My.Resources.TorOcx_PortGenItem2Crypted
            portItem.Image = My.Resources.PortGeneratorIcon2
            Me.cmbPortGenerators.Items.Add(portItem)
            portItem = New ComboItem()
            portItem.Text = My.Resources.TorOcx_PortGenItem3Crypted
            portItem.Image = My.Resources.PortGeneratorIcon3
            Me.cmbPortGenerators.Items.Add(portItem)
        Else
            Dim portItem As New ComboItem()
            portItem.Text = My.Resources.TorOcx_PortGenItem1
            portItem.Image = My.Resources.PortGeneratorIcon1
            Me.cmbPortGenerators.Items.Add(portItem)
            portItem = New ComboItem()
            portItem.Text = My.Resources.TorOcx_PortGenItem2
            portItem.Image = My.Resources.PortGeneratorIcon2
            Me.cmbPortGenerators.Items.Add(portItem)
            portItem = New ComboItem()
            portItem.Text = My.Resources.TorOcx_PortGenItem3
            portItem.Image = My.Resources.PortGeneratorIcon3
            Me.cmbPortGenerators.Items.Add(portItem)
        End If
        Dim maxPortIndex As Integer = Me.cmbPortGenerators.Items.Count - 1
        maxPortIndex = maxPortIndex - 1
        Dim portIndex As Integer = IniSettings.Read(My.Resources.SettingsFullPath, Me.meFriendlyName, My.Resources.TorOcx_PortGeneratorsSetting, 0, maxPortIndex, 0)
        ' SingleTor and MultipleTor both use the saved port index. In ChainTor only the first
        ' instance uses it, and the others get index 1.
        If TorMode = TorModes.SingleTor Then
            Me.cmbPortGenerators.SelectedIndex = portIndex
        ElseIf TorMode = TorModes.MultipleTor Then
            Me.cmbPortGenerators.SelectedIndex = portIndex
        ElseIf TorMode = TorModes.ChainTor Then
            If String.Compare(meFriendlyName, My.Resources.TorOcx_FirstTorAlias, True) = 0 Then
                Me.cmbPortGenerators.SelectedIndex = portIndex
            Else
                Me.cmbPortGenerators.SelectedIndex = 1
            End If
        End If

        tmpText = String.Empty
        If PackageInfo.InCryptedFiles() Then
            tmpText = DrawXmlBoldText(Me.cmbPortGenerators.Items(0).ToString)
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_PortGenDescCrypted_1
            tmpText &= My.Resources.TorOcx_PortGenDescCrypted_2
            tmpText &= My.Resources.newLine
            tmpText &= DrawXmlBoldText(Me.cmbPortGenerators.Items(1).ToString)
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_PortGenDescCrypted_3
            tmpText &= My.Resources.TorOcx_PortGenDescCrypted_4
            tmpText &= My.Resources.newLine
            tmpText &= DrawXmlBoldText(Me.cmbPortGenerators.Items(2).ToString)
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_PortGenDescCrypted_5
        Else
            tmpText = DrawXmlBoldText(Me.cmbPortGenerators.Items(0).ToString)
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_PortGenDesc_1
            tmpText &= My.Resources.TorOcx_PortGenDesc_2
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.newLine
            tmpText &= DrawXmlBoldText(Me.cmbPortGenerators.Items(1).ToString)
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_PortGenDesc_3
            tmpText &= My.Resources.TorOcx_PortGenDesc_4
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.newLine
            tmpText &= DrawXmlBoldText(Me.cmbPortGenerators.Items(2).ToString)
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_PortGenDesc_5
        End If
        Devcomponent.AddToolTip(Me.cmbPortGenerators, tmpText, String.Empty, String.Empty, New Size(550, 0), Nothing, Nothing, False, 1, False)

        If PackageInfo.InCryptedFiles() Then
            Me.lblRelayMode.Text = My.Resources.TorOcx_RelayModeLabelCrypted
            Dim relayItem As New ComboItem()
            relayItem.Text = My.Resources.TorOcx_RelayModeItem1Crypted
            relayItem.Image = My.Resources.RelayModeIcon1
            Me.cmbRelayMode.Items.Add(relayItem)
            relayItem = New ComboItem()
            relayItem.Text = My.Resources.TorOcx_RelayModeItem2Crypted
            relayItem.Image = My.Resources.RelayModeIcon2
            Me.cmbRelayMode.Items.Add(relayItem)
        Else
            Me.lblRelayMode.Text = My.Resources.TorOcx_RelayModeLabel
            Dim relayItem As New ComboItem()
            relayItem.Text = My.Resources.TorOcx_RelayModeItem1
            relayItem.Image = My.Resources.RelayModeIcon1
            Me.cmbRelayMode.Items.Add(relayItem)
            relayItem = New ComboItem()
            relayItem.Text = My.Resources.TorOcx_RelayModeItem2
            relayItem.Image = My.Resources.RelayModeIcon2
            Me.cmbRelayMode.Items.Add(relayItem)
        End If
        Dim relayIndex As Integer = IniSettings.Read(My.Resources.SettingsFullPath, Me.meFriendlyName, My.Resources.TorOcx_RelayModeSetting, 0, Me.cmbRelayMode.Items.Count - 1, 0)
        If TorMode = TorModes.SingleTor Then
            Me.cmbRelayMode.SelectedIndex = relayIndex
        ElseIf TorMode = TorModes.MultipleTor Then
            Me.cmbRelayMode.SelectedIndex = relayIndex
        ElseIf TorMode = TorModes.ChainTor Then
            If String.Compare(meFriendlyName, My.Resources.TorOcx_FirstTorAlias, True) = 0 Then
                Me.cmbRelayMode.SelectedIndex = relayIndex
            Else
                Me.cmbRelayMode.SelectedIndex = 1
            End If
        End If

        ' Headings come from both cmbRelayMode and cmbPortGenerators items, so this block depends
        ' on both combos being filled above.
        tmpText = String.Empty
        If PackageInfo.InCryptedFiles() Then
            tmpText = DrawXmlBoldText(Me.cmbRelayMode.Items(0).ToString)
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_ThreadItem1DescCrypted
            tmpText &= My.Resources.newLine
            tmpText = tmpText & DrawXmlBoldText(Me.cmbPortGenerators.Items(0).ToString) & My.Resources.TorOcx_RelayModeDescCrypted_1
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.newLine
            tmpText &= DrawXmlBoldText(Me.cmbRelayMode.Items(1).ToString)
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_RelayModeDescCrypted_2
            tmpText &= My.Resources.TorOcx_RelayModeDescCrypted_3
        Else
            tmpText = DrawXmlBoldText(Me.cmbRelayMode.Items(0).ToString)
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_RelayModeDesc_1
            tmpText &= My.Resources.newLine
            tmpText = tmpText & DrawXmlBoldText(Me.cmbPortGenerators.Items(0).ToString) & My.Resources.TorOcx_RelayModeDesc_2
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.newLine
            tmpText &= DrawXmlBoldText(Me.cmbRelayMode.Items(1).ToString)
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_RelayModeDesc_3
            tmpText &= My.Resources.TorOcx_RelayModeDesc_4
        End If
        Devcomponent.AddToolTip(Me.cmbRelayMode, tmpText, String.Empty, String.Empty, New Size(550, 0), Nothing, Nothing, False, 1, False)

        Me.chkAdvancedSettings.Text = Localization.GetLocalString(My.Resources.TorOcx_AdvancedSettingsKey, m_FriendlyNameINI, Nothing)

        ' Clearing first means the three items below are the only entries in the bridge menu after
        ' this method runs.
        Me.btnBridgeLines.SubItems.Clear()
        Dim menuItem As ButtonItem
        menuItem = Nothing
        menuItem = New ButtonItem()
        menuItem.Text = My.Resources.TorOcx_BridgeMenu1Text
        menuItem.Name = My.Resources.TorOcx_BridgeMenu1Name
        menuItem.Image = Me.btnBridgeLines.Image
        ' Insert with indexes 0, 1 and 2 gives the menu a fixed order. Each item gets its own Name
        ' from the resources while all share one Click handler.
        Me.btnBridgeLines.SubItems.Insert(0, menuItem)
        AddHandler menuItem.Click, AddressOf BridgeMenuItem_Click
        menuItem = New ButtonItem()
        menuItem.Text = My.Resources.TorOcx_BridgeMenu2Text
        menuItem.Name = My.Resources.TorOcx_BridgeMenu2Name
        menuItem.Image = Me.btnBridgeLines.Image
        Me.btnBridgeLines.SubItems.Insert(1, menuItem)
        AddHandler menuItem.Click, AddressOf BridgeMenuItem_Click
        menuItem = New ButtonItem()
        menuItem.Text = My.Resources.TorOcx_BridgeMenu3Text
        menuItem.Name = My.Resources.TorOcx_BridgeMenu3Name
        menuItem.Image = Me.btnBridgeLines.Image
        Me.btnBridgeLines.SubItems.Insert(2, menuItem)
        AddHandler menuItem.Click, AddressOf BridgeMenuItem_Click

        If PackageInfo.InCryptedFiles() Then
            Me.lblOption6.Text = My.Resources.TorOcx_Option6TextCrypted
            Me.lblOption7.Text = My.Resources.TorOcx_Option7TextCrypted
            Me.chkOption4.Text = My.Resources.TorOcx_Option4TextCrypted
        Else
            Me.lblOption6.Text = My.Resources.TorOcx_Option6Text
            Me.lblOption7.Text = My.Resources.TorOcx_Option7Text
            Me.chkOption4.Text = My.Resources.TorOcx_Option4Text
        End If
        LoadCircuitSettings()
        ' The circuit count is bounded by the control's own MinValue and MaxValue, and 4 is used
        ' when nothing is stored.
        Me.intCircuitCount.Value = IniSettings.Read(My.Resources.SettingsFullPath, Me.meFriendlyName, My.Resources.TorOcx_CircuitCountSetting, Me.intCircuitCount.MinValue, Me.intCircuitCount.MaxValue, 4)

        tmpText = String.Empty
        If PackageInfo.InCryptedFiles() Then
            tmpText = My.Resources.TorOcx_StartModeToolTipCrypted_1
            tmpText &= My.Resources.TorOcx_StartModeToolTipCrypted_2
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_StartModeToolTipCrypted_3
        Else
            tmpText = My.Resources.TorOcx_StartModeToolTip_1
            tmpText &= My.Resources.TorOcx_StartModeToolTip_2
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_StartModeToolTip_3
        End If
        Devcomponent.AddToolTip(Me.cmbStartMode, tmpText, String.Empty, String.Empty, New Size(400, 0), Nothing, Nothing, False, 1, False)

        tmpText = String.Empty
        If PackageInfo.InCryptedFiles() Then
            tmpText = My.Resources.TorOcx_Option4ToolTipCrypted_1
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_Option4ToolTipCrypted_2
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_Option4ToolTipCrypted_3
        Else
            tmpText = My.Resources.TorOcx_Option4ToolTip_1
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_Option4ToolTip_2
            tmpText &= My.Resources.newLine
            tmpText &= My.Resources.TorOcx_Option4ToolTip_3
        End If
        Devcomponent.AddToolTip(Me.chkOption4, tmpText, String.Empty, String.Empty, New Size(500, 0), Nothing, Nothing, False, 1, False)

        If PackageInfo.InCryptedFiles() Then
            ' Seven tab indexes (0 to 6) are addressed here, so tabSettings needs at least seven
            ' tabs. Under Resume Next, a missing tab only skips that one line.
            Me.tabSettings.Tabs(0).Text = My.Resources.TorOcx_Tab1Crypted
            Me.tabSettings.Tabs(1).Text = My.Resources.TorOcx_Tab2Crypted
            Me.tabSettings.Tabs(2).Text = My.Resources.TorOcx_Tab3Crypted
            Me.tabSettings.Tabs(3).Text = My.Resources.TorOcx_Tab4Crypted
            Me.tabSettings.Tabs(4).Text = My.Resources.TorOcx_Tab5Crypted
            Me.tabSettings.Tabs(5).Text = My.Resources.TorOcx_Tab6Crypted
            Me.tabSettings.Tabs(6).Text = My.Resources.TorOcx_Tab7Crypted
        End If

        ' These loaders run after all combos and checkboxes are filled and selected. The path
        ' drawing and control-state refresh then reflect the restored settings.
        LoadCountries()
        LoadRelaySettings()
        Me.DrawCurrentProxyPath()
        RefreshControlsState()
        InitTimers()
        ' AutoUpdaterCheck runs here, after m_Wait was created and the hub was initialized.
        AutoUpdaterCheck()
        LoadProxyLists()
        ' Set after LoadProxyLists, so the second proxy list ends up refusing local proxies
        ' whatever the loading step did.
        Me.ProxyListOcx2.AllowLocalProxy = False

        ' In SingleTor, and for the first ChainTor instance, the thread combo's Enabled state
        ' copies the advanced-settings checkbox. MultipleTor and later chain instances keep it
        ' disabled because their value is forced to 1.
        If TorMode = TorModes.SingleTor Then
            Me.cmbThreadNumber.Enabled = Me.chkAdvancedSettings.Enabled
        ElseIf TorMode = TorModes.MultipleTor Then
            Me.cmbThreadNumber.Enabled = False
        ElseIf TorMode = TorModes.ChainTor Then
            If String.Compare(meFriendlyName, My.Resources.TorOcx_FirstTorAlias, True) = 0 Then
                Me.cmbThreadNumber.Enabled = Me.chkAdvancedSettings.Enabled
            Else
                Me.cmbThreadNumber.Enabled = False
            End If
        End If
        ' The port combo stays usable in SingleTor and MultipleTor. Only non-first ChainTor
        ' instances lock it, matching the forced index 1 set earlier.
        If TorMode = TorModes.SingleTor Then
            Me.cmbPortGenerators.Enabled = True
        ElseIf TorMode = TorModes.MultipleTor Then
            Me.cmbPortGenerators.Enabled = True
        ElseIf TorMode = TorModes.ChainTor Then
            If String.Compare(meFriendlyName, My.Resources.TorOcx_FirstTorAlias, True) = 0 Then
                Me.cmbPortGenerators.Enabled = True
            Else
                Me.cmbPortGenerators.Enabled = False
            End If
        End If
        ' Only ChainTor reaches the visibility step. In SingleTor and MultipleTor the method
        ' returns with SwitchButtonItem4 left as it was.
        If TorMode = TorModes.SingleTor Then
            Exit Sub
        ElseIf TorMode = TorModes.MultipleTor Then
            Exit Sub
        ElseIf TorMode = TorModes.ChainTor Then
            ' The switch item is shown only on the instance whose name matches the second-Tor
            ' alias, ignoring case, and hidden on every other chain instance.
            If String.Compare(meFriendlyName, My.Resources.TorOcx_SecondTorAlias, True) = 0 Then
                Me.SwitchButtonItem4.Visible = True
            Else
                Me.SwitchButtonItem4.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides from a stored tick count whether a Tor update is due and, if so, starts a silent
    ''' update in the background. Any exception is reported and does not reach MeLoad.
    ''' </summary>
    Private Sub AutoUpdaterCheck()
        Dim itsTime As Boolean
        Try
            ' Checked first, so when auto-update is off, neither the settings file nor the Wait
            ' object is touched.
            If Not m_AutoUpdaterWork Then Exit Sub
            ' The stored value is a DateTime tick count. The read uses now minus 10 days as both
            ' the lower range argument and the default, with Long.MaxValue as the upper one, so a
            ' missing value counts as 10 days old.
            Dim startUpdateDataTime As Long = IniSettings.Read(My.Resources.SettingsFullPath, Me.meFriendlyName, My.Resources.TorStartUpdateToolDataTime, DateTime.UtcNow.AddDays(-10).Ticks, Long.MaxValue, DateTime.UtcNow.AddDays(-10).Ticks)
            Dim LastUpdateTime As TimeSpan = New TimeSpan(startUpdateDataTime)
            Dim currentTime As TimeSpan = New TimeSpan(DateTime.UtcNow.Ticks)
            ' Both tick counts are wrapped in TimeSpan only so they can be subtracted. TotalDays
            ' gives the gap as a fractional day count.
            Dim diffDays As Double = (currentTime - LastUpdateTime).TotalDays
            ' Worked case: with no stored value the gap is about 10 days, and 10 > 9, so an update
            ' is due. A value written 3 days ago gives 3, so the method returns.
            If diffDays > 9 Then
                itsTime = True
            End If

            If Not itsTime Then Exit Sub
            ' The new time is written before the update starts, so a failure in the steps below
            ' still counts as an attempt and the next try waits another nine days.
            IniSettings.Write(My.Resources.SettingsFullPath, Me.meFriendlyName, My.Resources.TorStartUpdateToolDataTime, DateTime.UtcNow.Ticks.ToString)

            ' The wait message text depends on PackageInfo.InCryptedFiles(), like the rest of the
            ' control's strings.
            If PackageInfo.InCryptedFiles() Then
                Me.m_Wait.Show(My.Resources.TorOcx_AutoUpdateWaitCrypted, Nothing, False)
            Else
                Me.m_Wait.Show(My.Resources.TorProxy_WaitAutoUpdate, Nothing, False)
            End If

            ' Extraction runs before the version is read and before the updater is built with
            ' TorManager.TorLatestRoamingPath7z. The version and path given to SilentUpdater come
            ' from this step's result.
            TorManager.ExtratTOR7zToRoamingIfRequired()
            Dim LatestTORversion As Version = TorManager.GetTORversion
            Dim updater As New MM.Updater.SilentUpdater(My.Resources.TorProjectName, LatestTORversion, TorManager.TorLatestRoamingPath7z)
            ' The handler is attached before Start, so a Completed event cannot be missed.
            AddHandler updater.Completed, AddressOf Me.SilentUpdater_Completed
            updater.Start()

        Catch ex As Exception
            ErrorLog.Report(ex, True, 10, LocationNew.BotomRight)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the updater's Completed event and passes the product info on to Updating.
    ''' </summary>
    Private Sub SilentUpdater_Completed(sender As Object, info As MM.Updater.ProductInfo)
        Try
            ' Invoke runs Updating on the thread that owns this control, so Updating can touch
            ' controls whichever thread raises Completed. Invoke waits until Updating returns.
            Me.Invoke(Sub() Updating(info))
        Catch ex As Exception
            ' Errors from Invoke or from Updating are caught here and reported, so they do not
            ' reach the updater that raised the event.
            ErrorLog.Report(ex, True, 10, LocationNew.BotomRight)
        End Try
    End Sub

    ''' <summary>
    ''' Points the shared Logger at this control's rich text box. Each call replaces the logger set
    ''' before.
    ''' </summary>
    Private Sub InitLoggerConsole()
        Logger = New LoggerConsole(Me.RichTextBoxEx2.RichTextBox)
    End Sub
End Class
