Namespace MM
Partial Public Class GF

#Region "---AREA--- STATE AND TYPES"
    ' Locks and the name reservation cache behind CreateUniqueFilenameInDirectory,
    ' MoveFileThreadSafe and CreateSafeFileStreamWithUniqueFileName (GF.vb).
    Private Shared ReadOnly _safeFileStreamLock As New Object
    Private Shared ReadOnly _uniqueFileNameLock As New Object
    Private Shared ReadOnly _moveFileLock As New Object
    Private Shared ReadOnly _tempFileLock As New Object
    Private Shared ReadOnly _mGivenFileNameLists As New List(Of String)
    Private Shared ReadOnly _mGivenFileNamesLookup As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private Shared ReadOnly _rnd As New Random
    Private Shared _memoryTimer As Threading.Timer

    ''' <summary>Native layout of the Win32 RECT (GetWindowRect).</summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)>
    Public Structure RECT
        Public Left, Top, Right, Bottom As Integer
    End Structure

    ''' <summary>Flags of SetThreadExecutionState (a 32-bit DWORD).</summary>
    <Flags>
    Public Enum EXECUTION_STATE As UInteger
        ES_SYSTEM_REQUIRED = &H1UI
        ES_DISPLAY_REQUIRED = &H2UI
        ES_CONTINUOUS = &H80000000UI
    End Enum

    ''' <summary>Parts of a path, filled by SplitFileName.</summary>
    Public Class SplitFileNameInfo
        Public Rooth, ParentDirectory, FileExtension, JustFileNamseNoExtension, JustFilenameWithExtension, FilePathNoExtension As String
    End Class

    ''' <summary>An installed web browser: its executable and, by index (width, height), its icon.</summary>
    Public Class BrowserInfo
        Public Path As String
        Public ReadOnly Property JustExeNameNoextension As String
            Get
                Return IO.Path.GetFileNameWithoutExtension(Path)
            End Get
        End Property
        Default Public ReadOnly Property Icon(width As Integer, height As Integer) As Image
            Get
                Return GetIconFromfile(Path, width, height)
            End Get
        End Property
    End Class

    ''' <summary>The Windows Forms clipboard with retries (another process may hold it).</summary>
    Public Class Clipboard
        Public Shared Sub SetText(text As String, Optional copy As Boolean = True, Optional retryTimes As Integer = 10, Optional retryDelay As Integer = 100)
            Global.System.Windows.Forms.Clipboard.SetDataObject(text, copy, retryTimes, retryDelay)
        End Sub
        Public Shared Function GetText() As String
            Return Global.System.Windows.Forms.Clipboard.GetText()
        End Function
    End Class
#End Region

#Region "---AREA--- APPLICATION PATHS AND STATE"
    ''' <summary>Folder of the program's assembly, without a trailing backslash.</summary>
    Public Shared Function ApplicationStartupPath() As String
        Return Locations.Application_Path_Startup().TrimEnd("\"c)
    End Function
    Public Shared ReadOnly Property ApplicationExecutablePath As String
        Get
            Return GetType(GF).Assembly.Location
        End Get
    End Property
    ''' <summary>The per-user (or portable) data folder, created if missing; ends with a backslash.</summary>
    Public Shared Function GetApplicationRoamingFolder() As String
        Dim p = Locations.Application_Path_Roaming()
        If Not Directory.Exists(p) Then Directory.CreateDirectory(p)
        Return p
    End Function
    ''' <summary>The roaming folder, or the startup folder when it cannot be created; ends with a backslash.</summary>
    Public Shared Function AppDataOrStartupPath() As String
        Try
            Return GetApplicationRoamingFolder()
        Catch ex As Exception
            Return ApplicationStartupPath() & "\"
        End Try
    End Function
    Public Shared Function GetApplicationVersion() As String
        Return GetType(GF).Assembly.GetName().Version.ToString()
    End Function
    Public Shared Function isDebug() As Boolean
        Return Debugger.IsAttached
    End Function
    ''' <summary>True when the user interface language is Turkish.</summary>
    Public Shared ReadOnly Property TR As Boolean
        Get
            Return Language.IsTurkish()
        End Get
    End Property
    ''' <summary>True when the UI language is one the program has its own texts in (English, also for the
    ''' invariant culture, and Turkish);
    ''' otherwise the shorter technical messages are shown.</summary>
    Public Shared ReadOnly Property isReadableLanguage As Boolean
        Get
            Dim c = Globalization.CultureInfo.CurrentUICulture
            Return c.Name = String.Empty OrElse c.TwoLetterISOLanguageName = "en" OrElse c.TwoLetterISOLanguageName = "tr"
        End Get
    End Property
    Public Shared Function Is64bit() As Boolean
        Return Environment.Is64BitOperatingSystem
    End Function
    Public Shared Function IsAdministrator() As Boolean
        Try
            Return New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent()).IsInRole(Security.Principal.WindowsBuiltInRole.Administrator)
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Shared Function IsAdmin() As Boolean
        Return IsAdministrator()
    End Function
    ''' <summary>Starts this program again elevated ("runas") and closes this instance; if the user
    ''' or the system refuses, nothing happens.</summary>
    Public Shared Sub RunAsAdministrator_RestartAsAdministrator()
        Try
            Process.Start(New ProcessStartInfo(ApplicationExecutablePath) With {.UseShellExecute = True, .Verb = "runas"})
            Application.Exit()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>Waits ms milliseconds, pumping window messages when called on a UI thread.</summary>
    Public Shared Sub Delay(ms As Integer)
        Dim sw = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < ms
            If Application.MessageLoop Then Application.DoEvents()
            Threading.Thread.Sleep(Math.Max(1, Math.Min(10, ms - CInt(sw.ElapsedMilliseconds))))
        Loop
    End Sub
    Public Shared Sub SetMaxConnectionLimit4SystemNet(limit As Integer)
        Net.ServicePointManager.DefaultConnectionLimit = limit
    End Sub
    ''' <summary>Every intervalMs, once the working set is above minBytes, collects garbage and asks
    ''' the system to keep the working set between minBytes and maxBytes (Windows only; elsewhere
    ''' the native call fails and is ignored).</summary>
    Public Shared Sub StartMemoryUsageResetter(minBytes As Integer, maxBytes As Integer, intervalMs As Integer)
        StopMemoryUsageResetter()
        _memoryTimer = New Threading.Timer(
            Sub()
                Try
                    Using p = Process.GetCurrentProcess()
                        If p.WorkingSet64 <= minBytes Then Return
                        Global.System.GC.Collect()
                        SetProcessWorkingSetSize(p.Handle, minBytes, maxBytes)
                    End Using
                Catch ex As Exception
                End Try
            End Sub, Nothing, intervalMs, intervalMs)
    End Sub
    Public Shared Sub StopMemoryUsageResetter()
        If _memoryTimer IsNot Nothing Then _memoryTimer.Dispose() : _memoryTimer = Nothing
    End Sub
    ''' <summary>Type name and assembly name without version, for Type.GetType.</summary>
    Public Shared Function GetTypeAssemblyQualifiedName(t As Type) As String
        Return t.FullName & ", " & t.Assembly.GetName().Name
    End Function
    ''' <summary>Reads a value of the Visual Basic program settings in the registry.</summary>
    Public Shared Function ReadValueFromRegistry(appName As String, section As String, key As String, defaultValue As String) As String
        Try
            Return Interaction.GetSetting(appName, section, key, defaultValue)
        Catch ex As Exception
            Return defaultValue
        End Try
    End Function
    ''' <summary>One RegionInfo per country of the installed specific cultures, by display name.</summary>
    Public Shared Function GetUniqueCountries() As List(Of Globalization.RegionInfo)
        Dim d As New Dictionary(Of String, Globalization.RegionInfo)(StringComparer.OrdinalIgnoreCase)
        For Each c In Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.SpecificCultures)
            Try
                Dim r As New Globalization.RegionInfo(c.Name)
                If r.TwoLetterISORegionName.Length = 2 AndAlso Not d.ContainsKey(r.TwoLetterISORegionName) Then d.Add(r.TwoLetterISORegionName, r)
            Catch ex As Exception
            End Try
        Next
        Return d.Values.OrderBy(Function(r) r.DisplayName).ToList()
    End Function
    ''' <summary>ISO 3166 two-letter code to English country name.</summary>
    Public Shared Function GetISO3166TwoletterIsoLangNameAndCountry() As Dictionary(Of String, String)
        Return GetUniqueCountries().ToDictionary(Function(r) r.TwoLetterISORegionName, Function(r) r.EnglishName, StringComparer.OrdinalIgnoreCase)
    End Function
    ''' <summary>Time span as text, e.g. "2d 3h 4m 5s". partsToShow picks units by index (0 months,
    ''' 1 days, 2 hours, 3 minutes, 4 seconds); without it, or when all picked units are zero, every
    ''' unit from the first non-zero one is shown.</summary>
    Public Shared Function ConvertMilliSecondsTo_MonthDayHoursMinutesSeconds(ms As Double, ParamArray partsToShow As Integer()) As String
        Dim t = TimeSpan.FromMilliseconds(Math.Max(0, ms))
        Dim v = {t.Days \ 30, t.Days Mod 30, t.Hours, t.Minutes, t.Seconds}
        Dim u = {"mo", "d", "h", "m", "s"}
        Dim sb As New Text.StringBuilder
        If partsToShow.Any(Function(i) i >= 0 AndAlso i <= 4 AndAlso v(i) > 0) Then
            For i = 0 To 4
                If partsToShow.Contains(i) Then sb.Append(v(i)).Append(u(i)).Append(" "c)
            Next
        Else
            For i = 0 To 4
                If sb.Length > 0 OrElse v(i) > 0 OrElse i = 4 Then sb.Append(v(i)).Append(u(i)).Append(" "c)
            Next
        End If
        Return sb.ToString().TrimEnd()
    End Function
    Public Shared Function GetFilename4CurrentDateTime(withMilliseconds As Boolean) As String
        Return Date.Now.ToString(If(withMilliseconds, "yyyy-MM-dd_HH-mm-ss-fff", "yyyy-MM-dd_HH-mm-ss"))
    End Function
#End Region

#Region "---AREA--- FILES"
    ''' <summary>Deletes a file (clearing its read-only flag first when asked); True when the file is gone.</summary>
    Public Shared Function DeleteFile(filePath As String, clearReadOnly As Boolean) As Boolean
        Try
            If File.Exists(filePath) Then
                If clearReadOnly Then ClearReadOnlyProperty4File(filePath)
                File.Delete(filePath)
            End If
            Return Not File.Exists(filePath)
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>Deletes a folder; True when the folder is gone.</summary>
    Public Shared Function DeleteDirectory(dirPath As String, recursive As Boolean, clearReadOnly As Boolean) As Boolean
        Try
            If Directory.Exists(dirPath) Then
                If clearReadOnly Then
                    For Each f In Directory.GetFiles(dirPath, "*", If(recursive, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
                        ClearReadOnlyProperty4File(f)
                    Next
                End If
                Directory.Delete(dirPath, recursive)
            End If
            Return Not Directory.Exists(dirPath)
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Shared Sub ClearReadOnlyProperty4File(filePath As String)
        If File.Exists(filePath) Then File.SetAttributes(filePath, File.GetAttributes(filePath) And Not FileAttributes.ReadOnly)
    End Sub
    ''' <summary>Shows the file selected in Explorer; elsewhere opens its folder.</summary>
    Public Shared Sub OpenFileLocation(filePath As String)
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            Process.Start("explorer.exe", "/select,""" & filePath & """")
        Else
            OpenFolderLocation(Path.GetDirectoryName(filePath))
        End If
    End Sub
    Public Shared Sub OpenFolderLocation(folderPath As String)
        OpenLinkInWebBrowser(folderPath, True)
    End Sub
    ''' <summary>Icon of a file as an image of the given size (Nothing when it has none).</summary>
    Public Shared Function GetIconFromfile(filePath As String, width As Integer, height As Integer) As Image
        Try
            Dim h(0) As IntPtr, ids(0) As IntPtr
            If PrivateExtractIcons(filePath, 0, width, height, h, ids, 1, 0) > 0 AndAlso h(0) <> IntPtr.Zero Then
                Return Icon.FromHandle(h(0)).ToBitmap()
            End If
        Catch ex As Exception
        End Try
        Try
            Return New Bitmap(Icon.ExtractAssociatedIcon(filePath).ToBitmap(), width, height)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Public Shared Function gZipCompress(data As Byte()) As Byte()
        Using ms As New MemoryStream
            Using z As New Compression.GZipStream(ms, Compression.CompressionMode.Compress)
                z.Write(data, 0, data.Length)
            End Using
            Return ms.ToArray()
        End Using
    End Function
    Public Shared Function gZipDeCompress(data As Byte()) As Byte()
        Using z As New Compression.GZipStream(New MemoryStream(data), Compression.CompressionMode.Decompress), ms As New MemoryStream
            z.CopyTo(ms)
            Return ms.ToArray()
        End Using
    End Function
    ''' <summary>True when the file starts with the gzip magic bytes 1F 8B.</summary>
    Public Shared Function IsGZipHeader(filePath As String) As Boolean
        Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read)
            Return fs.ReadByte() = &H1F AndAlso fs.ReadByte() = &H8B
        End Using
    End Function
    ''' <summary>Writes file.gz beside the file (the original stays).</summary>
    Public Shared Sub GzipCompressFile(fi As FileInfo)
        File.WriteAllBytes(fi.FullName & ".gz", gZipCompress(File.ReadAllBytes(fi.FullName)))
    End Sub
    ''' <summary>Writes the file without its last extension (a.json.gz gives a.json).</summary>
    Public Shared Sub GzipDeCompressFile(fi As FileInfo)
        File.WriteAllBytes(Path.Combine(fi.DirectoryName, Path.GetFileNameWithoutExtension(fi.Name)), gZipDeCompress(File.ReadAllBytes(fi.FullName)))
    End Sub
    Public Shared Function removeIllegalCharFromJustFileNameOrString(s As String, replacement As String) As String
        If String.IsNullOrEmpty(s) Then Return String.Empty
        For Each c In Path.GetInvalidFileNameChars()
            s = s.Replace(c.ToString(), replacement)
        Next
        Return s
    End Function
    ''' <summary>File extension (with its dot) for a MIME type, from the key-value store of GF.MimeTypes.vb
    ''' (extension to MIME type); empty when unknown.</summary>
    Public Shared Function GetDefaultExtensionFromMimeType(mime As String) As String
        Try
            If bkq Is Nothing Then AssignKeyValueStore()
            Dim m = (If(mime, String.Empty).Split(";"c)(0)).Trim()
            Dim k = bkq.FirstOrDefault(Function(p) String.Equals(p.Value, m, StringComparison.OrdinalIgnoreCase)).Key
            If String.IsNullOrEmpty(k) Then Return String.Empty
            Return "." & k.TrimStart("."c)
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
#End Region

#Region "---AREA--- WEB"
    ''' <summary>Opens a URL (or a folder, or mailto:) with the system's handler: the shell on
    ''' Windows, xdg-open elsewhere. With catchErrors a failure gives False instead of an exception.</summary>
    Public Shared Function OpenLinkInWebBrowser(url As String, catchErrors As Boolean) As Boolean
        Try
            Try
                Process.Start(New ProcessStartInfo(url) With {.UseShellExecute = True})
            Catch ex As Exception When Environment.OSVersion.Platform = PlatformID.Unix
                Process.Start(New ProcessStartInfo("xdg-open", """" & url & """") With {.UseShellExecute = False})
            End Try
            Return True
        Catch ex As Exception When catchErrors
            Return False
        End Try
    End Function
    ''' <summary>Opens a URL with the given browser executable.</summary>
    Public Shared Sub OpenLinkInWebBrowser1(url As String, browserPath As String)
        Process.Start(browserPath, """" & url & """")
    End Sub
    Public Shared Sub MailTo(address As String)
        If Not address.StartsWith("mailto:", StringComparison.OrdinalIgnoreCase) Then address = "mailto:" & address
        OpenLinkInWebBrowser(address, True)
    End Sub
    ''' <summary>Browsers registered under Clients\StartMenuInternet (machine and user).</summary>
    Public Shared Function GetInstalledWebBrowsersFromRegistry() As List(Of BrowserInfo)
        Dim l As New List(Of BrowserInfo)
        For Each hive In {Microsoft.Win32.Registry.LocalMachine, Microsoft.Win32.Registry.CurrentUser}
            Try
                Using k = hive.OpenSubKey("SOFTWARE\Clients\StartMenuInternet")
                    If k Is Nothing Then Continue For
                    For Each n In k.GetSubKeyNames()
                        Using c = k.OpenSubKey(n & "\shell\open\command")
                            Dim exe = If(c?.GetValue(String.Empty), String.Empty).ToString().Trim().Trim(""""c)
                            If exe.Length > 0 AndAlso File.Exists(exe) AndAlso Not l.Exists(Function(b) String.Equals(b.Path, exe, StringComparison.OrdinalIgnoreCase)) Then l.Add(New BrowserInfo With {.Path = exe})
                        End Using
                    Next
                End Using
            Catch ex As Exception
            End Try
        Next
        Return l
    End Function
    Public Shared Function GetUserAgentString() As String
        Return "Mozilla/5.0 (Windows NT 10.0; Win64; x64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/120.0.0.0 Safari/537.36"
    End Function
    Public Shared Function URLEncode(s As String) As String
        Return Uri.EscapeDataString(If(s, String.Empty))
    End Function
    Public Shared Function IsWellFormedUriString(s As String) As Boolean
        Return Not String.IsNullOrEmpty(s) AndAlso Uri.IsWellFormedUriString(s, UriKind.Absolute)
    End Function
    ''' <summary>Host name in its ASCII (punycode) form for DNS; IP addresses and bad input come back unchanged.</summary>
    Public Shared Function toPunycodeIDN(host As String) As String
        Try
            Return New Globalization.IdnMapping().GetAscii(host)
        Catch ex As Exception
            Return host
        End Try
    End Function
    Public Shared Function ForceHttps(url As String) As String
        If String.IsNullOrEmpty(url) Then Return url
        If url.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Then Return "https://" & url.Substring(7)
        If url.Contains("://") Then Return url
        Return "https://" & url
    End Function
    Private Shared Function ToUri(url As String) As Uri
        If Not url.Contains("://") Then url = "http://" & url
        Return New Uri(url)
    End Function
    ''' <summary>Host of a URL (without "www." when asked, with ":port" when asked); empty on bad input.</summary>
    Public Shared Function GetHostnameFromURL(url As String, removeWWW As Boolean, Optional withPort As Boolean = False) As String
        Try
            Dim u = ToUri(url.Trim())
            Dim h = u.Host
            If removeWWW AndAlso h.StartsWith("www.", StringComparison.OrdinalIgnoreCase) Then h = h.Substring(4)
            Return If(withPort AndAlso Not u.IsDefaultPort, h & ":" & u.Port, h)
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    ''' <summary>Scheme and authority of a URL ("https://host/").</summary>
    Public Shared Function GetHomePageFromURL(url As String) As String
        Try
            Return ToUri(url.Trim()).GetLeftPart(UriPartial.Authority) & "/"
        Catch ex As Exception
            Return url
        End Try
    End Function
    ''' <summary>File name of a URL's path, unescaped, without characters a file name cannot hold,
    ''' shortened to maxLength.</summary>
    Public Shared Function GetJustFileNameFromURL(url As String, maxLength As Integer) As String
        Dim n As String
        Try
            n = Uri.UnescapeDataString(Path.GetFileName(ToUri(url).AbsolutePath))
        Catch ex As Exception
            n = url.Split("?"c)(0).Split("/"c).Last()
        End Try
        Return ShortenFileName(Nothing, removeIllegalCharFromJustFileNameOrString(n, "_"), CByte(Math.Min(255, maxLength)))
    End Function
    ''' <summary>Every link of the list made absolute against baseUrl; links that are not URLs are dropped.</summary>
    Public Shared Function RelativeUrlToAbsolute(baseUrl As String, links As List(Of String)) As List(Of String)
        Dim r As New List(Of String)
        Dim b = ToUri(baseUrl)
        For Each l In links
            Dim u As Uri = Nothing
            If Uri.TryCreate(b, l, u) Then r.Add(u.ToString())
        Next
        Return r
    End Function
    ''' <summary>Reads a response body as text, at most maxBytes (more is an error only when
    ''' throwIfTooLarge), in the forced encoding, else the response's charset, else UTF-8.</summary>
    Public Shared Function ResponseStreamReadAllText(resp As Net.WebResponse, forcedEncoding As Text.Encoding, maxBytes As Integer, timeoutMs As Integer, throwIfTooLarge As Boolean) As String
        Dim enc = forcedEncoding
        Dim hr = TryCast(resp, Net.HttpWebResponse)
        If enc Is Nothing AndAlso hr IsNot Nothing AndAlso Not String.IsNullOrEmpty(hr.CharacterSet) Then
            Try
                enc = Text.Encoding.GetEncoding(hr.CharacterSet)
            Catch ex As Exception
            End Try
        End If
        Using s = resp.GetResponseStream(), ms As New MemoryStream
            If s.CanTimeout Then s.ReadTimeout = timeoutMs
            Dim buf(8191) As Byte, n As Integer
            Do
                n = s.Read(buf, 0, buf.Length)
                If n <= 0 Then Exit Do
                ms.Write(buf, 0, Math.Min(n, CInt(maxBytes - ms.Length)))
                If ms.Length >= maxBytes Then
                    If throwIfTooLarge Then Throw New InvalidDataException("Response is larger than " & maxBytes & " bytes.")
                    Exit Do
                End If
            Loop
            Return If(enc, Text.Encoding.UTF8).GetString(ms.ToArray())
        End Using
    End Function
    ''' <summary>Plain HttpWebRequest download (the fallback to CURL), following redirects when asked
    ''' and going through the system proxy when asked.</summary>
    Public Shared Function DownloadSmallFiles_Byte(url As String, timeoutMs As Integer, useSystemProxy As Boolean, Optional allowRedirect As Boolean = True) As Byte()
        Dim req = DirectCast(Net.WebRequest.Create(url), Net.HttpWebRequest)
        req.Timeout = timeoutMs
        req.ReadWriteTimeout = timeoutMs
        req.AllowAutoRedirect = allowRedirect
        req.UserAgent = GetUserAgentString()
        req.AutomaticDecompression = Net.DecompressionMethods.GZip Or Net.DecompressionMethods.Deflate
        If Not useSystemProxy Then req.Proxy = Nothing
        Using resp = req.GetResponse(), s = resp.GetResponseStream(), ms As New MemoryStream
            s.CopyTo(ms)
            Return ms.ToArray()
        End Using
    End Function
    Public Shared Function DownloadSmallFiles_String(url As String, timeoutMs As Integer, useSystemProxy As Boolean, allowRedirect As Boolean) As String
        Return Text.Encoding.UTF8.GetString(DownloadSmallFiles_Byte(url, timeoutMs, useSystemProxy, allowRedirect))
    End Function
    ''' <summary>Downloads url into filePath; an existing file is kept unless overwrite. True on success.</summary>
    Public Shared Function DownloadSmallFiles_toFile(url As String, filePath As String, overwrite As Boolean, timeoutMs As Integer, useSystemProxy As Boolean) As Boolean
        If File.Exists(filePath) AndAlso Not overwrite Then Return False
        Dim b = DownloadSmallFiles_Byte(url, timeoutMs, useSystemProxy)
        Directory.CreateDirectory(Path.GetDirectoryName(filePath))
        File.WriteAllBytes(filePath, b)
        Return True
    End Function
#End Region

#Region "---AREA--- NETWORK"
    Public Shared Function IsValidIP(s As String) As Boolean
        Dim ip As Net.IPAddress = Nothing
        Return Not String.IsNullOrEmpty(s) AndAlso s.Trim() = s AndAlso (s.Contains(":"c) OrElse s.Count(Function(c) c = "."c) = 3) AndAlso Net.IPAddress.TryParse(s, ip)
    End Function
    Public Shared Function IsValidIPV4address(s As String) As Boolean
        Dim ip As Net.IPAddress = Nothing
        Return IsValidIP(s) AndAlso Net.IPAddress.TryParse(s, ip) AndAlso ip.AddressFamily = Net.Sockets.AddressFamily.InterNetwork
    End Function
    ''' <summary>IPv4 address as a number (a.b.c.d = a*2^24 + b*2^16 + c*2^8 + d).</summary>
    Public Shared Function GetIPNumber(ip As String) As Long
        Dim b = Net.IPAddress.Parse(ip).GetAddressBytes()
        Return (CLng(b(0)) << 24) Or (CLng(b(1)) << 16) Or (CLng(b(2)) << 8) Or b(3)
    End Function
    ''' <summary>GetIPNumber for IPv4; for IPv6 the first 64 bits (big-endian) as a signed number.</summary>
    Public Shared Function GetIPNumberX(ip As String) As Long
        Dim a = Net.IPAddress.Parse(ip)
        If a.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then Return GetIPNumber(ip)
        Dim b = a.GetAddressBytes().Take(8).Reverse().ToArray()
        Return BitConverter.ToInt64(b, 0)
    End Function
#End Region

#Region "---AREA--- TEXT"
    ''' <summary>Text between the first startMark and the next endMark after it (empty if either is missing).</summary>
    Public Shared Function Arasinda(text As String, startMark As String, endMark As String) As String
        If String.IsNullOrEmpty(text) OrElse String.IsNullOrEmpty(startMark) Then Return String.Empty
        Dim i = text.IndexOf(startMark, StringComparison.Ordinal)
        If i < 0 Then Return String.Empty
        i += startMark.Length
        Dim j = If(String.IsNullOrEmpty(endMark), text.Length, text.IndexOf(endMark, i, StringComparison.Ordinal))
        Return If(j < 0, String.Empty, text.Substring(i, j - i))
    End Function
    ''' <summary>Every text between each rule's start (Key) and end (Value) marker.</summary>
    Public Shared Function Inbetween(text As String, rules As KeyValuePair(Of String, String)(), ignoreCase As Boolean, includeMarkers As Boolean) As List(Of String)
        Dim r As New List(Of String)
        If String.IsNullOrEmpty(text) Then Return r
        Dim cmp = If(ignoreCase, StringComparison.OrdinalIgnoreCase, StringComparison.Ordinal)
        For Each kv In rules
            If String.IsNullOrEmpty(kv.Key) OrElse String.IsNullOrEmpty(kv.Value) Then Continue For
            Dim i = text.IndexOf(kv.Key, cmp)
            Do While i >= 0
                Dim s = i + kv.Key.Length
                Dim j = text.IndexOf(kv.Value, s, cmp)
                If j < 0 Then Exit Do
                r.Add(If(includeMarkers, text.Substring(i, j + kv.Value.Length - i), text.Substring(s, j - s)))
                i = text.IndexOf(kv.Key, j + kv.Value.Length, cmp)
            Loop
        Next
        Return r
    End Function
    ''' <summary>Breaks text into lines of at most lineWidth characters (at spaces where possible)
    ''' and cuts the whole to maxLength.</summary>
    Public Shared Function WordWrap(text As String, lineWidth As Integer, maxLength As Integer) As String
        If String.IsNullOrEmpty(text) Then Return String.Empty
        Dim sb As New Global.System.Text.StringBuilder, lineLen = 0
        For Each w In text.Split(" "c)
            Do While w.Length > lineWidth
                If lineLen > 0 Then sb.AppendLine() : lineLen = 0
                sb.AppendLine(w.Substring(0, lineWidth)) : w = w.Substring(lineWidth)
            Loop
            If lineLen > 0 AndAlso lineLen + 1 + w.Length > lineWidth Then sb.AppendLine() : lineLen = 0
            If lineLen > 0 Then sb.Append(" "c) : lineLen += 1
            sb.Append(w) : lineLen += w.Length
        Next
        Return LimitTextLength(sb.ToString(), maxLength)
    End Function
    Public Shared Function LimitTextLength(text As String, maxLength As Integer) As String
        If text Is Nothing OrElse text.Length <= maxLength Then Return text
        Return text.Substring(0, maxLength)
    End Function
    Public Shared Function removeHtmlTags(text As String) As String
        If String.IsNullOrEmpty(text) Then Return text
        Return Global.System.Text.RegularExpressions.Regex.Replace(text, "<[^>]*>", String.Empty)
    End Function
    ''' <summary>Text markup: text in the given color and size.</summary>
    Public Shared Function forin1(text As String, c As Color, size As String) As String
        Return String.Format("<font color=""{0}"" size=""{1}"">{2}</font>", ColorTranslator.ToHtml(c), size, text)
    End Function
    ''' <summary>Text markup: bold text.</summary>
    Public Shared Function forin2(text As String) As String
        Return "<b>" & text & "</b>"
    End Function
    ''' <summary>Text markup: a clickable (hyperlink) text in the given color.</summary>
    Public Shared Function CreateWebButtonText(text As String, c As Color) As String
        Return String.Format("<a href=""{0}""><font color=""{1}"">{0}</font></a>", text, ColorTranslator.ToHtml(c))
    End Function
    Public Shared Function RandomHexStringGen(length As Integer) As String
        Return RandomString("0123456789abcdef", length)
    End Function
    Public Shared Function RandomAlphaNumaricStringGen(length As Integer) As String
        Return RandomString("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789", length)
    End Function
    Private Shared Function RandomString(chars As String, length As Integer) As String
        Dim a(length - 1) As Char
        SyncLock _rnd
            For i = 0 To length - 1 : a(i) = chars(_rnd.Next(chars.Length)) : Next
        End SyncLock
        Return New String(a)
    End Function
    ''' <summary>Random integer from min to max, both included.</summary>
    Public Shared Function GetRandomNumber(min As Integer, max As Integer) As Integer
        SyncLock _rnd
            Return _rnd.Next(min, max + 1)
        End SyncLock
    End Function
    Public Shared Function isHexString(s As String) As Boolean
        Return Not String.IsNullOrEmpty(s) AndAlso s.Length Mod 2 = 0 AndAlso s.All(AddressOf Uri.IsHexDigit)
    End Function
    Public Shared Function HexToBytes(hex As String) As Byte()
        Dim b(hex.Length \ 2 - 1) As Byte
        For i = 0 To b.Length - 1 : b(i) = Convert.ToByte(hex.Substring(i * 2, 2), 16) : Next
        Return b
    End Function
    Public Shared Function BytesToHex(b As Byte()) As String
        Return BitConverter.ToString(b).Replace("-", String.Empty)
    End Function
    ''' <summary>A whole number in hexadecimal (upper case), or the UTF-8 bytes of a text in hexadecimal.</summary>
    Public Shared Function ToHexString(value As Object) As String
        If TypeOf value Is String Then Return BytesToHex(Text.Encoding.UTF8.GetBytes(CStr(value)))
        Return String.Format("{0:X}", value)
    End Function
#End Region

End Class
End Namespace
