' Builds the web address the app opens for donating, buying or registering by joining localized
' URL fragments with the product id, the license serial, the app version and the OS version. A
' freeware build gets a short address. A licensed build with a serial gets the full donation
' address, and one without a serial gets a fixed fallback. The sandbox flag swaps the base
' fragments and appends one extra parameter.
Imports System.Configuration.Assemblies
Imports System.Xml.Serialization
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Public Class RegNowAffiliate
    ''' <summary>
    ''' Returns True only for a non-empty, well-formed string whose scheme is http or https; any
    ''' exception while parsing falls through to False.
    ''' </summary>
    Private Shared Function IsValidURL(ByVal sURL As String) As Boolean
        Try
            If String.IsNullOrEmpty(sURL) Then Return False
            If Uri.IsWellFormedUriString(sURL, UriKind.RelativeOrAbsolute) Then
                Dim thisURI As New Uri(sURL)
                Return thisURI.Scheme = Uri.UriSchemeHttp OrElse thisURI.Scheme = Uri.UriSchemeHttps
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    Public Shared Function Get_Donation_Buy_or_Regnow_URL(Optional owner As System.Windows.Forms.IWin32Window = Nothing) As String
        Try
            Dim ProductID As UInt32 = HWI.GetProductID(AppInfo.ProductName)
            If AppInfo.ProductType = frmKayit.ProductType.FreeWare Then
                Dim str_url As String = Localize.msg.UrlFreeWare
                If CMC.sandbox Then
                    str_url = Localize.msg.SandboxUrlFreeware
                End If
                str_url &= ProductID.ToString
                If CMC.sandbox Then
                    str_url &= Localize.msg.SandboxUrlIsSoftwareActivated
                End If
                str_url &= String.Format(Localize.msg.UrlParamAppVersion, Application.ProductVersion)
                Return str_url
            End If

            Dim serialNumber As String = HWI.FixedLicense.SC

            ' A non-freeware build with no serial cannot fill the serial parameter, so it gets the
            ' fixed no-serial address instead.
            If String.IsNullOrEmpty(serialNumber) Then
                Return Localize.msg.UrlNoMoneyNoOption
            End If

            Dim donateUrl As String = Localize.msg.UrlDonatePart1
            If CMC.sandbox Then
                donateUrl = Localize.msg.SandboxUrlDonatePart1
            End If


            donateUrl &= Localize.msg.UrlDonatePart2

            ' Trailing tabs, newlines and spaces left by the localized fragments are cut before
            ' "&" is appended, so the next parameter joins the query without stray whitespace.
            donateUrl = donateUrl.TrimEnd(vbTab, vbLf, vbCr, Chr(32))
            donateUrl &= "&"
            donateUrl &= String.Format(Localize.msg.UrlDonatePart5, ProductID.ToString)
            donateUrl &= String.Format(Localize.msg.UrlDonatePart6, serialNumber)

            If CMC.sandbox Then
                donateUrl &= Localize.msg.SandboxUrlIsSoftwareActivated
            End If

            donateUrl &= String.Format(Localize.msg.UrlParamAppVersion, Application.ProductVersion)
            donateUrl &= String.Format(Localize.msg.UrlParamWindowsVersion, Environment.OSVersion.Version.ToString)

            'DEBUG
            Debug.WriteLine(donateUrl)
            Return donateUrl

        Catch ex As Exception
            ' Any failure while reading product or license data yields the non-sandbox freeware
            ' address instead of an exception.
            Return Localize.msg.UrlFreeWare
        End Try
    End Function

End Class
