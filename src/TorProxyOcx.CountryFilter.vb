' Fills a country grid from two-letter region codes and turns the checked countries back into a
' joined code string with any trailing commas trimmed. It also records status text from the Tor
' side into a capped event list, and drives the progress bar, labels and cancellation.
' vmCreateFilterListCharactedSeperated must populate the grid before mGetFilterList can read
' anything from it. Both rely on isFilterInvalidCountry to accept only two-character, non-numeric
' codes. Callbacks that may arrive on worker threads re-enter themselves through Invoke before
' touching controls or mEventsList. vmInitDialog queues vmStartTorProcess on the thread pool,
' while ButtonX7_Click, reached by a click or through Cancel, stops all strategies and raises
' Canceled.
#Region "Imports"

Imports ZalsaNo.MM
Imports System.ComponentModel
Imports System.ServiceProcess
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar
Imports System.Text
Imports System.Management
Imports DevComponents.Editors
Imports System.Security.Permissions
Imports DevComponents.AdvTree
Imports System.Threading
Imports vb = Microsoft.VisualBasic
Imports Microsoft
Imports DotRas
Imports ZalsaNo.TorManager
Imports System.Globalization
Imports System.Net.NetworkInformation
Imports System.Collections.ObjectModel

#End Region

Partial Public Class TorProxyOcx
    Inherits MyOcxBase

#Region "Properties"

    ''' <summary>
    ''' Passed to Localization.GetLocalString each time mLastErr is rebuilt.
    ''' </summary>
    Private mLastusedStrategy As String
    ''' <summary>
    ''' Latest localized status message; each assignment here is followed by a Logger.WriteLine of
    ''' it.
    ''' </summary>
    Private mLastErr As String

    ''' <summary>
    ''' When Nothing, vmTorProcessTimedOut returns without doing anything.
    ''' </summary>
    Private mCurTorInstance As TorInstance

    ''' <summary>
    ''' Holds log entries
    ''' </summary>
    Private mEventsList As ObservableCollection(Of String)

    ''' <summary>
    ''' mGetFilterList returns its default result without scanning the grid while this is below 1.
    ''' </summary>
    Private mDefCounterNumber As Integer

    Private WaitDialog As Wait

    ''' <summary>
    ''' Source text that vmCreateFilterListCharactedSeperated splits into mAllCountriesList.
    ''' </summary>
    Private mAvailableCountries As String

    ''' <summary>
    ''' A HashSet, so codes repeated in mAvailableCountries are stored once; the ignored Add result
    ''' is False for a repeat.
    ''' </summary>
    Private mAllCountriesList As HashSet(Of String)
    ''' <summary>
    ''' Cleared together with mEventsList in vmClearEventsAndLog.
    ''' </summary>
    Private mDiscrptorList As HashSet(Of String)

    ''' <summary>
    ''' Once set by vmAddEventLog, that method no longer tests events for the alert condition, so
    ''' the alert appears at most once while it stays True.
    ''' </summary>
    Private mProtectListDefined As Boolean
    ''' <summary>
    ''' Lowercased ApplicationData path, computed on first use; events containing it are not logged.
    ''' </summary>
    Private mDefaultUserDataDir As String

    ''' <summary>
    ''' Set only by vmCancelRequetesByUser, the cancel callback of the wait dialog.
    ''' </summary>
    Private mWaitFiveMSec As Boolean
    ''' <summary>
    ''' Spinner value converted to milliseconds, e.g. 30 becomes 30000.
    ''' </summary>
    Private mRunTimeOutMiliSeconds As Integer

    ''' <summary>
    ''' Set True by the first status callback; ButtonX7_Click adds a one-second wait while it is
    ''' still False.
    ''' </summary>
    Private mIsTorControllerReady As Boolean
    Private mOnlyObfuscatedBridges As Boolean

    Private mWininetStruct As WinINETProxyInfo

    ''' <summary>
    ''' Guard held during the one-second delay in ButtonX7_Click; calls made while it is set return
    ''' at once.
    ''' </summary>
    Private mLockOnBtnX7 As Boolean

    Private ButtonItem18 As DevComponents.DotNetBar.ButtonItem

#End Region

    ''' <summary>
    ''' Builds the markup for lblChangeCircuitCountry by concatenating resource pieces: a green web
    ''' button, the GroupPanel4 caption, text, the address lcIP inside markup, and a formatted line
    ''' that repeats lcIP. The two branches follow the same order with different pieces. With On
    ''' Error Resume Next, a failing piece is skipped and the rest still builds.
    ''' </summary>
    Private Sub vmChangeCircuitAddressOnDemandText()
        On Error Resume Next

        ' The gc.isDebugOn flag chooses which address string is embedded.
        Dim lcIP As String = baa.ben.ako
        If gc.isDebugOn Then

            lcIP = baa.ben.akP

        End If

        Dim txt1 As String = baa.ben.an()

        If gc.isDebugOn Then

            txt1 = txt1 & GF.CreateWebButtonText(GF.forin2(baa.ben.BeS), Color.Green)

            txt1 = txt1 & GF.forin2(Me.GroupPanel4.Text) & baa.ben.Bes

            txt1 = txt1 & baa.ben.BeT

            txt1 = txt1 & baa.ben.Bet

            txt1 = txt1 & baa.ben.BeU & lcIP & baa.ben.Beu

            txt1 = txt1 & baa.ben.aQ

            txt1 = txt1 & String.Format(baa.ben.BeV, lcIP)

        Else

            txt1 = txt1 & GF.CreateWebButtonText(GF.forin2(baa.ben.Bev), Color.Green)

            txt1 = txt1 & baa.ben.BeW & GF.forin2(Me.GroupPanel4.Text) & baa.ben.Bew

            txt1 = txt1 & baa.ben.BeX

            txt1 = txt1 & baa.ben.Bex

            txt1 = txt1 & baa.ben.BeY & lcIP & baa.ben.Bey

            txt1 = txt1 & baa.ben.aQ

            txt1 = txt1 & String.Format(baa.ben.BeZ, lcIP)

        End If

        lblChangeCircuitCountry.Text = txt1

    End Sub


    Private Sub SuperTabItem2_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Opens the clicked link's HRef; any failure is swallowed by On Error Resume Next.
    ''' </summary>
    Private Sub lblChangeCircuitCountry_MarkupLinkClick(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.MarkupLinkClickEventArgs)
        On Error Resume Next

        GF.OpenLinkInWebBrowser(e.HRef, True)

    End Sub

    ''' <summary>
    ''' Copies the clicked link's HRef to the clipboard, then confirms with a message that ends with
    ''' that same HRef.
    ''' </summary>
    Private Sub vmCopyLink_MarkupLinkClick(sender As Object, e As DevComponents.DotNetBar.MarkupLinkClickEventArgs)

        Dim txt1 As String


        Try

            ' Clipboard.SetText throws on a null or empty string; the Catch then routes the
            ' exception to vngas.ShowError instead of the confirmation.
            Clipboard.SetText(e.HRef)

            txt1 = baa.ben.an()
            If gc.isDebugOn Then
                txt1 = baa.ben.Bez
                txt1 = txt1 & baa.ben.aR
                txt1 = txt1 & e.HRef
            Else
                txt1 = baa.ben.BFA
                txt1 = txt1 & baa.ben.aR
                txt1 = txt1 & e.HRef
            End If

            MessageBox.Show(Me, txt1, vngas.cor, MessageBoxButtons.OK, MessageBoxIcon.Information)


        Catch ex As Exception
            vngas.ShowError(ex, True, 10, LocationNew.BotomRight)
        End Try

    End Sub

    ''' <summary>
    ''' Splits mAvailableCountries into mAllCountriesList, styles the grid as 190-pixel tiles, and
    ''' builds one checkable node per accepted code. Each node gets a flag image, a MyNodeTag and a
    ''' checked state taken from the saved selection. Nodes are added in one batch, sorted, and then
    ''' get their enabled state and text refreshed. On Error Resume Next makes any failing statement
    ''' skip silently.
    ''' </summary>
    Private Sub vmCreateFilterListCharactedSeperated()


        On Error Resume Next

        ' CompareMethod.Text matches the separator case-insensitively.
        Dim vqList() As String = Split(mAvailableCountries, baa.ben.bB(), , CompareMethod.Text)
        Dim vSelectedCountries As String
        Dim vq As Dictionary(Of String, String)
        Dim vqCheckedList As List(Of Node)
        Dim vqFullCountry As Dictionary(Of String, String)

        For Each vcVar As String In vqList

            mAllCountriesList.Add(vcVar)


        Next

        ' Checked state is later a substring test against this string. For example, a stored
        ' "DEFR" would also match "EF".
        vSelectedCountries = GF.ReadValueFromRegistry(baa.ben.Bd, meFriendlyName, baa.ben.BDI, baa.ben.an)

        Me.CountrySuperGridControl1.ExpandWidth = 0

        Me.CountrySuperGridControl1.GridLinesColor = ColorTranslator.FromHtml(baa.ben.aCL)

        Me.CountrySuperGridControl1.DragDropEnabled = False
        Me.CountrySuperGridControl1.MultiSelect = True
        Me.CountrySuperGridControl1.View = eView.Tile
        Me.CountrySuperGridControl1.TileSize = New Size(190, 0)

        ' Code-to-DisplayName map with case-insensitive keys. A duplicate code makes Add throw; On
        ' Error Resume Next skips it, so the first name is kept.
        vq = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each L In GF.GetUniqueCountries
            vq.Add(L.TwoLetterISORegionName, L.DisplayName)
        Next

        vqCheckedList = New List(Of Node)

        vqFullCountry = GF.GetISO3166TwoletterIsoLangNameAndCountry()

        ' When the ISO 3166 dictionary has entries, its keys drive the grid; otherwise the
        ' fallback below lists GF.GetUniqueCountries directly.
        If vqFullCountry IsNot Nothing AndAlso vqFullCountry.Count > 0 Then

            For Each vt In vqFullCountry.Keys


                Dim vNode As New Node
                Dim vfullCountryString As String = baa.ben.an

                ' The region's DisplayName is preferred, and the dictionary's own value is the
                ' fallback. Because vq ignores case, a key "de" still finds the "DE" entry.
                If vq.TryGetValue(vt, vfullCountryString) = False Then
                    vfullCountryString = vqFullCountry(vt)
                End If

                vNode.Text = vfullCountryString
                Dim lcTest As String = vt

                vNode.Image = Flags.GetFlag(lcTest, True)
                vNode.CheckBoxVisible = True

                ' mGetFilterList reads the code back from this tag, not from the node text.
                vNode.Tag = New MyNodeTag With {.TwoLetterIsoCountryCode = vt, .FullCountryName = vNode.Text}
                Dim vr As String = vt.ToUpperInvariant()
                ' A code must pass isFilterInvalidCountry and its node must have a flag image, or
                ' it never reaches the grid.
                If (isFilterInvalidCountry(vr)) Then

                    vNode.Tooltip = String.Format(baa.ben.BFa, vt, vNode.Text)
                    ' Compares against the uppercased code, so the saved string is expected in
                    ' upper case.
                    vNode.Checked = vSelectedCountries.Contains(vt.ToUpperInvariant())

                    If vNode.Image IsNot Nothing Then
                        vqCheckedList.Add(vNode)
                    End If

                End If
            Next

        Else


            Dim vfullListOfCountry As List(Of RegionInfo) = GF.GetUniqueCountries

            For Each vpar As RegionInfo In vfullListOfCountry

                Dim vNode As New Node
                vNode.Text = vpar.DisplayName
                vNode.Tooltip = vNode.Text

                vNode.Image = Flags.GetFlag(vpar.TwoLetterISORegionName, True)
                vNode.CheckBoxVisible = True

                vNode.Tag = New MyNodeTag With {.TwoLetterIsoCountryCode = vpar.TwoLetterISORegionName, .FullCountryName = vpar.DisplayName}
                Dim vr As String = vpar.TwoLetterISORegionName.ToUpperInvariant()
                If (isFilterInvalidCountry(vr)) Then

                    vNode.Checked = vSelectedCountries.Contains(vpar.TwoLetterISORegionName.ToUpperInvariant())
                    If vNode.Image IsNot Nothing Then
                        vqCheckedList.Add(vNode)
                    End If

                End If
            Next
        End If

        ' Batch add then sort, so nodes appear in the order of Node comparison rather than source
        ' order.
        CountrySuperGridControl1.Nodes.AddRange(vqCheckedList.ToArray)
        CountrySuperGridControl1.Nodes.Sort()
        vmCreateFilterLabel()

        Dim vqNode As Node

        For Each vqNode In Me.CountrySuperGridControl1.Nodes
            ' Node enabled state mirrors the grid's, as vmInitDialog also does.
            vqNode.Enabled = Me.CountrySuperGridControl1.Enabled
            vmUpdateNodeText(vqNode)
        Next

    End Sub


    ''' <summary>
    ''' Returns True only for usable codes: "DE" gives True; "12" gives False because it parses as a
    ''' number; "D", Nothing and the empty string give False.
    ''' </summary>
    Private Function isFilterInvalidCountry(s As String) As Boolean
        Try

            If String.IsNullOrEmpty(s) Then Return False


            If s.Length <> 2 Then Return False
            Dim n As Double

            If Double.TryParse(s, n) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Walks every grid node and, for each checked node with a MyNodeTag, appends a prefix, the
    ''' uppercased code and a suffix. A checked node without a tag adds a fixed fragment only when
    ''' its Name matches baa.ben.BDh case-insensitively. The per-node Try lets one bad node be
    ''' skipped without ending the scan. Trailing commas are trimmed from the result.
    ''' </summary>
    Private Function mGetFilterList() As String

        Try
            ' E.g. with mDefCounterNumber at 0, the grid is ignored entirely.
            If mDefCounterNumber < 1 Then Return baa.ben.an()

            Dim sbfilterOutCountryCodes As New System.Text.StringBuilder
            Dim vr As String
            For vu As Integer = 0 To Me.CountrySuperGridControl1.Nodes.Count - 1


                Try

                    Dim vquery As Node = Me.CountrySuperGridControl1.Nodes(vu)
                    If vquery.Checked = True Then
                        Dim Tg As MyNodeTag = TryCast(vquery.Tag, MyNodeTag)
                        If Tg IsNot Nothing Then

                            ' Re-validated here because node tags can hold any code.
                            Dim whichCountry As String = Tg.TwoLetterIsoCountryCode.ToUpperInvariant

                            If isFilterInvalidCountry(whichCountry) Then

                                sbfilterOutCountryCodes.Append(baa.ben.sE & Tg.TwoLetterIsoCountryCode.ToUpperInvariant & baa.ben.BFB)
                            End If

                        Else
                            If String.Compare(vquery.Name, baa.ben.BDh, True) = 0 Then
                                sbfilterOutCountryCodes.Append(baa.ben.BFb)
                            End If
                        End If
                    End If

                Catch ex As Exception

                End Try

            Next

            vr = sbfilterOutCountryCodes.ToString

            If String.IsNullOrEmpty(vr) Then
                Return baa.ben.an
            Else
                Return vr.TrimEnd(","c)
            End If

        Catch ex As Exception
            Return baa.ben.an
        End Try

    End Function

    ''' <summary>
    ''' Returns the isDNSdisabled flag of the current setting; both a Nothing setting and an
    ''' exception yield False.
    ''' </summary>
    Private Function mIsSystemDNSinUse() As Boolean
        Try
            Dim vCurDNS As DNSsetting = DNShelper.GetCurrentDNS
            If vCurDNS Is Nothing Then Return False

            Return vCurDNS.isDNSdisabled
        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Shows the remainder as progress, so the bar counts down: with iMaximum 60 and value 45 it
    ''' displays 15. Worker-thread calls re-enter through Invoke, and an out-of-range result is
    ''' swallowed by the Catch.
    ''' </summary>
    Private Sub vmSetProgreesBarByPass(oJustForLogging As Object, iMaximum As Integer, value As Integer)

        If Me.InvokeRequired Then
            Try

                Me.Invoke(Sub() vmSetProgreesBarByPass(oJustForLogging, iMaximum, value))

            Catch ex As Exception
            End Try


        Else


            Try

                Me.ProgressBarX1.Maximum = iMaximum
                Me.ProgressBarX1.Value = iMaximum - value

            Catch ex As Exception
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Handles a status line on the UI thread. If a number can be taken from it, that number
    ''' becomes the progress value. Most lines are added to the event log, and every line is shown
    ''' in lblEventLog.
    ''' </summary>
    Private Sub vmTorHasEnteredHibernation(ByVal oJustForLogging As Object, cData As String, e As EventArgs)

        If Me.InvokeRequired Then
            Try
                Me.Invoke(Sub() vmTorHasEnteredHibernation(oJustForLogging, cData, e))
            Catch ex As Exception
            End Try

        Else
            Try

                If cData Is Nothing Then Exit Sub
                If oJustForLogging Is Nothing Then
                    Logger.WriteLine(cData, LoggerConsole.DebugCode.None, True)
                End If

                ' Any status line, even one without progress, marks the controller ready before
                ' parsing.
                mIsTorControllerReady = True
                Try
                    Dim va As String = GF.Arasinda(cData.ToLowerInvariant, baa.ben.aRu, baa.ben.bb)
                    Dim vb As Integer = 0
                    ' If the returned text is not an integer, progress stays unchanged. A Nothing
                    ' result makes Trim throw, and the inner Catch absorbs it. For example, "45"
                    ' sets the value to 45.
                    If Integer.TryParse((va.Trim), vb) Then
                        Me.ProgressBarX1.Text = va & baa.ben.bb
                        Me.ProgressBarX1.Value = vb
                        mLastErr = Localization.GetLocalString(baa.ben.BFC, mLastusedStrategy, Nothing)
                        Logger.WriteLine(mLastErr & baa.ben.bd & Me.ProgressBarX1.Text, LoggerConsole.DebugCode.None, True)

                        enableOrDisableBridgeSelector()
                    End If
                Catch ex As Exception
                End Try


                If String.IsNullOrEmpty(cData) = False Then
                    ' Lines containing either marker skip the event list; one marker is tested in
                    ' upper case and the other in lower case.
                    If cData.ToUpperInvariant.Contains(baa.ben.BFc) = False Then
                        If cData.ToLowerInvariant.Contains(baa.ben.BFD) = False Then

                            vmAddEventLog(cData)

                        End If
                    End If

                End If
                Debug.WriteLine(cData)
                Me.lblEventLog.Text = cData
            Catch ex As Exception
            End Try
        End If


    End Sub


    Private Sub vmClearEventsAndLog()


        Try

            mEventsList.Clear()
            mDiscrptorList.Clear()


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Appends one event on the UI thread. The list is capped: at 20001 entries the oldest,
    ''' starting with the intro line, is removed before adding, so the count stays at 20001.
    ''' </summary>
    Private Sub vmAddEventLog(ByVal pievent As String)

        If Me.InvokeRequired Then
            Try
                Me.Invoke(Sub() vmAddEventLog(pievent))
            Catch ex As Exception
            End Try

        Else
            Try
                If String.IsNullOrEmpty(pievent) Then Exit Sub


                If mEventsList.Count > 20000 Then
                    mEventsList.RemoveAt(0)

                End If
                ' An empty list, at first use or after vmClearEventsAndLog, gets an intro line
                ' first, chosen by gc.isDebugOn.
                If mEventsList.Count = 0 Then


                    Dim lcIntro As String = baa.ben.BFd

                    If gc.isDebugOn Then
                        lcIntro = baa.ben.BFE
                    End If

                    mEventsList.Add(lcIntro)

                    vmTextToRtb(lcIntro)

                End If

                If String.IsNullOrEmpty(mDefaultUserDataDir) Then
                    Dim lcUserProgramDataFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

                    mDefaultUserDataDir = lcUserProgramDataFolder.ToLowerInvariant
                End If

                ' Both sides are lowercased, so the path match ignores case. Matching events never
                ' reach the list or vmTextToRtb, though an intro line may already have been added.
                If pievent.ToLowerInvariant.Contains(mDefaultUserDataDir) Then Exit Sub

                mEventsList.Add(pievent)
                vmTextToRtb(pievent)

                If mProtectListDefined = False Then


                    ' Both markers must appear in the same event. The alert carries the event text
                    ' passed through GF.WordWrap, with baa.ben.aR replaced by baa.ben.aQ.
                    If pievent.ToLowerInvariant.Contains(baa.ben.BFe) AndAlso pievent.ToLowerInvariant.Contains(baa.ben.BFF) Then


                        mProtectListDefined = True

                        Dim lcalertstr As String = baa.ben.an()
                        If gc.isDebugOn Then
                            lcalertstr = lcalertstr & baa.ben.BFf
                        Else
                            lcalertstr = lcalertstr & baa.ben.BFG
                        End If

                        lcalertstr = lcalertstr & GF.WordWrap(pievent, 75, 750)
                        lcalertstr = Replace(lcalertstr, baa.ben.aR, baa.ben.aQ)

                        vngas.ShowAlert(GF.forin1(lcalertstr, System.Drawing.Color.DarkRed, baa.ben.aS), AlertCustom.msgTypeEnum.MsgExclamation, True, 40, LocationNew.BotomRight)

                    End If
                End If

            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' get log
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function mGetEventsString() As String

        ' Enumerating while another thread changes mEventsList throws InvalidOperationException,
        ' and the default result is returned instead.
        Try
            Dim sb As New StringBuilder

            For Each vEvent As String In mEventsList
                sb.AppendLine(vEvent)
            Next

            Return sb.ToString()
        Catch ex As Exception
            Return baa.ben.an()
        End Try
    End Function

    ''' <summary>
    ''' init dialog
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub vmInitDialog()
        'this routine runs on gui thread
        On Error Resume Next


        mLastErr = Localization.GetLocalString(baa.ben.BFC, mLastusedStrategy, Nothing)
        Logger.WriteLine(mLastErr, LoggerConsole.DebugCode.None, True)

        vmCreateFilterLabel()

        For Each vquery As Node In Me.CountrySuperGridControl1.Nodes
            vquery.Enabled = Me.CountrySuperGridControl1.Enabled
        Next

        ' QueueUserWorkItem needs a WaitCallback, so vmStartTorProcess takes one state argument;
        ' it runs off the UI thread.
        System.Threading.ThreadPool.QueueUserWorkItem(AddressOf vmStartTorProcess)

    End Sub

    Private Function vmGetAvailableBridges() As List(Of TorBridge)


        Dim vResults As List(Of TorBridge) = Me.BridgesCtrl1.Bridges()
        ' The diagnose button stays disabled while no bridges are listed.
        Me.btnDiagnoseBridges.Enabled = vResults.Count > 0

        Return vResults

    End Function

    Private Sub ButtonX2_Click(sender As Object, e As EventArgs)

        On Error Resume Next


        ' vmCancelRequetesByUser is passed as the dialog's cancel callback.
        WaitDialog.Show(baa.ben.BFg, AddressOf vmCancelRequetesByUser, False)

        ' Seconds to milliseconds: a spinner value of 20 gives 20000, read before the worker is
        ' queued.
        mRunTimeOutMiliSeconds = Me.spinnerPortNumber.Value * 1000
        ThreadPool.QueueUserWorkItem(AddressOf vmChangeIdentityThread)

    End Sub

    Private Sub vmCancelRequetesByUser()
        mWaitFiveMSec = True
    End Sub


    Private Function vmNumberOfActiveBridges() As Integer

        Dim vr As Integer = 0

        Try
            Dim vBridges As List(Of TorBridge) = vmGetAvailableBridges()

            If vBridges IsNot Nothing AndAlso vBridges.Count > 0 Then
                For Each vitem As TorBridge In vBridges

                    If mOnlyObfuscatedBridges Then
                        If vitem.IsObfuscated = False Then Continue For
                    End If
                    vr = vr + 1

                Next
            End If

        Catch ex As Exception

        End Try

        Return vr
    End Function

    ''' <summary>
    ''' Does nothing once cancellation is requested or when there is no process. An exited process,
    ''' or a failed HasExited query, disables ButtonX5, shows an error, and sets isCancelRequested
    ''' before vmCancelAllStrategies, so later calls return at the first check.
    ''' </summary>
    Private Sub vmTorProcessTimedOut(sender As Object, e As EventArgs)

        Try
            If isCancelRequested Then Exit Sub

            If (Me.mCurTorInstance Is Nothing) Then Return


            Try
                If (mCurTorInstance.TorProcess Is Nothing) Then Exit Sub

                If mCurTorInstance.TorProcess.HasExited = True Then


                    Me.ButtonX5.Enabled = False
                    vngas.ShowAlert(GF.forin1(Localization.GetLocalString(baa.ben.BFH, mLastusedStrategy, Nothing), System.Drawing.Color.DarkRed, baa.ben.aS), AlertCustom.msgTypeEnum.MsgError, True, 10, LocationNew.BotomRight)
                    isCancelRequested = True

                    vmCancelAllStrategies()
                    Return

                End If


            Catch ex As Exception
                Me.ButtonX5.Enabled = False
                vngas.ShowAlert(GF.forin1(Localization.GetLocalString(baa.ben.BFH, mLastusedStrategy, Nothing), System.Drawing.Color.DarkRed, baa.ben.aS), AlertCustom.msgTypeEnum.MsgError, True, 10, LocationNew.BotomRight)

                isCancelRequested = True

                vmCancelAllStrategies()
            End Try


        Catch ex As Exception

        End Try


    End Sub

    Private Sub VmGetWininetString()

        On Error Resume Next


        ' The result is kept in mWininetStruct; errors are ignored.
        mWininetStruct = WinINETProxyInfo.CreateFromNamedConnection(baa.ben.an())

    End Sub
    Private Sub vmRestoreWinInetSettings()

        On Error Resume Next


        ProxySettingsBackupRestore.RestoreProxySettingsFromMemory()

    End Sub


    ''' <summary>
    ''' Raised at the end of ButtonX7_Click, after the UI has been reset.
    ''' </summary>
    Public Event Canceled As EventHandler

    ''' <summary>
    ''' Runs the same path as clicking ButtonX7, so mLockOnBtnX7 applies here too.
    ''' </summary>
    Public Sub Cancel()
        On Error Resume Next

        ButtonX7_Click(ButtonX7, New EventArgs)

    End Sub

    ''' <summary>
    ''' stop or cancel
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonX7_Click(sender As Object, e As EventArgs)
        ' With On Error Resume Next, a failing step is skipped and Canceled is still raised at the
        ' end.
        On Error Resume Next

        If mLockOnBtnX7 Then Exit Sub


        isCancelRequested = True ' so for other events if they fire so they can pause
        Me.Cursor = Cursors.WaitCursor
        mLastErr = Localization.GetLocalString(baa.ben.BFI, mLastusedStrategy, Nothing)
        Logger.WriteLine(mLastErr, LoggerConsole.DebugCode.Warning, True)
        ' The one-second wait only happens when the controller has not reported yet and
        ' GroupPanel4 is disabled.
        If mIsTorControllerReady = False Then
            If Me.GroupPanel4.Enabled = False Then
                Me.mLockOnBtnX7 = True

                GF.Delay(1000)


                Me.mLockOnBtnX7 = False
            End If
        End If

        vmCancelAllStrategies()

        mLastErr = Localization.GetLocalString(baa.ben.BFi, mLastusedStrategy, Nothing)
        Logger.WriteLine(mLastErr, LoggerConsole.DebugCode.None, True)

        ' Saved WinINET proxy settings are restored only when the first ComboBoxEx2 item is
        ' selected.
        If ComboBoxEx2.SelectedIndex = 0 Then


            vmRestoreWinInetSettings()

        End If


        ' Resets the combo button and label to CheckBoxItem1's text and image.
        Me.LabelItem1.Text = Me.CheckBoxItem1.Text
        Me.BtnCombo.Image = Me.CheckBoxItem1.Image
        Me.BtnCombo.Text = Me.CheckBoxItem1.Text


        Me.ProgressBarX1.Value = 0
        Me.ProgressBarX1.Text = baa.ben.an

        mLastErr = Localization.GetLocalString(baa.ben.BFJ, mLastusedStrategy, Nothing)
        Logger.WriteLine(mLastErr, LoggerConsole.DebugCode.Warning, True)

        Me.Cursor = Cursors.Default

        RaiseEvent Canceled(Me, New EventArgs)

    End Sub

End Class
