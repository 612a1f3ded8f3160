' Lets the user license the program either by an automatic exchange run by VirtualLicenseCreator
' or by typing a universal license key. On load it picks captions depending on whether
' OS.isVirtualOS reports a virtual machine, builds an HTML help text from them, and binds a
' LoggerConsole to the rich text box. The exchange button starts a creator whose StatusChanged
' events write to that console and drive the progress bar. Closing the form cancels any running
' creator and clears the clipboard. The universal-key path validates the typed key and passes it
' to frmKayit before closing.
Imports System.ComponentModel
Imports DevComponents.DotNetBar
Imports ZalsaNo.MM
Imports ZalsaNo.MM.clsResourceStringInterceptor
Imports HWI = ZalsaNo.MM.HardwareInfo

Public Class frmVirtuallicense
    ''' <summary>
    ''' Set only by the constructor; when True, the exchange first requires HWI.BagisYapmisMi(True)
    ''' to succeed, and the value is also passed to each VirtualLicenseCreator.
    ''' </summary>
    Dim m_isHost As Boolean = False
    ''' <summary>
    ''' Stays Nothing until the exchange button is first clicked; the Closing handler checks for
    ''' Nothing before cancelling it.
    ''' </summary>
    Dim _VirtualLicenseCreator As VirtualLicenseCreator
    ''' <summary>
    ''' Created in InitLogging during Load, so the exchange click and the status handler rely on
    ''' Load having run first.
    ''' </summary>
    Dim m_LoggerConsole As LoggerConsole = Nothing

    Sub New(isHost As Boolean)
        ' With On Error Resume Next, a failing statement here is skipped and construction still
        ' completes.
        On Error Resume Next
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_isHost = isHost
        ' The position is computed here and again in Load, after the captions have been set.
        Me.Location = Devcomponent.SetFormLocation(Me, LocationNew.BottomLeft, 0)


    End Sub
    Sub InitLogging()
        ' Log lines go to the inner RichTextBox of RichTextBoxEx1, the control shown on the form.
        Dim rc As System.Windows.Forms.RichTextBox = Me.RichTextBoxEx1.RichTextBox
        m_LoggerConsole = New LoggerConsole(rc)
    End Sub

    Private Sub frmVirtuallicense_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Any failing statement in this handler is skipped and the next one runs.
        On Error Resume Next
        ' Captions are set before ShowHelpContent runs, because the help text quotes
        ' btnVirtualLicense.Text.
        If OS.isVirtualOS() Then
            Me.Text = My.Resources.frmVirtuallicense_Text_Virtual
            Me.btnVirtualLicense.Text = My.Resources.frmVirtuallicense_btnVirtualLicense_Text_LicenseExchange
        Else
            Me.Text = "Virtual License"
            Me.btnVirtualLicense.Text = My.Resources.frmVirtuallicense_btnupdateLic_Text_1uncommonVirtualMachine
        End If
        InitLogging()
        Me.Location = Devcomponent.SetFormLocation(Me, LocationNew.BottomLeft, 0)
        ShowHelpContent()
    End Sub

    ''' <summary>
    ''' Builds the help text in two stages: the non-virtual text is assembled first, and on a
    ''' virtual OS it is discarded and rebuilt from other resources. The universal license button is
    ''' enabled only on a virtual OS.
    ''' </summary>
    Private Sub ShowHelpContent()
        Dim helpstr As String = String.Empty
        If (MM.OS.isVirtualOS()) Then
            Me.btnUniversallicense.Enabled = True
        Else
            Me.btnUniversallicense.Enabled = False

        End If
        Me.btnUniversallicense.Text = My.Resources.frmVirtuallicense_btnUniversallicense_Text

        ' The header is DarkRed bold HTML, and paragraphs are separated with vbcrCRLF pairs.
        helpstr = HTML.TextColor(My.Resources.lblHelp_Text_UncommonVirtualMachineHt, Color.DarkRed, HTML.eMode.bold)
        helpstr &= vbcrCRLF
        helpstr &= vbcrCRLF
        helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_PleaseContactTo & HTML.Bold(My.Resources.btnUniversalkey) & My.Resources.frmVirtuallicense_lblHelp_Text_CreateYourLicense
        helpstr &= vbcrCRLF
        ' Quotes the button caption chosen in Load, so this line depends on Load having set it
        ' first.
        helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_YourMachineHashKeyIs & HTML.Bold(Me.btnVirtualLicense.Text)
        helpstr &= vbcrCRLF
        helpstr &= vbcrCRLF
        helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_PleaseEnsureThat
        helpstr &= vbcrCRLF
        helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_OnlineComputer
        helpstr &= vbcrCRLF
        helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_InternetConnection
        helpstr &= vbcrCRLF
        helpstr &= vbcrCRLF
        helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_HostNote1
        helpstr &= vbcrCRLF
        helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_SelectButtonForAutomaticLicenseExchange & HTML.Bold(Me.btnVirtualLicense.Text) & My.Resources.frmVirtuallicense_lblHelp_Text_Dot
        helpstr &= vbcrCRLF
        helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_HostNote2
        helpstr &= vbcrCRLF
        helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_HostNote3

        If OS.isVirtualOS() Then
            Me.btnUniversallicense.Text = My.Resources.frmVirtuallicense_btnUniversallicense_Text_UniversalkeyBT
            ' Plain assignment, not append, so everything built above is replaced on a virtual OS.
            helpstr = HTML.TextColor(My.Resources.lblHelp_Text_frmVirtuallicense_universalkeymessage, Color.DarkRed, HTML.eMode.bold)
            helpstr &= vbcrCRLF
            helpstr &= vbcrCRLF
            helpstr &= My.Resources.frmVirtuallicense_btnUniversallicense_Text_WeRecommandYourUse & HTML.Bold(My.Resources.frmVirtuallicense_btnUniversallicense_Text_LicenseExchange) & My.Resources.frmVirtuallicense_btnUniversallicense_Text_VirtualMachineAutomatic
            helpstr &= vbcrCRLF
            helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_IfYouDontHaveInternetAccess & HTML.Bold(Me.btnVirtualLicense.Text) & My.Resources.frmVirtuallicense_lblHelp_Text_UniversalMachineWithButton
            helpstr &= vbcrCRLF
            helpstr &= vbcrCRLF
            helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_ThisExchangeWork
            helpstr &= vbcrCRLF
            helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_OnlineComputerInternetconnection
            helpstr &= vbcrCRLF
            helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_VirtualNote1
            helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_VirtualNote2
            helpstr &= vbcrCRLF
            helpstr &= vbcrCRLF
            helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_VirtualNote3
            helpstr &= vbcrCRLF
            helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_AfterYouHaveCreatedYour & HTML.Bold(Me.btnVirtualLicense.Text) & My.Resources.frmVirtuallicense_lblHelp_Text_SelectButtonForLicenseExchange
            helpstr &= vbcrCRLF
            helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_VirtualNote4 & HTML.Bold(Me.btnVirtualLicense.Text) & My.Resources.frmVirtuallicense_lblHelp_Text_CreateYourLicenseWithButton
            helpstr &= vbcrCRLF
            helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_VirtualNote5
            helpstr &= vbcrCRLF
            helpstr &= My.Resources.frmVirtuallicense_lblHelp_Text_VirtualNote6
        End If


        ' Whichever branch built the text, it is assigned to the label only once, here.
        Me.lblHelp.Text = helpstr

    End Sub

    ''' <summary>
    ''' Despite its name, this handles btnVirtualLicense. For a host, the payment check must pass or
    ''' a message matching the OS type is thrown and shown through ShowError, and nothing starts.
    ''' </summary>
    Private Sub btnBuyout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVirtualLicense.Click
        Try
            If m_isHost Then
                If Not HWI.BagisYapmisMi(True) Then
                    If OS.isVirtualOS() Then
                        Throw New Exception(My.Resources.btnVirtual_Click_YouDontHaveATransaction)
                    Else
                        Throw New Exception(My.Resources.btnBuyout_Click_YouDoNotCarryOut)
                    End If
                End If
            End If


            ' Disabling the button stops a second click from starting another creator; nothing in
            ' this form enables it again.
            btnVirtualLicense.Enabled = False
            ' The panel fills the form and is brought to the front, covering the other controls
            ' while the exchange runs.
            Panel1.Visible = True
            Panel1.Dock = DockStyle.Fill
            Panel1.BringToFront()

            m_LoggerConsole.Clear()
            ' A new creator is built on each click. Its handler is attached before Start, so
            ' status events raised after Start are received.
            _VirtualLicenseCreator = New VirtualLicenseCreator(m_isHost, 16000)
            AddHandler _VirtualLicenseCreator.StatusChanged, AddressOf _VirtualLicenseCreator_StatusChanged
            _VirtualLicenseCreator.Start()
        Catch ex As Exception
            Global.A.d.ShowError(ex, True, 10, LocationNew.BotomRight)
        End Try

    End Sub


    ''' <summary>
    ''' An empty status message is replaced by a try-again warning whose wording depends on the OS
    ''' type. The progress bar maximum is fixed at 1000, so a ProgressTimeout of 0.25 shows as 250.
    ''' </summary>
    Private Sub _VirtualLicenseCreator_StatusChanged(sender As Object, Resp As String, rflc As LoggerConsole.DebugCode)
        If String.IsNullOrEmpty(Resp) = False Then
            m_LoggerConsole.WriteLine(Resp, rflc, True)
        Else
            If OS.isVirtualOS() Then
                m_LoggerConsole.WriteLine(My.Resources.btnVirtual_Click_PleaseTryAgain, LoggerConsole.DebugCode.Warning, True)
            Else
                m_LoggerConsole.WriteLine(My.Resources.btnBuyout_Click_PleaseTryAgainLater, LoggerConsole.DebugCode.Warning, True)
            End If

        End If

        ProgressBarX1.Maximum = 1000
        ProgressBarX1.Value = CInt(_VirtualLicenseCreator.ProgressTimeout * 1000)
        ' Reaching the Done step switches the bar to the error colour, and isDone resets its value
        ' to 0.
        If _VirtualLicenseCreator.Status = VirtualLicenseCreator.Steps.Done Then
            ProgressBarX1.ColorTable = eProgressBarItemColor.Error
        End If
        If _VirtualLicenseCreator.isDone Then
            ProgressBarX1.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' Each step has its own empty Catch, so a failing cancel still lets the clipboard be cleared
    ''' and the form close.
    ''' </summary>
    Private Sub frmVirtuallicense_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

        Try
            If Not _VirtualLicenseCreator Is Nothing Then
                _VirtualLicenseCreator.Cacnel()
            End If
        Catch ex As Exception

        End Try

        Try

            System.Windows.Forms.Clipboard.Clear()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The prompt text depends on the OS type. A cancelled, empty or whitespace-only entry returns
    ''' silently; the input is trimmed before validation.
    ''' </summary>
    Private Sub btnUniversallicense_Click(sender As Object, e As EventArgs) Handles btnUniversallicense.Click
        Try
            Dim hmessage As String = String.Empty
            If OS.isVirtualOS() Then
                hmessage = My.Resources.btnUniversal_click_universalkeyhashenter
                hmessage &= vbCrLf
                hmessage &= My.Resources.btnUniversal_click_universalkeyhashenterrecommand
            Else
                hmessage = My.Resources.btnUniversal_click_universalkeyhashenterrwithouthost
                hmessage &= vbCrLf
                hmessage &= My.Resources.btnUniversal_click_universalkeyhashenterrwithouthostrecommand
            End If
            Dim licenz As String = InputBox(hmessage, My.Resources.btnUniversalkey, "", -1, -1)
            If String.IsNullOrEmpty(licenz) Then Return
            licenz = licenz.Trim
            If String.IsNullOrEmpty(licenz) Then Return

            ' An invalid key throws ArgumentException, which the Catch below shows, and the form
            ' stays open for another try.
            If HWI.UniversalLicense.isValidUniversalLicenseKey(licenz) = False Then
                If OS.isVirtualOS() Then
                    Throw New ArgumentException(My.Resources.btnUniversal_Click_LicenseKeyIsNotCorrect)
                Else
                    Throw New ArgumentException(My.Resources.btnBuyout_Click_CorrectTheLicenseKey)
                End If
            End If
            ' Only a validated key reaches frmKayit, and the form closes right after the handoff.
            frmKayit.HandleUniversalLicense(Me, licenz)
            Me.Close()
            Exit Sub
        Catch ex As Exception
            Global.A.d.ShowError(ex, True, 10, LocationNew.BotomRight)
        End Try
    End Sub
    ''' <summary>
    ''' Shows an exclamation message whose text depends on the OS type; any exception is swallowed.
    ''' </summary>
    Private Sub ShowResult()
        Try
            Dim str As String = String.Empty
            If OS.isVirtualOS() Then
                str &= My.Resources.ShowResult_ThisIsAVirtuellMachine
            Else
                str &= My.Resources.frmVirtuallicense_Text
            End If
            MessageBox.Show(Me, str, HTML.Msgcaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub


End Class
