' Drives the product registration window. On load it reads the stored serial and registration
' state from HWI, fills and styles the labels, and decides which activation controls are usable.
' Each edit or paste of a code sanitizes the text and enables Activate only for a fixed or
' universal license key. Activation either sends a universal key through HandleUniversalLicense,
' which may start an UlisTryUpdate worker and pump messages until its isBusy flag clears, or calls
' HWI.AktifEt and checks the resulting license type. Failures become exceptions shown as alerts,
' and shared helpers let other code show the register-to-use notice.
Imports ProxyMask
Imports HWI
Imports DevComponents.DotNetBar

Partial Public Class frmKayit

    ''' <summary>
    ''' Product categories. ShowDonationRequestOrBuy4ThisFeature and InitializeForm pick their texts
    ''' by comparing GetProductType() against these values.
    ''' </summary>
    Public Enum ProductType
        FreeWare = 0
        FreeWareWithLiteDonate = 1
        FreeWareWithLiteUpgradeToPro = 2
        Commercial = 3
    End Enum

#Region "Public interface"

    ''' <summary>
    ''' Builds the designer controls and fixes the starting size at 720 by 500. With On Error Resume
    ''' Next, a failing step is skipped rather than stopping construction.
    ''' </summary>
    Public Sub New()
        On Error Resume Next
        ' This call is required by the designer.
        InitializeComponent()

        Me.Size = New System.Drawing.Size(720, 500)
    End Sub

#End Region

#Region "Private methods"

#Region "LicenseTypeCheckers"
    ''' <summary>
    ''' Asks HWI whether the text is a fixed license key. Any exception from that check counts as
    ''' "not a key", so the load code and the TextChanged handler can pass partial or garbage input.
    ''' </summary>
    Private Function IsFixedLicenseKey(ByVal sc As String) As Boolean
        Try

            Return HWI.FixedLicense.isFixedLicense(sc)
        Catch ex As Exception

            Return False
        End Try
    End Function


#End Region

    ''' <summary>
    ''' Chooses a notice by product type and fixed-license state, then shows it either as a
    ''' bottom-right alert or as a warning message box titled with the product name. If
    ''' GetProductType returns a value outside the four enum members, t stays empty and an empty
    ''' notice is shown.
    ''' </summary>
    Private Shared Sub ShowDonationRequestOrBuy4ThisFeature(ByVal OwnerWindow As IWin32Window, Optional ByVal showinballon As Boolean = False)
        On Error Resume Next

        Dim t As String = ""
        If GetProductType() = ProductType.FreeWare Or
         GetProductType() = ProductType.FreeWareWithLiteDonate Then
            If isFixedLicense() Then
                t = "Thank you for registering this feature"
            Else
                t = "This is a register only Feature. Please spend a coin and click activate"
            End If
        ElseIf GetProductType() = ProductType.FreeWareWithLiteUpgradeToPro Or
            GetProductType() = ProductType.Commercial Then
            If isFixedLicense() Then
                t = "This feature is registered."
                t &= vbCrLf
                t &= vbCrLf
                t &= "Registered version"
                t &= vbCrLf
                t &= vbCrLf
                t &= " Thank you for registering this feature"
            Else
                t = "This option is only available in a registered copy."
                t &= vbCrLf
                t &= vbCrLf
                t &= "Please register to use it."
                t &= vbCrLf
                t &= vbCrLf
                t &= "<b>UNREGISTERED!</b>"
            End If

        End If
        If showinballon Then
            Alertt(t, True, 10, LocationNew.BotomRight)
        Else

            MessageBox.Show(t, GetProName(), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Public entry point, so code outside the form can raise the same notice without access to the
    ''' private shared method.
    ''' </summary>
    Public Shared Sub _ShowDonationRequestOrBuy4ThisFeature(ByVal OwnerWindow As IWin32Window, Optional ByVal showinballon As Boolean = False)
        ShowDonationRequestOrBuy4ThisFeature(OwnerWindow, showinballon)
    End Sub

    ''' <summary>
    ''' Load handler, and the order matters. InitializeForm1 centers the buttons,
    ''' UpdateMissingSeralNumberInfo fills lblSerial, and only then is lblSerial tested to decide
    ''' whether activation is possible. On Error Resume Next means a failing step is skipped and the
    ''' rest of the setup still runs.
    ''' </summary>
    Private Sub InitializeForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        InitializeForm1()
        If isFixedLicense() Then
            Me.Text = "Ushahidi License"
            lblActivationCode.Text = "Register Ushahidi Tool"
        Else
            Me.Text = "Reg. Proxy Mask"
            lblActivationCode.Text = "Register Proxy Mask"
        End If

        btnCopyPSerial.Text = MM.Localization.GetLocalString("            Copy To Clipboard", "frmKayit", Nothing)
        btnPasteActivationcode.Text = MM.Localization.GetLocalString("              Paste From Clipboard", "frmKayit", Nothing)
        btnActivate2.Text = MM.Localization.GetLocalString("Activate", "frmKayit", Nothing)
        lblTop.Text = MM.Localization.GetLocalString("<b><i>{msg}</i></b>", "frmKayit", Nothing)
        lblProductSerial.Text = MM.Localization.GetLocalString("Product Serial:", "frmKayit", Nothing)
        If GetProductType() = ProductType.FreeWare Or GetProductType() = ProductType.FreeWareWithLiteDonate Then
            btnBuyOrMakeDonation1.Image = PicCoins.Image
        Else
            btnBuyOrMakeDonation1.Image = PicCoins.Image
        End If

        ' Only plain FreeWare gets the localized "Donate" caption. Every other type shows thanks
        ' when a fixed license exists and "Buy or Donate" otherwise.
        If GetProductType() <> ProductType.FreeWare Then
            If isFixedLicense() Then
                btnBuyOrMakeDonation1.Text = "Thank you for registering"
            Else
                btnBuyOrMakeDonation1.Text = "Buy or Donate"
            End If
        Else
            btnBuyOrMakeDonation1.Text = MM.Localization.GetLocalString("                                      Donate", "frmKayit", Nothing) 'self payed donation software
        End If
        btnBuyOrMakeDonation1.BackColor = ColorTranslator.FromHtml("#9694F9")
        btnBuyOrMakeDonation1.ImageAlign = ContentAlignment.MiddleLeft

        ' Setting lblSerial here also raises lblSerial.TextChanged, which runs
        ' txtACode_TextChanged and recomputes the Activate button and the hand icon position.
        UpdateMissingSeralNumberInfo()
        Dim isRegistred As Boolean = HWI.BagisYapmisMi(True)

        Me.txtACode.WatermarkEnabled = True
        Me.txtACode.WatermarkColor = ColorTranslator.FromHtml("#C5C5E2")
        ' Hidden by default; it becomes visible only in the branch that has a serial and no
        ' registration.
        Me.btnBuyOrMakeDonation1.Visible = False
        Dim msg As String = ""
        ' An empty serial means there is nothing to activate, so the code box and all three action
        ' buttons are disabled. Otherwise the expiry text is colored and shown in lblMessage.
        If String.IsNullOrEmpty(lblSerial.Text) Then
            If isFixedLicense() Then
                Me.lblMessage.Text = ""
            Else
                Me.lblMessage.Text = "No need to activate"
            End If
            Me.txtACode.Enabled = False
            Me.btnActivate2.Enabled = False
            Me.btnCopyPSerial.Enabled = False
            Me.btnPasteActivationcode.Enabled = False
        Else
            Me.btnBuyOrMakeDonation1.Visible = Not isRegistred
            msg = GetRegistrationExpMsg()
            msg = ColorMeRed(msg, Global.System.Drawing.ColorTranslator.FromHtml("#C5C5E2"))
            Me.lblMessage.Text = msg
        End If
        If isFixedLicense() Then
            Me.btnCopyEmail.Tooltip = "Copy to clipboard"
            Me.lblSendEmailForHelp.Text = "Need more help? <a href=""mailto:help@supportdesk.example""><b><u>help@supportdesk.example</u></b></a>"
        Else
            Me.btnCopyEmail.Tooltip = "Piggy/or Donate"
            Me.lblSendEmailForHelp.Text = "Click here to donate"
        End If

        'getsupport
        msg = ""
        If isFixedLicense() Then
            msg &= "Send me a request"
            msg &= "<br/>"
            msg &= "Replay time might be 5 min up to 1 day."
            msg &= "<br/>"
            msg &= "Provide the product Serial Number together with a <u><b>what | where | when | how</b></u> detail description of your question or problem."
            msg &= "<br/>"
            msg &= "So I could be able to understand you and answer all your questions."
            msg &= "<br/>"
            msg &= "Thank you."
        Else
            msg &= "Unregistered user/SpamCaller/Hacker?/Identity Theft Criminal"
            msg &= "<br/>"
            msg &= "...stay tuned."
            msg &= "<br/>"
            msg &= "We do not support unregistered copies for any type of questions, errors or problems."
            msg &= "<br/>"
            msg &= "Your chance on this group(or future) are 0 out of 100."
            msg &= "<br/>"
            msg &= "Please register your copy first."
        End If


        MM.Devcomponent.AddToolTip(Me.txtACode, msg, "", "", New Size(400, 0), Nothing, Nothing, False, 1, False)
        Me.panelLine.Height = 1
        Me.panelLine.BackColor = Color.LightGray
        Me.panelLine.Visible = True
        ' A registered copy drops the top prompt. The form loses 70 pixels of height and
        ' lblMessage gains the same 70; for example, a 500-pixel-high form becomes 430 and the
        ' freed space goes to the message.
        If isRegistred Then
            Me.Height -= 70
            Me.lblMessage.Height += 70
        End If
        Me.lblTop.Visible = Not isRegistred
        ' Re-evaluates Activate after the setup above. A registered copy never gets it enabled at
        ' load, and an unregistered one only if the box already holds a valid fixed or universal
        ' key.
        Me.btnActivate2.Enabled = Not isRegistred AndAlso (IsFixedLicenseKey((Me.txtACode.Text)) OrElse HWI.UniversalLicense.isValidUniversalLicenseKey(Me.txtACode.Text))


        ' Gives keyboard focus to the code box so a paste goes straight into it.
        Me.ActiveControl = Me.txtACode
    End Sub

    ''' <summary>
    ''' Builds the markup body for lblMessage using &lt;br/&gt; line breaks and the ColorMe helpers.
    ''' Both branches produce the same layout apart from spacing, and each ends with the product
    ''' name and the current fixed-license serial.
    ''' </summary>
    Private Shared Function GetRegistrationExpMsg() As String
        Dim msg As String = ""
        If isFixedLicense() Then
            msg &= "After 30 free days."
            msg &= "<br/>"
            msg &= "Support and Regular Updates may be purchased from"
            msg &= "<br/>"
            msg &= "<br/>"
            msg &= "Consider donating to Boost their Development Team: "
            msg &= "<br/>"
            msg &= "• Donations Develop this Free Program further..."
            msg &= "<br/>"
            msg &= "<br/>"
            msg &= ColorMeRed("• YES, I want to BOOST THEIR DEVELOPMENT TEAM by purchasing a Donation Subscription...", Color.DarkRed, "b")
            msg &= "<br/>"
            msg &= "<br/>"
            msg = msg & ColorMeDarkBlue("• ANY amount is higly valued.") & " Thank you in advance."
            msg &= "<br/>"
            msg = msg & ColorMeDarkBlue("Warnings!!! ^^^ ") & "• After that period, the program WILL continue to work, however, It will NOT get any new update or support!!! ^^^ "
            msg &= "<br/>"
            msg = msg & ColorMeDarkBlue("• Donations are available at:") & " " & GetProName()
            msg &= "<br/>"
            msg = msg & ColorMeDarkBlue("• Product Serial:") & " " & HWI.FixedLicense.SC & " "
            msg &= "• and for getting ultimate SUPPORT SERVICE"
        Else
            msg &= "After 30 free days."
            msg &= "<br/>"
            msg &= "Support and Regular Updates may be purchased from"
            msg &= "<br/>"
            msg &= "<br/>"
            msg &= "Consider donating to Boost their Development Team: "
            msg &= "<br/>"
            msg &= "•  Donations Develop this Free Program further..."
            msg &= "<br/>"
            msg &= "<br/>"
            msg &= ColorMeRed("• YES, I want to BOOST THEIR DEVELOPMENT TEAM by purchasing a Donation Subscription...", Color.DarkRed, "b")
            msg &= "<br/>"
            msg &= "<br/>"
            msg = msg & ColorMeDarkBlue("• ANY amount is higly valued.") & " Thank you in advance."
            msg &= "<br/>"
            msg = msg & ColorMeDarkBlue("Warnings!!! ^^^ ") & "• After that period, the program WILL continue to work, however, It will NOT get any new update or support!!! ^^^"
            msg &= "<br/>"
            msg = msg & ColorMeDarkBlue("• Donations are available at:") & " " & GetProName()
            msg &= "<br/>"
            msg = msg & ColorMeDarkBlue("• Product Serial:") & " " & HWI.FixedLicense.SC & " "
            msg &= "•  and for getting ultimate SUPPORT SERVICE"

        End If
        Return msg
    End Function

    ''' <summary>
    ''' Copies the stored serial into lblSerial in upper case; a null or empty serial becomes an
    ''' empty string. InitializeForm relies on that empty value to mean "nothing to activate".
    ''' </summary>
    Private Sub UpdateMissingSeralNumberInfo()
        Dim tempsn As String = HWI.FixedLicense.SC
        If Not String.IsNullOrEmpty(tempsn) Then
            tempsn = tempsn.ToUpperInvariant
        Else
            tempsn = ""
        End If

        Dim tempTime As String = HWI.FixedLicense.AC
        If Not String.IsNullOrEmpty(tempTime) Then
            tempTime = tempTime.ToUpperInvariant
        Else
            tempTime = ""
        End If
        lblSerial.Text = tempsn
    End Sub


    ''' <summary>
    ''' Copies the displayed serial, then shows what the clipboard now holds so the user sees
    ''' exactly what was copied. Clipboard errors are reported instead of thrown.
    ''' </summary>
    Private Sub btnCopyPSerial_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCopyPSerial.Click
        Try

            System.Windows.Forms.Clipboard.SetText(Me.lblSerial.Text)
            MessageBox.Show(System.Windows.Forms.Clipboard.GetText, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub btnPasteActivationcode_Click(ByVal n As Object, ByVal o As System.EventArgs) Handles btnPasteActivationcode.Click
        On Error Resume Next
        Dim s As String = System.Windows.Forms.Clipboard.GetText
        ' Strips HTML line breaks and CRLFs from codes copied out of mails or web pages, so a
        ' wrapped code is joined into one line before sanitizing.
        s = s.Replace("<br />", "").Replace(vbCrLf, "")
        PasteLicenseCode(s)
    End Sub

    ''' <summary>
    ''' Puts the sanitized code into the box, which raises TextChanged and so updates Activate. It
    ''' then focuses the box with the caret at the end of the text.
    ''' </summary>
    Private Sub PasteLicenseCode(ByVal s As String)
        On Error Resume Next
        Me.txtACode.Text = HWI.SenitizeSerialAndActivation(s)
        Me.txtACode.Focus()
        Me.txtACode.SelectionLength = 0
        If Not String.IsNullOrEmpty((Me.txtACode.Text)) Then
            Me.txtACode.SelectionStart = Me.txtACode.TextLength
        End If
    End Sub

    Private Sub txtACode_KeyPress(ByVal n As Object, ByVal o As KeyPressEventArgs) Handles txtACode.KeyPress
        On Error Resume Next
        ' Character 27 is Escape. It clears the box, and marking the key handled stops it from
        ' reaching the control.
        If o.KeyChar = Global.Microsoft.VisualBasic.ChrW(27) Then
            o.Handled = True
            Me.txtACode.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Also wired to lblSerial.TextChanged, so it runs when the serial label is filled as well as
    ''' on each edit. The text is sanitized before validation, so the button state matches what
    ''' btnActivate2_Click will submit.
    ''' </summary>
    Private Sub txtACode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtACode.TextChanged, lblSerial.TextChanged
        On Error Resume Next
        Dim t As String = HWI.SenitizeSerialAndActivation(Me.txtACode.Text)
        Me.btnActivate2.Enabled = IsFixedLicenseKey((t)) OrElse HWI.UniversalLicense.isValidUniversalLicenseKey(t)
        If Me.btnActivate2.Enabled Then
            Me.btnActivate2.ColorTable = eButtonColor.BlueOrb
            Me.btnActivate2.Font = Me.btnActivate1.Font
            ' Parks the hand icon just left of its target with a 2-pixel gap and centers it
            ' vertically. For example, a 30-pixel-high button at top 100 and a 20-pixel icon give
            ' top 100 + (30 - 20) \ 2 = 105.
            Me.picHand.Left = Me.btnActivate2.Left - Me.picHand.Width - 2
            Me.picHand.Top = Me.btnActivate2.Top + (Me.btnActivate2.Height - Me.picHand.Height) \ 2
        Else
            Me.btnActivate2.ColorTable = eButtonColor.Flat
            Me.btnActivate2.Font = Me.btnPasteActivationcode.Font
            Me.picHand.Left = Me.txtACode.Left - Me.picHand.Width - 2
            Me.picHand.Top = Me.txtACode.Top + (Me.txtACode.Height - Me.picHand.Height) \ 2

        End If
    End Sub

    ''' <summary>
    ''' Starts an UlisTryUpdate on a thread-pool thread and blocks the caller until its isBusy flag
    ''' clears. The loop sleeps 10 ms per turn and calls DoEvents roughly every 100 ms. That message
    ''' pumping lets the worker's Control.Invoke calls, for the wait dialog and alerts, run on this
    ''' UI thread; if the thread only slept, they could not run.
    ''' </summary>
    Private Shared Sub ReceiveUniversalLicenseAsync(ByVal OwnerNotNull As Form, Optional ByVal sUniversalLicense As String = "")
        Dim t As New UlisTryUpdate(OwnerNotNull, sUniversalLicense, True)
        Dim sw As New System.Diagnostics.Stopwatch()
        sw.Start()
        Do
            If sw.Elapsed.TotalMilliseconds > 100 Then
                Windows.Forms.Application.DoEvents()
                sw.Restart()
            End If
            Threading.Thread.Sleep(10)
        Loop While t.isBusy
    End Sub
    ''' <summary>
    ''' Activates a universal key through HWI and turns the listed failure statuses into an
    ''' ArgumentException carrying the status text, which the caller shows as an alert. Any other
    ''' status goes on to the download check. When that check says a download is needed, the call
    ''' blocks until the background update has finished.
    ''' </summary>
    Public Shared Sub HandleUniversalLicense(ByVal OwnerNotNull As Form, ByVal sUniversalLicense As String)
        Dim p As String = HWI.SenitizeSerialAndActivation(sUniversalLicense)
        Dim kh As HWI.UniversalLicense.UniversalLicenseHolder = HWI.UniversalLicense.AktifEt(p)

        Dim u As String = ""
        Select Case kh.Statuss
            Case HWI.DateTimeHelper.LicenseExpirationStatus.The_license_belongsto_another_product
                u = HWI.DateTimeHelper.GetLicenseExpirationStatusText(kh.Statuss)
            Case HWI.DateTimeHelper.LicenseExpirationStatus.UNKNOWN
                u = HWI.DateTimeHelper.GetLicenseExpirationStatusText(kh.Statuss)
            Case HWI.DateTimeHelper.LicenseExpirationStatus.Failed_To_Parse_License
                u = HWI.DateTimeHelper.GetLicenseExpirationStatusText(kh.Statuss)
            Case HWI.DateTimeHelper.LicenseExpirationStatus.No_license_provided
                u = HWI.DateTimeHelper.GetLicenseExpirationStatusText(kh.Statuss)
            Case HWI.DateTimeHelper.LicenseExpirationStatus.License_TEMPORARILY_Expired
                u = HWI.DateTimeHelper.GetLicenseExpirationStatusText(kh.Statuss)

        End Select
        If Not String.IsNullOrEmpty(u) Then
            Throw New ArgumentException(u)
        End If
        ' Passes the sanitized key and 15 to decide whether a fresh license must be fetched; when
        ' it returns False, nothing more is done.
        Dim ret As Boolean = HWI.UniversalLicense.Updater.ShouldDownloadLicenseFromInternet(p, 15)
        If ret Then
            ReceiveUniversalLicenseAsync(OwnerNotNull, p)
        Else
        End If
    End Sub

    ''' <summary>
    ''' Universal keys take their own path and close the form once handled. Other codes are
    ''' activated through HWI.AktifEt and accepted only if the resulting license type is not
    ''' NoLicense. Every failure, including those from HandleUniversalLicense, ends in the Catch,
    ''' which shows it as an alert and leaves the form open for another try.
    ''' </summary>
    Private Sub btnActivate2_Click(ByVal n As Object, ByVal o As EventArgs) Handles btnActivate2.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            Dim msg As String = ""
            Dim t As String = HWI.SenitizeSerialAndActivation(Me.txtACode.Text)
            If HWI.UniversalLicense.isValidUniversalLicenseKey(t) Then
                HandleUniversalLicense(Me, t)
                Me.Close()
                Return
            End If

            HWI.AktifEt(t)
            Dim licType As HWI.LicenseType = HWI.GetActivationType()

            If licType = HWI.LicenseType.NoLicense Then
                If isFixedLicense() Then
                    msg = ColorMeRed(String.Format("No License found for code: {0}", t), "Red", "")
                    msg &= "<br/>"
                    msg = msg & ColorMeRed("help@supportdesk.example", Color.Blue) & "The code is known and recognized, however it is NOT VALID. "
                    msg &= "<br/>"
                Else
                    msg = ColorMeRed(String.Format("No License found for code: {0}", t), "Red", "")
                    msg &= "<br/>"
                    msg &= "Check your paste/copy is just right"
                    msg &= ColorMeRed("help@supportdesk.example", Color.Blue)
                    msg &= "<br/>"
                End If
                ' Throwing here routes the built markup message into the same alert as other
                ' failures and skips Close.
                Throw New ArgumentException(msg)
            End If
            Me.Close()

        Catch ex As Exception
            Alertt(ex, True, 30, LocationNew.BotomRight)
        Finally
            ' Restoring the cursor is guarded on its own, so an error there cannot replace the
            ' outcome of the activation attempt.
            Try
                Me.Cursor = System.Windows.Forms.Cursors.Default
            Catch
            End Try

        End Try
    End Sub

    ''' <summary>
    ''' Asks RegNowAffiliate for the buy or donate address for this form and opens it in the
    ''' browser. Errors are shown in a DotNetBar message box.
    ''' </summary>
    Private Sub btnBuyOrMakeDonation1_Click(ByVal n As Object, ByVal o As EventArgs) Handles btnBuyOrMakeDonation1.Click
        Try
            Dim t As String = RegNowAffiliate.Get_Donation_Buy_or_Regnow_URL(Me)
            MM.GF.OpenLinkInWebBrowser(t, True)
        Catch ex As Exception
            MessageBoxEx.Show(ex.Message, GetProName(), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the support site. On Error Resume Next drops any failure silently, as it does in the
    ''' mail link handler below.
    ''' </summary>
    Private Sub LinkLabelWebSite_LinkClicked(ByVal n As Object, ByVal o As LinkLabelLinkClickedEventArgs) Handles LinkLabelWebSite.LinkClicked
        On Error Resume Next
        MM.GF.OpenLinkInWebBrowser("http://www.supportdesk.example", True)
    End Sub

    Private Sub lblSendEmailForHelp_MarkupLinkClick(ByVal n As Object, ByVal o As MarkupLinkClickEventArgs) Handles lblSendEmailForHelp.MarkupLinkClick
        On Error Resume Next
        MM.GF.MailTo("help@supportdesk.example")
    End Sub

    ''' <summary>
    ''' Copies the help address and shows the clipboard content as confirmation; failures become an
    ''' alert.
    ''' </summary>
    Private Sub btnCopyEmail_Click(ByVal n As Object, ByVal o As EventArgs) Handles btnCopyEmail.Click
        Try
            System.Windows.Forms.Clipboard.SetText("help@supportdesk.example")
            MessageBox.Show(Me, Clipboard.GetText, GetProName(), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            Alertt(ex, True, 10, LocationNew.BotomRight)
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches links in the message markup by exact, case-sensitive href. "buy" reuses the
    ''' donation button handler. "sendmail" copies a ready-made message header with the product name
    ''' and serial to the clipboard and shows it. Any other href does nothing.
    ''' </summary>
    Private Sub lblMessage_MarkupLinkClick(ByVal sender As Object, ByVal e As MarkupLinkClickEventArgs) Handles lblMessage.MarkupLinkClick
        Try
            If String.CompareOrdinal(e.HRef, "buy") = 0 Then
                btnBuyOrMakeDonation1_Click(btnBuyOrMakeDonation1, New EventArgs)
            ElseIf String.CompareOrdinal(e.HRef, "sendmail") = 0 Then
                Dim t As String = ""
                If isFixedLicense() Then
                    t = "help@supportdesk.example"
                    t &= vbCrLf
                    t &= "Subject: Feature Suggestion for"
                    t &= vbCrLf
                    t &= GetProName()
                    t &= vbCrLf
                    t = t & "My product Serial Number is: " & HWI.FixedLicense.SC
                    System.Windows.Forms.Clipboard.SetText(t)
                Else
                    t = "help@supportdesk.example"
                    t &= vbCrLf
                    t &= "Subject: Feature Suggestion for "
                    t &= vbCrLf
                    t &= GetProName()
                    t &= vbCrLf
                    t = t & "My activation serial: " & HWI.FixedLicense.SC
                    System.Windows.Forms.Clipboard.SetText(t)
                End If

                MessageBox.Show(Me, Clipboard.GetText, GetProName(), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            Alertt(ex, True, 10, LocationNew.BotomRight)
        End Try
    End Sub

    ''' <summary>
    ''' Recenters the buttons whenever the form size changes, including the 70-pixel shrink done at
    ''' load.
    ''' </summary>
    Private Sub FrmKayit_Resize(ByVal n As Object, ByVal o As EventArgs) Handles Me.Resize
        InitializeForm1()
    End Sub

    ''' <summary>
    ''' Integer division keeps positions whole. For example, a 720-pixel form and a 200-pixel button
    ''' give Left = (720 - 200) \ 2 = 260. Activate is centered under the code box rather than on
    ''' the form.
    ''' </summary>
    Private Sub InitializeForm1()
        On Error Resume Next
        btnBuyOrMakeDonation1.Left = (Me.Width - btnBuyOrMakeDonation1.Width) \ 2
        btnActivate2.Left = txtACode.Left + (txtACode.Width - btnActivate2.Width) \ 2
    End Sub

    Private Sub btnActivate1_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        Me.Close()

    End Sub
    ''' <summary>
    ''' Suppressing Enter keeps the key from being passed on to the code box, so activation happens
    ''' only through the button.
    ''' </summary>
    Private Sub txtACode_KeyDown(ByVal n As Object, ByVal o As KeyEventArgs) Handles txtACode.KeyDown
        On Error Resume Next
        If o.KeyCode = Keys.Enter Then
            o.SuppressKeyPress = True
        End If
    End Sub

    Private Sub lblMessage_Click(ByVal n As Object, ByVal o As EventArgs) Handles lblMessage.Click

    End Sub


#End Region

    ''' <summary>
    ''' Runs a single license update attempt, either on the thread pool or inline, and exposes
    ''' isBusy for polling. isBusy is set before the work is queued, so a caller polling right after
    ''' construction never sees False too early.
    ''' </summary>
    Public NotInheritable Class UlisTryUpdate
        Public isBusy As Boolean
        Private ov As Form
        Private suniLic As String

        Public Sub New(ByVal OwnerNotNull As Form, ByVal sUniversalLicense As String, ByVal Async As Boolean)
            ov = OwnerNotNull
            suniLic = sUniversalLicense
            Me.isBusy = True
            If Async Then
                Threading.ThreadPool.QueueUserWorkItem(AddressOf Me.OneTimeUoJob)
            Else
                OneTimeUoJob(Nothing)
            End If


        End Sub

        ''' <summary>
        ''' Uses the given key or, when that is empty, the stored universal license. With no key at
        ''' all, or no download needed, it just clears isBusy. Otherwise it shows a wait dialog on
        ''' the owner's thread, runs TryUpdateLicense, hides the dialog, and rethrows any returned
        ''' exception so the error path shows it.
        ''' </summary>
        Private Sub OneTimeUoJob(ByVal unUsed As Object)
            Dim ShowMsg As String = "Please wait for download. It might take awhile."

            If isFixedLicense() Then
                ShowMsg = "Please wait while your license is updated."
            End If

            Dim one4Flasher As String = ""
            Dim err As String = ""
            Dim wa As Wait = Nothing

            Try
                Dim uLic As String = suniLic
                If String.IsNullOrEmpty(uLic) Then
                    uLic = HWI.UniversalLicense.AC()
                End If
                If Not String.IsNullOrEmpty(uLic) Then
                    Dim hasInternet As Boolean = HWI.UniversalLicense.Updater.ShouldDownloadLicenseFromInternet(uLic, 15)
                    If hasInternet Then
                        If ov IsNot Nothing AndAlso ov.IsHandleCreated Then
                            ' Invoke is synchronous, so wa is assigned before TryUpdateLicense
                            ' starts and the later hide call can see it. The dialog is skipped
                            ' when the owner has no window handle yet.
                            ov.Invoke(Sub()
                                          wa = New Wait(ov)
                                          If isFixedLicense() Then
                                              wa.Show("Please wait while your license is updated.", Nothing, False)
                                          Else
                                              wa.Show("Please wait for download. It might take awhile.", Nothing, False)
                                          End If

                                      End Sub)
                        End If


                        Dim result As System.Exception = HWI.UniversalLicense.Updater.TryUpdateLicense(uLic)

                        If ov IsNot Nothing AndAlso ov.IsHandleCreated Then
                            ov.Invoke(Sub()
                                          If wa IsNot Nothing Then wa.Hide()
                                      End Sub)
                        End If
                        If result IsNot Nothing Then
                            ' TryUpdateLicense reports failure by returning an exception rather
                            ' than throwing. Throwing it here sends it to the common error
                            ' display.
                            Throw result
                        End If
                    End If
                End If

            Catch ex As Exception
                err = ex.Message
                ' The error path jumps past the normal exit, so the alert is raised before isBusy
                ' is cleared.
                GoTo displayerror
            End Try

            isBusy = False
            Return
displayerror:
            Try
                ' Without an owner, the alert is raised from this thread; with one, it is
                ' marshaled onto the owner's UI thread.
                If ov Is Nothing Then
                    If String.IsNullOrEmpty(one4Flasher) Then
                        Alertt(err, True, 30, LocationNew.BotomRight)
                    Else
                        Alertt(one4Flasher, AlertCustom.msgTypeEnum.MsgInfo, True, 10, LocationNew.BotomRight)
                    End If
                Else
                    ov.Invoke(Sub()
                                  If String.IsNullOrEmpty(one4Flasher) Then
                                      Alertt(err, True, 30, LocationNew.BotomRight)
                                  Else
                                      Alertt(one4Flasher, AlertCustom.msgTypeEnum.MsgInfo, True, 10, LocationNew.BotomRight)
                                  End If
                              End Sub)
                End If

            Catch ex As Exception
                ' Even if showing the alert fails, isBusy is cleared before rethrowing, so the
                ' polling loop in ReceiveUniversalLicenseAsync can end.
                isBusy = False
                Throw ex
            End Try
            isBusy = False
        End Sub

    End Class


End Class
