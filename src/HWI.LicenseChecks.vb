''' <summary>
''' The shared façade of the licence checks: a copy is registered ("has donated") when its stored
''' fixed activation code matches this machine's hardware or its stored universal key verifies.
''' </summary>
Partial Public Class HWI
    ''' <summary>The product name the serial, the product id and the settings section are made from.</summary>
    Public Shared ReadOnly Property HWI_ServiceProductID As String
        Get
            Return AppInfo.ProductName
        End Get
    End Property

    Private Shared mInitDone As Boolean

    ''' <summary>
    ''' True when either licence check passes. recheck reads the hardware and the stored codes
    ''' again (dialogs); without it the state loaded first is used.
    ''' </summary>
    Public Shared Function BagisYapmisMi(Optional recheck As Boolean = False) As Boolean
        If recheck OrElse Not mInitDone Then Init()
        Return GetActivationType() <> LicenseType.NoLicense
    End Function

    ''' <summary>Reads this machine's hardware and builds the product serial (FixedLicense.SC).</summary>
    Public Shared Sub Init()
        mInitDone = True
        HardwareList = Nothing
        FixedLicense.init()
    End Sub

    Public Shared Function GetActivationType() As LicenseType
        Dim t = LicenseType.NoLicense
        If FixedLicense.BagisYapmisMi() Then t = t Or LicenseType.FixedLicense
        If UniversalLicense.BagisYapmisMi().Statuss = DateTimeHelper.LicenseExpirationStatus.OK Then t = t Or LicenseType.UniversalLicense
        Return t
    End Function

    ''' <summary>Stores a fixed activation code (only one that parses as one) and loads the state again.</summary>
    Public Shared Sub AktifEt(code As String)
        If FixedLicense.isFixedLicense(code) Then FixedLicense.AktifEt(code)
        Init()
    End Sub

    ''' <summary>A licence received from the host in the licence exchange: its activation code.</summary>
    Public Shared Sub AktifEt(license As VirtualLicense)
        AktifEt(license.AC)
    End Sub

    ''' <summary>The serial the virtual machine sends in the licence exchange: its product serial.</summary>
    Public Shared Function GetVirtualPCSerialNumber() As String
        If Not mInitDone Then Init()
        Return FixedLicense.SC
    End Function

    ''' <summary>The code stored for a serial (value name) in the product's settings section; empty when none.</summary>
    Public Shared Function GetRegKey(serial As String, productName As String) As String
        Return Global.RegistryHelper.GetRegKey(MM.Locations.Application_Path_Common_SettingsPath(), productName, serial, String.Empty)
    End Function

    ''' <summary>The product's numeric id: the first 4 bytes of the MD5 of its name.</summary>
    Public Shared Function GetProductID(productName As String) As UInt32
        Using md5 = Security.Cryptography.MD5.Create()
            Return BitConverter.ToUInt32(md5.ComputeHash(Text.Encoding.UTF8.GetBytes(productName)), 0)
        End Using
    End Function

    ''' <summary>A pasted serial or code without spaces, tabs and line breaks.</summary>
    Public Shared Function SenitizeSerialAndActivation(s As String) As String
        If s Is Nothing Then Return String.Empty
        Return Text.RegularExpressions.Regex.Replace(s, "\s", String.Empty)
    End Function

    ''' <summary>A random id made once per machine and kept in the common settings.</summary>
    Public Shared Function GetOrCreateUniqueMachineID() As String
        Dim path = MM.Locations.Application_Path_Common_SettingsPath()
        Dim id = Global.RegistryHelper.GetRegKey(path, HWI_ServiceProductID, "MachineID", String.Empty)
        If String.IsNullOrEmpty(id) Then
            id = Guid.NewGuid().ToString()
            Global.RegistryHelper.SaveRegKey(path, HWI_ServiceProductID, "MachineID", id)
        End If
        Return id
    End Function

    ''' <summary>The installer's step: read the hardware and keep the product serial in the registry.</summary>
    Public Shared Sub InstallerBunuKursun()
        Init()
        RegistryHelper.WritePserial2Registry(HWI_ServiceProductID, FixedLicense.SC)
    End Sub

    ''' <summary>The next count bytes of a licence; a short one throws.</summary>
    Public Shared Function A(ms As IO.Stream, count As Integer) As Byte()
        Dim b(count - 1) As Byte
        If ms.Read(b, 0, count) <> count Then Throw New IO.EndOfStreamException()
        Return b
    End Function

#Region "Hardware (WMI)"
    ''' <summary>The disks (Win32_DiskDrive) with their raw serials.</summary>
    Public Shared HardwareList As List(Of HardwareHolder)

    Public Shared Sub GetLicHw()
        Dim l As New List(Of HardwareHolder)
        For Each d In QueryWmi(Of MM.WMI.ComputerSystemHardwareClasses.Win32_DiskDrive)("Win32_DiskDrive")
            Dim raw = d.SerialNumberSanitized
            l.Add(New HardwareHolder With {.SC = raw, .SCRaw = raw,
                  .HardwareType = If(String.Equals(d.InterfaceType, "USB", StringComparison.OrdinalIgnoreCase), HardwareHolder.Hardware_Type.Disk_USB, HardwareHolder.Hardware_Type.Disk_Fixed)})
        Next
        HardwareList = l
    End Sub

    Public Shared ReadOnly Property chs As List(Of HardwareHolder)
        Get
            If HardwareList Is Nothing Then GetLicHw()
            Return HardwareList
        End Get
    End Property
    Public Shared ReadOnly Property chu As MM.WMI.OperatingSystemClasses.Win32_ComputerSystemProduct()
        Get
            Return QueryWmi(Of MM.WMI.OperatingSystemClasses.Win32_ComputerSystemProduct)("Win32_ComputerSystemProduct")
        End Get
    End Property
    Public Shared ReadOnly Property chv As MM.WMI.ComputerSystemHardwareClasses.Win32_BIOS()
        Get
            Return QueryWmi(Of MM.WMI.ComputerSystemHardwareClasses.Win32_BIOS)("Win32_BIOS")
        End Get
    End Property
    Public Shared ReadOnly Property chw As MM.WMI.ComputerSystemHardwareClasses.Win32_BaseBoard()
        Get
            Return QueryWmi(Of MM.WMI.ComputerSystemHardwareClasses.Win32_BaseBoard)("Win32_BaseBoard")
        End Get
    End Property
    Public Shared ReadOnly Property chx As MM.WMI.ComputerSystemHardwareClasses.Win32_Processor()
        Get
            Return QueryWmi(Of MM.WMI.ComputerSystemHardwareClasses.Win32_Processor)("Win32_Processor")
        End Get
    End Property

    ''' <summary>The MD5 of the disk serials and the system UUID.</summary>
    Public Shared Function HardwareID() As String
        Dim s As New Text.StringBuilder
        For Each h In chs : s.Append(h.SCRaw) : Next
        For Each p In chu : s.Append(p.UUID) : Next
        Return MM.Hash.GetMD5Hash(s.ToString(), False)
    End Function

    ''' <summary>A WMI class's instances; none when the query fails.</summary>
    Private Shared Function QueryWmi(Of T As New)(className As String) As T()
        Try
            Return MM.WMI.ParseWMIclass(Of T)(className)
        Catch ex As Exception
            Return New T() {}
        End Try
    End Function
#End Region

    Partial Public Class UniversalLicense
        ''' <summary>The licence password for a product id (hex digits).</summary>
        Public Shared Function BuildKey(productIdHex As Char()) As Security.SecureString
            Return GetLicensePassword(productIdHex)
        End Function
    End Class

    Partial Public Class DateTimeHelper
        Public Shared Function GetLicenseExpirationStatusText(status As LicenseExpirationStatus) As String
            Select Case status
                Case LicenseExpirationStatus.OK : Return "The license is valid."
                Case LicenseExpirationStatus.No_license_provided : Return "No license key was entered."
                Case LicenseExpirationStatus.Failed_To_Parse_License : Return "The license key is not valid."
                Case LicenseExpirationStatus.The_license_belongsto_another_product : Return "The license key belongs to another product."
                Case LicenseExpirationStatus.Bad_Signature : Return "The license key's signature is not valid."
                Case LicenseExpirationStatus.License_TEMPORARILY_Expired : Return "The license has expired for now. Check the computer's date and time."
                Case LicenseExpirationStatus.SignedDate_Bigger_PossbileRealDateUTC, LicenseExpirationStatus.BootUpTimeUTC_Bigger_DateTimeUtcNow,
                     LicenseExpirationStatus.InternetTimeUTC_FromBackup_Bigger_DateTimeUtcNow
                    Return "The computer's date and time are wrong. Correct them and try again."
                Case LicenseExpirationStatus.RealDateUTC_Bigger_ExpireDate, LicenseExpirationStatus.PossbileRealDateUTC_Bigger_ExpireDate
                    Return "The license has expired."
                Case Else : Return "The license could not be checked."
            End Select
        End Function

        ''' <summary>
        ''' Checks signed &lt;= now &lt;= expire against the time of the first NTP server that answers,
        ''' or this computer's clock when none does; now is returned in nowRef.
        ''' </summary>
        Public Shared Function ValidateDateTimeForLicenseExpiration(signedUTC As Date, expireUTC As Date, ByRef nowRef As Date?) As LicenseExpirationStatus
            Dim internet As Date? = Nothing
            For Each server As NTP_servers In [Enum].GetValues(GetType(NTP_servers))
                Try
                    Dim ip = Array.Find(Net.Dns.GetHostAddresses(server.ToString().Replace("_"c, "."c)), Function(x) x.AddressFamily = Net.Sockets.AddressFamily.InterNetwork)
                    internet = bba.GetCurrentTime(New Net.IPEndPoint(ip, 123))
                    If internet.HasValue Then Exit For
                Catch ex As Exception
                End Try
            Next
            nowRef = If(internet, Date.UtcNow)
            If signedUTC > nowRef.Value Then Return LicenseExpirationStatus.SignedDate_Bigger_PossbileRealDateUTC
            If nowRef.Value > expireUTC Then Return If(internet.HasValue, LicenseExpirationStatus.RealDateUTC_Bigger_ExpireDate, LicenseExpirationStatus.PossbileRealDateUTC_Bigger_ExpireDate)
            Return LicenseExpirationStatus.OK
        End Function
    End Class
End Class

Namespace MM
    ''' <summary>HWI as frmVirtuallicense names it (Imports HWI = ZalsaNo.MM.HardwareInfo).</summary>
    Public NotInheritable Class HardwareInfo
        Inherits Global.ZalsaNo.HWI
    End Class
End Namespace
