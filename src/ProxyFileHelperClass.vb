' Stores the proxy list as UTF-8 XML that is gzip-compressed and then encrypted with a Rijndael
' routine, and reads it back in reverse order: decrypt, decompress, then decode. The working copy
' lives in the roaming folder. When that copy is missing, GetDefaultProxyListPath seeds it from
' the copy beside the executable, and the parameterless XMLiDeSifrele reads through that method.
' The XMLiSifrele overloads produce encrypted files from a raw list or from a ProxyItemsClass, and
' ChagePasswrd moves an existing file from the server password to the list key. The remaining
' functions fetch the list or its version number online and report the local version, turning
' failures into False or "0".
Imports System.IO

Public Class ProxyFileHelperClass

    ''' <summary>
    ''' Key for every local read and write of the list; the server password is used only when
    ''' ChagePasswrd decrypts and when XMLiSifrele runs with forServer True.
    ''' </summary>
    Shared xKey As String = "LIST_ENCRYPTION_KEY_PLACEHOLDER"
    Shared SCPassword As String = "SERVER_LIST_PASSWORD_PLACEHOLDER"
    ''' <summary>
    ''' Unencrypted source list; XMLiSifrele(forServer, ...) writes its encrypted form next to it
    ''' with ".DEF" appended.
    ''' </summary>
    Shared xFiOrg As String = MM.GF.ApplicationStartupPath() & "\data\DefaultProxyList.basic"
    Shared _File As String = MM.GF.ApplicationStartupPath() & "\data\DefaultProxyList.XML.DEF"
    ''' <summary>
    ''' Same file name as _File but under the roaming folder; this is the working copy that reads,
    ''' re-keying and downloads use.
    ''' </summary>
    Shared _FileCompressed As String = MM.GF.GetApplicationRoamingFolder() & "\data\DefaultProxyList.XML.DEF"
    Public Shared FavProxyPath As String = MM.GF.AppDataOrStartupPath() & "\data\fav2Proxy.xml"

    ''' <summary>The roaming data folder the list and the favourites are written to.</summary>
    Shared Sub New()
        On Error Resume Next
        ' Cuts each path at its last backslash so only the folder is created, e.g.
        ' "...\data\fav2Proxy.xml" gives "...\data". CreateDirectory does nothing if the folder
        ' exists, and errors are swallowed so type initialisation does not fail.
        For Each f In {_FileCompressed, FavProxyPath}
            IO.Directory.CreateDirectory(f.Substring(0, f.LastIndexOf("\"c)))
        Next
    End Sub

    Public Shared Function GetDefaultProxyListPath() As String
        Dim df As String = _FileCompressed
        ' Seeds the roaming copy only when it is absent, so an existing roaming list is never
        ' overwritten; a failed copy is ignored and then caught by the existence check below.
        If Not IO.File.Exists(df) Then
            If IO.File.Exists(_File) Then
                Try
                    IO.File.Copy(_File, _FileCompressed)
                Catch ex As Exception

                End Try
            End If
        End If
        ' XMLiDeSifrele() lets this exception reach its caller, while
        ' GetWorkingProxyListLocalVersion turns it into "0".
        If Not IO.File.Exists(df) Then Throw New FileNotFoundException("Proxy List Not Found")
        Return df
    End Function


    ''' <summary>
    ''' Re-keys the roaming list in place by decrypting with the server password and re-encrypting
    ''' with the list key; the XML itself is not changed.
    ''' </summary>
    Public Shared Sub ChagePasswrd()
        On Error Resume Next
        Dim p As String = SCPassword
        Dim p_y As String = xKey
        Dim fName As String = _FileCompressed
        Dim b() As Byte = IO.File.ReadAllBytes(fName)
        Dim bdec() As Byte = MM.Kripto.DecryptByteArray(b, p, MM.Kripto.SymmetricAlgorithms.RijndaelManagedi)
        Dim x0() As Byte = MM.GF.gZipDeCompress(bdec)
        Dim xs As String = System.Text.Encoding.UTF8.GetString(x0)
        Dim s0 As String = xs

        Dim x1() As Byte = System.Text.Encoding.UTF8.GetBytes(s0)
        Dim x2() As Byte = MM.GF.gZipCompress(x1)
        Dim bEnc() As Byte = MM.Kripto.EncryptByteArray(x2, p_y, MM.Kripto.SymmetricAlgorithms.RijndaelManagedi)
        ' The read-only flag is cleared first so WriteAllBytes can overwrite the file.
        MM.GF.ClearReadOnlyProperty4File(fName)
        Application.DoEvents()
        IO.File.WriteAllBytes(fName, bEnc)
    End Sub

    ''' <summary>
    ''' Same re-keying as the parameterless overload, applied to the given file.
    ''' </summary>
    Public Shared Sub ChagePasswrd(ByVal fName As String)
        On Error Resume Next
        Dim p As String = SCPassword
        Dim p_y As String = xKey
        Dim b() As Byte = IO.File.ReadAllBytes(fName)
        Dim bdec() As Byte = MM.Kripto.DecryptByteArray(b, p, MM.Kripto.SymmetricAlgorithms.RijndaelManagedi)
        Dim x0() As Byte = MM.GF.gZipDeCompress(bdec)
        Dim xs As String = System.Text.Encoding.UTF8.GetString(x0)
        Dim s0 As String = xs

        Dim x1() As Byte = System.Text.Encoding.UTF8.GetBytes(s0)
        Dim x2() As Byte = MM.GF.gZipCompress(x1)
        Dim bEnc() As Byte = MM.Kripto.EncryptByteArray(x2, p_y, MM.Kripto.SymmetricAlgorithms.RijndaelManagedi)
        MM.GF.ClearReadOnlyProperty4File(fName)
        Application.DoEvents()
        IO.File.WriteAllBytes(fName, bEnc)
    End Sub

    ''' <summary>
    ''' Encrypts the .basic file's bytes as they are, without XML serialisation, so
    ''' DefaultProxyList.basic becomes DefaultProxyList.basic.DEF, using the server password when
    ''' forServer is True.
    ''' </summary>
    Public Shared Sub XMLiSifrele(ByVal forServer As Boolean, ByVal deleteOriginalFile As Boolean)
        On Error Resume Next
        Dim pass As String = xKey
        If forServer Then pass = SCPassword
        If IO.File.Exists(xFiOrg) Then
            Dim b() As Byte = IO.File.ReadAllBytes(xFiOrg)
            Dim x2() As Byte = MM.GF.gZipCompress(b)
            Dim bEnc() As Byte = MM.Kripto.EncryptByteArray(x2, pass, MM.Kripto.SymmetricAlgorithms.RijndaelManagedi)
            Dim Pfile As String = xFiOrg & ".DEF"
            IO.File.WriteAllBytes(Pfile, bEnc)
            ' Err.Number keeps any error raised earlier under Resume Next, so the original is
            ' deleted only if reading, compressing, encrypting and writing all succeeded.
            Dim writeFailed As Boolean = (Err.Number <> 0)
            Application.DoEvents()
            If deleteOriginalFile AndAlso Not writeFailed Then
                MM.GF.ClearReadOnlyProperty4File(xFiOrg)
                Application.DoEvents()
                IO.File.Delete(xFiOrg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Serialises items to XML in memory, then compresses and encrypts it with the list key. It
    ''' writes beside the executable when Save2AppPath is True, otherwise to the roaming working
    ''' copy.
    ''' </summary>
    Public Shared Sub XMLiSifrele(ByVal items As ProxyItemsClass, ByVal Save2AppPath As Boolean)
        On Error Resume Next
        Dim b() As Byte
        Using ms As New MemoryStream
            MM.XMLx.Serialize2XMLfile(Of ProxyItemsClass)(ms, items)
            Dim buff() As Byte = ms.ToArray()
            b = MM.GF.gZipCompress(buff)
        End Using
        Dim x2() As Byte = MM.Kripto.EncryptByteArray(b, xKey, MM.Kripto.SymmetricAlgorithms.RijndaelManagedi)
        If Save2AppPath Then
            IO.File.WriteAllBytes(_File, x2)
        Else
            IO.File.WriteAllBytes(_FileCompressed, x2)
        End If
    End Sub

    ''' <summary>
    ''' Same pipeline as the overload above, but writes to the caller's path.
    ''' </summary>
    Public Shared Sub XMLiSifrele(ByVal items As ProxyItemsClass, ByVal FileName As String)
        On Error Resume Next
        Dim b() As Byte
        Using ms As New MemoryStream
            MM.XMLx.Serialize2XMLfile(Of ProxyItemsClass)(ms, items)
            Dim buff() As Byte = ms.ToArray()
            b = MM.GF.gZipCompress(buff)
        End Using

        Dim x2() As Byte = MM.Kripto.EncryptByteArray(b, xKey, MM.Kripto.SymmetricAlgorithms.RijndaelManagedi)
        IO.File.WriteAllBytes(FileName, x2)
    End Sub


    ''' <summary>
    ''' Decrypts with the list key, gunzips and decodes UTF-8. With no error handler, a missing file
    ''' or failed decryption reaches the caller.
    ''' </summary>
    Public Shared Function XMLiDeSifrele() As String
        Dim fName As String = GetDefaultProxyListPath()
        Dim b() As Byte = IO.File.ReadAllBytes(fName)
        Dim bdec() As Byte = MM.Kripto.DecryptByteArray(b, xKey, MM.Kripto.SymmetricAlgorithms.RijndaelManagedi)

        Dim x0() As Byte = MM.GF.gZipDeCompress(bdec)
        Dim xs As String = System.Text.Encoding.UTF8.GetString(x0)

        Return xs
    End Function

    Public Shared Function XMLiDeSifrele(ByVal FileName As String) As String
        Dim fName As String = FileName
        ' Returns Nothing rather than throwing when the file is absent; other failures still
        ' propagate.
        If Not IO.File.Exists(fName) Then Return vbNullString
        Dim b() As Byte = IO.File.ReadAllBytes(fName)
        Dim bdec() As Byte = MM.Kripto.DecryptByteArray(b, xKey, MM.Kripto.SymmetricAlgorithms.RijndaelManagedi)

        Dim x0() As Byte = MM.GF.gZipDeCompress(bdec)
        Dim xs As String = System.Text.Encoding.UTF8.GetString(x0)

        Return xs
    End Function

    ''' <summary>
    ''' Downloads straight to fName and passes on the downloader's result; any exception becomes
    ''' False.
    ''' </summary>
    Public Shared Function DownloadWorkingProxyList(ByVal fName As String) As Boolean
        Try
            Dim URL As String = ProxyHubSettings.WorkingProxyListOnlineLocation
            Dim x0 As Boolean = CURL.DownloadSmallFiles_toFile(URL, fName, True, vbNullString, vbNullString, 30000UI, True, vbNullString, True, vbNullString, False)
            Return x0
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function DownloadWorkingProxyList() As Boolean
        Try
            Dim URL As String = ProxyHubSettings.WorkingProxyListOnlineLocation
            ' Overwrites the roaming working copy that later reads use.
            Dim x0 As Boolean = CURL.DownloadSmallFiles_toFile(URL, _FileCompressed, True, vbNullString, vbNullString, 30000UI, True, vbNullString, True, vbNullString, False)
            Return x0
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Any failure, including a missing or undecryptable list, yields "0".
    ''' </summary>
    Public Shared Function GetWorkingProxyListLocalVersion() As String
        Try
            Dim xs As String = ProxyFileHelperClass.XMLiDeSifrele
            Dim pii As ProxyItemsClass = MM.XMLx.DeserializeFromXMLString(Of ProxyItemsClass)(xs)
            Return pii.Version.ToString()
        Catch ex As Exception
            Return "0"
        End Try
    End Function

    Public Shared Function GetWorkingProxyByUsersListOnlineVersion() As String
        Try
            Dim zURL As String = ProxyHubSettings.WorkingProxyByUsersListOnlineVersionFile
            Dim d As String = CURL.DownloadSmallFiles_String(zURL, vbNullString, vbNullString, 30000UI, True, vbNullString, True, vbNullString, False)
            Dim l As Long = 0
            ' Returns the raw text, not the parsed number, so "42" gives "42" while "4.2" or empty
            ' text gives "0". Long.TryParse accepts surrounding whitespace by default, so " 42 "
            ' comes back with its spaces.
            If Long.TryParse(d, l) Then
                Return d
            Else
                Return "0"
            End If
        Catch ex As Exception
            Return "0"
        End Try
    End Function
    ''' <summary>
    ''' Same check as above, against the working list's version file.
    ''' </summary>
    Public Shared Function GetWorkingProxyListOnlineVersion() As String
        Try
            Dim zURL As String = ProxyHubSettings.WorkingProxyListOnlineVersionFile
            Dim d As String = CURL.DownloadSmallFiles_String(zURL, vbNullString, vbNullString, 30000UI, True, vbNullString, True, vbNullString, False)
            Dim l As Long = 0
            If Long.TryParse(d, l) Then
                Return d
            Else
                Return "0"
            End If
        Catch ex As Exception
            Return "0"
        End Try
    End Function

End Class
