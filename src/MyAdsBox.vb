' A user control that rotates short ad entries, each a localized description with a Base64 icon,
' in a label and picture box. It advances on a timer or on the next button, with a slide
' animation. On load it styles its controls, sets tooltips and arms TimerLoad for the first fill,
' then may queue a background download, which runs at most once per 24 hours using a tick stamp
' kept in the registry. After a successful download, LoadValuesToBox is marshalled back to the UI
' thread. LoadValuesToBox rebuilds the rotation from entries passed to AddAds plus the entries in
' the XML file, skipping those for the running application.
Imports DevComponents.DotNetBar
Imports ZalsaNo.MM

Public Class MyAdsBox

    ''' <summary>
    ''' LoadValuesToBox reads this first path and isUpdateAlreadyChecked tests it; the second path
    ''' only supplies the name and extension for the download target.
    ''' </summary>
    Private AdsJasonFileFullPath As String = MM.GF.AppDataOrStartupPath() & baa.ben.XO()
    Private NewAdsJasonFileFullPath As String = MM.GF.AppDataOrStartupPath() & baa.ben.Xo()

    ''' <summary>
    ''' Ads is the rotation list and is rebuilt on every load; NewAds keeps the entries from AddAds,
    ''' which survive each rebuild and are placed first.
    ''' </summary>
    Private Ads As New List(Of AdsInfo)
    Private NewAds As New List(Of AdsInfo)

    ''' <summary>
    ''' Cached at load; LoadNextAds uses it to choose DescriptionTR or DescriptionEN.
    ''' </summary>
    Private IsThisTurkishForAdsBox As Boolean = False

    Private _AdsInterval As Integer = 30000

    <ComponentModel.Browsable(False), ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Public Property AdsInterval As Integer
        Get
            Return _AdsInterval
        End Get
        Set(value As Integer)
            ' Clamped to at least 10 seconds, so 3000 becomes 10000 and 45000 stays as it is; the
            ' timer is updated at once, so the change applies without a reload.
            _AdsInterval = Math.Max(value, 10 * 1000)
            TimerAdrotator.Interval = _AdsInterval
        End Set
    End Property

#Region "Download"
    Private downloader As ClassFileDownloader = Nothing
    Private strDownladedFile As String = baa.ben.an
    Private IsDownloadAlreadyChecked As Boolean = False
    ''' <summary>
    ''' Returns True if a check already succeeded this session or the stored stamp is under 24 hours
    ''' old, and False if the ads file is missing, which forces a download. The stamp is read as
    ''' ticks limited to 0..Long.MaxValue with 0 as the default, so a missing value gives a very
    ''' large elapsed time; for example, a stamp from 30 hours ago gives 30 and returns False. Only
    ''' the True outcome is cached in the flag.
    ''' </summary>
    Public Function isUpdateAlreadyChecked() As Boolean
        On Error Resume Next
        If IsDownloadAlreadyChecked Then
            Return True
        End If
        If IO.File.Exists(AdsJasonFileFullPath) = False Then
            Return False
        End If
        Dim LastCheckTimeTick As Long = RegistryHelper.ReadLong(baa.ben.Bd(), baa.ben.xD(), baa.ben.xd(), 0, Long.MaxValue, 0)
        Dim LastCheckTimeSpan As TimeSpan = TimeSpan.FromTicks(LastCheckTimeTick)
        Dim utcNowTimeSpan As TimeSpan = TimeSpan.FromTicks(DateTime.UtcNow.Ticks)
        If ((utcNowTimeSpan - LastCheckTimeSpan).TotalHours < 24) OrElse (IO.File.Exists(AdsJasonFileFullPath) = False) Then
            IsDownloadAlreadyChecked = True
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Called once from Load; the download is queued only when the 24-hour check allows it.
    ''' </summary>
    Private Sub CheckifAnUpdateAwailable()
        On Error Resume Next

        If isUpdateAlreadyChecked() Then
            Exit Sub
        End If


        downloadNewEstimatorJsonFromInternet()

    End Sub
    Private Sub downloadNewEstimatorJsonFromInternet()
        ' Runs on the thread pool so the download never blocks the UI thread.
        Threading.ThreadPool.QueueUserWorkItem(New Threading.WaitCallback(AddressOf DoDownloadEstimatorJson))
    End Sub
    Private Sub DoDownloadEstimatorJson(state As Object)
        Try
            Dim strFullPathToDownloadingFromFILE As String = NewAdsJasonFileFullPath
            Dim extCompressed As String = IO.Path.GetExtension(strFullPathToDownloadingFromFILE)
            Dim FilenameOnlyDownload As String = IO.Path.GetFileNameWithoutExtension(strFullPathToDownloadingFromFILE)
            ' The target name is the download path's file name without its extension, then
            ' baa.ben.DR, then the extension with its dot trimmed, so ".gz" contributes "gz".
            strDownladedFile = GF.AppDataOrStartupPath() & FilenameOnlyDownload & baa.ben.DR & extCompressed.Trim("."c)

            ' The request address ends with 24 random hex characters from RandomHexStringGen, so
            ' each request has a different URL.
            Dim bytFile As Byte() = CURL.DownloadSmallFiles_Byte(baa.ben.xE & GF.RandomHexStringGen(24), baa.ben.an, _
baa.ben.an, 30 * 1000, True, baa.ben.an, True, baa.ben.an, False)

            ' A null or empty result leaves the files, the registry stamp and the list unchanged,
            ' so the next load tries again.
            If bytFile IsNot Nothing AndAlso bytFile.Length > 0 Then
                Dim strFilename As String = IO.Path.GetFileName(strDownladedFile)
                Dim FileInfo As New IO.FileInfo(strDownladedFile)
                ' Clearing read-only lets WriteAllBytes overwrite a leftover file from an earlier
                ' download.
                If FileInfo.Exists Then
                    FileInfo.IsReadOnly = False
                End If
                IO.File.WriteAllBytes(strDownladedFile, bytFile)
                ' The written file is passed to GzipDeCompressFile and then deleted.
                GF.GzipDeCompressFile(FileInfo)
                GF.DeleteFile(FileInfo.FullName, True)


                ' The stamp is written only after a non-empty download; isUpdateAlreadyChecked
                ' reads it back as ticks.
                RegistryHelper.WriteValue(baa.ben.Bd(), baa.ben.xD(), baa.ben.xd(), DateTime.UtcNow.Ticks.ToString)

                ' Invoke moves the rebuild onto the UI thread because LoadValuesToBox touches
                ' controls; the worker thread waits until it finishes.
                Invoke(New MethodInvoker(Sub()
                                             Try

                                                 LoadValuesToBox()

                                             Catch ex As Exception
                                             End Try
                                         End Sub))

            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region
    Private Sub MyAdsBox_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error Resume Next

        Me.MinimumSize = New System.Drawing.Size(300, 32)

        For Each Cntrl As System.Windows.Forms.Control In Me.Controls

            If TypeOf Cntrl Is ButtonX Then
                DirectCast(Cntrl, ButtonX).ColorTable = eButtonColor.Flat
            End If
            Cntrl.BackColor = Color.Transparent
        Next
        For Each Cntrl As System.Windows.Forms.Control In Panel1.Controls
            If TypeOf Cntrl Is ButtonX Then
                DirectCast(Cntrl, ButtonX).ColorTable = eButtonColor.Flat
            End If
        Next
        btnClose.Enabled = CBool(AppInfo.CloseButtonState)
        IsThisTurkishForAdsBox = Localization.IsTurkish()

        btnRate.Visible = False

        If IsThisTurkishForAdsBox Then
            btnRate.Text = baa.ben.xe
            btnNext.Tooltip = baa.ben.xF
        Else
            btnNext.Tooltip = baa.ben.xf
        End If

        BorderStyle = Windows.Forms.BorderStyle.None

        TimerAdrotator.Interval = _AdsInterval
        ' Timers stay off in the designer, so no rotation or blinking happens at design time.
        TimerAdrotator.Enabled = Not Me.DesignMode
        TimerRateThisBlink.Enabled = Not Me.DesignMode
        Panel1.BackColor = Color.Transparent
        lblAds.BackColor = Color.Transparent
        PicIcon.BackColor = Color.Transparent

        LoadToolTipsOLD()
        LoadToolTips()
        LoadLastStatic()

        ' The first fill is deferred to TimerLoad's tick rather than done inside Load.
        TimerLoad.Enabled = True

        CheckifAnUpdateAwailable()
    End Sub


    ''' <summary>
    ''' Each call re-arms TimerLoad, so several AddAds calls in a row result in a single rebuild on
    ''' the next tick.
    ''' </summary>
    Public Sub AddAds(ByVal ads As AdsInfo)
        On Error Resume Next
        If Me.NewAds Is Nothing Then
            Me.NewAds = New List(Of AdsInfo)
        End If
        Me.NewAds.Add(ads)
        TimerLoad.Enabled = True
    End Sub

    ''' <summary>
    ''' Example: NewAds holds 2 entries and the file holds 5, one of which matches
    ''' AppInfo.ApplicationName ignoring case; Ads then holds 6 entries, the 2 added ones first.
    ''' Duplicates are kept. If the file is missing or cannot be read, only NewAds are shown.
    ''' </summary>
    Private Sub LoadValuesToBox()
        On Error Resume Next
        Dim ads As List(Of AdsInfo) = Nothing
        If IO.File.Exists(AdsJasonFileFullPath) Then
            ads = MM.XMLx.DeserializeFromXMLfile(Of List(Of AdsInfo))(AdsJasonFileFullPath)
        End If
        If ads Is Nothing Then
            ads = New List(Of AdsInfo)
        End If
        Me.Ads.Clear()


        For Each adsInfo In Me.NewAds
            Me.Ads.Add(adsInfo)
        Next

        For Each OldAdInfo In ads
            If String.Compare(OldAdInfo.ApplicationName, AppInfo.ApplicationName, True) <> 0 Then
                Me.Ads.Add(OldAdInfo)
            End If
        Next

        ' Resetting the index makes a rebuilt list start from its first entry.
        CurrentShowingAdIndex = 0
        LoadNextAds()
    End Sub
    Private Sub LoadLastStatic()
        On Error Resume Next
    End Sub
    ''' <summary>
    ''' The Facebook and Twitter buttons share one green tooltip, 300 pixels wide; the close button
    ''' gets a plain localized tooltip.
    ''' </summary>
    Private Sub LoadToolTips()
        On Error Resume Next
        Dim tooltip As String = baa.ben.an
        Dim Title As String = baa.ben.an
        Dim ImageBase64 As String = baa.ben.an
        If Localization.IsTurkish Then
            tooltip &= Me.GithubLink
        Else

            tooltip &= Me.GithubLinkEn
        End If
        MM.Devcomponent.AddToolTip(btnFacebook, Markup.ColorizeText(tooltip, Color.Green, baa.ben.aS), Title, ImageBase64, New System.Drawing.Size(300, 0), Nothing, Nothing, False, 1, False)
        MM.Devcomponent.AddToolTip(btnTwitter, Markup.ColorizeText(tooltip, Color.Green, baa.ben.aS), Title, ImageBase64, New System.Drawing.Size(300, 0), Nothing, Nothing, False, 1, False)

        Dim tx As String = baa.ben.an
        If Localization.IsTurkish Then
            tx &= baa.ben.xG
        Else
            tx &= baa.ben.xg
        End If
        MM.Devcomponent.AddToolTip(btnClose, tx, baa.ben.an, baa.ben.an, Nothing, Nothing, Nothing, False, 1, False)
    End Sub
    ''' <summary>
    ''' Sets the tooltip for btnRate, which is hidden during load.
    ''' </summary>
    Private Sub LoadToolTipsOLD()
        On Error Resume Next
        Dim tooltip As String = baa.ben.an
        Dim Title As String = baa.ben.an
        Dim ImageBase64 As String = baa.ben.an
        If Localization.IsTurkish Then
            tooltip &= Me.RateThisTr
        Else

            tooltip &= Me.RateThisEn
        End If
        MM.Devcomponent.AddToolTip(btnRate, Markup.ColorizeText(tooltip, Color.Green, baa.ben.aS), Title, ImageBase64, New System.Drawing.Size(300, 0), Nothing, Nothing, False, 1, False)
    End Sub

    ''' <summary>
    ''' An empty list clears the label and icon and stops the rotator. Otherwise the entry at the
    ''' current index is shown and the index advances with wrap-around. For example, with 3 ads and
    ''' index 2, ads(2) is shown and the index goes to 3, which is above 2, so it wraps to 0. An
    ''' index left out of range after the list shrinks is reset before it is read.
    ''' </summary>
    Private Sub LoadNextAds()
        On Error Resume Next
        If Me.Ads.Count < 1 Then
            lblAds.Text = baa.ben.an
            PicIcon.Image = Nothing
            lblAds.Text = baa.ben.an
            TimerAdrotator.Enabled = False
        Else
            ' Restarts a rotator that an earlier empty list had stopped.
            If Not TimerAdrotator.Enabled Then
                TimerAdrotator.Enabled = Not Me.DesignMode
            End If
            If (CurrentShowingAdIndex > Me.Ads.Count - 1) OrElse CurrentShowingAdIndex < 0 Then
                CurrentShowingAdIndex = 0
            End If
            Dim adToshow As AdsInfo = Me.Ads(CurrentShowingAdIndex)


            CurrentShowingAdIndex += 1
            If (CurrentShowingAdIndex > Me.Ads.Count - 1) OrElse CurrentShowingAdIndex < 0 Then
                CurrentShowingAdIndex = 0
            End If
            If IsThisTurkishForAdsBox Then
                lblAds.Text = adToshow.DescriptionTR
            Else
                lblAds.Text = adToshow.DescriptionEN
            End If

            PicIcon.Image = MM.Drwing.ImageFromBase64String(adToshow.IconBase64)
        End If
    End Sub

    ''' <summary>
    ''' The timer is paused so no tick starts another slide mid-animation. The panel slides out to
    ''' the left over 150, the content changes, and it slides back from the right over 75. It is
    ''' then returned to its saved position, and re-enabling the timer restarts the interval count.
    ''' </summary>
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        On Error Resume Next

        Dim LocationBeforeFadeAndAfter As System.Drawing.Point = Panel1.Location

        TimerAdrotator.Enabled = False
        AnimateWindowClass.Animate(Me.Panel1, AnimateWindowClass.Effect.Slide, 150, AnimateWindowClass.Direction.Left)

        LoadNextAds()

        AnimateWindowClass.Animate(Me.Panel1, AnimateWindowClass.Effect.Slide, 75, AnimateWindowClass.Direction.Right)
        TimerAdrotator.Enabled = Not Me.DesignMode

        Panel1.Location = LocationBeforeFadeAndAfter

    End Sub

    ''' <summary>
    ''' Always holds the index of the next entry to show.
    ''' </summary>
    Private CurrentShowingAdIndex As Integer = 0
    Private strLastStaticTitle As String = baa.ben.an
    Private strLastStaticText As String = baa.ben.an
    Private RateThisEn As String = baa.ben.XP()
    Private RateThisTr As String = baa.ben.Xp()
    Private GithubLink As String = baa.ben.XQ()
    Private GithubLinkEn As String = baa.ben.Xq()

    Private Sub MyAdsBox_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        On Error Resume Next
        ' The next button stays at the top-left and fills the height minus a 1-pixel margin; a
        ' height of 32 gives top 1 and height 30.
        btnNext.Location = New Point(1, 1)
        btnNext.Height = Me.Height - btnNext.Top - 1
    End Sub

    Private Sub TimerAdrotator_Tick(sender As Object, e As EventArgs) Handles TimerAdrotator.Tick
        On Error Resume Next
        ' Automatic rotation goes through the button, so timed and manual changes share the same
        ' animation and timer reset.
        btnNext.PerformClick()
    End Sub

    ''' <summary>
    ''' A localized format string gets the application name, with baa.ben.bd() removed and
    ''' lowercased, as {0}, and the result is opened in the browser.
    ''' </summary>
    Private Sub btnRate_Click(sender As Object, e As EventArgs) Handles btnRate.Click
        On Error Resume Next
        Dim s As String = baa.ben.xH
        If Localization.IsTurkish Then
            s = baa.ben.xh
        End If
        Dim r As String = AppInfo.ApplicationName.Replace(baa.ben.bd(), baa.ben.an).ToLower
        GF.OpenLinkInWebBrowser(String.Format(s, r), True)
    End Sub


    ''' <summary>
    ''' Both values come from initShareButtons and are Nothing until it has been called; the format
    ''' receives the encoded title as {0} and the encoded URL as {1}.
    ''' </summary>
    Private Sub btnTwitter_Click(sender As Object, e As EventArgs) Handles btnTwitter.Click
        On Error Resume Next
        Dim url As String = baa.ben.xI

        Dim strCap As String = GF.URLEncode(TitleUrlToPostOnSocialMedia)
        Dim strUrl As String = GF.URLEncode(urlyoUwantToPostOnSocialMedia)

        Dim twitteraddr = String.Format(url, strCap, strUrl)

        GF.OpenLinkInWebBrowser(twitteraddr, True)
    End Sub

    Private urlyoUwantToPostOnSocialMedia As String
    Private TitleUrlToPostOnSocialMedia As String
    Public Sub initShareButtons(ByVal likedUrl As String, ByVal Title As String)
        On Error Resume Next
        urlyoUwantToPostOnSocialMedia = likedUrl
        TitleUrlToPostOnSocialMedia = Title
    End Sub
    ''' <summary>
    ''' The argument order is the reverse of Twitter's: the encoded URL goes in as {0} and the
    ''' encoded title as {1}.
    ''' </summary>
    Private Sub btnFacebook_Click(sender As Object, e As EventArgs) Handles btnFacebook.Click
        On Error Resume Next
        Dim url As String = baa.ben.xi

        Dim strUrl As String = GF.URLEncode(TitleUrlToPostOnSocialMedia)
        Dim strCap As String = GF.URLEncode(urlyoUwantToPostOnSocialMedia)

        Dim FaceAddr = String.Format(url, strCap, strUrl)

        GF.OpenLinkInWebBrowser(FaceAddr, True)
    End Sub



    ''' <summary>
    ''' Wired to btnClose.Click. If BRIROVIO.BagisYapmisMi(False) returns True nothing happens;
    ''' otherwise a localized notification appears at the bottom right.
    ''' </summary>
    Private Sub btnDonate_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        On Error Resume Next
        If BRIROVIO.BagisYapmisMi(False) Then
            Exit Sub
        End If
        Dim Message As String = baa.ben.an
        If Localization.IsTurkish Then
            Message &= baa.ben.xJ
        Else
            Message &= baa.ben.xj
        End If
        Notifications.ShowMessage(Message, True, 10, LocationNew.BotomRight)
    End Sub

    Private Sub LabelX1_MarkupLinkClick(sender As Object, e As MarkupLinkClickEventArgs) Handles lblAds.MarkupLinkClick
        On Error Resume Next
        Dim s As String = e.HRef
        Dim target As Uri = Nothing
        ' Only absolute http or https links are opened; relative hrefs and other schemes are
        ' ignored.
        If Not Uri.TryCreate(s, UriKind.Absolute, target) OrElse
            (target.Scheme <> Uri.UriSchemeHttp AndAlso target.Scheme <> Uri.UriSchemeHttps) Then
            Exit Sub
        End If
        GF.OpenLinkInWebBrowser(s, True)
    End Sub


    Private LastParperCall As DateTime = Now

    ''' <summary>
    ''' A middle click records the time, at most once every 10 seconds; other buttons do nothing.
    ''' </summary>
    Private Sub LabelX1_MouseUp(sender As Object, e As MouseEventArgs) Handles lblAds.MouseUp
        On Error Resume Next
        If (Now - LastParperCall).TotalMilliseconds < 10 * 1000 Then
            Exit Sub
        End If
        Select Case e.Button
            Case MouseButtons.Middle
                LastParperCall = Now
        End Select
    End Sub

    Private Sub TimerLoad_Tick(sender As Object, e As EventArgs) Handles TimerLoad.Tick
        On Error Resume Next
        ' One-shot: the timer is turned off before the rebuild, so each arming produces exactly
        ' one LoadValuesToBox.
        TimerLoad.Enabled = False
        LoadValuesToBox()
    End Sub

    Private Sub TimerRateThisBlink_Tick(sender As Object, e As EventArgs) Handles TimerRateThisBlink.Tick
        On Error Resume Next
        btnRate.TextColor = Color.Gray
    End Sub

    ''' <summary>
    ''' Rotation runs only while the control is visible; hiding it stops the timer and showing it
    ''' starts it again.
    ''' </summary>
    Private Sub btnClose_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        On Error Resume Next

        TimerAdrotator.Enabled = Me.Visible
    End Sub

End Class
