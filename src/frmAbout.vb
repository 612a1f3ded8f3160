' Fills the About form with translated text when it loads and routes link clicks to the default
' browser or mail client. The load handler sets the icon, title, version and labels, then
' overrides some of them by edition, and builds an HTML page of thanks entries plus the shared
' disclaimer for the embedded WebBrowser. The WebBrowser handlers cooperate through the
' IEBrowserStatus field: status-text changes record the last link-like text, and a new-window
' request is cancelled and opened externally from that recorded value. Most handlers use On Error
' Resume Next, so a failing step is skipped and the rest still runs.
Imports ZalsaNo.MM
Public Class frmAbout

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Runs on Load. Because of On Error Resume Next, a failing lookup leaves that one control
    ''' unchanged while the remaining assignments still happen.
    ''' </summary>
    Private Sub LoadAbout(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error Resume Next
        ReflectionImage1.Image = GF.GetIconFromfile(GF.ApplicationExecutablePath, 48, 48)
        ReflectionLabel1.Text = String.Format(StrTranslate.AboutTitleFormat, AppInfo.ProductName)
        lblVersion.Text = StrTranslate.VersionPrefix & GF.GetApplicationVersion
        Me.Text = String.Format(StrTranslate.AboutCaptionFormat, AppInfo.ProductName, GF.GetApplicationVersion)

        ' The three parts are joined into one composite format string, whose {0} to {2}
        ' placeholders receive LinkArgument1 to LinkArgument3 on the next use.
        Dim val1 As String = StrTranslate.EmptyText
        val1 = val1 & StrTranslate.HomePageFormatPart1
        val1 = val1 & StrTranslate.HomePageFormatPart2
        val1 = val1 & StrTranslate.HomePageFormatPart3

        lblHomePage_.Text = String.Format(val1, StrTranslate.LinkArgument1, StrTranslate.LinkArgument2, StrTranslate.LinkArgument3)
        lblAbout_.Text = StrTranslate.AboutValueText
        lblHomePage_.Text = StrTranslate.HomePageValueText
        lblEmail_.Text = StrTranslate.EmailValueText

        ' Pro edition replaces the author, location, address, home page and email texts. Both
        ' branches blank btnKtu and lblUniversity.
        If AppEdition.ProEdition Then
            lblauthor.Text = StrTranslate.ProAuthorText
            lblAboutTheAuthor.Text = StrTranslate.ProAboutTheAuthorText

            lblAbout_.Text = StrTranslate.ProAboutValueText
            lblLocation.Text = StrTranslate.ProLocationText

            lblAdress.Text = StrTranslate.ProAdressText
            lblHomePage.Text = StrTranslate.ProHomePageText

            lblEmail.Text = StrTranslate.ProEmailText

            btnKtu.Text = StrTranslate.EmptyText


            lblUniversity.Text = StrTranslate.EmptyText

        Else
            lblAdress.Text = StrTranslate.AdressText

            btnKtu.Text = StrTranslate.EmptyText
            lblUniversity.Text = StrTranslate.EmptyText
        End If

        ' The page is built only when the list is not Nothing. An empty list still produces the
        ' header, footers, disclaimer and closing. Each item adds a start line, a line formatted
        ' with WebsiteUrl, Name and Description as {0}, {1} and {2}, and an end line.
        Dim r As List(Of ManyThansTo.ThanksToItem) = ManyThansTo.GetThanksToList
        If r IsNot Nothing Then
            Dim s As New System.Text.StringBuilder
            s.AppendLine(StrTranslate.ThanksHeader)


            For Each item As ManyThansTo.ThanksToItem In r
                s.AppendLine(StrTranslate.ThanksItemStart)
                s.AppendLine(String.Format(StrTranslate.ThanksItemFormat, item.WebsiteUrl, item.Name, item.Description))
                s.AppendLine(StrTranslate.ThanksItemEnd)
            Next

            s.AppendLine(StrTranslate.ThanksFooter1)
            s.AppendLine(StrTranslate.ThanksFooter2)
            s.AppendLine(StrTranslate.ThanksFooter3)

            s.AppendLine(DisclaimerMesage)
            s.AppendLine(StrTranslate.ThanksClosing)


            WebBrowser1.DocumentText = s.ToString

        End If
    End Sub

    ''' <summary>
    ''' Shared so the text can be fetched without a form instance. It concatenates four parts for
    ''' Pro and five otherwise. If one part throws, that append is skipped and the text built so far
    ''' is returned.
    ''' </summary>
    Public Shared Function DisclaimerMesage() As String
        On Error Resume Next
        If AppEdition.ProEdition Then
            DisclaimerMesage = StrTranslate.ProDisclaimer1
            DisclaimerMesage = DisclaimerMesage & StrTranslate.ProDisclaimer2
            DisclaimerMesage = DisclaimerMesage & StrTranslate.ProDisclaimer3
            DisclaimerMesage = DisclaimerMesage & StrTranslate.ProDisclaimer4
        Else
            DisclaimerMesage = StrTranslate.Disclaimer1
            DisclaimerMesage = DisclaimerMesage & StrTranslate.Disclaimer2
            DisclaimerMesage = DisclaimerMesage & StrTranslate.Disclaimer3
            DisclaimerMesage = DisclaimerMesage & StrTranslate.Disclaimer4
            DisclaimerMesage = DisclaimerMesage & StrTranslate.Disclaimer5
        End If
    End Function

    ''' <summary>
    ''' Returns the Icon for a given file.
    ''' </summary>
    Public Function IconFromFilePath(ByVal filePath As String) As Icon
        ' Stays Nothing when extraction throws, for example on a missing file, so callers must
        ' handle a Nothing result.
        Dim result As Icon = Nothing
        Try
            result = System.Drawing.Icon.ExtractAssociatedIcon(filePath)
        Catch
        End Try
        Return result
    End Function

    Private Sub LabelX5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblHomePage_.Click

    End Sub

    ''' <summary>
    ''' Opens the clicked markup link's HRef externally; any error is ignored.
    ''' </summary>
    Private Sub lblHomePage_MarkupLinkClick(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.MarkupLinkClickEventArgs) Handles lblHomePage_.MarkupLinkClick
        On Error Resume Next
        GF.OpenLinkInWebBrowser(e.HRef, True)
    End Sub

    Private Sub LabelX1_MarkupLinkClick(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.MarkupLinkClickEventArgs) Handles lblEmail_.MarkupLinkClick
        On Error Resume Next
        ' HRefs containing MailToMarker go to the mail client; every other link opens in the
        ' browser.
        If e.HRef.Contains(StrTranslate.MailToMarker) Then
            GF.MailTo(e.HRef)
        Else
            GF.OpenLinkInWebBrowser(e.HRef, True)
        End If

    End Sub

    Private Sub btnKtu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKtu.Click
        On Error Resume Next
        GF.OpenLinkInWebBrowser(StrTranslate.KtuUrl, True)
    End Sub

    ''' <summary>
    ''' Last WebBrowser status text that began with LinkPrefix. It is written by StatusTextChanged
    ''' and read by NewWindow.
    ''' </summary>
    Dim IEBrowserStatus As String = StrTranslate.EmptyText

    Private Sub WebBrowser1_NewWindow(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WebBrowser1.NewWindow
        On Error Resume Next

        ' Only a well-formed remembered URL cancels the new window and is opened externally;
        ' otherwise the control's own new window proceeds.
        If GF.IsWellFormedUriString(IEBrowserStatus) Then
            e.Cancel = True
            GF.OpenLinkInWebBrowser(IEBrowserStatus, True)
        End If

    End Sub

    Private Sub WebBrowser1_StatusTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebBrowser1.StatusTextChanged
        Try
            Dim statustext As String = WebBrowser1.StatusText
            ' Only the status text is lowercased before the prefix test, and the stored value
            ' keeps its original casing. Non-matching texts leave the previous value in place,
            ' while an exception clears it.
            If statustext.ToLowerInvariant.StartsWith(StrTranslate.LinkPrefix) Then
                IEBrowserStatus = WebBrowser1.StatusText
            End If
        Catch ex As Exception
            IEBrowserStatus = StrTranslate.EmptyText
        End Try
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        On Error Resume Next
        ' Gives the loaded page the form's background colour; it is ignored if the document is
        ' unavailable.
        WebBrowser1.Document.BackColor = BackColor
    End Sub


End Class
