#Region "Imports"

Imports System.Net.NetworkInformation
Imports System.Runtime.InteropServices
Imports ZalsaNo.MM
Imports ZalsaNo.MM.Network
Imports ZalsaNo.MM.WMI

#End Region

Partial Public Class HWI
#Region "Is License Functions"

    Partial Public Class UniversalLicense
        Partial Public Class Updater

            ''' <summary>
            ''' Renews a universal license key online and returns any failure as an exception value
            ''' instead of throwing it. The key is parsed first. Up to three license servers are
            ''' then tried in turn until one returns a number. A hardware fingerprint is built from
            ''' WMI rows, machine identifiers and two hardware sequences, encrypted with the key's
            ''' customer and product IDs, and sent to the server that answered. The reply holds
            ''' either a new encrypted serial or an encrypted expiration tick count, from which a
            ''' key is rebuilt here, and either result must pass AktifEt. The private helpers supply
            ''' the disk and adapter sequences and clean operating-system strings. The shared
            ''' BDBtimeout is passed as the timeout for the three probe requests, while the final
            ''' request uses the literal 30000.
            ''' </summary>
            Private Shared BDBtimeout As UInteger

            ''' <summary>
            ''' Returns Nothing only when AktifEt reports OK for the new key. Every other outcome is
            ''' thrown inside the outer Try and returned, so callers must check the result rather
            ''' than catch. This includes no network, all servers failing, a bad reply or a non-OK
            ''' status.
            ''' </summary>
            Public Shared Function TryUpdateLicense(ByVal UniversallicenseKey As String) As Exception
                Dim resp As Exception = Nothing
                Try

                    Dim adresURLX = StringTable.LicenseServerUrlPrimary
                    Dim adresURLY = StringTable.LicenseServerUrlBackup
                    Dim adresURLZ = StringTable.LicenseServerUrlFallback

#Disable Warning CC0021 'Name can be simplified

                    ' Checked before anything else, so an offline machine fails at once with a
                    ' message and skips the key parsing and the WMI queries. When a debugger is
                    ' attached, the debug text is used instead.
                    If Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable = False Then
                        If Debugger.IsAttached Then Throw New ApplicationException(StringTable.NoNetworkDebugMessage)
                        Throw New ApplicationException(StringTable.NoNetworkMessage)
                    End If

                    Dim nincbireymi As Int64 = 0
                    Dim IzinVermiyormu As Boolean = False

                    ' Parsed before any server is contacted. Its CustomerID and ProductID go into
                    ' the request and into the locally rebuilt key, and a malformed key ends in
                    ' the returned exception.
                    Dim uLic = ParseUniversalLicense(UniversallicenseKey)

                    Dim ResponseRaw As String = StringTable.EmptyText

                    Dim resError As Exception = Nothing
                    Dim Açıklıyormu As Boolean = True
                    Dim resErrorBackup As Exception = Nothing
                    Dim resErrorBackup2 As Exception = Nothing
                    ' Holds the URL of the server being tried. After the cascade it is the address
                    ' that answered, and it becomes the base of the final request, so the license
                    ' request goes to that same server.
                    Dim redoRaw As String = adresURLX
                    ' Each Catch tries the next server, so the backup is contacted only after the
                    ' primary failed and the fallback only after both failed. An empty body is
                    ' turned into an exception so that it counts as a failure and moves the
                    ' cascade on.
                    Try
                        ResponseRaw = CURL.DownloadSmallFiles_String(redoRaw, StringTable.EmptyText, StringTable.PreSharedKey, BDBtimeout, False, StringTable.DownloadParameter, IzinVermiyormu, StringTable.EmptyText, Açıklıyormu)
                        If String.IsNullOrEmpty(ResponseRaw) Then
                            If Debugger.IsAttached Then
                                Throw New ArgumentNullException(StringTable.EmptyResponseDebugMessage)
                            Else
                                Throw New ArgumentNullException(StringTable.InvalidLicenseMessage)
                            End If
                        End If
                    Catch ex As Exception
                        resError = ex
                        redoRaw = adresURLY
                        Try
                            ResponseRaw = CURL.DownloadSmallFiles_String(redoRaw, StringTable.EmptyText, StringTable.PreSharedKey, BDBtimeout, False, StringTable.DownloadParameter, IzinVermiyormu, StringTable.EmptyText, Açıklıyormu)
                            If String.IsNullOrEmpty(ResponseRaw) Then
                                If Debugger.IsAttached Then
                                    Throw New ArgumentNullException(StringTable.EmptyResponseDebugMessage)
                                Else
                                    Throw New ArgumentNullException(StringTable.InvalidLicenseMessage)
                                End If
                            End If
                        Catch exd As Exception
                            resErrorBackup = exd
                            redoRaw = adresURLZ
                            Try
                                ResponseRaw = CURL.DownloadSmallFiles_String(redoRaw, StringTable.EmptyText, StringTable.PreSharedKey, BDBtimeout, False, StringTable.DownloadParameter, IzinVermiyormu, StringTable.EmptyText, Açıklıyormu)
                                If String.IsNullOrEmpty(ResponseRaw) Then
                                    If Debugger.IsAttached Then
                                        Throw New ArgumentNullException(StringTable.EmptyResponseDebugMessage)
                                    Else
                                        Throw New ArgumentNullException(StringTable.InvalidLicenseMessage)
                                    End If
                                End If
                            Catch exdx As Exception
                                resErrorBackup2 = exdx
                            End Try
                        End Try
                    End Try

                    ' Reached with all three errors set only when every server failed; their
                    ' messages are combined into one exception. If any server answered,
                    ' ResponseRaw holds that server's text and execution continues.
                    If resError IsNot Nothing AndAlso resErrorBackup IsNot Nothing AndAlso resErrorBackup2 IsNot Nothing Then
                        Dim Exc As New Exception(String.Format(StringTable.AllServersFailedFormat, StringTable.ServerErrorHeader,
                                                                        resError.Message,
                                                                        resErrorBackup.Message,
                                                                        resErrorBackup2.Message))
                        Throw Exc
                    End If


                    ' The probe reply must parse as a Long. The value is stored in nincbireymi and
                    ' sent back inside the request. A non-numeric body is thrown with the body as
                    ' its message, so any text the server returned reaches the caller unchanged.
                    If Long.TryParse(ResponseRaw, nincbireymi) = False Then
                        If String.IsNullOrEmpty(ResponseRaw) Then
                            If Debugger.IsAttached Then
                                Throw New ArgumentNullException(StringTable.EmptyResponseDebugMessage)
                            Else
                                Throw New ArgumentNullException(StringTable.InvalidLicenseMessage)
                            End If
                        End If
                        Throw New ApplicationException(ResponseRaw)
                    End If

                    GetLicHw()
#Enable Warning CC0021 'Name can be simplified
                    Dim ModelStr As String = StringTable.EmptyText
                    Dim ModelStrBios As String = StringTable.EmptyText
                    Dim ModelStrBase As String = StringTable.EmptyText
                    Dim WMIcs = StringTable.WmiComputerSystemProduct
                    Dim WMIbi = StringTable.WmiBios
                    Dim WMIbb = StringTable.WmiBaseBoard
                    ' Each WMI class is read into an array. The loops below turn each array into
                    ' newline-separated text of chosen properties, one block per row.
                    Dim win32_cs As ZalsaNo.MM.WMI.OperatingSystemClasses.Win32_ComputerSystemProduct() = ZalsaNo.MM.WMI.ParseWMIclass(Of ZalsaNo.MM.WMI.OperatingSystemClasses.Win32_ComputerSystemProduct)(WMIcs, StringTable.EmptyText, StringTable.WmiScope)
                    Dim win32_bi As ZalsaNo.MM.WMI.ComputerSystemHardwareClasses.Win32_BIOS() = ZalsaNo.MM.WMI.ParseWMIclass(Of ZalsaNo.MM.WMI.ComputerSystemHardwareClasses.Win32_BIOS)(WMIbi, StringTable.EmptyText, StringTable.WmiScope)
                    Dim win32_bb As ZalsaNo.MM.WMI.ComputerSystemHardwareClasses.Win32_BaseBoard() = ZalsaNo.MM.WMI.ParseWMIclass(Of ZalsaNo.MM.WMI.ComputerSystemHardwareClasses.Win32_BaseBoard)(WMIbb, StringTable.EmptyText, StringTable.WmiScope)
                    Dim sbWin32_cs As New System.Text.StringBuilder
                    For Each itm As ZalsaNo.MM.WMI.OperatingSystemClasses.Win32_ComputerSystemProduct In win32_cs
                        sbWin32_cs.AppendFormat(StringTable.IdentifyingNumberFormat, itm.IdentifyingNumber).AppendLine()
                        sbWin32_cs.AppendFormat(StringTable.UuidFormat, itm.UUID).AppendLine()
                        sbWin32_cs.AppendFormat(StringTable.VendorFormat, itm.Vendor).AppendLine()
                        sbWin32_cs.AppendFormat(StringTable.VersionFormat, itm.Version).AppendLine()
                        sbWin32_cs.AppendFormat(StringTable.NameFormat, itm.Name).AppendLine()
                    Next
                    ModelStr = sbWin32_cs.ToString
                    ' Hashed to MD5 hex only when text was produced. A machine with no rows for
                    ' this class contributes the empty text instead of the hash of an empty
                    ' string. BIOSstr and MOBOstr follow the same rule.
                    If String.IsNullOrEmpty(ModelStr) = False Then ModelStr = Hash.ComputeHash(ModelStr, Hash.HashAlgorithmTypes.MD5).asHEX

                    Dim BIOSstr As String = StringTable.EmptyText
                    Dim sbWin32_Bi As New System.Text.StringBuilder
                    For Each itm As ZalsaNo.MM.WMI.ComputerSystemHardwareClasses.Win32_BIOS In win32_bi
                        ' A failure while converting ReleaseDate is swallowed. Only the date line
                        ' is lost, and the other BIOS properties of the same row are still
                        ' appended.
                        Try
                            sbWin32_Bi.AppendFormat(StringTable.ReleaseDateFormat, itm.ReleaseDate.ToUniversalTime.Ticks).AppendLine()
                        Catch ex As Exception
                        End Try

                        sbWin32_Bi.AppendFormat(StringTable.ManufacturerFormat, itm.Manufacturer).AppendLine()
                        sbWin32_Bi.AppendFormat(StringTable.SmbiosVersionFormat, itm.SMBIOSBIOSVersion).AppendLine()
                        sbWin32_Bi.AppendFormat(StringTable.SerialNumberFormat, itm.SerialNumber).AppendLine()
                        sbWin32_Bi.AppendFormat(StringTable.VersionFormat, itm.Version).AppendLine()
                    Next
                    BIOSstr = sbWin32_Bi.ToString
                    If String.IsNullOrEmpty(BIOSstr) = False Then BIOSstr = Hash.ComputeHash(BIOSstr, Hash.HashAlgorithmTypes.MD5).asHEX

                    Dim MOBOstr As String = StringTable.EmptyText
                    Dim sbWin32_bb0 As New System.Text.StringBuilder
                    For Each itm As ZalsaNo.MM.WMI.ComputerSystemHardwareClasses.Win32_BaseBoard In win32_bb
                        sbWin32_bb0.AppendFormat(StringTable.ManufacturerFormat, itm.Manufacturer).AppendLine()
                        sbWin32_bb0.AppendFormat(StringTable.ProductFormat, itm.Product).AppendLine()
                        sbWin32_bb0.AppendFormat(StringTable.SerialNumberFormat, itm.SerialNumber).AppendLine()
                        sbWin32_bb0.AppendFormat(StringTable.VersionFormat, itm.Version).AppendLine()
                    Next
                    MOBOstr = sbWin32_bb0.ToString
                    If String.IsNullOrEmpty(MOBOstr) = False Then MOBOstr = Hash.ComputeHash(MOBOstr, Hash.HashAlgorithmTypes.MD5).asHEX

                    Dim machGuidReg As String = WMI.GetMachineGuid_From_Cryptography
                    Dim machGuid As String = WMI.GetMachineGuid_From_Win32_ComputerSystemProduct_UUID
                    Dim machInvGUUID As String = GetOrCreateUniqueMachineID()
                    Dim hwSequenceFixedstr As String = HardwareSequence_FixedMMStrA()
                    Dim hwSequenceNoFixedstr As String = HardwareSequence_NoNFixedMMStrA()

                    Dim win32_os As ZalsaNo.MM.WMI.OperatingSystemClasses.Win32_OperatingSystem()
                    Dim win32_os0 As ZalsaNo.MM.WMI.OperatingSystemClasses.Win32_OperatingSystem()
                    Dim winOS_Installtick As Int64 = 0
                    Dim winOS_CountryCode As String = StringTable.EmptyText
                    Dim winOS_SerialNumber As String = StringTable.EmptyText

                    ' Wrapped so that a failed OS query leaves install ticks at 0 and the country
                    ' code and serial empty, rather than aborting the update. Only entries flagged
                    ' Primary are used; if several are flagged, the last one wins.
                    Try
                        win32_os0 = ZalsaNo.MM.WMI.ParseWMIclass(Of ZalsaNo.MM.WMI.OperatingSystemClasses.Win32_OperatingSystem)(StringTable.WmiOperatingSystem(), StringTable.EmptyText, StringTable.WmiScope)
                        win32_os = win32_os0

                        For Each os As ZalsaNo.MM.WMI.OperatingSystemClasses.Win32_OperatingSystem In win32_os
                            Dim isPrimary = os.Primary
                            If isPrimary Then
                                winOS_Installtick = os.InstallDate.ToUniversalTime.Ticks
                                winOS_CountryCode = CLEAR_MACorCMPUT_NULL(os.CountryCode)
                                winOS_SerialNumber = CLEAR_MACorCMPUT_NULL(os.SerialNumber)
                            End If
                        Next
                    Catch ex As Exception
                    End Try


                    ' Both passwords are copied character by character into read-only
                    ' SecureStrings. secPWD encrypts the outgoing request, and secPWd2 removes the
                    ' inner layer of an updated serial.
                    Dim secPWD As New System.Security.SecureString
                    For Each ch As Char In StringTable.RequestPassword.ToCharArray
                        secPWD.AppendChar(ch)
                    Next
                    secPWD.MakeReadOnly()
                    Dim secPWd2 As New System.Security.SecureString
                    For Each ch As Char In StringTable.ResponsePassword.ToCharArray
                        secPWd2.AppendChar(ch)
                    Next
                    secPWd2.MakeReadOnly()

                    Dim hwid As String = HardwareID()
                    Dim tick As Int64 = Date.UtcNow.Ticks
                    ' A new GUID is created on every call and sent inside the encrypted request.
                    ' Both reply branches use it as the outer decryption key, so a reply decrypts
                    ' only with the GUID sent in this call.
                    Dim onetimerand As String = Guid.NewGuid.ToString
                    ' The order of this array must match the placeholders in HardwareInfoFormat.
                    ' Swapping two entries changes which value lands in which slot of the payload.
                    Dim HWIs As Object() = New Object() {machGuid, machGuidReg, machInvGUUID, winOS_Installtick, winOS_CountryCode, winOS_SerialNumber, ModelStr, BIOSstr, MOBOstr, hwid}
                    Dim hwidec As String = String.Format(StringTable.HardwareInfoFormat, HWIs)
                    ' Bundles the customer and product IDs, current UTC ticks, the probe number,
                    ' the one-time GUID, the hardware info and both sequences. They fill the
                    ' placeholders of LicenseRequestFormat in this order.
                    Dim addInfo = String.Format(StringTable.LicenseRequestFormat, New Object() {uLic.CustomerID, uLic.ProductID, tick, nincbireymi, onetimerand, hwidec, hwSequenceFixedstr, hwSequenceNoFixedstr})

                    ' The request is encrypted to URL-friendly Base64 so that it can be appended
                    ' directly to the query string after RequestDataParameter.
                    Dim bLic As String = Kripto.EncryptString(addInfo, secPWD, Kripto.EncryptionReturnTypes.Base64UrlFriendly, Kripto.SymmetricAlgorithms.RijndaelManagedi)
                    Dim addInfoDigest1 As String = String.Concat(
                                redoRaw,
                                StringTable.RequestDataParameter,
                                bLic
                        )
                    ' The debug parameter is added only when a debugger is attached. The product
                    ' version, OS version and language always follow, and the virtual-OS marker is
                    ' added only on a virtual OS.
                    If Debugger.IsAttached Then addInfoDigest1 &= StringTable.DebugParameter()

                    addInfoDigest1 = $"{addInfoDigest1}{StringTable.VersionParameter}{Application.ProductVersion}"
                    addInfoDigest1 = $"{addInfoDigest1}{StringTable.OsVersionParameter}{OS.Osversion}" ' <---- added from 4.9.3
                    addInfoDigest1 = $"{addInfoDigest1}{StringTable.OsLanguageParameter}{OS.OSlang}" ' <---- added from 4.9.3
                    If OS.isVirtualOS Then addInfoDigest1 = $"{addInfoDigest1}{StringTable.VirtualOsParameter}"
                    ' A random hex suffix is appended last, so URLs built by separate calls differ
                    ' even when every other field is equal.
                    addInfoDigest1 = $"{addInfoDigest1}{StringTable.RandomParameter}{GF.RandomHexStringGen(14)}"
                    Debug.WriteLine(addInfoDigest1)
                    ' Sent to the server that answered the probe. This request uses the literal
                    ' 30000 as its timeout instead of BDBtimeout.
                    ResponseRaw = CURL.DownloadSmallFiles_String(addInfoDigest1, StringTable.EmptyText, StringTable.PreSharedKey, 30000UI, False, StringTable.DownloadParameter, IzinVermiyormu, StringTable.EmptyText, Açıklıyormu)

                    ' The reply is lowercased before the prefix test. UpdatedLicensePrefix and
                    ' ExpirationPrefix therefore only ever match if they contain no uppercase
                    ' letters.
                    If ResponseRaw.ToLowerInvariant.StartsWith(StringTable.UpdatedLicensePrefix) Then
                        ' Only the second '|'-separated field is used. A reply without a '|'
                        ' throws an index error, which becomes the returned exception.
                        Dim RawSplits = ResponseRaw.Split("|"c)
                        Dim ClientUpdatedLicenseSerial As String = RawSplits(1)
                        ' Two layers are removed in reverse order of how they were applied: first
                        ' the one keyed by this call's GUID, then the one keyed by the response
                        ' password.
                        ClientUpdatedLicenseSerial = Kripto.DecryptString(ClientUpdatedLicenseSerial, onetimerand, Kripto.EncryptionReturnTypes.Base64UrlFriendly, Kripto.SymmetricAlgorithms.RijndaelManagedi)
                        ClientUpdatedLicenseSerial = Kripto.DecryptString(ClientUpdatedLicenseSerial, secPWd2, Kripto.EncryptionReturnTypes.Base64UrlFriendly, Kripto.SymmetricAlgorithms.RijndaelManagedi)

                        Dim clientUniversalLicenseUpdated = UniversalLicense.ParseUniversalLicense(ClientUpdatedLicenseSerial)
                        ' The received serial is checked by AktifEt. Only an OK status returns
                        ' success; any other status becomes an exception carrying its status text.
                        Dim clientUniversalLicenseUpdatedChecked = UniversalLicense.AktifEt(ClientUpdatedLicenseSerial)
                        Select Case clientUniversalLicenseUpdatedChecked.Statuss
                            Case DateTimeHelper.LicenseExpirationStatus.OK
                                Return Nothing
                            Case Else
                                Throw New ApplicationException(DateTimeHelper.GetLicenseExpirationStatusText(clientUniversalLicenseUpdatedChecked.Statuss))
                        End Select
                    ElseIf ResponseRaw.ToLowerInvariant.StartsWith(StringTable.ExpirationPrefix) Then
                        Dim ResponseText As String = ResponseRaw
                        Dim RawSplits = ResponseText.Split("|"c)
                        Dim ExpirationString As String = RawSplits(1)
                        ' Only the GUID layer is removed here. The remaining text must be an Int64
                        ' tick count, or Int64.Parse throws and the update fails.
                        ExpirationString = Kripto.DecryptString(ExpirationString, onetimerand, Kripto.EncryptionReturnTypes.Base64UrlFriendly, Kripto.SymmetricAlgorithms.RijndaelManagedi)
                        Dim ExpirationStringLong As Int64 = Int64.Parse(ExpirationString)

                        Dim dtExpire As New Date(ExpirationStringLong)
                        Dim CustomerID As UInt32 = uLic.CustomerID
                        Dim ProductID As UInt32 = uLic.ProductID


                        ' The signing date is set two days before the received date and the
                        ' expiration 120 days after it. The span between them is therefore always
                        ' exactly 122 days.
                        Dim SignedDateUTC As Date? = (dtExpire).AddDays(-2)
                        Dim ExpiretionDateUTC As Date? = (dtExpire).AddDays(120)


                        ' The ProductID is formatted as text whose characters become the key
                        ' material for BuildKey below.
                        Dim CustomerIDstrHex As String = ProductID.ToString(StringTable.CompactNumberFormat)

                        ' The expiration date's ticks are read as a duration from 0001-01-01. The
                        ' floor of its days plus one gives a one-based day number; for example,
                        ' noon on 0001-01-02 is 1.5 days, so it gives 2.
                        Dim UniversalTimeSpan = TimeSpan.FromTicks(ExpiretionDateUTC.Value.Ticks)

                        ' The span is exactly 122.0 days, so floor(122) + 1 gives 123. The value
                        ' always fits the UInt16.
                        Dim DaysExpire As UInt16 = CUShort(Math.Floor((ExpiretionDateUTC.Value - SignedDateUTC.Value).TotalDays) + 1)
                        Dim UniversalTimeSpanOneBasedInt As Integer = CType(Math.Floor(UniversalTimeSpan.TotalDays) + 1, Integer)
                        ' Key bytes are CustomerID (4 bytes), DaysExpire (2 bytes) and the day
                        ' number (4 bytes), 10 bytes in all. Each is reversed on big-endian hosts
                        ' so the layout is always little-endian.
                        Dim lic_Key As New List(Of Byte)
                        Dim lic_bytes As Byte() = Nothing

                        lic_bytes = BitConverter.GetBytes(CustomerID)
                        If BitConverter.IsLittleEndian = False Then Array.Reverse(lic_bytes)
                        lic_Key.AddRange(lic_bytes)

                        lic_bytes = BitConverter.GetBytes(DaysExpire)
                        If BitConverter.IsLittleEndian = False Then Array.Reverse(lic_bytes)
                        lic_Key.AddRange(lic_bytes)

                        lic_bytes = BitConverter.GetBytes(UniversalTimeSpanOneBasedInt)
                        If BitConverter.IsLittleEndian = False Then Array.Reverse(lic_bytes)
                        lic_Key.AddRange(lic_bytes)

                        lic_bytes = lic_Key.ToArray()

                        ' The checksum adds byte i multiplied by (3^i + i). For example, byte
                        ' values 5 and 2 at positions 0 and 1 give 5·1 + 2·4 = 13. Even with ten
                        ' bytes of 255 the total is 29569·255 = 7,540,095, so Int64 never
                        ' overflows, and Math.Pow stays exact for these small integers.
                        Dim clientPKey As Int64 = 0
                        For i = 0 To lic_Key.Count - 1
                            clientPKey += CLng((Math.Pow(3, i) + i) * lic_Key.Item(i))
                        Next

                        Dim clientpKeyBytes As Byte() = BitConverter.GetBytes(clientPKey)

                        If BitConverter.IsLittleEndian = False Then Array.Reverse(clientpKeyBytes)

                        Dim client64BitBytes As Byte() = New Byte(3) {}

                        ' Takes the first four bytes of the little-endian Int64, which are its
                        ' low-order bytes. The checksum never exceeds 7,540,095, below 2^32, so
                        ' nothing is lost, and the key grows to 14 bytes.
                        Array.Copy(clientpKeyBytes, client64BitBytes, 4)

                        lic_Key.AddRange(client64BitBytes)
                        lic_bytes = lic_Key.ToArray
                        ' The 14 bytes are encrypted with a key built from the ProductID text. The
                        ' result is Base32-encoded below.
                        lic_bytes = Kripto.EncryptByteArray(lic_bytes, UniversalLicense.BuildKey(CustomerIDstrHex.ToCharArray), Kripto.SymmetricAlgorithms.RijndaelManagedi)


                        ' The product text and the length of that text are both placed in
                        ' LicenseKeyFormat, ahead of the Base32 payload.
                        Dim lenStrstr As String = ProductID.ToString(StringTable.ProductNumberFormat)
                        Dim lenStr As String = lenStrstr.Length.ToString(StringTable.CompactNumberFormat)
                        Dim tickStrBase32 = Base32.Encode(lic_bytes, False)
                        Dim clientLicFormattedRAW As String = String.Format(StringTable.LicenseKeyFormat, CType(lenStr, Object), CType(lenStrstr, Object), CType(tickStrBase32, Object))

                        Dim tempObje = UniversalLicense.ParseUniversalLicense(clientLicFormattedRAW)
                        ' The rebuilt key passes the same AktifEt check as a serial sent by the
                        ' server. OK returns success, and any other status is thrown with its
                        ' text.
                        Dim ClientUpdatedLicenseChecked = UniversalLicense.AktifEt(clientLicFormattedRAW)
                        Select Case ClientUpdatedLicenseChecked.Statuss
                            Case DateTimeHelper.LicenseExpirationStatus.OK
                                Return Nothing
                            Case Else
                                Throw New ApplicationException(DateTimeHelper.GetLicenseExpirationStatusText(ClientUpdatedLicenseChecked.Statuss))
                        End Select
                    Else
                        ' Any reply with neither prefix is returned to the caller as the exception
                        ' message, unchanged.
                        Throw New ApplicationException(ResponseRaw)
                    End If
                Catch ex As Exception
                    ' Every exception from the steps above ends here and becomes the return value,
                    ' including ones deliberately thrown for control flow.
                    resp = ex
                End Try
                Return resp
            End Function


            ''' <summary>
            ''' Builds a sequence of disk identifiers after HardwarePrefix. Each HardwareList entry
            ''' with a non-empty SCRaw that is the Windows disk or a fixed disk is appended trimmed,
            ''' followed by HardwareSeparator. On a virtual OS, mapped logical disk volume serials
            ''' are added too. Errors are swallowed, so a partial sequence is returned, and
            ''' TrimCharacters is stripped from both ends of the whole result.
            ''' </summary>
            Private Shared Function HardwareSequence_FixedMMStrA() As String
                Dim hwIDBuilderMMStrP As New Text.StringBuilder

                hwIDBuilderMMStrP.Append(StringTable.HardwarePrefix())

                Try
                    For Each itm As HWI.HardwareHolder In HardwareList
                        Dim rawRaw As String = itm.SCRaw
                        If String.IsNullOrEmpty(rawRaw) Then
                            Continue For
                        End If
                        ' The Windows-disk test runs first, so that disk is included whatever its
                        ' type. Continue For ensures an entry is appended at most once, even when
                        ' it is both the Windows disk and a fixed disk.
                        If itm.IsWindowsDisk Then
                            hwIDBuilderMMStrP.Append(rawRaw.Trim(StringTable.TrimCharacters.ToCharArray)).Append(StringTable.HardwareSeparator)
                            Continue For
                        End If

                        If itm.HardwareType = HWI.HardwareHolder.Hardware_Type.Disk_Fixed Then
                            hwIDBuilderMMStrP.Append(rawRaw.Trim(StringTable.TrimCharacters.ToCharArray)).Append(StringTable.HardwareSeparator)
                            Continue For
                        End If
                    Next
                Catch ex As Exception
                End Try


                Try
                    Dim WMIFullNWindowsHardSerial As String = StringTable.WmiMappedLogicalDisk
                    If OS.isVirtualOS Then
                        Dim win32_diskPart As ZalsaNo.MM.WMI.ComputerSystemHardwareClasses.Win32_MappedLogicalDisk() = ZalsaNo.MM.WMI.ParseWMIclass(Of ZalsaNo.MM.WMI.ComputerSystemHardwareClasses.Win32_MappedLogicalDisk)(WMIFullNWindowsHardSerial, StringTable.EmptyText, StringTable.WmiScope)
                        If win32_diskPart Is Nothing = False AndAlso win32_diskPart.Length > 0 Then
                            ' Keyed by ProviderName, so only the first mapped disk per provider
                            ' contributes a volume serial. Rows with an empty provider are
                            ' skipped.
                            Dim usedDevices As New Dictionary(Of String, ZalsaNo.MM.WMI.ComputerSystemHardwareClasses.Win32_MappedLogicalDisk)
                            For Each itm1 As ZalsaNo.MM.WMI.ComputerSystemHardwareClasses.Win32_MappedLogicalDisk In win32_diskPart
                                If String.IsNullOrEmpty(itm1.ProviderName) Then Continue For
                                If usedDevices.ContainsKey(itm1.ProviderName) = False Then
                                    usedDevices.Add(itm1.ProviderName, itm1)
                                End If
                            Next
                            If usedDevices Is Nothing = False AndAlso usedDevices.Count > 0 Then
                                For Each itm2 As ZalsaNo.MM.WMI.ComputerSystemHardwareClasses.Win32_MappedLogicalDisk In usedDevices.Values
                                    ' Each serial is wrapped on its own, so one failing row does
                                    ' not drop the serials of the other providers.
                                    Try
                                        If String.IsNullOrEmpty(itm2.VolumeSerialNumber) = False Then hwIDBuilderMMStrP.Append(itm2.VolumeSerialNumber.Trim(StringTable.TrimCharacters.ToCharArray)).Append(StringTable.HardwareSeparator)
                                    Catch ex As Exception
                                    End Try
                                Next
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try


                Return hwIDBuilderMMStrP.ToString.Trim(StringTable.TrimCharacters.ToCharArray)
            End Function


            ''' <summary>
            ''' Builds the adapter sequence after HardwarePrefix from the MACaddressReal of each
            ''' adapter returned by GetFixedNetworkAdapters. A value is kept only when it is exactly
            ''' 12 characters: "AABBCCDDEEFF" is appended, while "AA-BB-CC-DD-EE-FF" (17 characters)
            ''' is skipped. The Select Case has only Case Else, so the test runs for every value.
            ''' </summary>
            Private Shared Function HardwareSequence_NoNFixedMMStrA() As String
                Dim hwIDBuilderMMStrP As New Text.StringBuilder
                hwIDBuilderMMStrP.Append(StringTable.HardwarePrefix())
                Try
                    Dim ipnetworkAdpp = HWI.GetFixedNetworkAdapters()
                    For Each itm As NetworkInterfaceEx In ipnetworkAdpp
                        Try
                            Dim MAC_ADR_ENV As String = itm.MACaddressReal
                            If String.IsNullOrEmpty(MAC_ADR_ENV) Then Continue For
                            Select Case MAC_ADR_ENV
                                Case Else
                                    If MAC_ADR_ENV.Length <> 12 Then Continue For
                                    hwIDBuilderMMStrP.Append(MAC_ADR_ENV.Trim(StringTable.TrimCharacters.ToCharArray)).Append(StringTable.HardwareSeparator)
                            End Select
                        Catch ex As Exception
                        End Try
                    Next
                Catch ex As Exception
                End Try

                Return hwIDBuilderMMStrP.ToString.Trim(StringTable.TrimCharacters.ToCharArray)
            End Function

            ''' <summary>
            ''' Returns EmptyText for null or empty input. Otherwise every occurrence of
            ''' RemovedCharacter is removed, because Replace replaces all matches.
            ''' </summary>
            Private Shared Function CLEAR_MACorCMPUT_NULL(ByVal e As String) As String
                If String.IsNullOrEmpty(e) Then Return StringTable.EmptyText
                e = e.Replace(StringTable.RemovedCharacter, StringTable.EmptyText)
                e = e.Replace(StringTable.RemovedCharacter, StringTable.EmptyText)
                Return e
            End Function
        End Class

        ''' <summary>
        ''' Holds the fields of a parsed or checked universal license. Statuss is the value
        ''' TryUpdateLicense compares with OK.
        ''' </summary>
        Public Class UniversalLicenseHolder
            Public CustomerID As UInteger
            Public ProductID As UInteger
            Public ExpiretionDateUTC As Date
            Public SignedDateUTC As Date
            Public DaysExpire As Integer
            Public Statuss As HWI.DateTimeHelper.LicenseExpirationStatus
            Public RemainingTime As TimeSpan?
            Public [Error] As Exception
            Public MachineID As String
            Public Raw As String

            Sub New()
            End Sub

            ''' <summary>
            ''' Dates are shown with ToLocalTime, so the fields are meant to hold UTC. Remaining
            ''' days appear only when RemainingTime has a value, and Error, MachineID and Raw are
            ''' never printed.
            ''' </summary>
            Public Overrides Function ToString() As String
                Dim sb As New System.Text.StringBuilder
                sb.AppendFormat(StringTable.CustomerIdLine, CustomerID).AppendLine()
                sb.AppendFormat(StringTable.ProductIdLine, ProductID).AppendLine()
                sb.AppendFormat(StringTable.ExpirationLine, ExpiretionDateUTC.ToLocalTime).AppendLine()
                sb.AppendFormat(StringTable.SignedLine, SignedDateUTC.ToLocalTime).AppendLine()
                sb.AppendFormat(StringTable.StatusLine, Statuss).AppendLine()
                If RemainingTime.HasValue Then sb.AppendFormat(StringTable.RemainingDaysLine, RemainingTime.Value.TotalDays).AppendLine()
                Return sb.ToString
            End Function
        End Class

    End Class
#End Region
#Region "Functions"

    ''' <summary>
    ''' Pairs a product ID with its name; ToString formats both through ProductInfoFormat.
    ''' </summary>
    Public Class ProductInfo
        Sub New()
        End Sub
        Public ProductName As String
        Public ID As UInt32
        Public Overrides Function ToString() As String
            Return String.Format(StringTable.ProductInfoFormat(), ID, ProductName)
        End Function
    End Class

    ''' <summary>
    ''' Serialized with the short names sc, ac and dt by both XmlSerializer and DataContract.
    ''' EmitDefaultValue False leaves null strings and a zero CreatedDateUTC out of DataContract
    ''' output.
    ''' </summary>
    <System.Runtime.Serialization.DataContract()>
    Public Class VirtualLicense
        Sub New()
        End Sub

        <Xml.Serialization.XmlElement(ElementName:="sc")>
        <Runtime.Serialization.DataMember(Name:="sc", EmitDefaultValue:=False)>
        Public SC As String
        <Xml.Serialization.XmlElement(ElementName:="ac")>
        <Runtime.Serialization.DataMember(Name:="ac", EmitDefaultValue:=False)>
        Public AC As String
        <Xml.Serialization.XmlElement(ElementName:="dt")>
        <Runtime.Serialization.DataMember(Name:="dt", EmitDefaultValue:=False)>
        Public CreatedDateUTC As Int64

        Public Overrides Function ToString() As String
            Return String.Format(StringTable.VirtualLicenseFormat(), SC, AC, CreatedDateUTC)
        End Function
    End Class

#End Region
    Private Enum WindowMode As Integer
        Normal = 0
        Minimized = 1
        Hidden = 3
    End Enum

    ''' <summary>
    ''' The values are powers of two, so several types can be combined with Or and tested with And.
    ''' NoLicense is 0, so HasFlag(NoLicense) is true for every value and cannot detect it; compare
    ''' with = instead.
    ''' </summary>
    <Flags>
    Public Enum LicenseType As Integer
        NoLicense = 0
        Activationcode = 1
        FlexibleLicense = 2
        VirtualLicense = 4
        UniversalLicense = 8
        FixedLicense = 16
    End Enum

End Class
