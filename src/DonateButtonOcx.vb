''' <summary>
''' An OCX to display donation button
''' </summary>
Public Class DonateButtonOcx
    Inherits System.Windows.Forms.UserControl

    Public Event DonationButtonClicked As EventHandler

    Private m_DonateLink As String

    Private tt As List(Of String) = New List(Of String)
    Private paypalbegan As Boolean = False

    ''' <summary>
    ''' Link that is opened when the button is clicked
    ''' </summary>
    Public Property _DonateLink() As String
        Get
            Return Me.m_DonateLink
        End Get
        Set(ByVal value As String)
            Me.m_DonateLink = value

            ' Assigning any link, even an empty one, restarts caption cycling at one second
            ' instead of the designer's 500 ms.
            Timer1.Interval = 1000
            Timer1.Enabled = True

        End Set
    End Property

    ''' <summary>
    ''' Shows or hides some UI elements when loading
    ''' </summary>
    Private Sub OCX_Load1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        Me.Height = 30
        ' Every child must be a ButtonX for this loop. All buttons are stacked to fill the
        ' control, and BringToFront below decides which one shows.
        For Each ie As DevComponents.DotNetBar.ButtonX In Me.Controls
            ie.Location = New Point(0, 0)
            ie.Dock = DockStyle.Fill
        Next

        If frmKayit.NVB() Then
            If frmKayit.cox = frmKayit.ProductType.Commercial Then
                btnBuyTR.BringToFront()
            ElseIf frmKayit.cox = frmKayit.ProductType.FreeWareWithLiteDonate Or frmKayit.cox = frmKayit.ProductType.FreeWare Then
                btnDonateTR.BringToFront()
            ElseIf frmKayit.cox = frmKayit.ProductType.FreeWareWithLiteUpgradeToPro Then
                btnUpgradeTR.BringToFront()
            End If
        Else
            If frmKayit.cox = frmKayit.ProductType.Commercial Then
                btnBuyEn.BringToFront()
            ElseIf frmKayit.cox = frmKayit.ProductType.FreeWareWithLiteDonate Or frmKayit.cox = frmKayit.ProductType.FreeWare Then
                btnDonate.BringToFront()
            ElseIf frmKayit.cox = frmKayit.ProductType.FreeWareWithLiteUpgradeToPro Then
                btnUpgrade.BringToFront()
            End If
        End If
        ' Both branches add the same single caption, so tt holds one entry.
        If (frmKayit.NVB) Then
            tt.Add(My.Resources.ben.an())
        Else
            tt.Add(My.Resources.ben.an())
        End If

        _Color2 = ColorTranslator.FromHtml(My.Resources.ben.XN())
        Me.BackColor = Color.Transparent

        ' Needs tt to be non-empty.
        btnDonateTR.Text = tt.Item(0)
        btnDonate.Text = tt.Item(0)

        For Each i As Control In Me.Controls

        Next


        ' Blinking runs only at run time, not in the designer.
        If (Not Me.DesignMode) Then
            TimerFlicker.Enabled = True
        End If


        ' Set last so both timers do nothing until Load has chosen the button and caption.
        paypalbegan = True

    End Sub

    ''' <summary>
    ''' Open the donation url
    ''' </summary>
    Private Sub btnDonate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDonate.Click, btnDonateTR.Click, btnBuyTR.Click, btnBuyEn.Click, btnUpgrade.Click, btnUpgradeTR.Click
        ReMoDonator()

    End Sub
    Private Sub ReMoDonator()

        On Error Resume Next
        ' A well-formed link opens in the browser. Otherwise the click is passed to subscribers,
        ' such as the donation window.
        If MM.GF.IsWellFormedUriString(m_DonateLink) Then

            MM.GF.OpenLinkInWebBrowser(m_DonateLink, True)
        Else
            RaiseEvent DonationButtonClicked(Me, New System.EventArgs)

        End If



    End Sub


    Private Sub tCounter_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        On Error Resume Next

        Static Counter As Integer = 0

        If Not paypalbegan Then Exit Sub

        btnDonateTR.Text = tt.Item(Counter)
        btnDonate.Text = tt.Item(Counter)

        Counter += 1
        ' With one caption, Counter goes 0, 1, then wraps to 0, so each tick rewrites the same
        ' text.
        If Counter >= tt.Count Then Counter = 0

    End Sub
    Private Sub TimerFlicker_Tick(sender As Object, e As EventArgs) Handles TimerFlicker.Tick
        On Error Resume Next

        Static fc As Integer = 0

        If Not paypalbegan Then Exit Sub

        ' The first tick uses the default 100 ms interval; later ticks run once a second.
        TimerFlicker.Interval = 1000

        ' fc alternates the colors: 0 gives _Color2 and becomes 1, 1 gives gray and becomes 2, 2
        ' gives _Color2 and resets to 1.
        If fc = 1 Then
            btnDonateTR.TextColor = Color.Gray
            btnDonate.TextColor = Color.Gray
        Else
            btnDonateTR.TextColor = _Color2
            btnDonate.TextColor = _Color2
            fc = 0
        End If
        fc += 1


    End Sub

    Private _Color2 As Color = Color.Empty


    ''' <summary>
    ''' Initialization of the OCX
    ''' </summary>
    ''' <param name="DirektOpenPaypal">Sets if the functionality should directly connect to paypal without opening a window</param>
    ''' <param name="DonateButton">An instance to reference for click event</param>
    Public Shared Sub initBuyOrDonation(ByVal owner As System.Windows.Forms.IWin32Window, ByVal DirektOpenPaypal As Boolean, ByVal DonateButton As DonateButtonOcx)
        On Error Resume Next

        'Add handlers to be called when Donate button is clicked  
        If (DirektOpenPaypal) Then
            DonateButton._DonateLink = RegNowAffiliate.Get_Donation_Buy_or_Regnow_URL(owner)
            If String.IsNullOrEmpty(DonateButton._DonateLink) Then
                ' The handler is attached only when no link was found. Each call adds another
                ' handler, so a second call opens the window twice per click.
                AddHandler DonateButton.DonationButtonClicked, AddressOf DoneateButtonClick
            End If
        Else
            AddHandler DonateButton.DonationButtonClicked, AddressOf DoneateButtonClick
        End If
    End Sub

    ''' <summary>
    ''' Initializes the Donate button to set to a URL without any retrictions
    ''' </summary>
    ''' <param name="DonateButton">An instance to reference for click event</param>
    ''' <param name="URL">URL address</param>
    Public Shared Sub initDonation(ByVal DonateButton As ZalsaNo.DonateButtonOcx, ByVal URL As String)
        On Error Resume Next

        DonateButton._DonateLink = URL

    End Sub

    ''' <summary>
    ''' Initializes the Donate button to set to a URL with reguard of the Regnow ID and affiliate codes
    ''' </summary>
    ''' <param name="DonateButton">An instance to reference for click event</param>
    Public Shared Sub initDonation(ByVal owner As System.Windows.Forms.IWin32Window, ByVal DonateButton As ZalsaNo.DonateButtonOcx)
        On Error Resume Next

        DonateButton._DonateLink = RegNowAffiliate.Get_Donation_Buy_or_Regnow_URL(owner)

    End Sub


    ''' <summary>
    ''' Invokes Donate Window in DonateButtonOcx
    ''' </summary>
    Private Shared Sub DoneateButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next

        Dim db As DonateButtonOcx = TryCast(sender, DonateButtonOcx)

        If db Is Nothing Then
            Return
        End If

        Dim myForm As Form = db.ParentForm
        Dim parentNamespace As String = db.[GetType]().Namespace
        ' If the type is not found, creation fails, DonateForm stays Nothing, and nothing is
        ' shown.
        Dim DonateTypeFirst As Type = Type.GetType(String.Format(My.Resources.ben.Xn(), parentNamespace))

        Dim DonateForm As Object = Activator.CreateInstance(DonateTypeFirst)

        If DonateForm Is Nothing = False Then
            Using DonateForm_instance As Form = DirectCast(DonateForm, Form)
                ' Owning the dialog keeps it above the host form.
                If myForm IsNot Nothing Then
                    DonateForm_instance.ShowDialog(myForm)
                Else


                    DonateForm_instance.ShowDialog()
                End If

            End Using

        End If

    End Sub


    Private Sub DonateButtonOcx_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        On Error Resume Next

        ' Keeps the 30-pixel minimum set in Load.
        If Me.Height < 30 Then
            Me.Height = 30
        End If
    End Sub

End Class
