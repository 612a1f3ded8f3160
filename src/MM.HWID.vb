' Builds a machine fingerprint and checks stored activation codes against it. It also reads
' network time over UDP and defines the records used for hardware entries and license status.
' FixedLicense.init must run first. It hashes disk serials and one combined BIOS, baseboard and
' processor string into 8-character parts, keeps them in _KodDonatim, and encodes them with the
' product ID into _SC. _SC is the registry value name that AC reads and that AktifEt and DeAktifEt
' write. BagisYapmisMi then decodes the stored code and succeeds when any 8-character part it
' carries matches one of this machine's parts.
Imports System.CodeDom.Compiler
Imports System.Collections.Concurrent
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization
Imports System.ServiceProcess
Imports System.Text
Imports System.Xml.Serialization
Imports DevComponents.DotNetBar.SuperGrid
Imports DotRas
Imports ZalsaNo.MM
Imports System.Security
Imports System.Security.Cryptography

Partial Public Class HWI

    Partial Public Class DateTimeHelper
        Partial Private Class bba
            ''' <summary>
            ''' Sends one 48-byte NTP client request to the given endpoint and reads the server's
            ''' transmit timestamp. Socket errors propagate to the caller as SocketException,
            ''' including a receive that passes the 3-second timeout. No path returns Nothing
            ''' despite the nullable type.
            ''' </summary>
            Public Shared Function GetCurrentTime(UpdServer As System.Net.IPEndPoint) As DateTime?
                ' Set TransmissionMode

                Using udpClient As New System.Net.Sockets.Socket(System.Net.Sockets.AddressFamily.InterNetwork, System.Net.Sockets.SocketType.Dgram, System.Net.Sockets.ProtocolType.Udp)
                    ' Both limits are 3000 ms, so an unreachable server fails within seconds
                    ' instead of blocking the calling thread indefinitely.
                    udpClient.ReceiveTimeout = 3000
                    udpClient.SendTimeout = 3000
                    ' Connect on a UDP socket only fixes the default peer so Send and Receive need
                    ' no address; no packet is exchanged here.
                    udpClient.Connect(UpdServer)

                    Dim dgram As Byte() = New Byte(47) {}
                    ' The first byte is the header of an NTP client request. The other 47 bytes
                    ' stay zero, which the loop below makes explicit; a new array is already
                    ' zero-filled.
                    dgram(0) = &H1B

                    For i = 1 To 47
                        dgram(i) = 0
                    Next

                    udpClient.Send(dgram)
                    ' The reply is read into the same buffer, overwriting the request.
                    udpClient.Receive(dgram)

                    ' In an NTP reply, bytes 40-43 hold the transmit timestamp's whole seconds
                    ' since 1900-01-01 and bytes 44-47 its fraction of a second, both big-endian.
                    Dim offsetTransmitTime As Byte = 40
                    Dim intpart As ULong = 0
                    Dim fractpart As ULong = 0

                    ' Big-endian assembly: each step shifts the accumulated value one byte left.
                    ' For example, bytes E8 74 B5 00 give 0xE874B500.
                    For i = 0 To 3
                        intpart = 256UL * intpart + CULng(dgram(offsetTransmitTime + i))
                    Next
                    For i = 4 To 7
                        fractpart = 256UL * fractpart + CULng(dgram(offsetTransmitTime + i))
                    Next

                    ' The fraction counts units of 1/2^32 second, so fractpart*1000/2^32 turns it
                    ' into milliseconds. "/" yields a Double and CULng rounds the sum. For
                    ' example, intpart 3,900,000,000 and fractpart 0x80000000 give
                    ' 3,900,000,000,500 ms.
                    Dim milliseconds As ULong = CULng(intpart * 1000 + (fractpart * 1000) / &H100000000L)
                    Dim networkDateTime As TimeSpan = TimeSpan.FromTicks(CLng(milliseconds) * TimeSpan.TicksPerMillisecond)

                    ' NTP era base; adding the elapsed span gives the server's UTC time in a Date
                    ' of Unspecified kind.
                    Dim NetworkDatetime_Ma As Date = New Date(1900, 1, 1)

                    NetworkDatetime_Ma = NetworkDatetime_Ma.Add(networkDateTime)

                    ' The local offset for that instant is added here. ToUniversalTime treats the
                    ' Unspecified value as local and subtracts the local offset for the shifted
                    ' time, so the returned value has Kind Utc.
                    Dim UTC_Offset As TimeSpan = TimeZone.CurrentTimeZone.GetUtcOffset(NetworkDatetime_Ma)

                    Dim BrandlExpAdOffsetApplied As DateTime = (NetworkDatetime_Ma + UTC_Offset)

                    Dim sbrAdOffsetApp_ToUTC As DateTime = BrandlExpAdOffsetApplied.ToUniversalTime

                    Return sbrAdOffsetApp_ToUTC
                End Using
            End Function
        End Class
        ''' <summary>
        ''' Groups clock-change records by direction into RecordsForward and RecordsBackward, with a
        ''' processed count and a text label in GotFrom.
        ''' </summary>
        Public Class DatetimeChangedByUserInfo
            Public RecordProcessed As Integer
            Public RecordsForward As List(Of DatetimeChangedByUser)
            Public RecordsBackward As List(Of DatetimeChangedByUser)
            Public GotFrom As String
        End Class
        Public Class DatetimeChangedByUser
            Public DateFromUTC As DateTime
            Public DateToUTC As DateTime
            Public DateFrom As DateTime
            Public DateTo As DateTime
            ''' <summary>
            ''' Compares UTC values only, so a daylight-saving switch that changes local time
            ''' without changing UTC is not backward; equal values are not backward either.
            ''' </summary>
            Public ReadOnly Property Backward As Boolean
                Get
                    Return DateFromUTC > DateToUTC
                End Get
            End Property
            Public Index As Integer
        End Class
        ''' <summary>
        ''' Explicit numbers fix each member's value; UNKNOWN is 0, the default of an uninitialised
        ''' field of this type.
        ''' </summary>
        Public Enum LicenseExpirationStatus
            UNKNOWN

            ''' <summary>
            ''' Gerçek Tarih UTC > Expire Date
            ''' </summary>
            RealDateUTC_Bigger_ExpireDate = 1

            ''' <summary>
            ''' BootUp Zamanı UTC > DateTimeNowUTC
            ''' </summary>
            BootUpTimeUTC_Bigger_DateTimeUtcNow = 2

            ''' <summary>
            ''' PossbileRealDateUTC > Expire Date
            ''' </summary>
            PossbileRealDateUTC_Bigger_ExpireDate = 3

            ''' <summary>
            ''' InternetTimeUTC_FromBackup > DateTimeNowUTC
            ''' </summary>
            InternetTimeUTC_FromBackup_Bigger_DateTimeUtcNow = 4

            ''' <summary>
            ''' SingedDate > PossbileRealDateUTC
            ''' </summary>
            SignedDate_Bigger_PossbileRealDateUTC = 5
            License_TEMPORARILY_Expired = 6
            OK = 7

            ''' <summary>
            ''' Values 8-11 report problems with the license input itself rather than date
            ''' comparisons.
            ''' </summary>
            No_license_provided = 8
            The_license_belongsto_another_product = 9
            Failed_To_Parse_License = 10
            Bad_Signature = 11
        End Enum
        ''' <summary>
        ''' Members are numbered 0-7 in declaration order; inserting one in the middle renumbers
        ''' those after it.
        ''' </summary>
        Public Enum NTP_servers
            time_google_com
            time1_google_com
            time2_google_com
            time3_google_com
            time4_google_com
            time_cloudflare_com
            time_windows_com
            ntp_ru

        End Enum


    End Class

    Public Class FixedLicense
        Public Shared ReadOnly Property SC As String
            Get
                Return _SC
            End Get
        End Property
        ''' <summary>
        ''' Stays empty until init runs. AC and DeAktifEt return early while it is empty, so they do
        ''' nothing before init.
        ''' </summary>
        Private Shared _SC As String = String.Empty

        Public Shared ReadOnly Property AC As String
            Get
                Try
                    If String.IsNullOrEmpty(_SC) Then Return String.Empty
                    ' Reads the activation code stored under the value name _SC; any registry
                    ' error gives an empty string.
                    Return Global.RegistryHelper.GetRegKey(Locations.Application_Path_Common_SettingsPath(), HWI_ServiceProductID, _SC, String.Empty)
                Catch
                    Return String.Empty
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Stores aKodu under the _SC value name, so init must have run first. Empty codes are
        ''' ignored and errors are swallowed, so callers get no failure signal.
        ''' </summary>
        Public Shared Sub AktifEt(aKodu As String)
            Try
                If String.IsNullOrEmpty(aKodu) Then Return
                Global.RegistryHelper.SaveRegKey(Locations.Application_Path_Common_SettingsPath(), HWI_ServiceProductID, _SC, aKodu)
            Catch
            End Try
        End Sub
        ''' <summary>
        ''' On Error Resume Next carries on past any error. Deactivation writes an empty string
        ''' rather than removing the value, and AC reads that back as empty.
        ''' </summary>
        Public Shared Sub DeAktifEt()
            On Error Resume Next
            If String.IsNullOrEmpty(_SC) Then Return
            Global.RegistryHelper.SaveRegKey(Locations.Application_Path_Common_SettingsPath(), HWI_ServiceProductID, _SC, String.Empty)
        End Sub

        ''' <summary>
        ''' This machine's 8-character fingerprint parts, filled by init; while empty, BagisYapmisMi
        ''' returns False.
        ''' </summary>
        Private Shared _KodDonatim As List(Of String) = New List(Of String)
        ''' <summary>
        ''' True when the stored code decodes and at least one of its 8-character parts equals a
        ''' part of this machine's fingerprint. For example, code parts {A, B} and machine parts {B,
        ''' C} give mt = 1, so True. Any exception, including a parse failure, gives False.
        ''' </summary>
        Public Shared Function BagisYapmisMi() As Boolean
            Try
                Dim activationCode As String = FixedLicense.AC
                If String.IsNullOrEmpty(activationCode) Then Return False
                Dim InfoList As List(Of String) = ParseFixedAktivasyonKodu(activationCode)
                Dim mt As Integer = 0
                For Each info In InfoList

                    If _KodDonatim.Contains(info) Then mt += 1
                Next
                Return mt > 0
            Catch
            End Try
            Return False
        End Function

        Private Shared Function ParseFixedAktivasyonKodu(KayitKodu As String) As List(Of String)
            ' The bracketed text becomes the exception's parameter name.
            If String.IsNullOrEmpty(KayitKodu) Then Throw New ArgumentNullException("[0574]")
            Dim sha As String = "DondurulamazAmaBozulabilir!^+"
            Dim so As SecureString = New SecureString
            For Each ch As Char In sha.ToCharArray : so.AppendChar(ch) : Next
            so.MakeReadOnly()
            ' Drops only the first character. For codes accepted by isFixedLicense that is the
            ' first "O", so the remaining "OO" belongs to the Base32 payload.
            Dim all As String = KayitKodu.Substring(1, KayitKodu.Length - 1)

            Dim allnon32 As Byte() = Base32.Decode(all)

            Dim decr As Byte() = Kripto.DecryptByteArray(allnon32, so, Kripto.SymmetricAlgorithms.RijndaelManagedi)
            Dim dText As String = Encoding.UTF8.GetString(decr)
            ' The decrypted text must contain a ':'; otherwise deNeme(1) throws
            ' IndexOutOfRangeException, which every caller catches. Field 0 is read but not used
            ' further here.
            Dim deNeme() As String = dText.Split(New Char() {":"c})
            Dim _Ip As String = deNeme(0)
            Dim info As String = deNeme(1)
            ' Integer division drops a trailing remainder: a 20-character field yields two parts
            ' and its last 4 characters are ignored.
            Dim infoCount As Integer = info.Length \ 8
            Dim infoList As New List(Of String)
            For I = 0 To infoCount - 1
                Dim yenininfo As String = info.Substring(8 * I, 8)
                infoList.Add(yenininfo)
            Next
            Return infoList

        End Function
        ''' <summary>
        ''' Accepts a code only if it starts with "OOO" in any letter case and decodes to at least
        ''' one part; it does not compare those parts with this machine's.
        ''' </summary>
        Public Shared Function isFixedLicense(scc As String) As Boolean
            Try
                If String.IsNullOrEmpty(scc) Then Return False
                If Not scc.ToUpperInvariant.StartsWith("OOO") Then Return False
                Dim InfoList As List(Of String) = ParseFixedAktivasyonKodu(scc)
                Return InfoList.Count > 0
            Catch
            End Try
            Return False
        End Function
        ''' <summary>
        ''' Must run before the other members. It fills _KodDonatim and derives _SC from the product
        ''' ID plus all parts concatenated in HashSet enumeration order.
        ''' </summary>
        Public Shared Sub init()
            _KodDonatim = GetRelevantHash.ToList
            Dim sb As New StringBuilder
            ' Doubled braces produce literal braces, so only {0} is replaced, by the product ID.
            sb.AppendFormat("That's 5, now give me {{1}} more of something and keep using it forever *_*! -> {0}:OK:", GetProductID(HWI_ServiceProductID))
            For Each s In _KodDonatim
                sb.Append(s)
            Next
            _SC = ZalsaNo.MM.Base32.Encode(System.Text.Encoding.UTF8.GetBytes(sb.ToString), False)
        End Sub
        ''' <summary>
        ''' Builds the candidate strings: the Windows disk's serial first, then other fixed disks,
        ''' with USB, VHD and other types left out. One further string joins the product, BIOS,
        ''' baseboard and processor fields. Each string becomes an 8-character part, and duplicates
        ''' collapse in the HashSet.
        ''' </summary>
        Private Shared Function GetRelevantHash() As HashSet(Of String)
            Dim allDisks As New List(Of String)
            Try
                ' An exception during enumeration ends the loop but keeps the disks gathered so
                ' far.
                For Each h In ZalsaNo.HWI.chs
                    Dim scRaw As String = h.SCRaw
                    If String.IsNullOrEmpty(scRaw) Then Continue For
                    If h.IsWindowsDisk Then
                        allDisks.Insert(0, scRaw)
                    Else
                        If h.HardwareType = HWI.HardwareHolder.Hardware_Type.Disk_Fixed Then
                            allDisks.Add(scRaw)
                        End If
                    End If

                Next
            Catch ex As Exception
            End Try


            Dim Win32_ComputerSystemProduct_UUID As String = String.Empty
            Dim Win32_ComputerSystemProduct_Name As String = String.Empty

            Dim Win32_BIOS_Manufacturer As String = String.Empty

            Dim Win32_BaseBoard_Manufacturer As String = String.Empty

            Dim Win32_Processor_Manufacturer As String = String.Empty

            Dim StrsHash As New List(Of String)


            Dim ara As New StringBuilder
            Dim c As New StringBuilder
            ara.AppendLine("==Disks==")
            For Each S In allDisks
                c.AppendLine(S)
            Next
            c.AppendLine()
            ara.AppendLine(c.ToString)
            c = New StringBuilder


            ara.AppendLine("==Win32_ComputerSystemProduct==")
            For Each comsysProd In chu
                Win32_ComputerSystemProduct_UUID = comsysProd.UUID
                ara.AppendFormat("IdentifyingNumber: {0}", comsysProd.IdentifyingNumber).AppendLine()
                ara.AppendFormat("UUID: {0}", comsysProd.UUID).AppendLine()
                ara.AppendFormat("Vendor: {0}", comsysProd.Vendor).AppendLine()
                ara.AppendFormat("Version: {0}", comsysProd.Version).AppendLine()
                ara.AppendFormat("Name: {0}", comsysProd.Name).AppendLine()

                ' Fields are joined without separators; with several entries, each entry's fields
                ' follow the previous entry's.
                c.AppendFormat("{0}", comsysProd.IdentifyingNumber)
                c.AppendFormat("{0}", comsysProd.UUID)
                c.AppendFormat("{0}", comsysProd.Vendor)
                c.AppendFormat("{0}", comsysProd.Version)
                c.AppendFormat("{0}", comsysProd.Name)

            Next
            Win32_ComputerSystemProduct_Name = c.ToString
            c = New StringBuilder


            ara.AppendLine("==Win32_BIOS==")
            For Each bios In chv
                Try
                    ' The BIOS release date enters as UTC ticks. If reading or converting it
                    ' throws, only that piece is left out and the other BIOS fields are still
                    ' added.
                    ara.AppendFormat("SerialNumber: {0}", bios.ReleaseDate.ToUniversalTime().Ticks).AppendLine()
                    c.AppendFormat("{0}", bios.ReleaseDate.ToUniversalTime().Ticks)
                Catch ex As Exception

                End Try

                ara.AppendFormat("Manufacturer: {0}", bios.Manufacturer).AppendLine()
                ara.AppendFormat("SMBIOSBIOSVersion: {0}", bios.SMBIOSBIOSVersion).AppendLine()
                ara.AppendFormat("SerialNumber: {0}", bios.SerialNumber).AppendLine()
                ara.AppendFormat("Version: {0}", bios.Version).AppendLine()

                c.AppendFormat("{0}", bios.Manufacturer)
                c.AppendFormat("{0}", bios.SMBIOSBIOSVersion)
                c.AppendFormat("{0}", bios.SerialNumber)
                c.AppendFormat("{0}", bios.Version)

            Next
            Win32_BIOS_Manufacturer = c.ToString

            c = New StringBuilder

            ara.AppendLine("==Win32_BaseBoard==")
            For Each bio In chw
                ara.AppendFormat("Manufacturer: {0}", bio.Manufacturer).AppendLine()
                ara.AppendFormat("Product: {0}", bio.Product).AppendLine()
                ara.AppendFormat("SerialNumber: {0}", bio.SerialNumber).AppendLine()
                ara.AppendFormat("Version: {0}", bio.Version).AppendLine()

                c.AppendFormat("{0}", bio.Manufacturer)
                c.AppendFormat("{0}", bio.Product)
                c.AppendFormat("{0}", bio.SerialNumber)
                c.AppendFormat("{0}", bio.Version)
            Next
            Win32_BaseBoard_Manufacturer = c.ToString

            c = New StringBuilder

            ara.AppendLine("==Win32_Processor==")
            For Each bio In chx
                ara.AppendFormat("Family: {0}", bio.Family).AppendLine
                ara.AppendFormat("L2CacheSize: {0}", bio.L2CacheSize).AppendLine
                ara.AppendFormat("L3CacheSize: {0}", bio.L3CacheSize).AppendLine
                ara.AppendFormat("Manufacturer: {0}", bio.Manufacturer).AppendLine
                ara.AppendFormat("ProcessorId: {0}", bio.ProcessorId).AppendLine
                ara.AppendFormat("revision: {0}", bio.Revision).AppendLine
                ara.AppendFormat("NumberOfLogicalProcessors: {0}", bio.NumberOfLogicalProcessors).AppendLine
                ara.AppendFormat("NumberOfCores: {0}", bio.NumberOfCores).AppendLine

                c.AppendFormat("{0}", bio.Family)
                c.AppendFormat("{0}", bio.L2CacheSize)
                c.AppendFormat("{0}", bio.L3CacheSize)
                c.AppendFormat("{0}", bio.Manufacturer)
                c.AppendFormat("{0}", bio.ProcessorId)
                c.AppendFormat("{0}", bio.Revision)
                c.AppendFormat("{0}", bio.NumberOfLogicalProcessors)
                c.AppendFormat("{0}", bio.NumberOfCores)
            Next
            Win32_Processor_Manufacturer = c.ToString

            For Each s In allDisks
                StrsHash.Add(s)
            Next


            ' A single string covers all firmware and processor data, so a change in any of those
            ' fields changes this part. It is skipped only when all four pieces are empty.
            Dim compsysPr As String = String.Format("{0}{1}{2}{3}", Win32_ComputerSystemProduct_Name, Win32_BIOS_Manufacturer, Win32_BaseBoard_Manufacturer, Win32_Processor_Manufacturer)

            If String.IsNullOrEmpty(compsysPr) = False Then
                StrsHash.Add(compsysPr)

            End If

            Dim HashList As New HashSet(Of String)


            For Each s In StrsHash
                Try
                    ' Strings shorter than 4 characters are dropped before the product ID is
                    ' appended.
                    If s.Length < 4 Then Continue For
                    s = String.Format("{0}{1}", s, HWI_ServiceProductID)

                    ' MD5Hash lowercases first, so serials that differ only in letter case give
                    ' the same part.
                    Dim md5 As Byte() = MD5Hash(s)

                    Dim base64str As String = Base64.Encode.From_Bytes(md5, True, -1)

                    ' MD5 gives 16 bytes. From its Base64 text, the 8 characters starting at index
                    ' 5 are kept, the same length as the chunks ParseFixedAktivasyonKodu cuts. An
                    ' exception for one string skips only that string.
                    Dim base64strPart As String = base64str.Substring(5, 8)
                    HashList.Add(base64strPart)
                Catch ex As Exception
                End Try

            Next

            Return HashList
        End Function
        ''' <summary>
        ''' Returns MD5 hash of the string.
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns>Array</returns>
        Private Shared Function MD5Hash(text As String) As Byte()
            ' Hashes the lowercase UTF-8 bytes, so "ABC" and "abc" give the same 16-byte digest.
            Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()

                '2. Convert input string to byte[]
                Dim hash As Byte() = System.Text.Encoding.UTF8.GetBytes(text.ToLowerInvariant())

                '3. Hash input string.
                Return md5.ComputeHash(hash)

            End Using
        End Function
    End Class
    ''' <summary>
    ''' Serialisable to XML and to data-contract formats under one-letter element names;
    ''' EmitDefaultValue False leaves out null and zero members.
    ''' </summary>
    <DataContract>
    Public Class HardwareInfoFromRegistry
        <XmlElement("p")> <DataMember(Name:="p", EmitDefaultValue:=False)> Public AppVersion As String
        <XmlElement("r")> <DataMember(Name:="r", EmitDefaultValue:=False)> Public installedDateUTC As Int64
        Private _AllHardwares As List(Of HardwareHolder)
        <XmlElement("s")> <DataMember(Name:="s", EmitDefaultValue:=False)>
        Public Property AllHardwares As List(Of HardwareHolder)
            Get
                Return _AllHardwares
            End Get
            Set(value As List(Of HardwareHolder))
                _AllHardwares = value
            End Set
        End Property
    End Class
    <DataContract>
    Public Class HardwareHolder
        <XmlElement("a")> <DataMember(Name:="a", EmitDefaultValue:=False)> Public SC As String
        ''' <summary>
        ''' Excluded from both serialisers; it only holds the code that IsUsed4Activation compares.
        ''' </summary>
        <XmlIgnore> <IgnoreDataMember> Public ACfromIni As String
        <XmlElement("r")> <DataMember(Name:="r", EmitDefaultValue:=False)> Public SCRaw As String
        ''' <summary>
        ''' Integer form of IsWindowsDisk for serialisation: 1 maps to True and any other value,
        ''' such as 2, maps to False.
        ''' </summary>
        <XmlElement("b")> <DataMember(Name:="b", EmitDefaultValue:=False)> Public Property IsWindowsDiskInteger As Integer
            Get
                Return If(IsWindowsDisk, 1, 0)
            End Get
            Set(value As Integer)
                IsWindowsDisk = If(value = 1, True, False)
            End Set
        End Property
        <XmlIgnore> <IgnoreDataMember> Public IsWindowsDisk As Boolean
        ''' <summary>
        ''' Integer form of HardwareType. CType accepts undefined numbers, so 42 becomes an enum
        ''' value with no name rather than an error.
        ''' </summary>
        <XmlElement("c")> <DataMember(Name:="c", EmitDefaultValue:=False)> Public Property HardwareTypeInteger As Integer
            Get
                Return HardwareType
            End Get
            Set(value As Integer)
                HardwareType = CType(value, Hardware_Type)
            End Set
        End Property
        <XmlIgnore> <IgnoreDataMember> Public HardwareType As Hardware_Type
        Public ReadOnly Property IsUsed4Activation As Boolean
            Get
                Try
                    Return Varify(ACfromIni)
                Catch
                End Try
                Return False
            End Get
        End Property

        ''' <summary>
        ''' True only when SC and the given code are non-empty and the value GetRegKey returns for
        ''' SC and the product ID equals the code ordinally, so letter case matters. Any exception
        ''' gives False.
        ''' </summary>
        Public Function Varify(Activation_Code As String) As Boolean
            Try
                If String.IsNullOrEmpty(SC) Then Return False

                If String.IsNullOrEmpty(Activation_Code) Then Return False
                Dim regActivationCode As String = GetRegKey(SC, HWI_ServiceProductID)
                Return String.CompareOrdinal(regActivationCode, Activation_Code) = 0
            Catch ex As Exception

                Return False

            End Try
        End Function

        ''' <summary>
        ''' Equality follows SC's hash code. SC must be set before a holder is hashed or compared,
        ''' because GetHashCode calls SC.GetHashCode.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            Dim t As HardwareHolder = TryCast(obj, HardwareHolder)
            If (t Is Nothing) Then Return False
            Return GetHashCode() = t.GetHashCode
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return SC.GetHashCode
        End Function
        ''' <summary>
        ''' Values are serialised as integers through HardwareTypeInteger, so reordering members
        ''' changes the meaning of stored data.
        ''' </summary>
        Public Enum Hardware_Type
            unknown
            Disk_Fixed
            Disk_USB
            Disk_USB_Stick
            Disk_VHD
            CPU
            MotherBorard
            MotherBoard_and_CPU
            PhysicalMemory
            FixedNetworkAdapter
        End Enum
    End Class

    Public Class ProcessHelper
        ''' <summary>
        ''' Returns running processes whose ID is in the service ID set. The WMI query runs before
        ''' the process snapshot is taken.
        ''' </summary>
        Public Shared Function GetServiceProcesses() As List(Of Process)
            Dim serviceProcessesIds As HashSet(Of Integer) = GetServiceProcessesIds()
            Dim _allProcess As Process() = Process.GetProcesses
            Dim allServiceProcess As New List(Of Process)
            For Each p In _allProcess
                If serviceProcessesIds.Contains(p.Id) Then allServiceProcess.Add(p)
            Next
            Return allServiceProcess
        End Function
        ''' <summary>
        ''' Collects the process ID WMI reports for each Win32_Service row; a row whose ProcessId
        ''' cannot be converted is skipped. Stopped services report 0, so ID 0 ends up in the set.
        ''' </summary>
        Public Shared Function GetServiceProcessesIds() As HashSet(Of Integer)
            Dim _serviceProcessesIds As New HashSet(Of Integer)
            'Win32_Service
            Dim qs As String = "SELECT * FROM Win32_Service"
            Dim ClassWMI As WMI.OperatingSystemClasses.Win32_Service() = WMI.ParseWMIclass(Of WMI.OperatingSystemClasses.Win32_Service)(qs)
            For Each s In ClassWMI
                Try
                    _serviceProcessesIds.Add(CInt(s.ProcessId))
                Catch ex As Exception

                End Try

            Next
            Return _serviceProcessesIds
        End Function
        ''' <summary>
        ''' With False it returns every process. With True it removes those whose IDs WMI lists for
        ''' services, which includes ID 0 whenever any service is stopped.
        ''' </summary>
        Public Shared Function GetProcesses(ExcludeServiceProcesses As Boolean) As List(Of Process)
            If ExcludeServiceProcesses = False Then
                Return Process.GetProcesses.ToList
            End If
            Dim serviceProcessesIds As HashSet(Of Integer) = GetServiceProcessesIds()
            Dim _allProcess As Process() = Process.GetProcesses
            Dim allProcess As New List(Of Process)
            For Each p In _allProcess
                If serviceProcessesIds.Contains(p.Id) Then Continue For
                allProcess.Add(p)
            Next
            Return allProcess
        End Function


    End Class
    Partial Public Class RegistryHelper
        ''' <summary>
        ''' Shared field initialisers run in textual order, so HexString must stay above regMM and
        ''' regHKLM, which concatenate it.
        ''' </summary>
        Private Shared ReadOnly HexString As String = GF.ToHexString(HWI_ServiceProductID)


        Private Shared ReadOnly regMM As String = sbc.M() & HexString & sbc.Su()
        Private Shared ReadOnly regHKLM As String = sbc.LM() & HexString & sbc.Su()

    End Class
End Class
