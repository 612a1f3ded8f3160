' Keeps lists of DNS resolvers and reads or changes the DNS servers of the machine's network
' adapters. DnscryptResolversParser turns a delimited resolver file into DnscryptResolverItem
' records, and DnsCryptHelper passes a chosen record's Name to the application's own executable to
' install or remove it. DNShelper merges a fixed built-in set of DNSsetting entries with a user
' XML file, reads an adapter's servers from the registry, and runs external commands to set or
' clear them. DNShelperDOH downloads a stamp list, decodes the DoH entries into DOHServer records
' and saves them as XML. Most failures are caught and become empty strings, Nothing or False.
Imports Microsoft.Win32
Imports ZalsaNo.MM
Imports ZalsaNo.MM.Network
Imports baa
''' <summary>
''' One row of the resolver file, with the fields in the column order that DnscryptResolversParser
''' reads them.
''' </summary>
Public Class DnscryptResolverItem
    Public Name As String
    Public FullName As String
    Public Description As String
    Public Location As String
    Public Coordinates As String
    Public URL As String
    Public Version As String
    Public DNSSECvalidation As String
    Public Nologs As String
    Public Namecoin As String
    Public Resolveraddress As String
    Public Providername As String
    Public Provider_public_key As String
    Public Provider_public_key_TXT_record As String

    ''' <summary>
    ''' True when Name equals ben.aln, ignoring case. InstallDNSCrypt falls back to the same ben.aln
    ''' name, so this marks the resolver that is installed when no choice is made.
    ''' </summary>
    Public ReadOnly Property is_Recommended_DNS As Boolean
        Get
            Return (String.Compare(ben.aln, Me.Name, True) = 0)
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return FullName
    End Function
End Class
Public Class DnscryptResolversParser
    Private mResolvers As New List(Of DnscryptResolverItem)
    ''' <summary>
    ''' Returns a new array copied from the list, so callers cannot add to or remove from the parsed
    ''' set through it.
    ''' </summary>
    Public ReadOnly Property DnscryptResolvers() As DnscryptResolverItem()
        Get
            Return mResolvers.ToArray
        End Get
    End Property
    ''' <summary>
    ''' Parses the whole file in the constructor. If the file cannot be read, the outer Catch leaves
    ''' mResolvers as the empty list from the field initializer.
    ''' </summary>
    Public Sub New()
        Try
            Dim path = GF.ApplicationStartupPath() + ben.alO
            Dim lins() = IO.File.ReadAllLines(path, System.Text.Encoding.UTF8)

            mResolvers = New List(Of DnscryptResolverItem)
            ' The loop starts at index 1, so the first line is treated as a header and skipped.
            For i As Integer = 1 To lins.Count - 1
                ' Fields are split on ben.bB, and any surrounding double quotes are trimmed from
                ' each field below.
                Dim sar() = Split(lins(i), ben.bB, , Microsoft.VisualBasic.CompareMethod.Text)
                ' A line with fewer than 14 fields makes sar(13) or an earlier index throw. This
                ' inner Catch drops only that line, and the rest of the file is still read.
                Try


                    Dim item As New DnscryptResolverItem
                    With item
                        .Name = sar(0).Trim(""""c) 'name
                        .FullName = sar(1).Trim(""""c) 'full name
                        .Description = sar(2).Trim(""""c)  'Description
                        .Location = sar(3).Trim(""""c) 'Location
                        .Coordinates = sar(4).Trim(""""c) 'Coordinates
                        .URL = sar(5).Trim(""""c) 'URL
                        .Version = sar(6).Trim(""""c) 'Version
                        .DNSSECvalidation = sar(7).Trim(""""c) 'DNSSEC validation
                        .Nologs = sar(8).Trim(""""c) 'No logs
                        .Namecoin = sar(9).Trim(""""c) 'Namecoin
                        .Resolveraddress = sar(10).Trim(""""c) 'Resolver address
                        .Providername = sar(11).Trim(""""c) 'Provider name
                        .Provider_public_key = sar(12).Trim(""""c) 'Provider public key
                        .Provider_public_key_TXT_record = sar(13).Trim(""""c) 'Provider public key txt record
                    End With
                    mResolvers.Add(item)


                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
    End Sub
End Class
Public Class DnsCryptHelper



    ''' <summary>
    ''' A Nothing resolver, or one with an empty Name, falls back to ben.aln. The name is inserted
    ''' into the ben.alP argument template, and the application's own executable is run with those
    ''' arguments.
    ''' </summary>
    Public Shared Sub InstallDNSCrypt(DnsResolver As DnscryptResolverItem)
        Try
            Dim DNS_mixed = ben.an

            If DnsResolver IsNot Nothing Then DNS_mixed = DnsResolver.Name
            If String.IsNullOrEmpty(DNS_mixed) Then
                DNS_mixed = ben.aln
            End If


            ' Errors from this call go to the Catch, which passes only the message text to
            ' Global.A.d.A.
            ProcessH.RunCommandWithCMD(GF.ApplicationExecutablePath, String.Format(ben.alP, DNS_mixed), True, True, -1, True)


        Catch ex As Exception
            Global.A.d.A(ex.Message, True, 10, LocationNew.BotomRight)
        End Try

    End Sub
    Public Shared Sub UnInstallDNSCrypt()
        Try

            ' Runs the application's own executable with the fixed argument string ben.alp. It
            ' takes no resolver name, unlike InstallDNSCrypt.
            ProcessH.RunCommandWithCMD(GF.ApplicationExecutablePath, ben.alp, True, True, -1, True)

        Catch ex As Exception
            Global.A.d.A(ex.Message, True, 10, LocationNew.BotomRight)
        End Try

    End Sub

End Class

Public Class DNShelper


    ''' <summary>
    ''' Shared cache that GetDefaultDNSes builds on first use. Callers get this same list instance
    ''' back, so any change they make to it shows up for every later caller.
    ''' </summary>
    Private Shared mDefaultDNSes As List(Of DNSsetting) = Nothing
    ''' <summary>
    ''' Lock object for SaveDNSlist only. GetDefaultDNSes and LoadDNSlist do not take this lock.
    ''' </summary>
    Private Shared crp As New Object()


    ''' <summary>
    ''' Builds the 23 built-in entries once, all with isDefault = True. The first entry uses ben.an
    ''' for both addresses.
    ''' </summary>
    Public Shared Function GetDefaultDNSes() As List(Of DNSsetting)
        If mDefaultDNSes Is Nothing Then
            mDefaultDNSes = New List(Of DNSsetting)
            With mDefaultDNSes
                .Add(New DNSsetting With {.Name = ben.alQ, .DNS1 = ben.an, .DNS2 = ben.an, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.alq, .DNS1 = ben.alR, .DNS2 = ben.alr, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.alS, .DNS1 = ben.alR, .DNS2 = ben.als, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.alT, .DNS1 = ben.alt, .DNS2 = ben.alU, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.alu, .DNS1 = ben.alV, .DNS2 = ben.alv, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.alW, .DNS1 = ben.alw, .DNS2 = ben.alX, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.alx, .DNS1 = ben.alY, .DNS2 = ben.aly, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.alZ, .DNS1 = ben.alz, .DNS2 = ben.aMA, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.aMa, .DNS1 = ben.aMB, .DNS2 = ben.aMb, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.aMC, .DNS1 = ben.aMc, .DNS2 = ben.aMD, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.aMd, .DNS1 = ben.aME, .DNS2 = ben.aMe, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.aMF, .DNS1 = ben.aMf, .DNS2 = ben.aMG, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.aMg, .DNS1 = ben.aMH, .DNS2 = ben.aMh, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.aMI, .DNS1 = ben.aMi, .DNS2 = ben.aMJ, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.aMj, .DNS1 = ben.aMK, .DNS2 = ben.aMk, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.aML, .DNS1 = ben.aMl, .DNS2 = ben.aMM, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.aMm, .DNS1 = ben.aMN, .DNS2 = ben.aMn, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.aMO, .DNS1 = ben.aMo, .DNS2 = ben.aMP, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.aMp, .DNS1 = ben.aMQ, .DNS2 = ben.aMq, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.aMR, .DNS1 = ben.aMr, .DNS2 = ben.aMS, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.aMs, .DNS1 = ben.aMT, .DNS2 = ben.aMt, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.aMU, .DNS1 = ben.aMu, .DNS2 = ben.aMV, .isDefault = True})
                .Add(New DNSsetting With {.Name = ben.aMv, .DNS1 = ben.aMW, .DNS2 = ben.aMw, .isDefault = True})

            End With
        End If
        Return mDefaultDNSes
    End Function
    ''' <summary>
    ''' Writes only the entries that are not built in, because LoadDNSlist adds the defaults again.
    ''' For example, with 23 defaults and 2 user entries, only the 2 user entries go to the file. If
    ''' no user entries remain, the file is deleted, so the next load returns just the defaults.
    ''' </summary>
    Public Shared Sub SaveDNSlist(path As String, dnslist As List(Of DNSsetting))
        SyncLock crp
            If mDefaultDNSes Is Nothing Then GetDefaultDNSes()
            Dim NonDefaultDNSes = New List(Of DNSsetting)
            For Each item In dnslist
                If item.isDefault Then
                    Continue For
                Else
                    NonDefaultDNSes.Add(item)
                End If
            Next
            If NonDefaultDNSes.Count > 0 Then
                XMLx.Serialize2XMLfile(path, NonDefaultDNSes)
            Else
                GF.DeleteFile(path, True)
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' The result lists the defaults first and then the saved user entries. A missing or unreadable
    ''' file still gives the defaults alone. Nothing is returned only if the merge itself throws.
    ''' </summary>
    Public Shared Function LoadDNSlist(path As String) As List(Of DNSsetting)
        Try

            Dim NonDefaultDNSes As List(Of DNSsetting) = Nothing
            If IO.File.Exists(path) Then
                Try
                    NonDefaultDNSes = XMLx.DeserializeFromXMLfile(Of List(Of DNSsetting))(path)
                Catch ex As Exception

                End Try
            End If
            Dim all = New List(Of DNSsetting)
            Dim defaultdnses = GetDefaultDNSes()


            all.AddRange(defaultdnses)
            If NonDefaultDNSes IsNot Nothing Then all.AddRange(NonDefaultDNSes)

            Return all
        Catch ex As Exception
            Return Nothing
        End Try


    End Function
    ''' <summary>
    ''' Returns Nothing when the active adapter has no DNS servers in the registry, or when none of
    ''' its entries pass the IPv4 check in TryParseDNS.
    ''' </summary>
    Public Shared Function GetCurrentDNS() As DNSsetting
        Try
            Dim urs = GetDNSServers()
            If String.IsNullOrEmpty(urs) Then Return Nothing

            Dim DNS As DNSsetting = Nothing
            If TryParseDNS(urs, DNS) Then Return DNS
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Splits s on ben.bB and keeps the first two trimmed parts that pass GF.IsValidIPV4address,
    ''' ignoring later parts. For example, three valid parts give DNS1 and DNS2 from the first two.
    ''' A single valid part gives DNS1, with DNS2 set to ben.an. No valid part returns False and
    ''' leaves DNS_ as it was.
    ''' </summary>
    Public Shared Function TryParseDNS(s As String, ByRef DNS_ As DNSsetting) As Boolean
        Try
            Dim sar() = Split(s, ben.bB, , Microsoft.VisualBasic.CompareMethod.Text)
            Dim l As New List(Of String)
            For i As Integer = 0 To sar.Length - 1
                If GF.IsValidIPV4address(sar(i).Trim) Then l.Add(sar(i).Trim)
                If l.Count >= 2 Then Exit For
            Next
            If l.Count = 0 Then Return False
            If l.Count < 2 Then
                DNS_ = New DNSsetting With {.Name = ben.an, .DNS1 = l(0), .DNS2 = ben.an}
            Else
                DNS_ = New DNSsetting With {.Name = ben.an, .DNS1 = l(0), .DNS2 = l(1)}
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' An address that fails the IPv4 check is left out. The first valid address always uses the
    ''' ben.TU template, so if only dns2 is valid it takes that first slot. The second template,
    ''' ben.aMX, is used only when both are valid.
    ''' </summary>
    Public Shared Sub SetDNS(dns1 As String, dns2 As String, Optional AdapterDesc As String = "")
        Dim b1 = GF.IsValidIPV4address(dns1)
        Dim b2 = GF.IsValidIPV4address(dns2)
        Dim sc = ben.an
        If b1 Then
            sc += String.Format(ben.TU, dns1)
        End If
        If b2 Then
            If b1 Then
                sc += String.Format(ben.aMX, dns2)
            Else
                sc += String.Format(ben.TU, dns2)
            End If
        End If
        Dim args = ben.an
        ' Without an adapter description the ben.aMx argument form is used. Otherwise the
        ' description goes into ben.aMY together with the server part.
        If String.IsNullOrEmpty(AdapterDesc) Then
            args = String.Format(ben.aMx, sc)
        Else
            args = String.Format(ben.aMY, AdapterDesc, sc)
        End If

        Try


            ProcessH.RunCommandWithCMD(ben.Uq, args, True, True, -1, True)



        Catch ex As Exception

        End Try

        ' Lets the UI thread process pending messages between the two commands.
        System.Windows.Forms.Application.DoEvents()

        Try
            ' A second command runs after the first. It is the only call in this class that passes
            ' False as the last argument.
            ProcessH.RunCommandWithCMD(ben.by(), ben.aMy, True, True, -1, False)

        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub ClearDNS()
        ' Forwards ben.an as the adapter description to the overload below.
        ClearDNS(ben.an)
    End Sub
    ''' <summary>
    ''' Chooses the fixed ben.aMZ arguments or the ben.aMz template filled with AdapterDesc. Any
    ''' error is ignored.
    ''' </summary>
    Public Shared Sub ClearDNS(AdapterDesc As String)
        Try

            If String.IsNullOrEmpty(AdapterDesc) Then
                ProcessH.RunCommandWithCMD(ben.Uq, ben.aMZ, True, True, -1, True)

            Else
                Dim args = String.Format(ben.aMz, AdapterDesc)


                ProcessH.RunCommandWithCMD(ben.Uq, args, True, True, -1, True)
            End If


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' True whenever GetCurrentDNS returns Nothing, including when reading or parsing failed. It is
    ''' not limited to the case where the servers are known to be unset.
    ''' </summary>
    Public Shared Function IS_USING_ISP_DNS() As Boolean
        Dim ret = GetCurrentDNS()
        If ret Is Nothing Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns the registry value for the first adapter that is not loopback and is up, even if
    ''' that value is empty. Later adapters are not tried unless an exception is thrown for the
    ''' current one, so the result depends on the order GetAllNetworkAdapters returns them in.
    ''' </summary>
    Public Shared Function GetDNSServers() As String
        Try
            For Each a As NetworkInterfaceEx In NetworkHelper.GetAllNetworkAdapters(True)
                Try
                    If a.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Loopback Then Continue For
                    If a.OperationalStatus <> Net.NetworkInformation.OperationalStatus.Up Then Continue For
                    Return GET_Adapter_DNS_Servers(a.Id)
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
        Return ben.an
    End Function
    ''' <summary>
    ''' True when the adapter has no DNS servers stored in its registry key, as reported by
    ''' GET_Adapter_DNS_Servers.
    ''' </summary>
    Public Shared Function is_Adapter_Using_ISP_DNS_Server(NetworkAdapterGUID As String) As Boolean
        Dim ret = GET_Adapter_DNS_Servers(NetworkAdapterGUID)
        If String.IsNullOrEmpty(ret) Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Reads the value ben.Vz under the key built from ben.VZ and the adapter GUID. A missing key
    ''' makes Registry.GetValue return Nothing. A value that is not a string makes DirectCast throw,
    ''' and the Catch then returns ben.an.
    ''' </summary>
    Public Shared Function GET_Adapter_DNS_Servers(NetworkAdapterGUID As String) As String
        Try
            Dim v = ben.VZ & NetworkAdapterGUID
            Dim gdns As String = DirectCast(Registry.GetValue(v, ben.Vz, ben.an), String)
            If String.IsNullOrEmpty(gdns) Then Return ben.an
            Return gdns
        Catch ex As Exception

        End Try
        Return ben.an
    End Function

End Class
Public Class DNShelperDOH
    Public Shared Sub DownloadAndDecodeSDNS()

        Dim URL = ben.amA
        ' Tries ben.amA first and falls back to ben.ama only when the first download returns an
        ' empty or null string.
        Dim svrsstr = CURL.DownloadSmallFiles_String(URL, ben.an, ben.an, 30000UI, True, ben.an, True, ben.an, False)
        If String.IsNullOrEmpty(svrsstr) Then
            URL = ben.ama
            svrsstr = CURL.DownloadSmallFiles_String(URL, ben.an, ben.an, 30000UI, True, ben.an, True, ben.an, False)
        End If
        If String.IsNullOrEmpty(svrsstr) Then Exit Sub

        ' Three separator strings are first turned into ben.amB and then all turned into ben.aR.
        ' This lets the single Split below cut every line the same way, whatever separator the
        ' download used.
        svrsstr = Replace(svrsstr, ben.aR, ben.amB)
        svrsstr = Replace(svrsstr, ben.aZ, ben.amB)

        svrsstr = Replace(svrsstr, ben.az, ben.amB)

        svrsstr = Replace(svrsstr, ben.amB, ben.aR)

        Debug.WriteLine(svrsstr)
        Dim sar() = Split(svrsstr, ben.aR, , Microsoft.VisualBasic.CompareMethod.Text)
        ' The three fixed servers are added first with NoFilter = True. They are not put into
        ' HashSet_urls.
        Dim serversarry = New List(Of DOHServer)
        Dim dohServer As New DOHServer() With {
                                               .URL = ben.amb,
                                               .NoFilter = True
                                            }
        serversarry.Add(dohServer)
        dohServer = New DOHServer() With {
                                         .URL = ben.amC,
                                         .NoFilter = True
                                      }
        serversarry.Add(dohServer)

        dohServer = New DOHServer() With {
                                      .URL = ben.amc,
                                      .NoFilter = True
                                   }
        serversarry.Add(dohServer)

        Dim HSet_urls As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        ' A line starting with ben.amD sets the provider name. That name is applied to every stamp
        ' line after it until the next such line.
        Dim providername = ben.an
        For Each item In sar
            Try
                If item.StartsWith(ben.amD) Then
                    providername = Split(item, ben.amD, , Microsoft.VisualBasic.CompareMethod.Text)(1)
                End If

                If item.StartsWith(ben.amd) Then

                    ' Lines that fail to decode, return Nothing or use a protocol other than DoH
                    ' are skipped.
                    Dim sv = DnsCrypt.Stamps.StampTools.Decode(item)
                    If sv Is Nothing Then Continue For
                    If sv.Protocol <> DnsCrypt.Models.StampProtocol.DoH Then Continue For
                    sv.ProviderName = providername
                    ' Assigns to the same variable as URL, since VB names ignore case. The URL is
                    ' built from the stamp's host and path.
                    url = String.Format(ben.amE, sv.Hostname, sv.Path)
                    Debug.WriteLine(url)
                    Debug.WriteLine(sv.Hostname)
                    Debug.WriteLine(sv.Address)
                    Debug.WriteLine(sv.ProviderName)
                    ' Duplicate URLs are found case-insensitively, so only the first stamp for a
                    ' URL is kept. A host containing ben.ax is skipped before it is recorded in
                    ' the set.
                    If HSet_urls.Contains(url) Then Continue For

                    If sv.Hostname.Contains(ben.ax) Then
                        Continue For
                    End If
                    HSet_urls.Add(url)
                    dohServer = New DOHServer() With {
                                                .URL = url,
                                                .NoFilter = sv.Properties.NoFilter,
                                                .NoLog = sv.Properties.NoLog
                                             }
                    serversarry.Add(dohServer)


                End If
            Catch

            End Try

        Next

        ' Always writes to the roaming folder. When GF.isDebug is true, a second copy is also
        ' written next to the executable.
        If GF.isDebug Then
            Dim DOHPathsjson As String = GF.GetApplicationRoamingFolder() & ben.ame
            XMLx.Serialize2XMLfile(DOHPathsjson, serversarry)
            DOHPathsjson = GF.ApplicationStartupPath() & ben.ame
            XMLx.Serialize2XMLfile(DOHPathsjson, serversarry)
        Else
            Dim DOHPathsjson As String = GF.GetApplicationRoamingFolder() & ben.ame
            XMLx.Serialize2XMLfile(DOHPathsjson, serversarry)
        End If

    End Sub

    <System.Serializable>
    Public Class DOHServer
        Public URL As String
        Public NoLog As Boolean
        Public NoFilter As Boolean

        ''' <summary>
        ''' Returns the URL's host, or the default type name when URL is null or not an absolute URI
        ''' that Uri can parse.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Return New Uri(URL).Host
            Catch

            End Try
            Return MyBase.ToString
        End Function

        Public ReadOnly Property FullQueryUrl As String
            Get
                ' Fills the ben.DU template with URL and ben.awf.
                Return String.Format(ben.DU, URL, ben.awf)
            End Get
        End Property
    End Class
End Class
<System.Serializable>
Public Class DNSsetting
    Public Name As String
    Public DNS1 As String
    Public DNS2 As String
    Public isDefault As Boolean

    ''' <summary>
    ''' Compares only DNS1 and DNS2, ignoring case, and ignores Name and isDefault. Because it
    ''' overloads instead of overriding Object.Equals, collections that use default equality still
    ''' compare by reference.
    ''' </summary>
    Public Overloads Function Equals(obj As DNSsetting) As Boolean
        If String.Compare(DNS1, obj.DNS1, True) <> 0 Then Return False
        If String.Compare(DNS2, obj.DNS2, True) <> 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Also changes Name when the entry is DNSCrypt or disabled, choosing one of two label pairs by
    ''' Global.A.f.A(). The Try means a null address in these checks leaves Name as it was.
    ''' </summary>
    Public Overrides Function ToString() As String
        Try

            If Global.A.f.A() Then
                If isDNSCrypt Then
                    Name = ben.amF
                ElseIf isDNSdisabled Then
                    Name = ben.amf
                End If
            Else
                If isDNSCrypt Then
                    Name = ben.amG
                ElseIf isDNSdisabled Then
                    Name = ben.amg
                End If
            End If

        Catch
        End Try


        ' TrimEnd removes any trailing characters found in ben.amh from the formatted text.
        Return String.Format(ben.amH, Name, DNS1, DNS2).TrimEnd(ben.amh.ToCharArray)
    End Function
    ''' <summary>
    ''' Needs a running process named ben.amj and a DNS1 or DNS2 that starts with ben.amI. Without
    ''' the process it is False whatever the addresses are.
    ''' </summary>
    Public ReadOnly Property isDNSCrypt As Boolean
        Get
            If isDNSCrypt_ON() = False Then Return False

            If DNS1.StartsWith(ben.amI) Then Return True
            If DNS2.StartsWith(ben.amI) Then Return True
            Return False
        End Get
    End Property
    Private Function isDNSCrypt_ON() As Boolean
        Try
            Dim plist() = Process.GetProcessesByName(ben.amj)
            Return plist.Count > 0

        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' DNS1 and DNS2 are checked against different prefixes, ben.ami and ben.amJ, so the order of
    ''' the two addresses matters.
    ''' </summary>
    Public ReadOnly Property isDNSdisabled As Boolean
        Get
            If DNS1.StartsWith(ben.ami) Then Return True
            If DNS2.StartsWith(ben.amJ) Then Return True
            Return False
        End Get
    End Property
End Class
