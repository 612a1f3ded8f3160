' Checks one proxy and writes the outcome back onto the caller's ProxyItem. A caller first stores
' the item and settings with CheckProxy, and the inherited background worker then runs BW_DoWork
' and CheckProxyInternal; TestSingleProxyFromCONSOLApplication does the same setup and runs the
' check on the calling thread. CheckProxyInternal picks a route from the check type and the item's
' numeric type code: parallel probes of four protocols, one probe for a known protocol, or a
' test-URL download through CurlCheckProxy. Every route ends in one of two labelled blocks, which
' update counters, flags, type, anonymity and summary text. CheckProxyWithDotNet instead hands the
' item as XML to an external tester process over its standard input and output.
Imports System
Imports System.Text
Imports System.Collections.Generic
Imports System.Net

Imports DevComponents.DotNetBar

Imports ZalsaNo.MM
Imports System.IO

''' <summary>
''' One instance holds the settings for one check at a time in its private fields, so the properties
''' and CheckProxy must be set before the worker starts, and a new check overwrites the previous
''' item reference.
''' </summary>
Public Class ProxyCheckerSingleClass
    Inherits ClassBackgroundWorkerBase2

    ''' <summary>
    ''' Fetched through the proxy by CheckProxy_whatismyipcom_ProxyHubAsync. The whole response body
    ''' is passed to IPAddress.Parse, so a probe counts as successful only when this URL returns
    ''' text that parses as an address.
    ''' </summary>
    Public Shared ProxyTestFileURL As String = Lng.Elm("T25bHFOFHVRJHhYYS0wYVllNVllfX1UZSxhLS1kaX0lLSR4ABh0GBgYeHBsYGh8aGBlMY3R2fh4hAxYYF0xtUFanVFOnT1WgSV2jWGWeT1afX0pdiqdoT1afW6OnYqOHWWOlV1CollJwpVKlWWKjo1+faKWKWVCnVpKpmJ2lrq+oiqWcnKVYZpeAXleCZ6KYr5iXkJassaQWFRUaHxgD")
    ''' <summary>
    ''' Downloaded through the proxy with curl in the protocol-detection route. The text is passed,
    ''' with the proxy address and _RealIP, to ProxyHelperClass.GetProxyAnonymityType, and a result
    ''' is kept only when that returns a nonzero ProxyType.
    ''' </summary>
    Public Shared IPdetailedURL As String = Lng.Elm("T25bHFOFHVRJHhYYS0wYVlc1XlhUGV5ISxlIGUtHS0wcGBgeHBsYGh8aGBlEdahSaqVRY5+fpJyqlJqnWVmopKCgoZysq6CwpZxankpeWl5PV1ajopKk")
    Public Shared IPdetailedURL_HTTP As String = Lng.Elm("T25bHFOFHVRJHhYYS0wYVlc1XlhUGV5ISxlIGUtHS0wcGBgeHBsYGh8aGBlLdKZikm5VWJCuqa6ql59WbapWnaKbYVhmk5Wdk6mXpKNuVXKUmZWjVlubpaCk")
    Public Shared WhatIsMyIPURL As String = Lng.Elm("T25bHFOFHVRJHhYYS0wYVlc1XVNJHhoeHBsYGh8aGFpPY26On3CCY5ymmltsnFeCnoODj52tnqiPmaCWQEdOR1RGUFGjo7Gm")

    ''' <summary>
    ''' In CheckProxyInternal, Rapid goes straight to the success block without contacting the
    ''' proxy. Full runs the protocol-detection route for every item. Normal and Automatic use that
    ''' route only when the item's type code is 1 or lower; otherwise they download the test URL
    ''' through CurlCheckProxy.
    ''' </summary>
    Public Enum ProxyCheckType As Integer
        Rapid
        Normal
        Full
        Automatic

    End Enum

    ''' <summary>
    ''' Timeout in milliseconds. It is passed unchanged to the curl downloads and divided by 1000
    ''' for the CURLcore timeouts, so the default of 5000 becomes 5 seconds.
    ''' </summary>
    Private _TimeOut As Integer = 5000

    ''' <summary>
    ''' The same object the caller passed in. ProxyItem is compared with Is Nothing, so it is a
    ''' reference type, and every result field written during the check lands on the caller's
    ''' instance.
    ''' </summary>
    Private _ProxyItem As ProxyItem
    ''' <summary>
    ''' Used as the download URL by CurlCheckProxy only when _TestURLCustom is empty; a non-empty
    ''' custom URL takes precedence.
    ''' </summary>
    Private _TestURL As String = Lng.Elm("")
    Private _TestURLCustom As String = Lng.Elm("")

    ''' <summary>
    ''' CurlCheckProxy returns False at once when no file exists at this path. The detection route
    ''' passes it straight to ProxyHelperClass.DownloadStringWithCURL.
    ''' </summary>
    Private _CurlPath As String = Lng.Elm("")
    Private _ProxyTesterExePath As String = Lng.Elm("")

    ''' <summary>
    ''' Minimum link count a custom-URL response must reach. With a value of 0, any non-empty
    ''' response from the custom URL passes, because the count is never negative.
    ''' </summary>
    Private _TestURLcustomLinkCount As Integer = 0

    ''' <summary>
    ''' Set again at the start of each BW_DoWork, so before the first run it holds the construction
    ''' time.
    ''' </summary>
    Private _JobStartDate As DateTime = Now

    Private _JobStarted As Boolean

    Private _ProxyChekingType As ProxyCheckType = ProxyCheckType.Rapid

    ''' <summary>
    ''' Passed to GetProxyAnonymityType together with each detail page downloaded through the proxy,
    ''' and also forwarded to the external tester.
    ''' </summary>
    Private _RealIP As String = Lng.Elm("")

    Private _UseProxyTesterExe As Boolean = True

    Public ReadOnly Property ProxyItem_() As ProxyItem
        Get
            Return Me._ProxyItem
        End Get

    End Property

    Public Property TestURL() As String
        Get
            Return Me._TestURL
        End Get
        Set(ByVal value As String)
            Me._TestURL = value
        End Set
    End Property

    Public Property TestURLCustom() As String
        Get
            Return Me._TestURLCustom
        End Get
        Set(ByVal value As String)
            Me._TestURLCustom = value
        End Set
    End Property

    Public Property CurlPath() As String
        Get
            Return Me._CurlPath
        End Get
        Set(ByVal value As String)
            Me._CurlPath = value
        End Set
    End Property

    Public Property ProxyTesterExePath As String
        Get
            Return Me._ProxyTesterExePath
        End Get
        Set(value As String)
            Me._ProxyTesterExePath = value
        End Set
    End Property

    Public Property TestURLcustomLinkCount() As Integer
        Get
            Return Me._TestURLcustomLinkCount
        End Get
        Set(ByVal value As Integer)
            Me._TestURLcustomLinkCount = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the time BW_DoWork last started a check, for callers that measure how long a job has
    ''' run.
    ''' </summary>
    Public ReadOnly Property _JobStartTime() As DateTime
        Get
            Return Me._JobStartDate
        End Get
    End Property

    ''' <summary>
    ''' Only stores the item and options; nothing is checked until the background worker runs
    ''' BW_DoWork. Because ProxyItem is a reference type, the caller's object is the one updated,
    ''' which makes ByRef unnecessary for that effect.
    ''' </summary>
    Public Sub CheckProxy(ByRef ProxyItem_ As ProxyItem, ByVal timeOut_ As Integer, _
                          ByVal UseProxyTesterExe As Boolean, _
                          Optional ByVal PrxyCheckType As ProxyCheckType = ProxyCheckType.Rapid, _
                          Optional ByVal RealIP As String = "" _
)
        Me._ProxyItem = ProxyItem_
        Me._TimeOut = timeOut_
        Me._ProxyChekingType = PrxyCheckType
        Me._RealIP = RealIP
        Me._UseProxyTesterExe = UseProxyTesterExe

    End Sub

    ''' <summary>
    ''' Runs on the background worker. Exceptions are stored in Exc rather than thrown, so callers
    ''' must inspect Exc after completion to see a failure that escaped CheckProxyInternal, such as
    ''' one thrown from its exit block.
    ''' </summary>
    Protected Overrides Sub BW_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)

        Try

            ' Restamped per run, so _JobStartTime reflects the current check rather than
            ' construction of the instance.
            _JobStartDate = Now()
            CheckProxyInternal(Me._ProxyItem, False) ' False = you don't want to run the checking from console app

        Catch ex As Exception
            Me.Exc = ex
        End Try


    End Sub


    ''' <summary>
    ''' Only copied into the request sent to the external tester by CheckProxyWithDotNet; the
    ''' in-process routes do not read it.
    ''' </summary>
    Private _EnableSockProxyTester As Boolean = False
    Property EnableSockProxyTester() As Boolean
        Get
            Return Me._EnableSockProxyTester
        End Get
        Set(ByVal newvalue As Boolean)
            Me._EnableSockProxyTester = newvalue
        End Set
    End Property


    ''' <summary>
    ''' Only copied into the external tester's request. The in-process unknown-type route calls
    ''' Parallel.For whatever this holds.
    ''' </summary>
    Private _USEPARALLELFOR As Boolean = False
    Property USEPARALLELFOR() As Boolean
        Get
            Return Me._USEPARALLELFOR
        End Get
        Set(ByVal newvalue As Boolean)
            Me._USEPARALLELFOR = newvalue
        End Set
    End Property

    Private _TimeOut4ServerUpChecking As Integer = 4000

    Public Property TimeOut4ServerUpChecking() As Integer
        Get
            Return _TimeOut4ServerUpChecking
        End Get
        Set(ByVal value As Integer)
            ' Clamped from below, so a requested 1000 stores 4000 and 6000 stays 6000.
            _TimeOut4ServerUpChecking = Math.Max(value, 4000)
        End Set
    End Property

    Private _ServerUpChekingCount As Integer = 1
    Property ServerUpChekingCount() As Integer
        Get
            Return _ServerUpChekingCount
        End Get
        Set(ByVal value As Integer)
            ' Negative counts become 0. A count of 0 turns server-up mode off in
            ' CheckProxyInternal, so a failed check then leaves isServerUP untouched.
            _ServerUpChekingCount = Math.Max(value, 0)
        End Set
    End Property

    ''' <summary>
    ''' Holds the result for one protocol probe. A slot left as Nothing means that protocol was not
    ''' confirmed, and the slot pattern decides the final type code.
    ''' </summary>
    Private Class ProxyHTTPs
        Public ProxyType As ProxyHelperClass.ProxyType
        Public ProxyAnonymityType As ProxyHelperClass.ProxyAnonymityType
        Public ProxyDetails As ProxyHelperClass.ProxyTypeDetails
        Public Sub New()

        End Sub
    End Class

    ''' <summary>
    ''' Same setup as CheckProxy but runs synchronously on the caller's thread. _UseProxyTesterExe
    ''' is not set here, and no exception handler wraps the call, so an exception from
    ''' CheckProxyInternal reaches the caller.
    ''' </summary>
    Public Sub TestSingleProxyFromCONSOLApplication(ByRef ProxyItem_ As ProxyItem, ByVal timeOut_ As Integer, Optional ByVal PrxyCheckType As ProxyCheckType = ProxyCheckType.Rapid, Optional ByVal RealIP As String = "")
        Me._ProxyItem = ProxyItem_
        Me._TimeOut = timeOut_
        Me._ProxyChekingType = PrxyCheckType
        Me._RealIP = RealIP

        CheckProxyInternal(Me._ProxyItem, True) ' this is the CONSOLE APP, we do run the testing from the console app


    End Sub

    ''' <summary>
    ''' Ends in l5Summary on success or l7Exit on failure; both labels write the same item. An
    ''' exception anywhere in the Try also routes to l7Exit. A Nothing item throws again at the exit
    ''' block, outside any handler.
    ''' </summary>
    Private Sub CheckProxyInternal(ByRef ProxyItem_ As ProxyItem, ByVal CalledFrom__ConsoleApp_ As Boolean)


        ' Numeric type code. It starts as the item's own code and is replaced only on the
        ' detection route's success path, so on failure the exit block writes back the original
        ' code.
        Dim proxyType As Integer = 0

        Dim localProxyItem As ProxyItem = Nothing

        Dim tr As String = ""
        Dim working As Boolean = False

        ' Both must be positive before the summary writes Anonymity; at 0 the item's previous
        ' anonymity is kept.
        Dim anonymity As Integer = 0
        Dim AnonymityOfhttps As Integer = 0

        Try

            ' Recomputed on every run from the current count, so changing ServerUpChekingCount
            ' between checks takes effect on the next one.
            _ServerUpCheckMode = _ServerUpChekingCount > 0

            localProxyItem = ProxyItem_

            proxyType = ProxyItem_.ProxyType

            Dim proxyWasFine As Boolean = False

            Debug.WriteLine(_ServerUpChekingCount)

            working = True

            If Not working AndAlso _ServerUpCheckMode Then

                GoTo l7Exit

            End If


            ' Rapid never reaches a network call. The success block then counts a success, writes
            ' the type and isServerUP = 1, and leaves isWorking as it was.
            If _ProxyChekingType = ProxyCheckType.Rapid Then
                'Proxy checking type: Rapid
                If working Then

                    GoTo l5Summary

                Else

                    GoTo l7Exit

                End If

            End If


            ' Codes 1 and below are treated as an unknown type and always get detection. Full
            ' forces the detection route even for a known type, which then takes the single-probe
            ' branch below.
            If proxyType <= 1 OrElse _ProxyChekingType = ProxyCheckType.Full Then

                Dim isUnknownType As Boolean = proxyType <= 1
                Dim localCurlPath As String = _CurlPath
                Dim localProxyHTTPs As ProxyHTTPs = Nothing
                Dim localProxySock4 As ProxyHTTPs = Nothing
                Dim localProxySock4a As ProxyHTTPs = Nothing
                Dim localProxySock5 As ProxyHTTPs = Nothing
                ' Selects, in each case below, between a probe through CheckProxy_whatismyipcom
                ' and a detail download through curl.
                Dim useIPCheck As Boolean = True

                If isUnknownType Then

                    ' the type is not known: try the 4 protocols in parallel
                    Parallel.For(0, 4, Sub(index As Integer, loopState As ParallelLoopState)
                                           ' Each iteration swallows its own exception, so one
                                           ' protocol's failure, including a thrown probe error,
                                           ' leaves only its own slot as Nothing and does not stop
                                           ' the other three.
                                           Try
                                               ' Each index writes only its own captured slot, so
                                               ' the four iterations share no variable.
                                               ' Parallel.For returns only after all of them
                                               ' finish, so the slots are complete when read
                                               ' afterwards.
                                               Select Case index
                                                   Case 0
                                                       If useIPCheck Then
                                                           ' The probe throws when the download fails rather
                                                           ' than returning Nothing, so on a failure control
                                                           ' passes to the iteration's Catch.
                                                           Dim ips As System.Net.IPAddress() = CheckProxy_whatismyipcom(String.Format(Lng.Elm(""), localProxyItem.IPaddress, localProxyItem.Port))
                                                           If ips IsNot Nothing Then
                                                               ' After a successful probe, the detail page is
                                                               ' fetched with the HTTPS proxy type. The slot is
                                                               ' filled only if the anonymity analysis reports a
                                                               ' nonzero type.
                                                               Dim detailed As String = ProxyHelperClass.DownloadStringWithCURL(localCurlPath, ProxyCheckerSingleClass.IPdetailedURL, localProxyItem.IPaddress, localProxyItem.Port, ProxyHelperClass.ProxyType.HTTPS, Me._TimeOut, 1, 1, 0)
                                                               Dim details As ProxyHelperClass.ProxyTypeDetails = ProxyHelperClass.GetProxyAnonymityType(localProxyItem.IPaddress, Me._RealIP, detailed)
                                                               If details.ProxyType <> 0 Then
                                                                   localProxyHTTPs = New ProxyHTTPs
                                                                   ' The anonymity recorded here is the analysis's
                                                                   ' ProxyType value; the final anonymity is taken from
                                                                   ' ProxyDetails later.
                                                                   localProxyHTTPs.ProxyAnonymityType = details.ProxyType
                                                                   localProxyHTTPs.ProxyType = ProxyHelperClass.ProxyType.HTTPS
                                                                   localProxyHTTPs.ProxyDetails = details
                                                               End If
                                                           End If
                                                       Else
                                                           Dim detailed As String = ProxyHelperClass.DownloadStringWithCURL(localCurlPath, ProxyCheckerSingleClass.IPdetailedURL, localProxyItem.IPaddress, localProxyItem.Port, ProxyHelperClass.ProxyType.HTTPS, Me._TimeOut, 1, 1, 0)
                                                           If Not String.IsNullOrEmpty(detailed) Then
                                                               Dim details As ProxyHelperClass.ProxyTypeDetails = ProxyHelperClass.GetProxyAnonymityType(localProxyItem.IPaddress, Me._RealIP, detailed)
                                                               If details.ProxyType <> 0 Then
                                                                   localProxyHTTPs = New ProxyHTTPs
                                                                   localProxyHTTPs.ProxyAnonymityType = details.ProxyType
                                                                   localProxyHTTPs.ProxyType = ProxyHelperClass.ProxyType.HTTPS
                                                                   localProxyHTTPs.ProxyDetails = details
                                                               End If
                                                           End If
                                                       End If

                                                   Case 1
                                                       If useIPCheck Then
                                                           ' For the SOCKS cases a successful probe alone fills
                                                           ' the slot as Elite, without downloading the detail
                                                           ' page.
                                                           Dim ips As System.Net.IPAddress() = CheckProxy_whatismyipcom(String.Format(Lng.Elm(""), localProxyItem.IPaddress, localProxyItem.Port))
                                                           If ips IsNot Nothing Then
                                                               localProxySock4 = New ProxyHTTPs
                                                               localProxySock4.ProxyAnonymityType = ProxyHelperClass.ProxyAnonymityType.Elite
                                                               localProxySock4.ProxyType = ProxyHelperClass.ProxyType.SOCKS4
                                                           End If
                                                       Else
                                                           ' This branch confirms SOCKS4 through a curl
                                                           ' download of the detail page rather than the probe.
                                                           ' It fills the slot only for non-empty text that the
                                                           ' analysis gives a nonzero type.
                                                           Dim detailed As String = ProxyHelperClass.DownloadStringWithCURL(localCurlPath, ProxyCheckerSingleClass.IPdetailedURL, localProxyItem.IPaddress, localProxyItem.Port, ProxyHelperClass.ProxyType.SOCKS4, Me._TimeOut, 1, 1, 0)
                                                           If Not String.IsNullOrEmpty(detailed) Then
                                                               Dim details As ProxyHelperClass.ProxyTypeDetails = ProxyHelperClass.GetProxyAnonymityType(localProxyItem.IPaddress, Me._RealIP, detailed)
                                                               If details.ProxyType <> 0 Then
                                                                   localProxySock4 = New ProxyHTTPs
                                                                   localProxySock4.ProxyAnonymityType = details.ProxyType
                                                                   localProxySock4.ProxyType = ProxyHelperClass.ProxyType.SOCKS4
                                                                   localProxySock4.ProxyDetails = details
                                                               End If
                                                           End If
                                                       End If

                                                   Case 2
                                                       If useIPCheck Then
                                                           ' Same pattern as the SOCKS4 case, filling the
                                                           ' SOCKS4A slot.
                                                           Dim ips As System.Net.IPAddress() = CheckProxy_whatismyipcom(String.Format(Lng.Elm(""), localProxyItem.IPaddress, localProxyItem.Port))
                                                           If ips IsNot Nothing Then
                                                               localProxySock4a = New ProxyHTTPs
                                                               localProxySock4a.ProxyAnonymityType = ProxyHelperClass.ProxyAnonymityType.Elite
                                                               localProxySock4a.ProxyType = ProxyHelperClass.ProxyType.SOCKS4A
                                                           End If
                                                       Else
                                                           Dim detailed As String = ProxyHelperClass.DownloadStringWithCURL(localCurlPath, ProxyCheckerSingleClass.IPdetailedURL, localProxyItem.IPaddress, localProxyItem.Port, ProxyHelperClass.ProxyType.SOCKS4A, Me._TimeOut, 1, 1, 0)
                                                           If Not String.IsNullOrEmpty(detailed) Then
                                                               Dim details As ProxyHelperClass.ProxyTypeDetails = ProxyHelperClass.GetProxyAnonymityType(localProxyItem.IPaddress, Me._RealIP, detailed)
                                                               If details.ProxyType <> 0 Then
                                                                   localProxySock4a = New ProxyHTTPs
                                                                   localProxySock4a.ProxyAnonymityType = details.ProxyType
                                                                   localProxySock4a.ProxyType = ProxyHelperClass.ProxyType.SOCKS4A
                                                                   localProxySock4a.ProxyDetails = details
                                                               End If
                                                           End If
                                                       End If

                                                   Case 3
                                                       If useIPCheck Then
                                                           ' Same pattern, filling the SOCKS5 slot.
                                                           Dim ips As System.Net.IPAddress() = CheckProxy_whatismyipcom(String.Format(Lng.Elm(""), localProxyItem.IPaddress, localProxyItem.Port))
                                                           If ips IsNot Nothing Then
                                                               localProxySock5 = New ProxyHTTPs
                                                               localProxySock5.ProxyAnonymityType = ProxyHelperClass.ProxyAnonymityType.Elite
                                                               localProxySock5.ProxyType = ProxyHelperClass.ProxyType.SOCKS5
                                                           End If
                                                       Else
                                                           Dim detailed As String = ProxyHelperClass.DownloadStringWithCURL(localCurlPath, ProxyCheckerSingleClass.IPdetailedURL, localProxyItem.IPaddress, localProxyItem.Port, ProxyHelperClass.ProxyType.SOCKS5, Me._TimeOut, 1, 1, 0)
                                                           If Not String.IsNullOrEmpty(detailed) Then
                                                               Dim details As ProxyHelperClass.ProxyTypeDetails = ProxyHelperClass.GetProxyAnonymityType(localProxyItem.IPaddress, Me._RealIP, detailed)
                                                               If details.ProxyType <> 0 Then
                                                                   localProxySock5 = New ProxyHTTPs
                                                                   localProxySock5.ProxyAnonymityType = details.ProxyType
                                                                   localProxySock5.ProxyType = ProxyHelperClass.ProxyType.SOCKS5
                                                                   localProxySock5.ProxyDetails = details
                                                               End If
                                                           End If
                                                       End If

                                               End Select
                                           Catch ex As Exception
                                           End Try
                                       End Sub)

                Else

                    ' Known type: one probe using the item's own curl proxy string. The slots are
                    ' then filled from the stored type instead of by testing each protocol.
                    Dim proxyString As String = localProxyItem.ToCURLproxy()
                    ' A failed probe throws here. Nothing catches it inside this branch, so the
                    ' outer Catch sends the check to l7Exit.
                    Dim dotNetIPs As System.Net.IPAddress() = CheckProxy_whatismyipcom(proxyString)

                    If dotNetIPs IsNot Nothing Then

                        Dim knownType As ProxyHelperClass.ProxyType = CType(localProxyItem.ProxyType, ProxyHelperClass.ProxyType)

                        ' HTTP and HTTPS items both get the detail download with the HTTPS proxy
                        ' type. If the analysis returns type 0, no slot is filled and the check
                        ' fails below.
                        If knownType = ProxyHelperClass.ProxyType.HTTP OrElse knownType = ProxyHelperClass.ProxyType.HTTPS Then
                            Dim detailedString As String = ProxyHelperClass.DownloadStringWithCURL(localCurlPath, IPdetailedURL, localProxyItem.IPaddress, localProxyItem.Port, ProxyHelperClass.ProxyType.HTTPS, _TimeOut, 1, 1, 0)
                            Dim httpsDetails As ProxyHelperClass.ProxyTypeDetails = ProxyHelperClass.GetProxyAnonymityType(localProxyItem.IPaddress, _RealIP, detailedString)
                            If httpsDetails.ProxyType <> 0 Then
                                localProxyHTTPs = New ProxyHTTPs
                                localProxyHTTPs.ProxyAnonymityType = httpsDetails.ProxyType
                                localProxyHTTPs.ProxyType = ProxyHelperClass.ProxyType.HTTPS
                                localProxyHTTPs.ProxyDetails = httpsDetails
                            End If
                        End If

                        ' Combined codes fill several slots. For example, SOCKS4a5 fills both the
                        ' SOCKS5 and SOCKS4A slots and ends as code 6, and SOCKS45 fills SOCKS5
                        ' and SOCKS4 and ends as code 5.
                        If knownType = ProxyHelperClass.ProxyType.SOCKS5 OrElse knownType = ProxyHelperClass.ProxyType.SOCKS4a5 OrElse knownType = ProxyHelperClass.ProxyType.SOCKS45 Then
                            localProxySock5 = New ProxyHTTPs
                            localProxySock5.ProxyAnonymityType = ProxyHelperClass.ProxyAnonymityType.Elite
                            localProxySock5.ProxyType = ProxyHelperClass.ProxyType.SOCKS5
                        End If

                        If knownType = ProxyHelperClass.ProxyType.SOCKS4a5 OrElse knownType = ProxyHelperClass.ProxyType.SOCKS4A Then
                            localProxySock4a = New ProxyHTTPs
                            localProxySock4a.ProxyAnonymityType = ProxyHelperClass.ProxyAnonymityType.Elite
                            localProxySock4a.ProxyType = ProxyHelperClass.ProxyType.SOCKS4A
                        End If

                        If knownType = ProxyHelperClass.ProxyType.SOCKS4 OrElse knownType = ProxyHelperClass.ProxyType.SOCKS45 Then
                            localProxySock4 = New ProxyHTTPs
                            localProxySock4.ProxyAnonymityType = ProxyHelperClass.ProxyAnonymityType.Elite
                            localProxySock4.ProxyType = ProxyHelperClass.ProxyType.SOCKS4
                        End If

                    End If

                End If

                ' At least one confirmed slot is required for success; with none, the check goes
                ' to the exit block.
                proxyWasFine = localProxyHTTPs IsNot Nothing Or localProxySock4 IsNot Nothing Or localProxySock4a IsNot Nothing Or localProxySock5 IsNot Nothing

                If Not proxyWasFine Then

                    GoTo l7Exit

                End If

                ' Slots are ranked, and a SOCKS result always outranks HTTPS. For example, SOCKS5
                ' with SOCKS4A gives code 6 and anonymity 3, while HTTPS alone gives code 8 with
                ' the anonymity from its analysis.
                If localProxySock5 IsNot Nothing AndAlso localProxySock4a IsNot Nothing Then
                    proxyType = 6
                    anonymity = 3
                ElseIf localProxySock5 IsNot Nothing AndAlso localProxySock4 IsNot Nothing Then
                    proxyType = 5
                    anonymity = 3
                ElseIf localProxySock5 IsNot Nothing Then
                    proxyType = 4
                    anonymity = 3
                ElseIf localProxySock4a IsNot Nothing Then
                    proxyType = 3
                    anonymity = 3
                ElseIf localProxySock4 IsNot Nothing Then
                    proxyType = 2
                    anonymity = 3
                ElseIf localProxyHTTPs IsNot Nothing Then
                    proxyType = 8
                    ' Only the HTTPS outcome takes its anonymity from the detail analysis; every
                    ' SOCKS outcome uses the fixed 3.
                    anonymity = CInt(localProxyHTTPs.ProxyDetails.ProxyType)
                Else
                    GoTo l7Exit
                End If

                GoTo l5Summary

            End If

            ' http checking.
            If _ProxyChekingType = ProxyCheckType.Normal OrElse _ProxyChekingType = ProxyCheckType.Automatic Then

                ' Known-type Normal and Automatic checks download the test URL with the item's
                ' stored type as the curl proxy type. Any failure reported by CurlCheckProxy
                ' counts as a failed check.
                proxyWasFine = CurlCheckProxy(localProxyItem.IPaddress, localProxyItem.Port, _
                                              CType(ProxyItem_.ProxyType, ProxyHelperClass.ProxyType), _
                                              Me._TimeOut)

                If Not proxyWasFine Then

                    GoTo l7Exit

                End If

                GoTo l5Summary

            End If

        Catch ex As Exception

            ' Every exception in the routing code is treated as a failed check, not rethrown.
            GoTo l7Exit

        End Try


' Success block. It updates the shared item in place and builds both summaries from the values
' just written, so the order of writes matters.
l5Summary:

        '#### SUMMARY 

        '##############################################################

        ' all the values of the proxy item will be written in the row 
        ' so all the columns in the listview will be updated

        '##############################################################
        Dim ProxyItem_THIS = localProxyItem

        ' The format and culture strings come from Lng.Elm, so the stored date text depends on
        ' those values rather than on the machine's culture.
        ProxyItem_THIS.LastCheckedDate = System.DateTime.Now.ToString(Lng.Elm(""), New System.Globalization.CultureInfo(Lng.Elm("")))

        ProxyItem_THIS.CheckingSuccessCount += 1

        ' Writes the code chosen by the detection route; on the Rapid and CurlCheckProxy paths
        ' this is the item's original code.
        ProxyItem_THIS.ProxyType = proxyType


        '##############################################################
        ' SPECIAL CASE: working for 'Rapid' Checking
        '##############################################################
        If Me._ProxyChekingType = ProxyCheckType.Rapid Then

            ' Rapid skips setting isWorking, so an item's working flag reflects only earlier
            ' non-Rapid checks.
            GoTo Jump1

        Else

            ProxyItem_THIS.isWorking = 1

        End If


Jump1:

        ' The lower of two positive values wins. For example, anonymity 3 with AnonymityOfhttps 2
        ' stores 2; with AnonymityOfhttps 0 or higher than 3, 3 is stored.
        If anonymity > 0 Then

            If AnonymityOfhttps > 0 AndAlso AnonymityOfhttps < anonymity Then

                ProxyItem_THIS.Anonymity = AnonymityOfhttps

            Else

                ProxyItem_THIS.Anonymity = anonymity

            End If


        End If

        ' Any success marks the server as up, regardless of server-up mode.
        ProxyItem_THIS.isServerUP = 1


        ' Built after the counters and flags are updated, so the text shows the post-check success
        ' count and uptime.
        tr = Lng.Elm("") & ProxyItem_THIS.IPaddress & Lng.Elm("") & ProxyItem_THIS.Port.ToString & Lng.Elm("<br>")
        tr += Lng.Elm("") & ProxyItem_THIS.isWorking.ToString & Lng.Elm("<br>")
        tr += Lng.Elm("") & ProxyItem_THIS.isServerUP.ToString & Lng.Elm("<br>")
        tr += Lng.Elm("") & ProxyItem_THIS.Anonymity.ToString & Lng.Elm("<br>")
        tr += Lng.Elm("") & ProxyItem_THIS.ProxyType.ToString & Lng.Elm("<br>")
        tr += Lng.Elm("") & ProxyItem_THIS.LastCheckedDate & Lng.Elm("<br>")
        tr += Lng.Elm("") & ProxyItem_THIS.CheckingFailedCount.ToString & Lng.Elm("<br>")
        tr += Lng.Elm("") & ProxyItem_THIS.CheckingSuccessCount.ToString & Lng.Elm("<br>")
        tr += Lng.Elm("") & ProxyItem_THIS.Uptime().ToString & Lng.Elm("<br>")

        ProxyItem_THIS.TestResults = tr


        ' The short summary includes Google and YouTube, which this method never writes, so they
        ' show whatever values the item already held.
        tr = String.Format(Lng.Elm(""), ProxyItem_THIS.IPaddress)
        tr += String.Format(Lng.Elm(""), ProxyItem_THIS.isWorking)
        tr += String.Format(Lng.Elm(""), ProxyItem_THIS.Anonymity.ToString)
        tr += String.Format(Lng.Elm(""), ProxyItem_THIS.Google)
        tr += String.Format(Lng.Elm(""), ProxyItem_THIS.YouTube)

        ProxyItem_THIS.TestResultsHtml = tr

        ' Clears only the local alias; the caller's item keeps every value written above.
        ProxyItem_THIS = Nothing

        Return


' Failure block, reached from any failed route or exception. It writes the same item as the
' success block.
l7Exit:


        '####################################################################

        '#### VERYSAME 

        '####################################################################

        Dim ProxyItem_THIS_EXIT = localProxyItem

        ' Uses the same format and culture strings as the success block, so success and failure
        ' dates share one text form.
        ProxyItem_THIS_EXIT.LastCheckedDate = DateTime.Now.ToString(Lng.Elm(""), New System.Globalization.CultureInfo(Lng.Elm("")))

        '###############################
        ' CheckingFailedCount
        '###############################
        ProxyItem_THIS_EXIT.CheckingFailedCount += 1

        '###############################
        ' ProxyItem.isWorking
        '###############################
        ProxyItem_THIS_EXIT.isWorking = 0

        '###############################
        ' ProxyItem.isServerUP
        '###############################
        If _ServerUpCheckMode Then

            ' isServerUP is cleared only in server-up mode; with ServerUpChekingCount at 0, a
            ' failure keeps the previous server flag.
            ProxyItem_THIS_EXIT.isServerUP = 0

        End If


        ' In Full mode a known code above 1 is kept on failure, so a failed recheck does not erase
        ' a previously detected protocol.
        If Me._ProxyChekingType = ProxyCheckType.Full Then

            If ProxyItem_THIS_EXIT.ProxyType > 1 Then


            Else
                ProxyItem_THIS_EXIT.ProxyType = proxyType
            End If


        Else
            ProxyItem_THIS_EXIT.ProxyType = proxyType
        End If 'If Me._ProxyChekingType = ProxyCheckType.Full Then


        ' The failure summary omits anonymity and shows type before server state, unlike the
        ' success summary's order.
        tr = Lng.Elm("") & ProxyItem_THIS_EXIT.IPaddress & Lng.Elm("") & ProxyItem_THIS_EXIT.Port.ToString & Lng.Elm("<br>")

        tr += Lng.Elm("") & ProxyItem_THIS_EXIT.isWorking.ToString & Lng.Elm("<br>")
        tr += Lng.Elm("") & ProxyItem_THIS_EXIT.ProxyType.ToString & Lng.Elm("<br>")
        tr += Lng.Elm("") & ProxyItem_THIS_EXIT.isServerUP.ToString & Lng.Elm("<br>")
        tr += Lng.Elm("") & ProxyItem_THIS_EXIT.LastCheckedDate & Lng.Elm("<br>")
        tr += Lng.Elm("") & ProxyItem_THIS_EXIT.CheckingFailedCount.ToString & Lng.Elm("<br>")
        tr += Lng.Elm("") & ProxyItem_THIS_EXIT.CheckingSuccessCount.ToString & Lng.Elm("<br>")
        tr += Lng.Elm("") & ProxyItem_THIS_EXIT.Uptime().ToString & Lng.Elm("<br>")

        ProxyItem_THIS_EXIT.TestResults = tr

        ' The short failure summary holds only the address and working flag.
        tr = String.Format(Lng.Elm(""), ProxyItem_THIS_EXIT.IPaddress)
        tr += String.Format(Lng.Elm(""), ProxyItem_THIS_EXIT.isWorking)

        ProxyItem_THIS_EXIT.TestResultsHtml = tr


        ProxyItem_THIS_EXIT = Nothing

    End Sub


    ''' <summary>
    ''' Runs the check in an external process at ProxyTesterExePath. It sends the item and all
    ''' settings as XML on standard input, reads a ProxyItem back as XML from standard output, and
    ''' then updates the caller's item through the l0 or l1 labels.
    ''' </summary>
    Private Sub CheckProxyWithDotNet(ByRef ProxyItem_ As ProxyItem)


        ' An alias, not a copy: the serialized request and the later updates both refer to the
        ' caller's object.
        Dim localCloneProxyItemProperty As ProxyItem = ProxyItem_
        Dim localDeSerializedProxyItem As ProxyItem = Nothing


        Dim summary As String = Lng.Elm("")


        Try


            ' Redirecting all three streams requires UseShellExecute = False. The UTF-8 encodings
            ' must match what the tester writes for deserialization to succeed.
            Dim myPrInfo As New System.Diagnostics.ProcessStartInfo
            myPrInfo.CreateNoWindow = True
            myPrInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden
            myPrInfo.UseShellExecute = False
            myPrInfo.RedirectStandardOutput = True
            myPrInfo.RedirectStandardError = True
            myPrInfo.RedirectStandardInput = True
            myPrInfo.StandardErrorEncoding = System.Text.Encoding.UTF8
            myPrInfo.StandardOutputEncoding = System.Text.Encoding.UTF8

            ' Start throws if the path is missing. The surrounding Catch swallows that, and l1
            ' records a failure with no returned item.
            myPrInfo.FileName = ProxyTesterExePath


            myPrInfo.Arguments = ""

            ' Disposing the Process releases its handles but does not wait for or stop the child.
            Using copy As New Process

                With copy
                    .StartInfo = myPrInfo
                    .Start()
                End With

                Dim myWriter As System.IO.StreamWriter = copy.StandardInput

                Dim myReader As System.IO.StreamReader = copy.StandardOutput


                Dim localListProxy As ListOfProxyToCheck

                localListProxy = New ListOfProxyToCheck

                With localListProxy

                    ' Every setting the in-process check uses is forwarded, so the tester can
                    ' repeat the same kind of check with the same limits.
                    .TimeOut = _TimeOut
                    .ProxyChekingType = _ProxyChekingType

                    .Proxies = New List(Of ProxyItem)
                    .Proxies.Add(localCloneProxyItemProperty)
                    .RealIP = _RealIP
                    .EnableSockProxyTester = EnableSockProxyTester
                    .TestURL = _TestURL
                    .TestURLCustom = _TestURLCustom
                    .TestURLcustomLinkCount = TestURLcustomLinkCount
                    .USEPARALLELFOR = USEPARALLELFOR
                    .TimeOut4ServerUpChecking = _TimeOut4ServerUpChecking
                    .ServerUpChekingCount = _ServerUpChekingCount
                    .CurlPath = _CurlPath


                End With




                Dim s2 As String


                ' The list wraps a single item; the tester's reply is read back as one ProxyItem,
                ' not as a list.
                s2 = XMLx.Serialize2XMLStringUTF8(Of ListOfProxyToCheck)(localListProxy)


                ' Occurrences of the first marker are replaced with the second, and one marker is
                ' appended before the request is written as a single line.
                s2 = Replace(s2, Lng.Elm("<br>"), Lng.Elm("")) & Lng.Elm("<br>")


                myWriter.WriteLine(s2)


                ' ReadToEnd returns only when the child closes its output, so the call blocks for
                ' as long as the tester runs.
                Using srR As System.IO.StreamReader = copy.StandardOutput

                    Dim result As String = srR.ReadToEnd()


                    Dim result2 As String = result

                    If Not String.IsNullOrEmpty(result2) Then


                        ' A reply that is not a serialized ProxyItem throws here; the Catch
                        ' swallows it and control falls through to l1.
                        localDeSerializedProxyItem = XMLx.DeserializeFromXMLStringUTF8(Of ProxyItem)(result2)


                        ' Only a positive isWorking from the tester counts as success. Anything
                        ' else, including an empty reply, falls through to l1.
                        If localDeSerializedProxyItem.isWorking > 0 Then

                            GoTo l0

                        End If

                    End If 'If Not String.IsNullOrEmpty(result2) Then


                End Using 'Using srR As System.IO.StreamReader = copy.StandardOutput


            End Using 'Using copy As New Process

        Catch ex As Exception


        End Try

        ' Reached after any failure or exception in the Try, and also when the tester reports not
        ' working.
        GoTo l1


' Success path. The tester's type, anonymity and country are copied onto the caller's item.
l0:

        Try
            Dim ProxyItem_This = localCloneProxyItemProperty

            ' Same date formatting as CheckProxyInternal, so both ways of checking produce
            ' comparable date text.
            ProxyItem_This.LastCheckedDate = System.DateTime.Now.ToString(Lng.Elm(""), New System.Globalization.CultureInfo(Lng.Elm("")))

            ProxyItem_This.CheckingSuccessCount += 1

            ProxyItem_This.ProxyType = localDeSerializedProxyItem.ProxyType
            ProxyItem_This.Anonymity = localDeSerializedProxyItem.Anonymity
            ProxyItem_This.Country = localDeSerializedProxyItem.Country

            ' These copied summaries are replaced below by text built locally from the merged
            ' values.
            ProxyItem_This.TestResults = localDeSerializedProxyItem.TestResults
            ProxyItem_This.TestResultsHtml = localDeSerializedProxyItem.TestResultsHtml


            ' Mirrors CheckProxyInternal: Rapid checks leave isWorking unchanged.
            If _ProxyChekingType = ProxyCheckType.Rapid Then

            Else
                ProxyItem_This.isWorking = 1
            End If

            ' An exception while updating sends control to l1, which records a failure on the
            ' same, partly updated item.
            ProxyItem_This.isServerUP = 1


            summary = Lng.Elm("") & ProxyItem_This.IPaddress & Lng.Elm("") & ProxyItem_This.Port.ToString & Lng.Elm("<br>")
            summary += Lng.Elm("") & ProxyItem_This.isWorking.ToString & Lng.Elm("<br>")
            summary += Lng.Elm("") & ProxyItem_This.isServerUP.ToString & Lng.Elm("<br>")
            summary += Lng.Elm("") & ProxyItem_This.Anonymity.ToString & Lng.Elm("<br>")
            summary += Lng.Elm("") & ProxyItem_This.ProxyType.ToString & Lng.Elm("<br>")
            summary += Lng.Elm("") & ProxyItem_This.LastCheckedDate & Lng.Elm("<br>")
            summary += Lng.Elm("") & ProxyItem_This.CheckingFailedCount.ToString & Lng.Elm("<br>")
            summary += Lng.Elm("") & ProxyItem_This.CheckingSuccessCount.ToString & Lng.Elm("<br>")
            summary += Lng.Elm("") & ProxyItem_This.Uptime().ToString & Lng.Elm("<br>")
            ProxyItem_This.TestResults = summary

            summary = String.Format(Lng.Elm(""), ProxyItem_This.IPaddress)
            summary += String.Format(Lng.Elm(""), ProxyItem_This.isWorking)
            summary += String.Format(Lng.Elm(""), ProxyItem_This.Anonymity.ToString)
            summary += String.Format(Lng.Elm(""), ProxyItem_This.Google)
            summary += String.Format(Lng.Elm(""), ProxyItem_This.YouTube)
            ProxyItem_This.TestResultsHtml = summary
            ProxyItem_This = Nothing

        Catch ex As Exception
            GoTo l1
        End Try
        Return


' Failure path. The date, failure count and isWorking are always written; the remaining fields and
' summaries change only when the tester returned an item.
l1:


        Try


            Dim ProxyItem_This = localCloneProxyItemProperty


            ProxyItem_This.LastCheckedDate = DateTime.Now.ToString(Lng.Elm(""), New System.Globalization.CultureInfo(Lng.Elm("")))

            ' Incremented even when the tester never ran, for example when the executable path is
            ' invalid.
            ProxyItem_This.CheckingFailedCount += 1

            ProxyItem_This.isWorking = 0
            ' Without a reply, the item's type, anonymity, server flag and summaries keep their
            ' previous values.
            If Not localDeSerializedProxyItem Is Nothing Then


                ' The server flag comes from the tester here, unlike the in-process exit block,
                ' which consults _ServerUpCheckMode.
                ProxyItem_This.isServerUP = localDeSerializedProxyItem.isServerUP
                ProxyItem_This.ProxyType = localDeSerializedProxyItem.ProxyType
                ProxyItem_This.Anonymity = localDeSerializedProxyItem.Anonymity

                summary = Lng.Elm("") & ProxyItem_This.IPaddress & Lng.Elm("") & ProxyItem_This.Port.ToString & Lng.Elm("<br>")
                summary += Lng.Elm("") & ProxyItem_This.isWorking.ToString & Lng.Elm("<br>")
                summary += Lng.Elm("") & ProxyItem_This.ProxyType.ToString & Lng.Elm("<br>")
                summary += Lng.Elm("") & ProxyItem_This.isServerUP.ToString & Lng.Elm("<br>")
                summary += Lng.Elm("") & ProxyItem_This.LastCheckedDate & Lng.Elm("<br>")
                summary += Lng.Elm("") & ProxyItem_This.CheckingFailedCount.ToString & Lng.Elm("<br>")
                summary += Lng.Elm("") & ProxyItem_This.CheckingSuccessCount.ToString & Lng.Elm("<br>")
                summary += Lng.Elm("") & ProxyItem_This.Uptime().ToString & Lng.Elm("<br>")
                ProxyItem_This.TestResults = summary

                summary = String.Format(Lng.Elm(""), ProxyItem_This.IPaddress)
                summary += String.Format(Lng.Elm(""), ProxyItem_This.isWorking)
                ProxyItem_This.TestResultsHtml = summary

            End If

            ProxyItem_This = Nothing


        Catch ex As Exception


        End Try

    End Sub

#Region "c0039"


    ''' <summary>
    ''' Shared between the start of CheckProxyInternal, which sets it, and its exit block, which
    ''' reads it to decide whether a failure clears isServerUP.
    ''' </summary>
    Private _ServerUpCheckMode As Boolean = False

#End Region

#Region "Private Function CurlCheckProxy() As Boolean"


    ''' <summary>
    ''' Returns True only when curl exists, the download through the proxy returns text, and that
    ''' text passes the check for the chosen URL. Any exception yields False.
    ''' </summary>
    Private Function CurlCheckProxy(ByVal proxyIPaddress As String, ByVal proxyPort As Integer, _
                                ByVal proxyType As ProxyHelperClass.ProxyType, ByVal timeOutMillisecods As Integer) As Boolean
        Try

            ' Without a curl executable at _CurlPath the check fails rather than throwing.
            If IO.File.Exists(Me._CurlPath) Then

                Dim urlTEST As String = Me._TestURL
                ' A non-empty custom URL replaces the default one and also switches validation
                ' from the IP test to link counting.
                If Not String.IsNullOrEmpty(Me._TestURLCustom) Then
                    urlTEST = Me._TestURLCustom
                End If

                ' The proxy type decides how curl talks to the proxy. The timeout is passed in
                ' milliseconds, as received from the caller.
                Dim str As String = ProxyHelperClass.DownloadStringWithCURL(Me._CurlPath, _
                                                                            urlTEST, _
                                                                            proxyIPaddress, _
                                                                            proxyPort, _
                                                                            proxyType, _
                                                                            timeOutMillisecods, _
                                                                            2, _
                                                                            1, _
                                                                            21000192)

                ' An empty body counts as failure even if the connection worked.
                If String.IsNullOrEmpty(str) Then
                    ' null or empty string
                    Return False
                Else

                    ' Custom URL: the proxy passes when the host name occurs at least
                    ' TestURLcustomLinkCount times in the page and its links.
                    If Not String.IsNullOrEmpty(Me._TestURLCustom) Then
                        '' this means that we are checking using a custom URL, and so we have to check for the string
                        Dim LinkCount As Integer = CURL__CheckNumberOfLinksForCustomURL(Me._TestURLCustom, str)
                        Debug.WriteLine(Lng.Elm("") & LinkCount.ToString)

                        ' For example, 4 occurrences against a threshold of 3 passes, and 2 fails.
                        Return LinkCount >= Me._TestURLcustomLinkCount
                    Else
                        ' Default URL: the result is whatever GF.IsValidIP reports for the trimmed
                        ' body.
                        Return GF.IsValidIP(str.Trim)
                    End If


                End If

            Else
                Return False
            End If


        Catch ex As Exception
        End Try


        ' Reached only after a swallowed exception, so any error in the download or counting is a
        ' failed check.
        Return False

    End Function

#End Region

#Region "CURL__CheckNumberOfLinksForCustomURL"

    ''' <summary>
    ''' Counts the occurrences of the host name of the custom URL in the page text and its collected
    ''' links, as the pieces left after splitting on it, minus one. For example, with host "x.com" and text "x.com/a" newline
    ''' "x.com/b", the split gives "", "/a", "/b", and three pieces minus one leaves 2. It returns
    ''' 0 when the host name is empty or anything throws.
    ''' </summary>
    Private Shared Function CURL__CheckNumberOfLinksForCustomURL(ByVal url As String, ByVal fullStringDownloaded As String) As Integer

        Try

            '' get the top domain here
            Dim tdomain As String = GF.GetHostnameFromURL(url, False, False)
            If String.IsNullOrEmpty(tdomain) Then
                Return 0
            End If

            '' resolve links here 
            Dim ruls As New List(Of KeyValuePair(Of String, String))
            ' Each rule pairs a marker string with itself and is passed as the start and end
            ' delimiters to GF.Inbetween.
            ruls.Add(New System.Collections.Generic.KeyValuePair(Of String, String)(Lng.Elm("c2hyZWY9Imh0dHA="), Lng.Elm("c2hyZWY9Imh0dHA=")))
            ruls.Add(New System.Collections.Generic.KeyValuePair(Of String, String)(Lng.Elm("QyJodHRw"), Lng.Elm("QyJodHRw")))
            ' The returned links go through GF.RelativeUrlToAbsolute with the custom URL before
            ' counting.
            Dim linksFound As List(Of String) = GF.Inbetween(fullStringDownloaded, ruls.ToArray, True, False)

            '' resolve the realative links here
            linksFound = GF.RelativeUrlToAbsolute(url, linksFound)

            ' Each collected link is written on its own line ahead of the raw page text. A host
            ' name that appears in a link and again in the page text is therefore counted once for
            ' each.
            Dim t2 As New StringBuilder
            For Each item As String In linksFound

                t2.AppendLine(item)

            Next

            t2.AppendLine(fullStringDownloaded)

            Dim masterstring As String = t2.ToString

            ' Splitting on the host name gives one more piece than it has occurrences.
            Return masterstring.Split(New String() {tdomain}, StringSplitOptions.None).Length - 1

        Catch ex As Exception
        End Try

        Return 0

    End Function

#End Region

#Region "Private Function CheckProxy_whatismyipcom() As Boolean"


    ''' <summary>
    ''' Kept as a single entry point for the probe. It returns the parsed address on success and
    ''' lets the probe's exception propagate on failure.
    ''' </summary>
    Private Function CheckProxy_whatismyipcom(ByVal proxyIPaddress As String) As System.Net.IPAddress()
        Return CheckProxy_whatismyipcom_ProxyHubAsync(proxyIPaddress)
    End Function

    ''' <summary>
    ''' Downloads ProxyTestFileURL through the given curl proxy string and returns the body as a
    ''' one-element address array. It never returns Nothing, so callers detect failure through the
    ''' exception.
    ''' </summary>
    Private Function CheckProxy_whatismyipcom_ProxyHubAsync(ByVal proxy As String) As System.Net.IPAddress()

        Dim uRLTest As String = ProxyTestFileURL
        Dim UserAgentString As String = GF.GetUserAgentString
        Dim FollowRedirects As Boolean = False

        Dim localCURLcore As New CURL.CURLcore
        With localCURLcore

            .URL = uRLTest
            .Proxy = proxy

            ' Certificate checks stay on and redirects are not followed, so a proxy that redirects
            ' or presents a bad certificate fails the probe.
            .AllowInsecure = False


            .FollowRedirects = FollowRedirects

            ' CUInt rounds half to even. For example, 5000 ms gives 5 seconds, 2500 gives 2, 3500
            ' gives 4, and anything below 500 gives 0.
            .TimeOut_LastDataSeenInSeconds = CUInt(_TimeOut / 1000)
            .TimeOut_ConnectionToServerInSeconds = CUInt(_TimeOut / 1000)
            .TimeOut_WholeOperationInSeconds = CUInt(_TimeOut / 1000)
            .UserAgent = UserAgentString

            .EncodingDefault = Encoding.UTF8

            ' The download runs before Success, DataString and Error are read below.
            .DownloadString()


            Dim computedmd5 As String = Lng.Elm("")

            ' Only a successful download reaches parsing; otherwise the stored Error is thrown to
            ' the caller.
            If .Success Then


                Debug.WriteLine(.DataString)

                ' IPAddress.Parse throws FormatException if the body is not an address, so a proxy
                ' that serves some other page still fails the probe.
                Return {System.Net.IPAddress.Parse(.DataString)}


            Else
                ' A failed download throws the CURLcore error. Callers inside Parallel.For or
                ' CheckProxyInternal's Try turn that into a missing slot or a failed check.
                Throw .Error

            End If 'If .Success Then


        End With


    End Function

#End Region


End Class
