Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.AccessControl
Namespace MM
Partial Public Class GF

#Region "---AREA--- FILE NAME / FILE PATH"

    ''' <summary>
    ''' Returns 0 both for a missing file and for any error, which cannot be told apart from an
    ''' empty file.
    ''' </summary>
    Public Shared Function GetFileSizeInBytes(ByVal filePath As String) As Long
        Try
            Dim fInfo As New FileInfo(filePath)
            If (fInfo.Exists = True) Then
                Return fInfo.Length
            Else
                Return 0
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function

    <Obsolete("use GetFilenameNoExtension(FullPath) instead")> _
    Public Shared Function GetFileNameWithoutExtension(FullPath As String) As String
        Return GetFilenameNoExtension(FullPath)
    End Function
    <Obsolete("use GetDirectoryFromPath(FullPath) instead")> _
    Public Shared Function GetFileDirectory(FullPath As String) As String
        On Error Resume Next
        Return GetDirectoryFromPath(FullPath)
    End Function
    <Obsolete("use GetDirectoryFromPath(FullPath) instead")> _
    Public Shared Function GetDirectoryFromFileName(FullPath As String) As String
        Return GetDirectoryFromPath(FullPath)
    End Function

    <Obsolete("use burayi tekrar incele. IO.Path kullanirken invalidchar varsa hata olustugu icin mi bu fonksiyonu yapmisim anlamadim.")> _
    Public Shared Function GetFilenameFromPath(fpath As String) As String
        ' Splits on backslash only, so a path using forward slashes comes back whole. A trailing
        ' backslash or an existing folder gives an empty string; Directory.Exists reads the disk.
        If String.IsNullOrEmpty(fpath) Then
            Return String.Empty
        ElseIf fpath.EndsWith("\") Then
            'dosya degil klasor
            'slash ile biter
            Return String.Empty
        ElseIf Directory.Exists(fpath) Then
            Return String.Empty
        End If
        Dim ss = fpath.Split("\")
        If ss.Length > 0 Then
            Return ss(ss.Length - 1)
        End If
        Return String.Empty
    End Function
    <Obsolete("use burayi tekrar incele. IO.Path kullanirken invalidchar varsa hata olustugu icin mi bu fonksiyonu yapmisim anlamadim.")> _
    Public Shared Function GetFilenameNoExtension(fpath As String) As String
        Dim filename = GF.GetFilenameFromPath(fpath)
        If String.IsNullOrEmpty(filename) Then
            Return String.Empty
        ElseIf Not filename.Contains(".") Then
            Return filename
        Else
            ' lastIndex must be at least 1, so a name like ".config" keeps its leading dot;
            ' "a.b.c" gives "a.b".
            Dim lastIndex = filename.LastIndexOf(".")
            If lastIndex >= 1 Then
                Return filename.Substring(0, lastIndex)
            Else
                Return filename
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the extension without its dot; "a.tar.gz" gives "gz". Path methods throw on invalid
    ''' characters in .NET Framework, and the catch turns that into an empty string.
    ''' </summary>
    Public Shared Function GetFileExtension(fpath As String) As String
        Try
            If String.IsNullOrEmpty(fpath) Then
                Return String.Empty
            End If
            If (Path.HasExtension(fpath)) Then
                Return Path.GetExtension(fpath).TrimStart("."c)
            End If
            Return String.Empty
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    <Obsolete("use MM.GF.GetParentDirectoryFromPath() instead")> _
    Public Shared Function GetDirectoryFromPath(fpath As String) As String
        If String.IsNullOrEmpty(fpath) Then Return String.Empty
        ' The trailing backslash differs by branch: a folder path comes back without one, a file
        ' path with one ("C:\a\b.txt" gives "C:\a\"). Callers should not rely on either form.
        If fpath.EndsWith("\"c) Then
            'dosya degil klasor
            'slash ile biter
            Return fpath.TrimEnd("\"c)
        ElseIf Directory.Exists(fpath) Then
            Return fpath.TrimEnd("\"c)
        Else
            Dim finalBSlash = fpath.LastIndexOf("\"c)
            ' No backslash, or one only at index 0, gives an empty string.
            If finalBSlash < 1 Then
                Return String.Empty
            Else
                'burda bosluklar vs da gelebilir. gerektiği gibi kullan
                Return fpath.Substring(0, finalBSlash + 1)
            End If
        End If
    End Function
    ''' <summary>
    ''' The result always ends with a backslash. "C:\a\b.txt" and "C:\a\b\" both give "C:\a\".
    ''' Network paths are cut at the last backslash by string work only: "\\srv\share\a.txt" gives
    ''' "\\srv\share\".
    ''' </summary>
    Public Shared Function GetParentDirectoryFromPath(FolerOrFilePath As String) As String
        If String.IsNullOrEmpty(FolerOrFilePath) Then
            Return String.Empty
        ElseIf GF.isNetworkPath(FolerOrFilePath) Then
            Dim idxSlash = FolerOrFilePath.LastIndexOf("\"c)
            Dim shortenedPath = FolerOrFilePath.Substring(0, idxSlash)
            If Not shortenedPath.EndsWith("\"c) Then

                shortenedPath += "\"c
            End If
            Return shortenedPath
        Else
            ' The trailing backslash is trimmed first so a folder path yields its parent, not
            ' itself.
            Dim parentDirPath = Directory.GetParent(FolerOrFilePath.TrimEnd("\"c)).FullName
            If Not parentDirPath.EndsWith(Path.DirectorySeparatorChar) Then
                parentDirPath += Path.DirectorySeparatorChar
            End If
            Return parentDirPath
        End If
    End Function

    Public Shared Function isNetworkPath(path As String) As Boolean
        If String.IsNullOrEmpty(path) Then Return False
        Return path.StartsWith("\\")
    End Function
    ''' <summary>
    ''' "C:" is returned as is; "C:\a\b\" and "C:\a\b" both give "b"; "C:\" gives "C:".
    ''' </summary>
    Public Shared Function GetJustDirectoryName(DirectoryPath_NotFile As String) As String
        If String.IsNullOrEmpty(DirectoryPath_NotFile) Then
            Return String.Empty
        ElseIf DirectoryPath_NotFile.EndsWith(":") Then
            Return DirectoryPath_NotFile
        Else
            Dim ss = DirectoryPath_NotFile.Split("\"c)
            If DirectoryPath_NotFile.EndsWith("\"c) Then
                Return ss(ss.Length - 2)
            Else
                Return ss(ss.Length - 1)
            End If
        End If
    End Function
    <Obsolete("bunu kullandigin yerleri tekrar incele GetJustDirectoryName(DirectoryName) kullan")> _
    Public Shared Function GetDirectoryName(fpath As String) As String
        If String.IsNullOrEmpty(fpath) Then
            Return String.Empty
        ElseIf fpath.EndsWith(":") Then
            Return fpath
        Else
            Dim ss = fpath.Split("\"c)
            If fpath.EndsWith("\"c) Then
                Return ss(ss.Length - 2)
            Else
                Return ss(ss.Length - 1)
            End If
        End If
    End Function

    Public Shared Function isDirectory(pathh As String) As Boolean
        ' File.GetAttributes throws when the path does not exist, so callers must check existence
        ' first.
        Dim fAttr As FileAttributes = File.GetAttributes(pathh)

        If ((fAttr And FileAttributes.Directory) = FileAttributes.Directory) Then
            Return True
        End If
        Return False

    End Function


    ''' <summary>
    ''' Compares whole strings case-insensitively against GetLogicalDrives, whose entries end in a
    ''' backslash; "C:\" matches, "C:" does not.
    ''' </summary>
    Public Shared Function IsLogicalDrive(path As String) As Boolean
        Dim drs() = Directory.GetLogicalDrives()
        For Each dr In drs
            If path.ToLowerInvariant = dr.ToLowerInvariant Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' donlduurulacak dosyanin ismini girdigimiz ParentFolderPath ile birleşimi roughlty 254 karaktere uyacak sekilde kısaltır. sadece path ile kısaltır geri kalan bilgileri uzatarak güzel bir ısım yaratır (örn 20mb.jpg )
    '''  the combined files name length should not exceed 254 charaters. otherwise explorer shows that file has readonly attriutes or hidden attributes.
    ''' </summary>
    ''' <param name="ParentFolderPath">Örn: c:\test\ </param>
    ''' <param name="Just_FileName_With_or_without_Extension"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' the combined files name length should not exceed 254 charaters. otherwise explorer shows that file has readonly attriutes or hidden attributes.
    ''' </remarks>
    Public Shared Function ShortenFileName(ParentFolderPath As String, Just_FileName_With_or_without_Extension As String, Optional ShortentTo As Byte = 0) As String
        ' The limit applied is 245 characters for folder plus file name.
        Const MaxAllowedCombinedFileNameLength As Integer = 245
        Dim allowedLengthForFileName As Integer = 0
        Dim shortentoarr As Integer = 0
        Dim ParentFolderPathLength As Integer = 0
        If String.IsNullOrEmpty(ParentFolderPath) = False Then
            'ParentFolderPath bir folder path beklenir - end a slash isareti var
            If ParentFolderPath.Length >= MaxAllowedCombinedFileNameLength Then
                ' A folder of 245 characters or more leaves no room, so the name is returned
                ' unshortened.
                Return Just_FileName_With_or_without_Extension
            Else
                allowedLengthForFileName = MaxAllowedCombinedFileNameLength - ParentFolderPath.Length
            End If
        Else
            ' Without a folder, ShortentTo (a Byte, at most 255) caps the length, never above 245.
            If ShortentTo > 0 Then
                allowedLengthForFileName = Math.Min(ShortentTo, MaxAllowedCombinedFileNameLength)
            Else
                allowedLengthForFileName = MaxAllowedCombinedFileNameLength
            End If
        End If
        ' With a folder, the target is the smaller of ShortentTo and the room left after the
        ' folder.
        If ShortentTo > 0 Then
            shortentoarr = Math.Min(ShortentTo, allowedLengthForFileName)
        Else
            shortentoarr = allowedLengthForFileName
        End If
        If allowedLengthForFileName <= 0 Then Return Just_FileName_With_or_without_Extension
        Dim fn = Just_FileName_With_or_without_Extension
        If String.IsNullOrEmpty(fn) Then Return String.Empty
        If fn.Length <= shortentoarr Then Return fn
        If (shortentoarr < 1) Then Return String.Empty
        Dim replacement = "..."
        ' A target below 9 leaves fewer than 6 characters beside the "...", so the name is simply
        ' cut from the start.
        If shortentoarr - replacement.Length < 6 Then
            Return fn.Substring(0, Math.Min(shortentoarr, fn.Length))
        End If
        Try
            ' Number of characters to drop from the middle, including room for the replacement.
            ' The result has exactly shortentoarr characters.
            Dim allowedCharachterCountWOR = fn.Length + replacement.Length - shortentoarr 'with out replacemat 
            ' An odd count cannot be split evenly around the middle, so one more dot is used and
            ' the count grows by one.
            If (allowedCharachterCountWOR Mod 2 <> 0) Then
                replacement = replacement + "."
                allowedCharachterCountWOR = fn.Length + replacement.Length - shortentoarr
            End If
            Dim toBeRemovedFromMidCharachterCount = allowedCharachterCountWOR \ 2
            Dim firstStart As Integer = 0
            Dim secondStart As Integer = 0
            Dim secondLen As Integer = 0
            ' Example, length 20 and target 10: count 20+3-10=13 is odd, replacement becomes
            ' "....", count 14, half 7; firstStart 10-7=3, secondStart 17, secondLen 3, result
            ' 3+4+3=10 characters. For odd length 21 the cut moves one right: count 14, firstStart
            ' 10-7+1=4, secondStart 18, result 4+3+3=10.
            If fn.Length Mod 2 = 0 Then
                firstStart = (fn.Length \ 2) - toBeRemovedFromMidCharachterCount
            Else
                firstStart = (fn.Length \ 2) - toBeRemovedFromMidCharachterCount + 1
            End If
            ' Falls back to a plain cut from the start when the middle cut would run off either
            ' end.
            If (firstStart < 0) Then
                Return fn.Substring(0, shortentoarr)
            End If
            secondStart = firstStart + (2 * toBeRemovedFromMidCharachterCount)
            secondLen = fn.Length - secondStart
            If secondLen < 1 Then
                Return fn.Substring(0, shortentoarr)
            End If
            Dim ff = fn.Substring(0, firstStart)
            Dim ss = fn.Substring(secondStart, secondLen)
            Return String.Format("{0}{1}{2}", ff, replacement, ss)
        Catch ex As Exception
            ' On any error the input is returned unshortened.
            Return Just_FileName_With_or_without_Extension
        End Try
    End Function
#End Region

#Region "---AREA--- UNIQUE FILE NAME IN A DIRECTORY"
    ''' <summary>
    ''' Loops until the Guid is non-empty, so Guid.Empty is never returned.
    ''' </summary>
    Public Shared Function CreateGuid() As Guid
        Dim newGuid = Guid.Empty
        Do
            newGuid = Guid.NewGuid()
        Loop Until newGuid <> Guid.Empty
        Return newGuid
    End Function
    ''' <summary>
    ''' Takes a full path; the folder, bare name and extension are split out and passed on, and the
    ''' result is a full path.
    ''' </summary>
    Public Shared Function CreateUniqueFilenameInDirectory(fileName As String) As String
        If String.IsNullOrEmpty(fileName) Then Return String.Empty

        Dim directory = GF.GetParentDirectoryFromPath(fileName)

        Dim justFilenameNoExtension As String
        Dim ext As String = String.Empty
        If Path.HasExtension(fileName) Then
            ext = Path.GetExtension(fileName).TrimStart("."c)
        Else
            ext = String.Empty
        End If
        justFilenameNoExtension = Path.GetFileNameWithoutExtension(fileName)

        Return CreateUniqueFilenameInDirectory(directory, justFilenameNoExtension, ext)
    End Function
    Public Shared Function CreateUniqueFilenameInDirectory(directoryy As String, justFilename As String) As String
        Dim ext As String = String.Empty
        If Path.HasExtension(justFilename) Then
            ext = Path.GetExtension(justFilename).TrimStart("."c)
        Else
            ext = String.Empty
        End If
        Dim justFilenameNoExtension As String = Path.GetFileNameWithoutExtension(justFilename)
        Return CreateUniqueFilenameInDirectory(directoryy, justFilenameNoExtension, ext)
    End Function

    ''' <summary>
    ''' Clears the reservation cache; names handed out earlier and not yet on disk can be returned
    ''' again.
    ''' </summary>
    Public Shared Sub ResetGivenFileNames()
        On Error Resume Next
        If _mGivenFileNamesLookup IsNot Nothing Then _mGivenFileNamesLookup.Clear()
        If _mGivenFileNameLists IsNot Nothing Then _mGivenFileNameLists.Clear()
    End Sub
    'thread safe coz vars are shared and used with file ending counters file paths generated should not be same when multiple 
    'threads try getting the same unique name in a given directory (otherwise file would keep being overwritten)
    Public Shared Function CreateUniqueFilenameInDirectory(directoryy As String, justFilenameNoExtension As String, ext As String) As String
        ' All name reservation happens under this one lock, so two threads asking for the same
        ' name in the same folder get different paths even before either file is written. The list
        ' keeps names in the order they were handed out and the lookup answers Contains; both must
        ' always hold the same entries.
        SyncLock _uniqueFileNameLock

            ' Once more than 400 names are held, the 201 oldest (indexes 0 to 200) are dropped
            ' from the list and the lookup is rebuilt from what remains. A dropped name that was
            ' never written to disk can be handed out again.
            If _mGivenFileNamesLookup.Count > 400 Then
                For index As Integer = 0 To 200
                    _mGivenFileNameLists.RemoveAt(0)
                Next
                _mGivenFileNamesLookup.Clear()
                For index As Integer = 0 To _mGivenFileNameLists.Count - 1
                    _mGivenFileNamesLookup.Add(_mGivenFileNameLists(index))
                Next
            End If

            'assuming directoryy is actually a directory path
            Dim dir As String = directoryy.TrimEnd("\"c) + "\"c
            ' Accepts "jpg", ".jpg" or " .jpg" alike and yields ".jpg"; an empty ext gives a name
            ' with no dot.
            If Not String.IsNullOrEmpty(ext) Then ext = "." + ext.Trim().TrimStart("."c)
            If String.IsNullOrEmpty(ext) Then ext = String.Empty
            'returns is full path even justfilename supplied
            Dim tmpFullFilename As String = Path.Combine(dir, String.Format("{0}{1}", justFilenameNoExtension, ext))

            ' The plain name is returned first when neither a file nor an earlier reservation
            ' holds it; a number suffix is tried only after that.
            If Not File.Exists(tmpFullFilename) AndAlso Not _mGivenFileNamesLookup.Contains(tmpFullFilename) Then
                _mGivenFileNamesLookup.Add(tmpFullFilename)
                _mGivenFileNameLists.Add(tmpFullFilename)
                Return tmpFullFilename
            End If

            ' A negative result from TryGetFileNum is clamped to 0, so the first numbered
            ' candidate is _1. Example: with "report.pdf" taken, the next calls give
            ' "report_1.pdf", then "report_2.pdf".
            Dim counter As Long = Math.Max(GF.TryGetFileNum(justFilenameNoExtension), 0)
            justFilenameNoExtension = RemoveNumberTail(justFilenameNoExtension)

            ' Loops until a free name is found, with no upper bound; each candidate is checked
            ' against both the cache and the disk.
            Do
                counter += 1
                tmpFullFilename = Path.Combine(dir, String.Format("{0}_{1}{2}", justFilenameNoExtension, counter, ext))
                If (Not _mGivenFileNamesLookup.Contains(tmpFullFilename) AndAlso Not File.Exists(tmpFullFilename)) Then
                    _mGivenFileNamesLookup.Add(tmpFullFilename)
                    _mGivenFileNameLists.Add(tmpFullFilename)
                    Exit Do
                End If
            Loop
            Return tmpFullFilename
        End SyncLock
    End Function
    ''' <summary>
    ''' returns -1 on invalid file name 
    ''' </summary>
    ''' <param name="FileNameOrPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function TryGetFileNum(FileNameOrPath As String) As Long
        Try
            Dim filename = Path.GetFileNameWithoutExtension(FileNameOrPath)
            If String.IsNullOrEmpty(filename) Then Return -1
            If Not filename.Contains("_") Then Return -1

            Dim firstIndex = filename.LastIndexOf("_"c) + 1 ' filename = a_b. firstindex=2
            If firstIndex < 0 Then Return -1
            Dim lastUnderScoreIndex = filename.Length
            If lastUnderScoreIndex <= firstIndex Then Return -1
            Dim lenn = lastUnderScoreIndex - firstIndex
            Dim possibleNum = filename.Substring(firstIndex, lenn)
            If String.IsNullOrEmpty(possibleNum) Then Return -1
            ' A tail with a leading zero or a sign is not taken as a number.
            If possibleNum.StartsWith("0") Then Return -1
            If possibleNum.StartsWith("-") Then Return -1
            If possibleNum.StartsWith("+"c) AndAlso possibleNum.Length > 1 Then Return -1

            possibleNum = Replace(possibleNum, ",", ".", 1, -1, CompareMethod.Text)
            Dim ret As Long
            If Long.TryParse(possibleNum, ret) Then
                Return ret
            End If
        Catch ex As Exception
            'zartavurma hatayi. yutablir.
        End Try
        Return -1 'sadecele indexof invalid char olabilir
    End Function

    ''' <summary>
    ''' "a_1.jpg -> a.jpg fonks olibittitten sonra 
    ''' find another overload for CreateUniqueFilenameInDirectory(ByVal directoryy,ByVal justFilenameNoExtension,ByVal ext) 
    ''' this function moves from tail ie: FileName.JPG if filename is 00000000000000000000_1.jpg, FileName.JPG is returned
    ''' if file name has no tail "_" then file name is returned as it passed in
    ''' </summary>
    ''' <param name="f"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function MoveFromHead(f As String) As String
        'assuming f is actually a path to a FILE/not a directory not directory path
        Dim directory = Path.GetDirectoryName(f)
        Dim filenam = Path.GetFileNameWithoutExtension(f)
        Dim ext = Path.GetExtension(f)
        Dim filename1 = MoveFromTail(filenam)
        Return Path.Combine(directory, String.Format("{0}{1}", filename1, ext))

    End Function
    ''' <summary>
    ''' "***ski_0.jpg -> ***ski.jpg"
    ''' but not this overload : find another overload for 
    ''' CreateUniqueFilenameInDirectory(ByVal directoryy,ByVal justFilenameNoExtension,ByVal ext) 
    ''' this function moves from tail ie: FileName if filename is 00000000000000000000_1.jpg, FileName is returned
    ''' if file name could not be converted to a long number, file name is returned as it is. 
    '''</summary>
    '''<param name="f"></param>
    '''<returns></returns>
    '''<remarks></remarks>
    Private Shared Function MoveFromTail(f As String) As String
        Dim tmpnum As Long = GF.TryGetFileNum(f)
        If tmpnum < 0 Then
            Return f
        End If

        Dim st = String.Format("_{0}", tmpnum)

        Dim filename = Path.GetFileNameWithoutExtension(f)
        Dim lmlExt = Path.GetExtension(f)
        Dim beforeTail = RemoveTailStr(f, st, True)
        If String.IsNullOrEmpty(beforeTail) Then
            Return f
        End If
        Return String.Format("{0}{1}", beforeTail, lmlExt)
    End Function

    ''' <summary>
    ''' removes the number tail from a file name without extension
    ''' if file name could not be converted to a long number, file name is returned as it is. 
    '''</summary>
    '''<param name="f">filename with out extension</param>
    '''<returns></returns>
    '''<remarks></remarks>
    Private Shared Function RemoveNumberTail(f As String) As String
        Dim tmpnum As Long = GF.TryGetFileNum(f)
        If tmpnum < 0 Then
            Return f
        End If

        Dim st = String.Format("_{0}", tmpnum)

        Dim beforeTail = RemoveTailStr(f, st, True)
        If String.IsNullOrEmpty(beforeTail) Then
            Return f 'f is filename with out extension
        End If
        Return beforeTail
    End Function

    ''' <summary>
    ''' removes a trailing string from a bigger string (ie halpini yapar)
    ''' </summary>
    ''' <param name="bigString"></param>
    ''' <param name="trail">trailing string</param>
    ''' <returns>cropped bigString</returns>
    ''' <remarks>orginal string is not touched</remarks>
    Private Overloads Shared Function RemoveTailStr(bigString As String, trail As String, ignoreCase As Boolean) As String
        ' The match is culture-invariant and, with ignoreCase, case-insensitive; a null argument
        ' or no match returns bigString unchanged.
        If bigString IsNot Nothing AndAlso trail IsNot Nothing AndAlso _
            bigString.EndsWith(trail, ignoreCase, System.Globalization.CultureInfo.InvariantCulture) Then
            Return bigString.Substring(0, bigString.Length - (trail.Length))
        End If
        Return bigString
    End Function

#End Region

#Region "---AREA--- MOVE FILE THREAD SAFE"
    ''' <summary>
    ''' thread safe
    ''' </summary>
    ''' <param name="sourceFullPath"></param>
    ''' <param name="TargetFullPath"></param>
    ''' <param name="ovewriteExistingTargetFile"></param>
    ''' <returns>actual output directory. may be different from TargetFullpatth given in args</returns>
    ''' <remarks></remarks>
    Public Shared Function MoveFileThreadSafe(sourceFullPath As String, TargetFullPath As String, ovewriteExistingTargetFile As Boolean) As String
        ' Locks are taken in this order: _moveFileLock, then _safeFileStreamLock, _tempFileLock
        ' and _uniqueFileNameLock through the calls below. New code taking these locks should keep
        ' the same order so no two threads wait on each other.
        SyncLock _moveFileLock
            If Not File.Exists(sourceFullPath) Then
                Throw New FileNotFoundException(sourceFullPath)
            End If
            If (ovewriteExistingTargetFile) Then
                My.Computer.FileSystem.MoveFile(sourceFullPath, TargetFullPath, True)
                Return TargetFullPath
            Else
                ' Without overwrite, a unique empty file is created and closed to claim the name.
                ' fs.Name may differ from the given target, for example "a_1.txt" instead of
                ' "a.txt".
                Using fs = GF.CreateSafeFileStreamWithUniqueFileName(TargetFullPath)
                    TargetFullPath = fs.Name
                End Using

                ' Overwrite must be True here because the placeholder created above now exists at
                ' TargetFullPath.
                My.Computer.FileSystem.MoveFile(sourceFullPath, TargetFullPath, True)
                Return TargetFullPath
            End If
        End SyncLock
    End Function

#End Region

#Region "---AREA--- CREATE SAFE FILE STREAM WITH UNIQUE FILENAME THREAD SAFE"
    ''' <summary>
    ''' Creates and at once deletes a randomly named file in the parent folder. A missing folder or
    ''' lacking write rights therefore raise their exception before any unique name is reserved. The
    ''' argument is a file path; its parent folder is used.
    ''' </summary>
    Private Shared Sub createPhysicalTmp(folerpath As String)
        'creates and immediately deletes a temp file in the parent folder of the given path
        SyncLock _tempFileLock

            Dim fileShouldThere = GF.GetParentDirectoryFromPath(folerpath)
            'test yapalim
            Dim tmpfn1 = Path.Combine(fileShouldThere, Path.GetRandomFileName()) + ".Muz"
            ' GetRandomFileName gives a random name, so a clash is unlikely; an existing file is
            ' replaced by a unique variant anyway.
            If File.Exists(tmpfn1) Then
                tmpfn1 = GF.CreateUniqueFilenameInDirectory(tmpfn1)
            End If

            'yaratalim
            'will be destroyed on Dispose
            Using fsTemp = New FileStream(
                        tmpfn1,
                        FileMode.CreateNew,
                        FileAccess.ReadWrite,
                        FileShare.None,
                        1024,
                        FileOptions.DeleteOnClose)
            End Using
        End SyncLock
    End Sub

    'thread safe
    Public Shared Function CreateSafeFileStreamWithUniqueFileName(path As String) As FileStream
        ' The caller owns the returned stream and must dispose it. Its Name can differ from path
        ' when that file already exists, so read fs.Name rather than reusing path. Every overload
        ' follows these same steps under the same lock; only the FileStream arguments differ.
        SyncLock _safeFileStreamLock
            createPhysicalTmp(path)
            Dim fs As FileStream = Nothing
            Dim realFn As String = path
            Dim trialLimit = 10, trialCount = 1
            ' File.Exists and CreateNew are separate steps, so another process can create the file
            ' in between. CreateNew then fails with IOException, and the loop below retries under
            ' a new name.
            If File.Exists(realFn) Then
                realFn = CreateUniqueFilenameInDirectory(realFn) 'senkron metod worka thread safe
            End If
            Dim firstTime = Now 'to trhrow exeption after time passed

            'let thread safe methd  create a valid file
            Do
                Try
                    fs = New FileStream(realFn, FileMode.CreateNew)
                    Return fs ' exitsub fn
                Catch ex As IOException
                    ' The new name is derived again from the original path, and the failed name
                    ' stays reserved in the cache, so each retry gets the next counter.
                    realFn = CreateUniqueFilenameInDirectory(path)
                Catch ex As Exception
                    ' Any exception other than IOException, such as UnauthorizedAccessException,
                    ' ends the loop at once.
                    Throw ex '-- rethrow
                End Try

                trialCount += 1
                ' trialCount starts at 1 and rises after each failure, so at most 10 CreateNew
                ' attempts are made.
                If trialCount > trialLimit Then
                    Throw New IOException(String.Format("Unable to create a unique file for {0}", path))
                End If
                ' Pumps Windows Forms messages between retries while the locks are still held.
                ' SyncLock lets the same thread enter again, so code run from those messages on
                ' this thread is not blocked by them.
                Application.DoEvents()
                ' Only this overload has the 5 second limit; the others stop at the trial limit
                ' alone.
                If ((Now - firstTime).TotalMilliseconds > 5000) Then
                    Throw New TimeoutException("Creating a unique file timed out.")
                End If
            Loop Until ((fs IsNot Nothing))

            Return fs
        End SyncLock
    End Function
    Public Shared Function CreateSafeFileStreamWithUniqueFileName(path As String, access As FileAccess) As FileStream
        SyncLock _safeFileStreamLock
            createPhysicalTmp(path)
            Dim fs As FileStream = Nothing
            Dim realFn As String = path
            Dim trialLimit = 10, trialCount = 1
            If File.Exists(realFn) Then
                realFn = CreateUniqueFilenameInDirectory(realFn) 'senkron metod worka thread safe
            End If

            'let thread safe methd  create a valid file
            Do
                Try
                    fs = New FileStream(realFn, FileMode.CreateNew, access)
                    Return fs ' exitsub fn
                Catch ex As IOException
                    realFn = CreateUniqueFilenameInDirectory(path)
                Catch ex As Exception
                    Throw ex '-- rethrow
                End Try

                trialCount += 1
                If trialCount > trialLimit Then
                    Throw New IOException(String.Format("Unable to create a unique file for {0}", path))
                End If
                Application.DoEvents()
            Loop Until ((fs IsNot Nothing))

            Return fs
        End SyncLock
    End Function
    Public Shared Function CreateSafeFileStreamWithUniqueFileName(path As String, access As FileAccess, share As FileShare) As FileStream
        SyncLock _safeFileStreamLock

            createPhysicalTmp(path)
            Dim fs As FileStream = Nothing
            Dim realFn As String = path
            Dim trialLimit = 10, trialCount = 1
            If File.Exists(realFn) Then
                realFn = CreateUniqueFilenameInDirectory(realFn) 'senkron metod worka thread safe
            End If

            'let thread safe methd  create a valid file
            Do
                Try
                    fs = New FileStream(realFn, FileMode.CreateNew, access, share)
                    Return fs ' exitsub fn
                Catch ex As IOException
                    realFn = CreateUniqueFilenameInDirectory(path)
                Catch ex As Exception
                    Throw ex '-- rethrow
                End Try

                trialCount += 1
                If trialCount > trialLimit Then
                    Throw New IOException(String.Format("Unable to create a unique file for {0}", path))
                End If
                Application.DoEvents()
            Loop Until ((fs IsNot Nothing))

            Return fs
        End SyncLock
    End Function
    Public Shared Function CreateSafeFileStreamWithUniqueFileName(path As String, access As FileAccess, share As FileShare, bufferSize As Integer) As FileStream
        SyncLock _safeFileStreamLock
            createPhysicalTmp(path)
            Dim fs As FileStream = Nothing
            Dim realFn As String = path
            Dim trialLimit = 10, trialCount = 1
            If File.Exists(realFn) Then
                realFn = CreateUniqueFilenameInDirectory(realFn) 'senkron metod worka thread safe
            End If

            'let thread safe methd  create a valid file
            Do
                Try
                    fs = New FileStream(realFn, FileMode.CreateNew, access, share, bufferSize)
                    Return fs ' exitsub fn
                Catch ex As IOException
                    realFn = CreateUniqueFilenameInDirectory(path)
                Catch ex As Exception
                    Throw ex '-- rethrow
                End Try

                trialCount += 1
                If trialCount > trialLimit Then
                    Throw New IOException(String.Format("Unable to create a unique file for {0}", path))
                End If
                Application.DoEvents()
            Loop Until ((fs IsNot Nothing))

            Return fs
        End SyncLock
    End Function
    Public Shared Function CreateSafeFileStreamWithUniqueFileName(path As String, access As FileAccess, share As FileShare, bufferSize As Integer, useAsync As Boolean) As FileStream
        SyncLock _safeFileStreamLock

            createPhysicalTmp(path)
            Dim fs As FileStream = Nothing
            Dim realFn As String = path
            Dim trialLimit = 10, trialCount = 1
            If File.Exists(realFn) Then
                realFn = CreateUniqueFilenameInDirectory(realFn) 'senkron metod worka thread safe
            End If

            'let thread safe methd  create a valid file
            Do
                Try
                    fs = New FileStream(realFn, FileMode.CreateNew, access, share, bufferSize, useAsync)
                    Return fs ' exitsub fn
                Catch ex As IOException
                    realFn = CreateUniqueFilenameInDirectory(path)
                Catch ex As Exception
                    Throw ex '-- rethrow
                End Try

                trialCount += 1
                If trialCount > trialLimit Then
                    Throw New IOException(String.Format("Unable to create a unique file for {0}", path))
                End If
                Application.DoEvents()
            Loop Until ((fs IsNot Nothing))

            Return fs
        End SyncLock
    End Function
    'thread safe
    Public Shared Function CreateSafeFileStreamWithUniqueFileName(path As String, access As FileAccess, share As FileShare, bufferSize As Integer, options As FileOptions) As FileStream

        SyncLock _safeFileStreamLock

            createPhysicalTmp(path)
            Dim fs As FileStream = Nothing
            Dim realFn As String = path
            Dim trialLimit = 10, trialCount = 1
            If File.Exists(realFn) Then
                realFn = CreateUniqueFilenameInDirectory(realFn) 'senkron metod worka thread safe
            End If

            'let thread safe methd  create a valid file
            Do
                Try
                    fs = New FileStream(realFn, FileMode.CreateNew, access, share, bufferSize, options)
                    Return fs ' exitsub fn
                Catch ex As IOException
                    realFn = CreateUniqueFilenameInDirectory(path)
                Catch ex As Exception
                    Throw ex '-- rethrow
                End Try

                trialCount += 1
                If trialCount > trialLimit Then
                    Throw New IOException(String.Format("Unable to create a unique file for {0}", path))
                End If
                Application.DoEvents()
            Loop Until ((fs IsNot Nothing))

            Return fs
        End SyncLock
    End Function
    'thread safe 
    ''' <summary>
    ''' will create a thread safe file stream
    ''' when given path creates a FileStream , if file fs cant be created , tries alternatives
    ''' 
    ''' do not try to change file at final destination
    ''' there is an chance that destination 
    ''' will be changed without notice (ie _ added to file name)
    ''' 
    ''' 'use it like this
    ''' 
    ''' '     Using fs = CreateSafeFileStreamWithUniqueFileName(fpath) 
    ''' '          'do ul write
    ''' '      End Using
    ''' </summary>
    ''' <param name="path"></param>
    ''' <param name="rights"></param>
    ''' <param name="share"></param>
    ''' <param name="bufferSize"></param>
    ''' <param name="options"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateSafeFileStreamWithUniqueFileName(path As String, rights As FileSystemRights, share As FileShare, bufferSize As Integer, options As FileOptions) As FileStream

        SyncLock _safeFileStreamLock

            createPhysicalTmp(path)

            Dim fs As FileStream = Nothing
            Dim realFn As String = path
            Dim trialLimit = 10, trialCount = 1
            If File.Exists(realFn) Then
                realFn = CreateUniqueFilenameInDirectory(realFn) 'senkron metod worka thread safe
            End If

            'let thread safe methd  create a valid file
            Do
                Try
                    fs = New FileStream(realFn, FileMode.CreateNew, rights, share, bufferSize, options)
                    Return fs ' exitsub fn
                Catch ex As IOException
                    realFn = CreateUniqueFilenameInDirectory(path)
                Catch ex As Exception
                    Throw ex '-- rethrow
                End Try

                trialCount += 1
                If trialCount > trialLimit Then
                    Throw New IOException(String.Format("Unable to create a unique file for {0}", path))
                End If
                Application.DoEvents()
            Loop Until ((fs IsNot Nothing))

            Return fs
        End SyncLock
    End Function
    'thread safe
    ''' <summary>
    ''' 'use it like this
    ''' 
    ''' '     Using fs = CreateSafeFileStreamWithUniqueFileName(fpath) 
    ''' '          'do ul write
    ''' '      End Using
    ''' </summary>
    ''' <param name="path"></param>
    ''' <param name="rights"></param>
    ''' <param name="share"></param>
    ''' <param name="bufferSize"></param>
    ''' <param name="options"></param>
    ''' <param name="fileSecurity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateSafeFileStreamWithUniqueFileName(path As String, rights As FileSystemRights, share As FileShare, bufferSize As Integer, options As FileOptions, fileSecurity As FileSecurity) As FileStream

        SyncLock _safeFileStreamLock
            createPhysicalTmp(path)

            Dim fs As FileStream = Nothing
            Dim realFn As String = path
            Dim trialLimit = 10, trialCount = 1
            If File.Exists(realFn) Then
                realFn = CreateUniqueFilenameInDirectory(realFn) 'senkron metod worka thread safe
            End If

            'let thread safe methd  create a valid file
            Do
                Try
                    fs = New FileStream(realFn, FileMode.CreateNew, rights, share, bufferSize, options, fileSecurity)
                    Return fs ' exitsub fn
                Catch ex As IOException
                    realFn = CreateUniqueFilenameInDirectory(path)
                Catch ex As Exception
                    Throw ex '-- rethrow
                End Try

                trialCount += 1
                If trialCount > trialLimit Then
                    Throw New IOException(String.Format("Unable to create a unique file for {0}", path))
                End If
                Application.DoEvents()
            Loop Until ((fs IsNot Nothing))

            Return fs
        End SyncLock
    End Function
#End Region

#Region "--- IS FILE LOCKED FILENAME (NOT DIRECTORY) + FILE SPLITTING ---"

    ''' <summary>
    ''' if given file does not exists returms false
    ''' </summary>
    ''' <param name="filePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsFileLocked(filePath As String) As Boolean
        ' Locked here means an exclusive read-write open fails. A missing file gives False; any
        ' other error, such as no write access to a read-only file, gives True.
        Try
            If Not File.Exists(filePath) Then
                Return False
            End If
            Dim finfo As New FileInfo(filePath)
            Try
                'when file locked File.Open will throw exception
                Using fs = finfo.Open(FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                End Using
                Return False
            Catch ioex As System.IO.IOException
                Return True
            End Try

        Catch ex As Exception
            Return True
        End Try
    End Function

    Public Shared Function SplitFileName(FilePath As String) As SplitFileNameInfo
        ' ChangeExtension with an empty string keeps the final dot, so FilePathNoExtension for
        ' "C:\a\b.txt" is "C:\a\b.". Rooth and ParentDirectory always end with exactly one
        ' backslash.
        Return New SplitFileNameInfo() With {.Rooth = System.IO.Path.GetPathRoot(FilePath).TrimEnd("\"c) + "\"c,
                                             .ParentDirectory = GF.GetParentDirectoryFromPath(FilePath).TrimEnd("\"c) + "\"c,
                                             .FileExtension = System.IO.Path.GetExtension(FilePath).TrimStart("."c),
                                             .JustFileNamseNoExtension = System.IO.Path.GetFileNameWithoutExtension(FilePath).TrimEnd("."c),
                                             .JustFilenameWithExtension = System.IO.Path.GetFileName(FilePath),
                                             .FilePathNoExtension = System.IO.Path.ChangeExtension(FilePath, String.Empty)}
    End Function

    Public Shared Function ChangeFileExtension(FileName As String, NewExtension As String) As String
        Dim justFilenameNoextension = GF.GetFilenameNoExtension(FileName)
        Dim ParentDirectory As String = GF.GetParentDirectoryFromPath(FileName)
        ' ParentDirectory always ends with a backslash, so plain concatenation is enough;
        ' "C:\a\b.txt" with "jpg" or ".jpg" gives "C:\a\b.jpg".
        Return (ParentDirectory + justFilenameNoextension) + "." + NewExtension.TrimStart("."c)
    End Function

#End Region

    Public Shared Function RandomStringGenerator() As String
        ' GetRandomFileName gives an 8.3 name, so the result is 8 random characters.
        Return System.IO.Path.GetFileNameWithoutExtension(System.IO.Path.GetRandomFileName)
    End Function

End Class
End Namespace
