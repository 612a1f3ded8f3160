' Checks a remote endpoint for a newer release of the program and, when the downloaded XML
' describes one, shows it in a modal dialog over the owner window. The constructors build the
' query URL once and resolve the owner's form. Manual checks run on the caller's thread and report
' errors or "no update" through alerts. Automatic checks first consult a registry-stored
' timestamp, then run on a thread-pool thread and drop failures silently. Both paths go through
' TryGetNewProductInfo and ShowNewVersion, and showing the dialog waits while the owner form is
' hidden.
Imports System.Text
Imports System.Threading

Namespace MM.Updater
Public Class UpdateChecker

    Private productid As String
    Private owner As IWin32Window

    Private ownerform As Form

    Private Function Pr() As String
        ' Both the registry reader and the writer build the value name with this suffix, so they
        ' always address the same value.
        Return productid.Replace(aupdate, a_n)
    End Function

    ''' <summary>
    ''' Only the app name is URL-escaped before being placed in this template; the version and OS
    ''' fields go in as they are.
    ''' </summary>
    Public Const URltaslak As String = "https://updates.example/common/check4updates/updater.ashx?p={0}&v={1}&osv={2}&oslang={3}"
    Private _urlasli As String

    Public Sub New(ByVal Owner As IWin32Window, ByVal AppName As String, ByVal Version As Version)
        _urlasli = a_n
        productid = a_n
        auto_checking = False

        ' The URL is fixed here, and every later check on this instance reuses it.
        _urlasli = String.Format(URltaslak, Uri.EscapeDataString(AppName), Version.ToString, OS.Osversion, OS.OSlang)
        productid = AppName
        Me.owner = Owner
        ' This must follow the owner assignment, because SetOwnerForm reads the owner field.
        SetOwnerForm()
    End Sub

    Public Sub New(ByVal Owner As IWin32Window, ByVal AppName As String, ByVal Version As String)
        _urlasli = a_n
        productid = a_n
        auto_checking = False

        _urlasli = String.Format(URltaslak, Uri.EscapeDataString(AppName), Version, OS.Osversion, OS.OSlang)
        productid = AppName
        Me.owner = Owner
        SetOwnerForm()
    End Sub

    ''' <summary>
    ''' The owner may be a Form itself or a child control, in which case FindForm walks up to the
    ''' containing form. A non-Control owner leaves ownerform Nothing, which disables the cursor
    ''' changes and deferred showing.
    ''' </summary>
    Private Sub SetOwnerForm()
        Try
            If owner Is Nothing Then
                Exit Sub
            End If
            Dim owctrl = TryCast(owner, Control)
            If owctrl IsNot Nothing Then
                ownerform = TryCast(owctrl, Form)
                If ownerform Is Nothing Then
                    ownerform = owctrl.FindForm
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' This is set after the first successful timestamp read, so later _isupdateday calls on the
    ''' same instance return True and Check4UpdateAuto queues nothing more.
    ''' </summary>
    Private auto_checking As Boolean
    Private Function _isupdateday() As Boolean
        Try
            If auto_checking Then Return True
            Dim regKey = cup001
            Dim regvalueName = BeardInstallLabel & Pr()
            Dim computSpec = "SYS"
            Dim DefVal As Long = 0
            Dim subtractVal As Long = Long.MaxValue

            ' The last argument is a tick count ten days in the past.
            Dim installdateticks = Winapi.GetRegValueVr(regKey, regvalueName, computSpec, DefVal, subtractVal, DateTime.UtcNow.AddDays(-10).Ticks)

            Dim installdate As TimeSpan = TimeSpan.FromTicks(installdateticks)

            Dim nowdate As TimeSpan = TimeSpan.FromTicks(DateTime.UtcNow.Ticks)

            ' Trace: with stored ticks three days old, dayDiff is 3 days, the result is True and
            ' the automatic check is skipped. At six days the result is False and a check is
            ' queued.
            Dim dayDiff = nowdate - installdate
            auto_checking = True
            Return dayDiff.TotalDays < 5
        Catch ex As Exception
            ' A registry or conversion failure also counts as "skip".
            Return True
        End Try
    End Function
#Region "check new version for the software"

    Public Sub Check4UpdateManuel()
        Try
            Try
                If ownerform IsNot Nothing Then
                    ownerform.Cursor = Cursors.WaitCursor
                End If
                Dim err_ As Exception = Nothing

                ' err_ starts as Nothing, so any non-Nothing value afterwards means the download
                ' or parse threw.
                Dim pi = TryGetNewProductInfo(err_)
                If err_ IsNot Nothing Then
                    ' Rethrowing sends the captured error into the catch below, so the user sees
                    ' it as an alert.
                    Throw err_
                End If
                If pi IsNot Nothing Then
                    ShowNewVersion(owner, pi)
                Else
                    Dim ms As String = a_n

                    ' The "no update" text differs by registration status.
                    If AppStatus.IsRegistered() Then
                        ms = UIMessages.type2GotypeMessage(aErr38nu_TxT, Color.Empty, aModes)
                    Else
                        ms = UIMessages.type2GotypeMessage(aErr38nuAlt_TxT, Color.Empty, aModes)
                    End If

                    AlertCustom.ShowAlert(ms, AlertCustom.msgTypeEnum.MsgInfo, True, 10, LocationNew.BotomRight)
                End If
            Catch ex As Exception
                ' The Finally block restores the cursor whether the check succeeded or failed.
                AlertCustom.ShowAlert(ex, True, 10, LocationNew.BotomRight)
            End Try
        Finally

            Try
                If ownerform IsNot Nothing Then
                    ownerform.Cursor = Cursors.Default
                End If
            Catch ex As Exception
            End Try
        End Try
    End Sub
    Public Sub Check4UpdateAuto()
        On Error Resume Next
        If _isupdateday() Then Return
        ' The network call happens off the UI thread, and ShowNewVersion marshals the dialog back
        ' through Invoke.
        ThreadPool.QueueUserWorkItem(AddressOf _go4_Auto_UpdateCheck)
    End Sub
    Public Shared Sub initAutoUpdates(ByVal Owner As IWin32Window, ByVal AppName As String, ByVal Version As Version)
        ' The caller keeps no reference to this instance; the queued work item and any later event
        ' handlers hold it.
        Dim uc = New UpdateChecker(Owner, AppName, Version)
        uc.Check4UpdateAuto()
    End Sub

    Public Shared Sub initAutoUpdates(ByVal Owner As IWin32Window, ByVal AppName As String, ByVal Version As String)
        Dim uc = New UpdateChecker(Owner, AppName, Version)
        uc.Check4UpdateAuto()
    End Sub

    Private Sub _go4_Auto_UpdateCheck(ByVal state As Object)
        Try
            Dim err_ As Exception = Nothing
            Dim pi = TryGetNewProductInfo(err_)
            ' Automatic checks show nothing on error, and a Nothing result is ignored inside
            ' ShowNewVersion.
            If err_ Is Nothing Then
                ShowNewVersion(owner, pi)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetupDateChecked()
        On Error Resume Next
        ' The current UTC ticks are stored under the key and value name that _isupdateday reads.
        ' TryGetNewProductInfo calls this first, so every check, even a failed download, resets
        ' the five-day window.
        Winapi.SetRegValueH(cup001, BeardInstallLabel & Pr(), "SYS", DateTime.UtcNow.Ticks.ToString(DateFormatPattern001))
    End Sub
    Public Function TryGetNewProductInfo(ByRef err_ As Exception) As ProductInfo
        Try
            SetupDateChecked()
            Dim xml = a_n

            Dim successweb As Boolean = True

            If successweb Then
                Try
                    ' Any exception from this first downloader switches to the GF fallback below.
                    xml = CURL.DownloadSmallFiles_String(_urlasli, a_n, a_n, 30000UI, False, a_n, True, a_n, False)
                Catch ex As Exception
                    successweb = False
                End Try
            End If
            If Not successweb Then
                xml = GF.DownloadSmallFiles_String(_urlasli, 45000, False, True)
            End If
            If Not String.IsNullOrEmpty(xml) Then
                ' Only text containing aYouCan is deserialized. Anything else returns Nothing with
                ' err_ unset, which callers treat as "no update".
                If xml.Contains(aYouCan) Then
                    Dim pi As ProductInfo = XMLx.DeserializeFromXMLStringUTF8(Of ProductInfo)(xml)
                    Return pi
                End If
            End If
        Catch ex As Exception
            ' err_ is only assigned here, so it keeps whatever the caller passed in when nothing
            ' throws.
            err_ = ex
        End Try
        Return Nothing
    End Function
    Private Sub ShowNewVersion(ByVal owner As IWin32Window, ByVal pi As Updater.ProductInfo)
        Try
            If pi Is Nothing Then
                Exit Sub
            End If
            ' With an owner that is Nothing or not a Control, nothing is shown. From a worker
            ' thread, Invoke blocks until _showsubs returns, and that includes the modal dialog.
            If owner IsNot Nothing Then
                Dim cntrl = TryCast(owner, Control)
                If cntrl IsNot Nothing Then
                    cntrl.Invoke(Sub()
                                     Try
                                         _showsubs(pi)
                                     Catch ex As Exception
                                     End Try
                                 End Sub)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private updatenewdialog As Form

    Private Sub _showsubs(ByVal pi As ProductInfo)
        Try
            Dim sb As New StringBuilder
            Dim syslang = OS.OSlang

            Dim whatisnew = a_n

            Dim dwurl = a_n

            ' Picks the WhatIsNew entry whose Lang matches the OS language, ignoring case, and
            ' falls back to the first entry. For example, with syslang "de" and entries "en" and
            ' "DE", the "DE" text is used.
            If pi.WhatIsNew IsNot Nothing AndAlso pi.WhatIsNew.Count > 0 Then

                For Each d In pi.WhatIsNew
                    If String.Compare(d.Lang, syslang, True) = 0 Then
                        whatisnew = d.Data
                        Exit For
                    End If
                Next
                If String.IsNullOrEmpty(whatisnew) Then
                    whatisnew = pi.WhatIsNew(0).Data
                End If
            End If

            ' Modes 0 and 1 use Download_URL. Mode 2 prefers a HomePage entry in the OS language
            ' and otherwise keeps Download_URL. Any other mode leaves dwurl at a_n.
            If pi.Product_Updatemode = 0 Then
                dwurl = pi.Download_URL
            ElseIf pi.Product_Updatemode = 1 Then
                dwurl = pi.Download_URL
            ElseIf pi.Product_Updatemode = 2 Then
                dwurl = pi.Download_URL

                If pi.HomePage IsNot Nothing AndAlso pi.HomePage.Count > 0 Then
                    For Each d In pi.HomePage
                        If String.Compare(d.Lang, syslang, True) = 0 Then
                            dwurl = d.Data
                            Exit For
                        End If
                    Next
                End If

            End If

            ' The format string receives the name, version, chosen URL and updated date, in that
            ' order.
            sb.AppendFormat(aDownloadpackage, pi.Product_Name, pi.Version, dwurl, pi.UpdatedDate)
            sb.AppendLine(whatisnew)

            ' Every occurrence of aneresinote is removed from the whole built text, including the
            ' release notes.
            sb.Replace(aneresinote, a_n)

            updatenewdialog = New Form
            updatenewdialog.MinimumSize = New Size(600, 350)
            updatenewdialog.StartPosition = FormStartPosition.CenterParent

            updatenewdialog.MaximizeBox = False
            updatenewdialog.MinimizeBox = False
            updatenewdialog.Location = New Point(-1080, -1080)
            updatenewdialog.FormBorderStyle = FormBorderStyle.Fixed3D
            updatenewdialog.TopMost = False
            updatenewdialog.Text = cor & a_IsPaNew
            Try
                updatenewdialog.Icon = Icon.ExtractAssociatedIcon(GF.ApplicationExecutablePath)
            Catch ex As Exception
            End Try

            Dim lx = New LabelXX
            lx._DocumentText = sb.ToString
            updatenewdialog.Controls.Add(lx)
            lx.Dock = DockStyle.Fill
            ' Closing the dialog disposes it and clears the field through oNupfClosed.
            AddHandler updatenewdialog.FormClosed, AddressOf oNupfClosed
            ' A hidden owner defers the modal dialog; it stays in updatenewdialog until the form
            ' becomes visible.
            If ownerform IsNot Nothing AndAlso Not ownerform.Visible Then
                AddHandler ownerform.VisibleChanged, AddressOf ownerform_VisibleChanged
            Else
                updatenewdialog.ShowDialog(owner)
            End If

        Catch ex As Exception
            AlertCustom.ShowAlert(ex, True, 10, LocationNew.BotomRight)
        End Try
    End Sub
    Private Sub oNupfClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        On Error Resume Next
        ' Clearing the field afterwards also makes a pending ownerform_VisibleChanged exit early.
        If updatenewdialog Is Nothing Then Exit Sub
        If Not updatenewdialog.IsDisposed Then
            updatenewdialog.Dispose()
        End If
        updatenewdialog = Nothing
    End Sub

    Private Sub ownerform_VisibleChanged(sender As Object, e As EventArgs)
        Try
            If updatenewdialog Is Nothing Then
                Exit Sub
            End If
            If ownerform.Visible Then
                ' Unsubscribing first ensures the dialog is shown only once. BeginInvoke lets the
                ' visibility change finish before the modal loop starts.
                RemoveHandler ownerform.VisibleChanged, AddressOf ownerform_VisibleChanged
                ownerform.BeginInvoke(Sub()
                                          Try
                                              updatenewdialog.ShowDialog(owner)
                                          Catch ex As Exception
                                          End Try
                                      End Sub)
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
End Namespace
