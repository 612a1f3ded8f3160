' Stands in for System.Management (WMI), which Mono leaves unimplemented. It answers WQL
' "SELECT a,b FROM Win32_X [WHERE p = 'v' AND ...]" for the Win32 classes the licence and MM/WMI.vb
' code query, from /sys/class/dmi/id, /proc/cpuinfo, /etc/machine-id, /etc/os-release and lsblk;
' every other class has no instances here.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

Namespace System.Management

    Public Class ManagementException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class ObjectGetOptions
        Public Sub New(context As Object, timeout As TimeSpan, useAmendedQualifiers As Boolean)
            Me.UseAmendedQualifiers = useAmendedQualifiers
        End Sub
        Public Property UseAmendedQualifiers As Boolean
    End Class

    Public Class PropertyData
        Friend Sub New(name As String, value As Object)
            Me.Name = name
            Me.Value = value
        End Sub
        Public ReadOnly Property Name As String
        Public ReadOnly Property Value As Object
    End Class

    Public Class PropertyDataCollection
        Inherits KeyedCollection(Of String, PropertyData)
        Friend Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub
        Protected Overrides Function GetKeyForItem(item As PropertyData) As String
            Return item.Name
        End Function
    End Class

    Public Class ManagementBaseObject
        Inherits Component
        Public ReadOnly Property Properties As New PropertyDataCollection

        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Return GetPropertyValue(propertyName)
            End Get
        End Property

        Public Function GetPropertyValue(propertyName As String) As Object
            If Not Properties.Contains(propertyName) Then Throw New ManagementException("Not found")
            Return Properties(propertyName).Value
        End Function
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject
    End Class

    ' A class definition: the property names its instances carry, without values.
    Public Class ManagementClass
        Inherits ManagementObject
        Public Sub New(scope As String, path As String, options As ObjectGetOptions)
            Me.Options = options
            For Each p In If(Win32.Instances(path).FirstOrDefault(), New Dictionary(Of String, Object))
                Properties.Add(New PropertyData(p.Key, Nothing))
            Next
        End Sub
        Public Property Options As ObjectGetOptions
    End Class

    Public Class ManagementObjectCollection
        Inherits ReadOnlyCollection(Of ManagementBaseObject)
        Implements IDisposable
        Friend Sub New(items As IList(Of ManagementBaseObject))
            MyBase.New(items)
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Inherits Component
        Private ReadOnly Query As String

        Public Sub New(queryString As String)
            Query = queryString
        End Sub

        ' The scope (\\.\root\cimv2 or a machine name) is this host.
        Public Sub New(scope As String, queryString As String)
            Query = queryString
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Dim q = Regex.Match(If(Query, ""), "^\s*SELECT\s+(.+?)\s+FROM\s+(\w+)(?:\s+WHERE\s+(.+?))?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not q.Success Then Throw New ManagementException("Invalid query")
            Dim cols = q.Groups(1).Value.Split(","c).Select(Function(c) c.Trim()).ToList()
            Dim conds = If(q.Groups(3).Success, Regex.Split(q.Groups(3).Value, "\s+AND\s+", RegexOptions.IgnoreCase), {})
            Dim res As New List(Of ManagementBaseObject)
            For Each inst In Win32.Instances(q.Groups(2).Value).Where(Function(i) conds.All(Function(c) Win32.Matches(i, c)))
                Dim mo As New ManagementObject
                For Each p In inst.Where(Function(kv) cols.Contains("*") OrElse cols.Contains(kv.Key, StringComparer.OrdinalIgnoreCase))
                    mo.Properties.Add(New PropertyData(p.Key, p.Value))
                Next
                res.Add(mo)
            Next
            Return New ManagementObjectCollection(res)
        End Function
    End Class

    ' Dates come as WMI text (DMTF: yyyyMMddHHmmss.ffffff+UUU, UUU the offset from UTC in minutes).
    Public NotInheritable Class ManagementDateTimeConverter
        Public Shared Function ToDateTime(dmtfDate As String) As DateTime
            Dim t = DateTime.ParseExact(dmtfDate.Substring(0, 21), "yyyyMMddHHmmss.ffffff", CultureInfo.InvariantCulture)
            Return New DateTimeOffset(t, TimeSpan.FromMinutes(CInt(dmtfDate.Substring(21)))).LocalDateTime
        End Function
    End Class

    ' The instances of the Win32 classes this host answers: property name -> value, in WMI's value types.
    Friend Module Win32
        Function Instances(cls As String) As List(Of Dictionary(Of String, Object))
            Dim l As New List(Of Dictionary(Of String, Object))
            Select Case cls.ToUpperInvariant()
                Case "WIN32_COMPUTERSYSTEMPRODUCT"
                    l.Add(Row("Name", Dmi("product_name"), "Vendor", Dmi("sys_vendor"), "Version", Dmi("product_version"),
                              "IdentifyingNumber", Dmi("product_serial"), "UUID", Uuid()))
                Case "WIN32_BIOS"
                    Dim d As DateTime
                    Dim released = If(DateTime.TryParseExact(Dmi("bios_date"), "MM/dd/yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, d), Dmtf(d), Nothing)
                    l.Add(Row("Manufacturer", Dmi("bios_vendor"), "SMBIOSBIOSVersion", Dmi("bios_version"),
                              "SerialNumber", Dmi("product_serial"), "ReleaseDate", released))
                Case "WIN32_BASEBOARD"
                    l.Add(Row("Manufacturer", Dmi("board_vendor"), "Product", Dmi("board_name"),
                              "SerialNumber", Dmi("board_serial"), "Version", Dmi("board_version")))
                Case "WIN32_OPERATINGSYSTEM"
                    ' Installed when the machine id was written.
                    Dim installed = If(File.Exists("/etc/machine-id"), Dmtf(File.GetLastWriteTimeUtc("/etc/machine-id")), Nothing)
                    l.Add(Row("Caption", Regex.Match(If(Text("/etc/os-release"), ""), "PRETTY_NAME=""?([^""\n]*)").Groups(1).Value,
                              "Version", Text("/proc/sys/kernel/osrelease"), "CSName", Environment.MachineName,
                              "Primary", True, "InstallDate", installed))
                Case "WIN32_PROCESSOR"
                    ' One processor from /proc/cpuinfo (its first entry); the logical ones are its entries.
                    Dim info = If(Text("/proc/cpuinfo"), "")
                    Dim f = Function(k As String) Regex.Match(info, "^" & k & "\s*:\s*(.*)$", RegexOptions.Multiline).Groups(1).Value.Trim()
                    l.Add(Row("Manufacturer", f("vendor_id"), "Name", f("model name"), "Family", CUShort(Val(f("cpu family"))),
                              "NumberOfCores", CUInt(Val(f("cpu cores"))), "NumberOfLogicalProcessors", CUInt(Regex.Matches(info, "^processor\s*:", RegexOptions.Multiline).Count)))
                Case "WIN32_DISKDRIVE"
                    ' Whole disks as lsblk lists them, numbered as \\.\PHYSICALDRIVEn; RAM disks left out.
                    For Each m As Match In Regex.Matches(Lsblk(), "NAME=""(?!zram)(\w+)"" TYPE=""disk"" SIZE=""(\d+)"" SERIAL=""(.*?)"" MODEL=""(.*?)"" TRAN=""(.*?)""")
                        Dim tran = m.Groups(5).Value
                        l.Add(Row("Index", CUInt(l.Count), "DeviceID", "\\.\PHYSICALDRIVE" & l.Count, "Model", m.Groups(4).Value.Trim(),
                                  "SerialNumber", m.Groups(3).Value.Trim(), "Size", CULng(m.Groups(2).Value),
                                  "InterfaceType", If(tran = "usb", "USB", If(tran = "nvme", "SCSI", "IDE"))))
                    Next
            End Select
            Return l
        End Function

        ' One WHERE term: name = value or name <> value (also !=), the value quoted or not.
        Function Matches(inst As Dictionary(Of String, Object), cond As String) As Boolean
            Dim m = Regex.Match(cond, "^\s*(\w+)\s*(=|<>|!=)\s*['""]?(.*?)['""]?\s*$", RegexOptions.Singleline)
            If Not m.Success Then Throw New ManagementException("Invalid query")
            Dim v As Object = Nothing
            inst.TryGetValue(m.Groups(1).Value, v)
            Return String.Equals(Convert.ToString(v, CultureInfo.InvariantCulture), m.Groups(3).Value, StringComparison.OrdinalIgnoreCase) = (m.Groups(2).Value = "=")
        End Function

        Private Function Row(ParamArray nameValues As Object()) As Dictionary(Of String, Object)
            Dim r As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For i = 0 To nameValues.Length - 1 Step 2
                r.Add(CStr(nameValues(i)), nameValues(i + 1))
            Next
            Return r
        End Function

        ' A file's text, trimmed; Nothing when it is missing or readable by root only.
        Private Function Text(path As String) As String
            Try
                Return File.ReadAllText(path).Trim()
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Private Function Dmi(name As String) As String
            Return Text("/sys/class/dmi/id/" & name)
        End Function

        ' The SMBIOS UUID; without it (root only, or no DMI) the machine id in the same form.
        Private Function Uuid() As String
            Try
                Return New Guid(If(Dmi("product_uuid"), Text("/etc/machine-id"))).ToString().ToUpperInvariant()
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Private Function Dmtf(d As DateTime) As String
            Return d.ToString("yyyyMMddHHmmss.ffffff", CultureInfo.InvariantCulture) & "+000"
        End Function

        Private Function Lsblk() As String
            Try
                Using p = Process.Start(New ProcessStartInfo("lsblk", "-dnbPo NAME,TYPE,SIZE,SERIAL,MODEL,TRAN") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                    Return p.StandardOutput.ReadToEnd()
                End Using
            Catch ex As Exception
                Return ""
            End Try
        End Function
    End Module
End Namespace
