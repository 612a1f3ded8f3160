Imports System.Text
Imports ZalsaNo.MM.WebHeaders

''' <summary>
''' Downloads through the curl program: on Windows curl.exe beside the program or on PATH,
''' elsewhere curl from PATH (Debian: /usr/bin/curl).
''' </summary>
Public Class CURL

    Private Shared ReadOnly CurlExe As String = MM.ProcessH.FindTool("curl", Path.Combine(Application.StartupPath, f_curl_exe))

    Private Shared Function Q(s As String) As String
        Return """" & s.Replace("""", "\""") & """"
    End Function

    ''' <summary>
    ''' One request with curl. Set the options, then call DownloadString, DownloadBytes or POST;
    ''' they do not throw: Success tells, Error holds the failure (curl's own error, or an HTTP
    ''' status of 400 and above).
    ''' </summary>
    Public Class CURLcore
        Public Property URL As String
        Public Property UserAgent As String
        ''' <summary>host:port or scheme://host:port (http, socks4, socks4a, socks5, socks5h).</summary>
        Public Property Proxy As String
        ''' <summary>Accept any TLS certificate.</summary>
        Public Property AllowInsecure As Boolean
        Public Property FollowRedirects As Boolean = True
        ''' <summary>0 = curl's default.</summary>
        Public Property TimeOut_ConnectionToServerInSeconds As UInteger
        ''' <summary>Give up when no data came for this long; 0 = never.</summary>
        Public Property TimeOut_LastDataSeenInSeconds As UInteger
        ''' <summary>Limit for the whole transfer; 0 = none.</summary>
        Public Property TimeOut_WholeOperationInSeconds As UInteger
        ''' <summary>Text encoding of DataString when the response names no charset.</summary>
        Public Property EncodingDefault As Encoding = Encoding.UTF8
        ''' <summary>More curl arguments, passed as written.</summary>
        Public Property ArgsCustom As String

        Public ReadOnly Property Success As Boolean
        Public ReadOnly Property [Error] As Exception
        Public ReadOnly Property Data As Byte()
        Public ReadOnly Property HeaderResponseRawString As String
        Public ReadOnly Property HeaderResponse As ResponseHeader
        ''' <summary>The encoding the Content-Type charset names; Nothing when none.</summary>
        Public ReadOnly Property EncodingFromHeader As Encoding

        Public ReadOnly Property DataString As String
            Get
                If _Data Is Nothing Then Return String.Empty
                Return If(_EncodingFromHeader, If(EncodingDefault, Encoding.UTF8)).GetString(_Data)
            End Get
        End Property

        Private ReadOnly headers As New List(Of String)
        Private postFile As FileInfo

        Public Sub AddHeader(name As String, value As String)
            headers.Add(name & ": " & value)
        End Sub

        ''' <summary>Uploads the file as form field "file" (multipart POST) to URL.</summary>
        Public Sub POST(file As FileInfo)
            postFile = file
            DownloadBytes()
        End Sub

        Public Sub DownloadString()
            DownloadBytes()
        End Sub

        Public Sub DownloadBytes()
            _Success = False
            _Error = Nothing
            _Data = Nothing
            _EncodingFromHeader = Nothing
            Dim hdr = Path.GetTempFileName()
            Try
                Dim a As New StringBuilder("-s -S")
                If AllowInsecure Then a.Append(" -k")
                If FollowRedirects Then a.Append(" -L")
                If TimeOut_ConnectionToServerInSeconds > 0 Then a.Append(" --connect-timeout ").Append(TimeOut_ConnectionToServerInSeconds)
                If TimeOut_LastDataSeenInSeconds > 0 Then a.Append(" -Y 1 -y ").Append(TimeOut_LastDataSeenInSeconds)
                If TimeOut_WholeOperationInSeconds > 0 Then a.Append(" -m ").Append(TimeOut_WholeOperationInSeconds)
                If Not String.IsNullOrEmpty(UserAgent) Then a.Append(" -A ").Append(Q(UserAgent))
                If Not String.IsNullOrEmpty(Proxy) Then a.Append(" -x ").Append(Q(Proxy))
                For Each h In headers
                    a.Append(" -H ").Append(Q(h))
                Next
                If postFile IsNot Nothing Then a.Append(" -F ").Append(Q("file=@" & MM.ProcessH.NativePath(postFile.FullName)))
                If Not String.IsNullOrEmpty(ArgsCustom) Then a.Append(" ").Append(ArgsCustom)
                a.Append(" -D ").Append(Q(hdr)).Append(" ").Append(Q(URL))

                Dim si As New ProcessStartInfo(CurlExe, a.ToString()) With {.UseShellExecute = False, .CreateNoWindow = True,
                    .RedirectStandardOutput = True, .RedirectStandardError = True}
                Using p = Process.Start(si), ms As New MemoryStream
                    Dim err = p.StandardError.ReadToEndAsync()
                    p.StandardOutput.BaseStream.CopyTo(ms)
                    p.WaitForExit()
                    _Data = ms.ToArray()
                    _HeaderResponseRawString = File.ReadAllText(hdr, Encoding.GetEncoding(28591))
                    _HeaderResponse = ResponseHeader.Parse(_HeaderResponseRawString)
                    Dim cs = RegularExpressions.Regex.Match(If(_HeaderResponse("Content-Type"), ""), "charset=""?([\w.:-]+)", RegularExpressions.RegexOptions.IgnoreCase)
                    If cs.Success Then
                        Try
                            _EncodingFromHeader = Encoding.GetEncoding(cs.Groups(1).Value)
                        Catch ex As ArgumentException
                        End Try
                    End If
                    If p.ExitCode <> 0 Then Throw New Net.WebException(String.Format("curl ({0}): {1}", p.ExitCode, err.Result.Trim()))
                    If _HeaderResponse.StatusCode >= 400 Then Throw New Net.WebException("HTTP " & _HeaderResponse.StatusCode & " " & URL)
                    _Success = True
                End Using
            Catch ex As Exception
                _Error = ex
            Finally
                Try
                    File.Delete(hdr)
                Catch ex As Exception
                End Try
            End Try
        End Sub
    End Class

    Private Shared Function Request(URL As String, Referer As String, Proxy As String, TimeOutMs As UInteger, AllowInsecure As Boolean, UserAgent As String, FollowRedirects As Boolean, ArgsCustom As String) As CURLcore
        Dim s = CUInt(Math.Ceiling(TimeOutMs / 1000))
        Dim c As New CURLcore With {.URL = URL, .Proxy = Proxy, .AllowInsecure = AllowInsecure, .UserAgent = UserAgent,
            .FollowRedirects = FollowRedirects, .ArgsCustom = ArgsCustom, .TimeOut_ConnectionToServerInSeconds = s, .TimeOut_WholeOperationInSeconds = s}
        If Not String.IsNullOrEmpty(Referer) Then c.AddHeader("Referer", Referer)
        c.DownloadBytes()
        Return c
    End Function

    ''' <summary>
    ''' The body of URL; a failed download throws its error (ReturnEmptyOnError: Nothing instead). Empty Referer,
    ''' Proxy, UserAgent and ArgsCustom are left out; TimeOutMs limits the whole download.
    ''' </summary>
    Public Shared Function DownloadSmallFiles_Byte(URL As String, Referer As String, Proxy As String, TimeOutMs As UInteger, AllowInsecure As Boolean, UserAgent As String, FollowRedirects As Boolean, ArgsCustom As String, ReturnEmptyOnError As Boolean) As Byte()
        Dim c = Request(URL, Referer, Proxy, TimeOutMs, AllowInsecure, UserAgent, FollowRedirects, ArgsCustom)
        If c.Success Then Return c.Data
        If ReturnEmptyOnError Then Return Nothing
        Throw c.Error
    End Function

    ''' <summary>As DownloadSmallFiles_Byte, as text (String.Empty on failure with ReturnEmptyOnError).</summary>
    Public Shared Function DownloadSmallFiles_String(URL As String, Referer As String, Proxy As String, TimeOutMs As UInteger, AllowInsecure As Boolean, UserAgent As String, FollowRedirects As Boolean, ArgsCustom As String, ReturnEmptyOnError As Boolean) As String
        Dim c = Request(URL, Referer, Proxy, TimeOutMs, AllowInsecure, UserAgent, FollowRedirects, ArgsCustom)
        If c.Success Then Return c.DataString
        If ReturnEmptyOnError Then Return String.Empty
        Throw c.Error
    End Function

    ''' <summary>
    ''' Saves the body of URL as FileName; an existing file is replaced only when Overwrite. True
    ''' when the file was written.
    ''' </summary>
    Public Shared Function DownloadSmallFiles_toFile(URL As String, FileName As String, Overwrite As Boolean, Referer As String, Proxy As String, TimeOutMs As UInteger, AllowInsecure As Boolean, UserAgent As String, FollowRedirects As Boolean, ArgsCustom As String, ReturnEmptyOnError As Boolean) As Boolean
        Dim b = DownloadSmallFiles_Byte(URL, Referer, Proxy, TimeOutMs, AllowInsecure, UserAgent, FollowRedirects, ArgsCustom, ReturnEmptyOnError)
        If b Is Nothing OrElse (File.Exists(FileName) AndAlso Not Overwrite) Then Return False
        File.WriteAllBytes(FileName, b)
        Return True
    End Function

End Class
