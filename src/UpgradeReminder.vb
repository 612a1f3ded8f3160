''' <summary>
''' Builds edition-dependent message text and shows an upgrade prompt. StringsCommon.GetDNSWarning
''' and UpgradeReminder.Remind both ask ProductEdition.IsStandard to choose between two sets of
''' ResourceText lines, then join those lines with ResourceText.LineSeparator. Remind wraps its text
''' in a Yes/No task dialog attached to the given owner window. Only a Yes answer leads to fetching
''' a URL and opening it.
''' </summary>
Public Class StringsCommon

    ''' <summary>
    ''' The text starts as DefaultText and each line is appended after it. The standard edition
    ''' gives six lines with five separators, and the other edition gives four lines with three
    ''' separators.
    ''' </summary>
    Public Shared ReadOnly Property GetDNSWarning() As String
        Get
            Try
                Dim strTmp As String = ResourceText.DefaultText
                If ProductEdition.IsStandard() Then
                    ' Only the first line of the standard-edition warning is passed through
                    ' Strings.Highlight.
                    strTmp &= Strings.Highlight(ResourceText.DnsWarningLine1)
                    strTmp &= ResourceText.LineSeparator
                    strTmp &= ResourceText.DnsWarningLine2

                    strTmp &= ResourceText.LineSeparator
                    strTmp &= ResourceText.DnsWarningLine3

                    strTmp &= ResourceText.LineSeparator
                    strTmp &= ResourceText.DnsWarningLine4

                    strTmp &= ResourceText.LineSeparator
                    strTmp &= ResourceText.DnsWarningLine5

                    strTmp &= ResourceText.LineSeparator
                    strTmp &= ResourceText.DnsWarningLine6
                Else
                    strTmp &= ResourceText.DnsWarningAltLine1
                    strTmp &= ResourceText.LineSeparator
                    strTmp &= ResourceText.DnsWarningAltLine2

                    strTmp &= ResourceText.LineSeparator
                    strTmp &= ResourceText.DnsWarningAltLine3

                    strTmp &= ResourceText.LineSeparator
                    strTmp &= ResourceText.DnsWarningAltLine4
                End If
                Return strTmp
            Catch ex As Exception
                ' A failure at any step returns DefaultText alone, never partly built text.
                Return ResourceText.DefaultText
            End Try
        End Get
    End Property


End Class

Public Class UpgradeReminder

    Public Shared Sub Remind(ByVal owner As IWin32Window)

        ' A failing statement is skipped and the method carries on, so a variable whose assignment
        ' fails keeps its earlier value.
        On Error Resume Next

        ' Each of the three strings starts at DefaultText, and the body lines are appended after
        ' that starting value.
        Dim UpgradeIsAvailableTitle As String = ResourceText.DefaultText
        Dim UpgradeIsAvailableText As String = ResourceText.DefaultText
        Dim UpgradeIsAvailableContent As String = ResourceText.DefaultText

        If ProductEdition.IsStandard() Then

            UpgradeIsAvailableTitle = ResourceText.UpgradeTitle

            UpgradeIsAvailableContent &= ResourceText.UpgradeLine1
            UpgradeIsAvailableContent &= ResourceText.LineSeparator
            UpgradeIsAvailableContent &= ResourceText.UpgradeLine2
            UpgradeIsAvailableContent &= ResourceText.LineSeparator
            ' The link line gets a blue custom font here, and the whole body is formatted again
            ' later with Color.Empty and UpgradeAllowedTags.
            UpgradeIsAvailableContent &= Strings.GetStringWithCustomFont(ResourceText.UpgradeLinkLine, Color.Blue)
            UpgradeIsAvailableContent &= ResourceText.LineSeparator
            UpgradeIsAvailableContent &= ResourceText.UpgradeLine3

            UpgradeIsAvailableText = UpgradeIsAvailableContent
        Else

            UpgradeIsAvailableTitle = ResourceText.UpgradeAltTitle

            UpgradeIsAvailableContent &= ResourceText.UpgradeAltLine1
            UpgradeIsAvailableContent &= ResourceText.LineSeparator
            UpgradeIsAvailableContent &= ResourceText.UpgradeAltLine2
            UpgradeIsAvailableContent &= ResourceText.LineSeparator
            UpgradeIsAvailableContent &= Strings.GetStringWithCustomFont(ResourceText.UpgradeAltLinkLine, Color.Blue)
            UpgradeIsAvailableContent &= ResourceText.LineSeparator
            UpgradeIsAvailableContent &= ResourceText.UpgradeAltLine3

            UpgradeIsAvailableText = UpgradeIsAvailableContent

        End If

        ' The constructor passes the Default background, and the With initializer then sets
        ' DialogColor to Blue.
        Dim d = New TaskDialogInfo(Res.__CurrentThingy, eTaskDialogIcon.Help, UpgradeIsAvailableTitle, Strings.GetStringWithCustomFont(UpgradeIsAvailableText, Color.Empty, ResourceText.UpgradeAllowedTags), _
                                   eTaskDialogButton.Yes Or eTaskDialogButton.No, eTaskDialogBackgroundColor.Default, Nothing, Nothing, Nothing, ResourceText.DefaultText, Nothing) With {.DialogColor = eTaskDialogBackgroundColor.Blue}

        Dim result = TaskDialog.Show(owner, d)

        ' Only Yes fetches the URL, using owner, and opens it; No or any other result ends the
        ' method.
        If result = DevComponents.DotNetBar.eTaskDialogResult.Yes Then

            ' user wants a link! lets show the Website?!

            Dim strUrl As String = RegNowAffiliate.Get_Donation_Buy_or_Regnow_URL(owner)
            MM.GF.OpenLinkInWebBrowser(strUrl, True)
        End If

    End Sub

End Class
