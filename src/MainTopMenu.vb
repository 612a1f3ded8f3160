' Builds the application's top toolbar at runtime and handles its clicks. Init styles ToolStrip1
' and then adds, in a fixed order, a product drop-down, a settings drop-down and right-aligned
' donate, license and registration items. Which of those right-aligned items appear, and their
' wording, depend on AppInfo.Edition, the UI language, OS.isVirtualOS and
' HWI.BagisYapmisMi(False). The Add* helpers only create items, and most drop-down items share
' NewProduct_Click, which dispatches on the clicked item's Name, so each item's Name must match a
' UIText name constant. The registration and license handlers share the UacHasBeensuccesfull flag,
' and the control's height follows ToolStrip1 through two resize handlers.
Imports ZalsaNo.MM

Public Class MainTopMenu
    Private uacclick As Boolean = False
    ''' <summary>
    ''' Set to True by PictureUac_MouseClick or Piclicense_Click only when HWI.BagisYapmisMi(True)
    ''' turns True after their dialog closes. While True, both handlers stop at their first check
    ''' and just show the warning from UnsuccesFulllyPaidHigherPower. Nothing in this class sets it
    ''' back to False, so it lasts for the control's lifetime.
    ''' </summary>
    Private UacHasBeensuccesfull As Boolean = False
    Public Sub New()
        MyBase.New
        Me.InitializeComponent()
    End Sub 'New

    Private Sub MainTopMenu_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Must be called after construction for the toolbar to have any items, because the constructor
    ''' only runs InitializeComponent. Each Add* call appends to ToolStrip1.Items, so the call order
    ''' below fixes the left-to-right order of the left-aligned items.
    ''' </summary>
    Public Sub Init()
        Me.ToolStrip1.BackColor = Color.Transparent

        ' The strip takes the control's own font, so changing the control's Font before Init
        ' restyles every item text.
        Me.ToolStrip1.Font = Me.Font

        Me.ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip1.RenderMode = ToolStripRenderMode.Professional

        ' This second assignment replaces the Transparent set above, so the colour parsed from
        ' UIText.ToolStripBackColorHtml is what shows.
        Me.ToolStrip1.BackColor = ColorTranslator.FromHtml(UIText.ToolStripBackColorHtml)

        Me.AddNewProductonly()
        Me.AddRegisterMenu()
        Me.AddLangueMenu()
        Me.FixThingsLater()
        Me.AddLicenseMenu()

        ' Docking first gives ToolStrip1 its final height, which the control then copies so the
        ' strip is neither clipped nor followed by a gap.
        Me.ToolStrip1.Dock = DockStyle.Top
        Me.Height = Me.ToolStrip1.Height

    End Sub

    ''' <summary>
    ''' Creates a button but does not add it anywhere; callers add it to ToolStrip1.Items
    ''' themselves. DisplayStyle Image hides the text until a caller sets ImageAndText, as
    ''' AddLicenseMenu does. ImageScaling None keeps the image at its own size instead of the 24x24
    ''' ImageScalingSize set in Init.
    ''' </summary>
    Public Function AddButton(ByVal text As String, ByVal image As Image, ByVal onClick As EventHandler, ByVal name As String) As ToolStripButton

        Dim oToolStripButton As ToolStripButton = New ToolStripButton(text, image, onClick, name)

        oToolStripButton.ImageScaling = ToolStripItemImageScaling.None
        oToolStripButton.TextImageRelation = TextImageRelation.ImageBeforeText
        oToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        Return oToolStripButton


    End Function

    ''' <summary>
    ''' Same settings as AddButton for a drop-down button. When onClick is Nothing, as in
    ''' AddNewProductonly and AddLangueMenu, the button has no click handler and only its drop-down
    ''' items react.
    ''' </summary>
    Public Function AddButtonDropDown(ByVal text As String, ByVal image As Image, ByVal onClick As EventHandler, ByVal name As String) As ToolStripDropDownButton

        Dim oToolStripButton As ToolStripDropDownButton = New ToolStripDropDownButton(text, image, onClick, name)
        oToolStripButton.ImageScaling = ToolStripItemImageScaling.None
        oToolStripButton.TextImageRelation = TextImageRelation.ImageBeforeText
        oToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        Return oToolStripButton


    End Function

    ''' <summary>
    ''' Unlike the toolbar buttons, menu items keep default image scaling and show both image and
    ''' text. The name given here is what NewProduct_Click compares, so it must be one of the UIText
    ''' item names for a click to do anything.
    ''' </summary>
    Public Function AddButtonDropDownMenuItem(ByVal text As String, ByVal image As Image, ByVal onClick As EventHandler, ByVal name As String) As ToolStripMenuItem

        Dim oToolStripButton As ToolStripMenuItem = New ToolStripMenuItem(text, image, onClick, name)


        oToolStripButton.TextImageRelation = TextImageRelation.ImageBeforeText
        oToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        Return oToolStripButton


    End Function

    Private Sub AddRegisterMenu()

    End Sub

    Private Sub AboutToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Any failure while creating or showing the dialog is skipped.
        On Error Resume Next

        ' Using disposes the modal frmAbout once ShowDialog returns.
        Using ocaller As frmAbout = New frmAbout()
            ocaller.ShowDialog(Me)

        End Using

    End Sub

    ''' <summary>
    ''' Adds the first left-aligned drop-down. Only when AppInfo.Title equals UIText.NewProductTitle
    ''' under an ordinal, case-sensitive comparison does it get a leading separator and the
    ''' NewProduct item. The copy-info, website and About items are added in every case, and every
    ''' item is routed to NewProduct_Click.
    ''' </summary>
    Private Sub AddNewProductonly()


        If String.CompareOrdinal(AppInfo.Title, UIText.NewProductTitle) = 0 Then
            Me.ToolStrip1.Items.Add(New ToolStripSeparator())
        End If

        ' Empty text with DisplayStyle Image, so only PicHelp's image shows on the toolbar.
        Dim oNewProductToolStripDropDownButton As ToolStripDropDownButton = Me.AddButtonDropDown(UIText.Empty, PicHelp.Image, Nothing, UIText.ProductMenuName)
        Me.ToolStrip1.Items.Add(oNewProductToolStripDropDownButton)

        Me.ToolStrip1.Items.Add(New ToolStripSeparator())

        Dim oToolStripMenuItem As ToolStripMenuItem
        If String.CompareOrdinal(AppInfo.Title, UIText.NewProductTitle) = 0 Then
            ' The text passed here is replaced just below by the language-specific text. Tag holds
            ' the URL that NewProduct_Click later reads for this item.
            oToolStripMenuItem = Me.AddButtonDropDownMenuItem(UIText.NewProductText, Nothing, AddressOf NewProduct_Click, UIText.NewProductItemName)
            If LanguageHelper.IsNativeLanguage() Then
                oToolStripMenuItem.Text = UIText.NewProductTextNative
                oToolStripMenuItem.Tag = UIText.NewProductUrlNative
            Else
                oToolStripMenuItem.Text = UIText.NewProductTextDefault
                oToolStripMenuItem.Tag = UIText.NewProductUrlDefault
            End If
            oNewProductToolStripDropDownButton.DropDownItems.Add(oToolStripMenuItem)
        End If


        ' Only the text depends on the language; the item name stays UIText.CopyInfoItemName, so
        ' NewProduct_Click treats both variants alike.
        If LanguageHelper.IsNativeLanguage() Then
            oToolStripMenuItem = Me.AddButtonDropDownMenuItem(UIText.CopyInfoTextNative, Nothing, AddressOf NewProduct_Click, UIText.CopyInfoItemName)
        Else
            oToolStripMenuItem = Me.AddButtonDropDownMenuItem(UIText.CopyInfoText, Nothing, AddressOf NewProduct_Click, UIText.CopyInfoItemName)
        End If

        oNewProductToolStripDropDownButton.DropDownItems.Add(oToolStripMenuItem)

        oToolStripMenuItem = Me.AddButtonDropDownMenuItem(UIText.WebsiteText, Nothing, AddressOf NewProduct_Click, UIText.WebsiteItemName)

        oNewProductToolStripDropDownButton.DropDownItems.Add(oToolStripMenuItem)

        ' Separates the About item from the items above it inside the drop-down.
        oNewProductToolStripDropDownButton.DropDownItems.Add(New ToolStripSeparator())


        If LanguageHelper.IsNativeLanguage() Then
            oToolStripMenuItem = Me.AddButtonDropDownMenuItem(UIText.AboutTextNative, Nothing, AddressOf NewProduct_Click, UIText.AboutItemName)
        Else
            oToolStripMenuItem = Me.AddButtonDropDownMenuItem(UIText.AboutText, Nothing, AddressOf NewProduct_Click, UIText.AboutItemName)
        End If

        oNewProductToolStripDropDownButton.DropDownItems.Add(oToolStripMenuItem)

    End Sub

    ''' <summary>
    ''' Adds the settings drop-down to ToolStrip1 first and then passes the same button to
    ''' Updater.UpdateMenu.AddCheck4UpdatesMenu and Devcomponent.initUILanguage, in that order.
    ''' </summary>
    Private Sub AddLangueMenu()


        Dim oLanguageToolStripDropDownButton As ToolStripDropDownButton = Me.AddButtonDropDown(UIText.Empty, picSettings.Image, Nothing, UIText.LanguageMenuName)

        Me.ToolStrip1.Items.Add(oLanguageToolStripDropDownButton)


        Me.ToolStrip1.Items.Add(New ToolStripSeparator())

        Updater.UpdateMenu.AddCheck4UpdatesMenu(Me, oLanguageToolStripDropDownButton)

        Devcomponent.initUILanguage(oLanguageToolStripDropDownButton)

    End Sub

    ''' <summary>
    ''' Shared handler for the drop-down menu items created in this class. It compares the sender's
    ''' Name by ordinal comparison against UIText name constants. A sender that is not a
    ''' ToolStripMenuItem, or whose Name matches none of them, makes it do nothing. Exceptions from
    ''' any branch go to ErrorReporter.Show rather than propagating to the toolbar.
    ''' </summary>
    Private Sub NewProduct_Click(sender As Object, e As EventArgs)




        Try

            Dim oToolStripMenuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)

            If oToolStripMenuItem Is Nothing Then
                Return

            ElseIf String.CompareOrdinal(oToolStripMenuItem.Name, UIText.WebsiteItemName) = 0 Then

                GF.OpenLinkInWebBrowser(UIText.WebsiteUrl, True)

            ElseIf String.CompareOrdinal(oToolStripMenuItem.Name, UIText.CopyInfoItemName) = 0 Then

                ' DoEvents lets pending messages run before the clipboard is read back, and the
                ' message box shows what Clipboard.GetText returns, so the user sees what the
                ' clipboard now holds.
                System.Windows.Forms.Clipboard.SetText(UIText.CopyInfoValue)
                Application.DoEvents()
                MessageBox.Show(Me, Clipboard.GetText,
                                       AppInfo.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ElseIf String.CompareOrdinal(oToolStripMenuItem.Name, UIText.CopyFixedActivationItemName) = 0 Then
                ' Clipboard.SetText throws on a null or empty string, which the Catch below
                ' reports. AddLicenseMenu disables this item when HWI.FixedLicense.AC is null or
                ' empty.
                Clipboard.SetText(HWI.FixedLicense.AC)
                Application.DoEvents()
                MessageBox.Show(Me, Clipboard.GetText,
                                       AppInfo.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ElseIf String.CompareOrdinal(oToolStripMenuItem.Name, UIText.CopyFixedSerialItemName) = 0 Then
                ' Same pattern for HWI.FixedLicense.SC, whose item AddLicenseMenu disables when
                ' that value is null or empty.
                Clipboard.SetText(HWI.FixedLicense.SC)
                Application.DoEvents()
                MessageBox.Show(Me, Clipboard.GetText,
                                       AppInfo.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ElseIf String.CompareOrdinal(oToolStripMenuItem.Name, UIText.UniversalLicenseItemName) = 0 Then

                ' The text is joined from two parts chosen by language and shown with an
                ' exclamation icon, unlike the other copy items, which use the information icon.
                Dim Releasenotes As String = UIText.Empty
                If LanguageHelper.IsNativeLanguage() Then
                    Releasenotes = UIText.UniversalNotesNative1
                    Releasenotes += UIText.UniversalNotesNative2
                Else
                    Releasenotes = UIText.UniversalNotes1
                    Releasenotes += UIText.UniversalNotes2
                End If

                Clipboard.SetText(Releasenotes)
                Application.DoEvents()
                MessageBox.Show(Me, Clipboard.GetText,
                                       AppInfo.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)


            ElseIf String.CompareOrdinal(oToolStripMenuItem.Name, UIText.AboutItemName) = 0 Then

                Using ocaller As frmAbout = New frmAbout()
                    ocaller.ShowDialog(Me)

                End Using

            ElseIf String.CompareOrdinal(oToolStripMenuItem.Name, UIText.NewProductItemName) = 0 Then
                ' The Tag holds the URL set in AddNewProductonly. A missing Tag makes the click do
                ' nothing.
                If oToolStripMenuItem.Tag IsNot Nothing Then


                    Dim CommandItem As String = Convert.ToString(oToolStripMenuItem.Tag)

                    GF.OpenLinkInWebBrowser(CommandItem, True)

                End If

            End If

        Catch ex As Exception
            ErrorReporter.Show(ex, True, 10, LocationNew.BotomRight)

        End Try



    End Sub

    ''' <summary>
    ''' Called by Init between AddLangueMenu and AddLicenseMenu, so any items added here would sit
    ''' between those two groups.
    ''' </summary>
    Private Sub FixThingsLater()




    End Sub


    Private Sub RunAsAdmin(ByVal sender As Object, ByVal e As EventArgs)

        ' Any failure from GF.RunAsAdministrator_RestartAsAdministrator is skipped.
        On Error Resume Next
        GF.RunAsAdministrator_RestartAsAdministrator()
    End Sub


    ''' <summary>
    ''' Together with MenuChanged, this keeps the control exactly as tall as ToolStrip1 whenever the
    ''' strip changes size after Init.
    ''' </summary>
    Private Sub ToolStripMainMenu_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStrip1.SizeChanged
        On Error Resume Next
        Me.Height = Me.ToolStrip1.Height
    End Sub

    Private Sub MenuChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStrip1.Resize
        On Error Resume Next
        Me.Height = Me.ToolStrip1.Height
    End Sub

    ''' <summary>
    ''' Adds the right-aligned items. The FreeWare edition gets only a donate button. Every other
    ''' edition reads HWI.BagisYapmisMi(False) once and, together with OS.isVirtualOS, decides
    ''' whether to add a donate button and a license button. It then adds either a green drop-down
    ''' with copy items or a red button; both run PictureUac_MouseClick.
    ''' </summary>
    Private Sub AddLicenseMenu()

        ' Both values are read once here and reused by every branch below, so they cannot change
        ' partway through building the menu.
        Dim nativeLanguage As Boolean = LanguageHelper.IsNativeLanguage()

        Dim Runvirtual As Boolean = OS.isVirtualOS()


        ' For FreeWare the donate button is added with no registration or license items.
        If AppInfo.Edition = frmKayit.ProductType.FreeWare Then
            Dim oNewtoolbutton As ToolStripButton = Me.AddButton(UIText.DonateButtonName, Me.PicDonate.Image, AddressOf PicDonate_Click, UIText.DonateButtonName)
            oNewtoolbutton.Alignment = ToolStripItemAlignment.Right
            oNewtoolbutton.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            ' Overlay draws the text on top of the image rather than beside it.
            oNewtoolbutton.TextImageRelation = TextImageRelation.Overlay
            Me.ToolStrip1.Items.Add(oNewtoolbutton)
            If nativeLanguage Then
                oNewtoolbutton.Text = UIText.DonateTextNative
            Else
                oNewtoolbutton.Text = UIText.DonateText
            End If

        Else

            ' The parts must be joined in this order, because the whole string is what
            ' Drwing.ImageFromBase64String receives. The green image is used only in the
            ' registered branch and the red one only in the unregistered branch.
            Dim TheDonateImage_Green As String = UIText.Empty
            TheDonateImage_Green = UIText.GreenImagePart1
            TheDonateImage_Green += UIText.GreenImagePart2
            TheDonateImage_Green += UIText.GreenImagePart3
            TheDonateImage_Green += UIText.GreenImagePart4
            TheDonateImage_Green += UIText.GreenImagePart5
            TheDonateImage_Green += UIText.GreenImagePart6
            TheDonateImage_Green += UIText.GreenImagePart7
            TheDonateImage_Green += UIText.GreenImagePart8
            TheDonateImage_Green += UIText.GreenImagePart9

            Dim DonateImage_Red As String = UIText.Empty
            DonateImage_Red = UIText.RedImagePart1
            DonateImage_Red += UIText.RedImagePart2
            DonateImage_Red += UIText.RedImagePart3
            DonateImage_Red += UIText.RedImagePart4
            DonateImage_Red += UIText.RedImagePart5
            DonateImage_Red += UIText.RedImagePart6
            DonateImage_Red += UIText.RedImagePart7


            ' Read here with False, while the click handlers pass True. The result decides whether
            ' the green drop-down or the red button is added.
            Dim PayedMenuNeedsItLessChecks As Boolean = HWI.BagisYapmisMi(False)

            ' Stays True only when the result above is False, the OS is not virtual, and Edition
            ' is neither Commercial nor FreeWareWithLiteUpgradeToPro. For example,
            ' FreeWareWithLiteDonate on a physical machine with a False result keeps True.
            Dim Donatetextshown As Boolean = True

            If PayedMenuNeedsItLessChecks OrElse Runvirtual Then
                Donatetextshown = False
            End If


            If AppInfo.Edition = frmKayit.ProductType.Commercial Then
                Donatetextshown = False
            End If


            If AppInfo.Edition = frmKayit.ProductType.FreeWareWithLiteUpgradeToPro Then
                Donatetextshown = False
            End If

            If Donatetextshown Then
                Dim oNewtoolbutton As ToolStripButton = Me.AddButton(UIText.DonateButtonName, Me.PicDonate.Image, AddressOf PicDonate_Click, UIText.DonateButtonName)
                oNewtoolbutton.Alignment = ToolStripItemAlignment.Right
                oNewtoolbutton.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                oNewtoolbutton.TextImageRelation = TextImageRelation.Overlay
                Me.ToolStrip1.Items.Add(oNewtoolbutton)

                ' For an edition matched by no branch below, the button keeps
                ' UIText.DonateButtonName, the text given to AddButton, as its text.
                If nativeLanguage Then

                    If AppInfo.Edition = frmKayit.ProductType.Commercial Then
                        oNewtoolbutton.Text = UIText.CommercialDonateTextNative
                    ElseIf AppInfo.Edition = frmKayit.ProductType.FreeWareWithLiteDonate Or AppInfo.Edition = frmKayit.ProductType.FreeWare Then
                        oNewtoolbutton.Text = UIText.DonateTextNative
                    ElseIf AppInfo.Edition = frmKayit.ProductType.FreeWareWithLiteUpgradeToPro Then
                        oNewtoolbutton.Text = UIText.UpgradeTextNative
                    End If

                Else

                    If AppInfo.Edition = frmKayit.ProductType.Commercial Then
                        oNewtoolbutton.Text = UIText.CommercialDonateText
                    ElseIf AppInfo.Edition = frmKayit.ProductType.FreeWareWithLiteDonate Or AppInfo.Edition = frmKayit.ProductType.FreeWare Then
                        oNewtoolbutton.Text = UIText.DonateText
                    ElseIf AppInfo.Edition = frmKayit.ProductType.FreeWareWithLiteUpgradeToPro Then
                        oNewtoolbutton.Text = UIText.UpgradeText
                    End If


                End If

            End If

            ' The license button is left out only when the OS is virtual and the result above is
            ' True. A physical machine, or a virtual one with a False result, keeps it.
            Dim newonlydonate As Boolean = True

            If Runvirtual Then
                If PayedMenuNeedsItLessChecks Then
                    newonlydonate = False
                End If

            End If
            If newonlydonate Then
                Dim oNewtoolbutton13 As ToolStripButton = Me.AddButton(UIText.Empty, Me.Piclicense.Image, AddressOf Piclicense_Click, UIText.LicenseButtonName)
                oNewtoolbutton13.Alignment = ToolStripItemAlignment.Right
                oNewtoolbutton13.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                ' A separator goes in only when a donate button was added, so the license button
                ' does not start with a stray separator.
                If Donatetextshown Then
                    Dim seprater12 As New ToolStripSeparator()
                    seprater12.Alignment = ToolStripItemAlignment.Right
                    Me.ToolStrip1.Items.Add(seprater12)
                End If
                Me.ToolStrip1.Items.Add(oNewtoolbutton13)
                If nativeLanguage Then
                    oNewtoolbutton13.Text = UIText.LicenseTextNative
                    ' The tooltip inserts AppInfo.Title into the format's {0} placeholder.
                    oNewtoolbutton13.ToolTipText = String.Format(UIText.LicenseToolTipFormatNative, AppInfo.Title)

                Else
                    oNewtoolbutton13.Text = UIText.LicenseText
                    oNewtoolbutton13.ToolTipText = String.Format(UIText.LicenseToolTipFormat, AppInfo.Title)

                End If

            End If

            ' The registered branch builds a green drop-down whose items copy values to the
            ' clipboard through NewProduct_Click.
            If PayedMenuNeedsItLessChecks Then


                Dim BuyRegToolStripDropDownButtonDonatemenu As System.Windows.Forms.ToolStripDropDownButton = Me.AddButtonDropDown(UIText.Empty, Nothing, AddressOf PictureUac_MouseClick, UIText.RegisterButtonName)
                BuyRegToolStripDropDownButtonDonatemenu.Alignment = ToolStripItemAlignment.Right
                BuyRegToolStripDropDownButtonDonatemenu.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText

                Dim Toolitem As String = UIText.Empty
                If nativeLanguage Then
                    Toolitem = UIText.RegisteredToolTipNative
                Else
                    Toolitem = UIText.RegisteredToolTip
                End If
                ' The tooltip is set only on a physical machine.
                If Not Runvirtual Then BuyRegToolStripDropDownButtonDonatemenu.ToolTipText = Toolitem

                ' A separator goes in only when the license button was added before this
                ' drop-down.
                If newonlydonate Then
                    Dim seprater23 As New ToolStripSeparator()
                    seprater23.Alignment = ToolStripItemAlignment.Right
                    Me.ToolStrip1.Items.Add(seprater23)

                End If

                Me.ToolStrip1.Items.Add(BuyRegToolStripDropDownButtonDonatemenu)


                Dim oToolStripMenuItem As ToolStripMenuItem


                If Runvirtual Then
                    If nativeLanguage Then
                        BuyRegToolStripDropDownButtonDonatemenu.Text = UIText.RegisteredVirtualTextNative
                    Else
                        BuyRegToolStripDropDownButtonDonatemenu.Text = UIText.RegisteredVirtualText
                    End If

                Else
                    If nativeLanguage Then
                        BuyRegToolStripDropDownButtonDonatemenu.Text = UIText.RegisteredTextNative
                    Else
                        BuyRegToolStripDropDownButtonDonatemenu.Text = UIText.RegisteredText
                    End If

                End If


                ' The green image and dark green text mark the registered state, in contrast with
                ' the red button in the Else branch.
                BuyRegToolStripDropDownButtonDonatemenu.Image = Drwing.ImageFromBase64String(TheDonateImage_Green)
                BuyRegToolStripDropDownButtonDonatemenu.ForeColor = Color.DarkGreen




                If nativeLanguage Then
                    oToolStripMenuItem = Me.AddButtonDropDownMenuItem(UIText.CopyFixedActivationTextNative, Nothing, AddressOf NewProduct_Click, UIText.CopyFixedActivationItemName)
                    oToolStripMenuItem.ToolTipText = UIText.CopyFixedActivationToolTipNative

                Else
                    oToolStripMenuItem = Me.AddButtonDropDownMenuItem(UIText.CopyFixedActivationText, Nothing, AddressOf NewProduct_Click, UIText.CopyFixedActivationItemName)
                    oToolStripMenuItem.ToolTipText = UIText.CopyFixedActivationToolTip
                End If

                ' Each copy item is enabled only when the value that NewProduct_Click copies for
                ' it is non-empty.
                oToolStripMenuItem.Enabled = Not String.IsNullOrEmpty(HWI.FixedLicense.AC)
                oToolStripMenuItem.Image = picCopy.Image
                BuyRegToolStripDropDownButtonDonatemenu.DropDownItems.Add(oToolStripMenuItem)

                ' The tooltip is built from parts separated by UIText.ParagraphBreak: four parts
                ' for the native language and two otherwise.
                If nativeLanguage Then
                    oToolStripMenuItem = Me.AddButtonDropDownMenuItem(UIText.UniversalLicenseTextNative, Nothing, AddressOf NewProduct_Click, UIText.UniversalLicenseItemName)
                    Dim Releasenotes As String = UIText.Empty
                    Releasenotes += UIText.UniversalToolTipNative1
                    Releasenotes += UIText.ParagraphBreak
                    Releasenotes += UIText.UniversalToolTipNative2
                    Releasenotes += UIText.ParagraphBreak
                    Releasenotes += UIText.UniversalToolTipNative3
                    Releasenotes += UIText.ParagraphBreak
                    Releasenotes += UIText.UniversalToolTipNative4
                    oToolStripMenuItem.ToolTipText = Releasenotes
                Else
                    oToolStripMenuItem = Me.AddButtonDropDownMenuItem(UIText.UniversalLicenseText, Nothing, AddressOf NewProduct_Click, UIText.UniversalLicenseItemName)
                    Dim Releasenotes As String = UIText.Empty
                    Releasenotes += UIText.UniversalToolTip1
                    Releasenotes += UIText.ParagraphBreak
                    Releasenotes += UIText.UniversalToolTip2
                    oToolStripMenuItem.ToolTipText = Releasenotes
                End If

                oToolStripMenuItem.Enabled = Not String.IsNullOrEmpty(HWI.UniversalLicense.AC())
                oToolStripMenuItem.Image = picCopy.Image
                BuyRegToolStripDropDownButtonDonatemenu.DropDownItems.Add(oToolStripMenuItem)

                BuyRegToolStripDropDownButtonDonatemenu.DropDownItems.Add(New ToolStripSeparator())

                If nativeLanguage Then
                    oToolStripMenuItem = Me.AddButtonDropDownMenuItem(UIText.CopyFixedSerialTextNative, Nothing, AddressOf NewProduct_Click, UIText.CopyFixedSerialItemName)
                    oToolStripMenuItem.ToolTipText = UIText.CopyFixedSerialToolTipNative
                Else
                    oToolStripMenuItem = Me.AddButtonDropDownMenuItem(UIText.CopyFixedSerialText, Nothing, AddressOf NewProduct_Click, UIText.CopyFixedSerialItemName)
                    oToolStripMenuItem.ToolTipText = UIText.CopyFixedSerialToolTip
                End If

                oToolStripMenuItem.Enabled = Not String.IsNullOrEmpty(HWI.FixedLicense.SC)
                oToolStripMenuItem.Image = picCopy.Image
                BuyRegToolStripDropDownButtonDonatemenu.DropDownItems.Add(oToolStripMenuItem)


                ' On a virtual OS the drop-down keeps the virtual-specific text and the green
                ' image but loses every item built above, and it has no tooltip.
                If Runvirtual Then
                    BuyRegToolStripDropDownButtonDonatemenu.DropDownItems.Clear()
                End If

            Else

                ' The unregistered branch uses a plain red button with the same click handler as
                ' the registered drop-down.
                Dim oToolStripButton As ToolStripButton = Me.AddButton(UIText.Empty, Nothing, AddressOf PictureUac_MouseClick, UIText.RegisterButtonName)
                oToolStripButton.Alignment = ToolStripItemAlignment.Right
                oToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                If newonlydonate Then
                    Dim seprater12 As New ToolStripSeparator()
                    seprater12.Alignment = ToolStripItemAlignment.Right
                    Me.ToolStrip1.Items.Add(seprater12)
                End If
                Me.ToolStrip1.Items.Add(oToolStripButton)
                If nativeLanguage Then
                    oToolStripButton.Text = UIText.NotRegisteredTextNative
                Else
                    oToolStripButton.Text = UIText.NotRegisteredText
                End If

                oToolStripButton.Image = Drwing.ImageFromBase64String(DonateImage_Red)
                oToolStripButton.ForeColor = Color.DarkRed


            End If

        End If

    End Sub

    ''' <summary>
    ''' Handles both registration items. After a success in this session it only warns. On a virtual
    ''' OS it hands over to Piclicense_Click and ignores any error from it. Otherwise it needs a
    ''' non-empty HWI.FixedLicense.SC. When BagisYapmisMi(True) is already True it returns without a
    ''' message. If not, it shows frmKayit modally and rechecks, and it sets the flag and warns only
    ''' when the recheck succeeds.
    ''' </summary>
    Private Sub PictureUac_MouseClick(ByVal sender As Object, ByVal e As EventArgs)
        If UacHasBeensuccesfull Then


            UnsuccesFulllyPaidHigherPower()

            Return
        End If

        If OS.isVirtualOS() Then
            Try
                Piclicense_Click(sender, e)
            Catch ex As Exception
            End Try

        Else
            Try

                If String.IsNullOrEmpty(HWI.FixedLicense.SC) Then
                    If LanguageHelper.IsNativeLanguage() Then
                        ' Thrown only to reach the Catch below, which reports the localized
                        ' message and returns.
                        Throw New ArgumentException(UIText.MissingSerialMessageNative)
                    Else
                        Throw New ArgumentException(UIText.MissingSerialMessage)
                    End If

                End If
                If HWI.BagisYapmisMi(True) Then

                    ' UacHasBeensuccesfull was False at the top of this method, so this returns.
                    If Not UacHasBeensuccesfull Then Return

                Else
                    Using ocaller As frmKayit = New frmKayit()
                        ocaller.ShowDialog(Me)

                    End Using

                    If HWI.BagisYapmisMi(True) Then
                        UacHasBeensuccesfull = True

                    Else
                        Return

                    End If
                End If

            Catch ex As Exception
                ErrorReporter.Show(ex, True, 10, LocationNew.BotomRight)
                Return
            End Try


            ' Reached only after the frmKayit dialog turned BagisYapmisMi(True) True.
            UnsuccesFulllyPaidHigherPower()

        End If


    End Sub

    ''' <summary>
    ''' Shows the already-registered warning in the current language. Any failure to show it is
    ''' ignored.
    ''' </summary>
    Private Sub UnsuccesFulllyPaidHigherPower()

        Try
            Dim themsg As String = UIText.Empty

            If LanguageHelper.IsNativeLanguage() Then
                themsg += UIText.AlreadyRegisteredMessageNative
            Else
                themsg += UIText.AlreadyRegisteredMessage
            End If

            MessageBox.Show(Me, themsg, AppInfo.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub PicDonate_Click(ByVal sender As Object, ByVal e As EventArgs)


        On Error Resume Next

        ' The URL comes from RegNowAffiliate with this control passed in, and it is opened only if
        ' non-empty. Errors are skipped by On Error Resume Next.
        Dim donationUrl As String = RegNowAffiliate.Get_Donation_Buy_or_Regnow_URL(Me)
        If Not String.IsNullOrEmpty(donationUrl) Then

            GF.OpenLinkInWebBrowser(donationUrl, True)


        End If


    End Sub

    ''' <summary>
    ''' On a virtual OS it shows the license dialog only while BagisYapmisMi(True) is False, then
    ''' rechecks, and on success sets the flag and warns. When that call is already True, nothing
    ''' happens. On a physical machine it always shows the dialog and does not recheck.
    ''' </summary>
    Private Sub Piclicense_Click(ByVal sender As Object, ByVal e As EventArgs)
        If UacHasBeensuccesfull Then

            UnsuccesFulllyPaidHigherPower()


            Return
        End If
        If OS.isVirtualOS() Then

            If Not HWI.BagisYapmisMi(True) Then

                ShowVirtualLicense(Me)

                If HWI.BagisYapmisMi(True) Then
                    UacHasBeensuccesfull = True
                    UnsuccesFulllyPaidHigherPower()
                End If

            End If

        Else

            ShowVirtualLicense(Me)
        End If

    End Sub


    ''' <summary>
    ''' Shared, so it needs no toolbar instance. frmVirtuallicense receives Not OS.isVirtualOS,
    ''' which is True on a physical machine. It is shown modally to the owner as a fixed, centred
    ''' dialog without maximize or minimize buttons, and Using disposes it. Errors go to
    ''' ErrorReporter.
    ''' </summary>
    Public Shared Sub ShowVirtualLicense(owner As IWin32Window)
        Try

            Using oCaller As Form = New frmVirtuallicense(Not OS.isVirtualOS())

                oCaller.StartPosition = FormStartPosition.CenterScreen
                oCaller.MaximizeBox = False
                oCaller.MinimizeBox = False

                oCaller.FormBorderStyle = FormBorderStyle.Fixed3D

                oCaller.ShowDialog(owner)

            End Using

        Catch ex As Exception
            ErrorReporter.Show(ex, True, 10, LocationNew.BotomRight)
        End Try

    End Sub

    ''' <summary>
    ''' Opens two modeless instances, built with False and then True, so both constructor variants
    ''' appear together. Each has its own Try, so a failure with the first still lets the second
    ''' open. Show returns at once, so neither form is wrapped in Using here.
    ''' </summary>
    Public Shared Sub ShowVirtualLicenseTest()
        Try


            Dim oCaller As Form = New frmVirtuallicense(False)
            oCaller.StartPosition = FormStartPosition.CenterScreen
            oCaller.MaximizeBox = False
            oCaller.MinimizeBox = False
            oCaller.FormBorderStyle = FormBorderStyle.Fixed3D
            oCaller.Show()

        Catch ex As Exception
            ErrorReporter.Show(ex, True, 10, LocationNew.BotomRight)
        End Try
        Try


            Dim oCaller As Form = New frmVirtuallicense(True)
            oCaller.StartPosition = FormStartPosition.CenterScreen
            oCaller.MaximizeBox = False
            oCaller.MinimizeBox = False
            oCaller.FormBorderStyle = FormBorderStyle.Fixed3D
            oCaller.Show()

        Catch ex As Exception
            ErrorReporter.Show(ex, True, 10, LocationNew.BotomRight)
        End Try


    End Sub


End Class
