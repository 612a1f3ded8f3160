Namespace MM
    ''' <summary>
    ''' Each public shared method builds one private instance, sets the owner window, flags,
    ''' operation code and the NUL-separated source and target lists through the write-only
    ''' properties, then calls Process, which hands the request to the shell's SHFileOperation and
    ''' turns the outcome into an SHFileOperationResult.
    ''' </summary>
    Public Class ClassSHFileOperation

        ''' <summary>
        ''' Outcome reported to callers. Process maps the API's return value and its aborted flag
        ''' onto these three values, with user cancellation taking precedence over other failures.
        ''' </summary>
        Public Enum SHFileOperationResult
            Succeed
            Failed
            CanceledByUser
        End Enum

        ''' <summary>
        ''' Renames a file or folder in place by building a full target path in the same parent
        ''' folder and issuing a RENAME. For example, "C:\Data\Old\" is trimmed to "C:\Data\Old",
        ''' the last backslash is at index 7, so the parent is "C:\Data\" and the target becomes
        ''' "C:\Data\New" for a new name of "New". A path with no backslash returns Failed without
        ''' calling the shell.
        ''' </summary>
        Public Shared Function RenameFolderOrFile(ByVal MeHandle As IntPtr, ByVal FolderOrFilePath As String, _
                                                  ByVal newJustFolderOrJustFileName As String) As SHFileOperationResult

            Dim sfo As New ClassSHFileOperation()
            sfo.SetHwnd = MeHandle
            ' A zero flag value requests no FOF options, so the shell keeps its default
            ' confirmation, progress and error dialogs.
            sfo.fFlag = 0
            ' Trailing backslashes are stripped first so LastIndexOf finds the separator before
            ' the item's own name rather than one at the very end.
            Dim assignFrom As String = FolderOrFilePath.TrimEnd(New Char() {"\"c})
            Dim backP As String = String.Empty

            Dim val As Integer = assignFrom.LastIndexOf("\"c)
            If val > -1 Then
                backP = assignFrom.Substring(0, val + 1)
            Else
                Return SHFileOperationResult.Failed
            End If

            ' The parent's trailing backslash is trimmed and then re-added, so exactly one
            ' separator sits between the folder and the new name. The trailing NUL plus the two
            ' added by AppendTargetFileName end the single-entry list.
            Dim targetpath As String = backP.TrimEnd(New Char() {"\"c}) & "\" & newJustFolderOrJustFileName & ChrW(0)

            ' One NUL is added here and AppendassignFrom adds two more, so the one-entry source
            ' list always ends in a run of NULs.
            sfo.AppendassignFrom = assignFrom & ChrW(0)
            sfo.AppendTargetFileName = targetpath
            sfo.MoveOrCopy = CopyOrMove.RENAME
            Return sfo.Process()
        End Function


        ''' <summary>
        ''' Single-folder convenience wrapper that forwards a one-element array to
        ''' MoveOrCopyFolders.
        ''' </summary>
        Public Shared Function MoveOrCopyFolder(ByVal MeHandle As IntPtr, ByVal isCopy As Boolean, _
                                                ByVal targetFoler As String, ByVal folderPath As String) As SHFileOperationResult

            Return ClassSHFileOperation.MoveOrCopyFolders(MeHandle, isCopy, targetFoler, New String() {folderPath})

        End Function

        ''' <summary>
        ''' Moves or copies every listed folder that exists into the one target folder. Paths
        ''' failing Directory.Exists are dropped without notice. If none remain, pFrom holds only
        ''' terminators.
        ''' </summary>
        Public Shared Function MoveOrCopyFolders(ByVal MeHandle As IntPtr, ByVal isCopy As Boolean, _
                                                 ByVal targetFoler As String, ByVal folderPaths As String()) As SHFileOperationResult

            Dim sfo As New ClassSHFileOperation()
            sfo.SetHwnd = MeHandle
            sfo.fFlag = 0

            Dim fromPaths As String = String.Empty
            For Each folderPath As String In folderPaths
                If (System.IO.Directory.Exists(folderPath)) Then
                    ' Each entry is followed by its own NUL, which is how the shell separates
                    ' entries in a multi-path string.
                    fromPaths &= folderPath & ChrW(0)
                End If
            Next folderPath

            ' The extra NUL here, plus the two from the setter, terminate the list after the last
            ' entry's own separator.
            sfo.AppendassignFrom = fromPaths & ChrW(0)
            ' All sources share this single destination; FOF_MULTIDESTFILES is not set, so pTo is
            ' read as one folder.
            sfo.AppendTargetFileName = targetFoler

            If isCopy Then
                sfo.MoveOrCopy = CopyOrMove.COPY
            Else
                sfo.MoveOrCopy = CopyOrMove.MOVE
            End If
            Dim result As SHFileOperationResult = sfo.Process()

            Return result

        End Function

        ''' <summary>
        ''' Single-file convenience wrapper that forwards a one-element array to MoveOrCopyFiles.
        ''' </summary>
        Public Shared Function MoveOrCopyFile(ByVal MeHandle As IntPtr, ByVal isCopy As Boolean, _
                                              ByVal targetFoler As String, ByVal FilePath As String) As SHFileOperationResult

            Return ClassSHFileOperation.MoveOrCopyFiles(MeHandle, isCopy, targetFoler, New String() {FilePath})

        End Function
        ''' <summary>
        ''' Same flow as MoveOrCopyFolders, but it keeps only paths that pass File.Exists and builds
        ''' the list with a StringBuilder.
        ''' </summary>
        Public Shared Function MoveOrCopyFiles(ByVal MeHandle As IntPtr, ByVal isCopy As Boolean, _
                                               ByVal targetFoler As String, ByVal FilePaths As String()) As SHFileOperationResult


            Dim sfo As New ClassSHFileOperation()
            sfo.SetHwnd = MeHandle
            sfo.fFlag = 0
            Dim sb As New Text.StringBuilder

            For Each FilePath As String In FilePaths
                If (System.IO.File.Exists(FilePath)) Then
                    sb.Append(FilePath).Append(ChrW(0))
                End If
            Next FilePath
            ' Appending the closing NUL before ToString gives, for inputs "a" and "b", the string
            ' "a\0b\0\0", to which the setter adds two more.
            Dim strPaths As String = sb.Append(ChrW(0)).ToString()
            sb.Clear()
            sb = Nothing
            sfo.AppendassignFrom = strPaths


            sfo.AppendTargetFileName = targetFoler
            If isCopy Then
                sfo.MoveOrCopy = CopyOrMove.COPY
            Else
                sfo.MoveOrCopy = CopyOrMove.MOVE
            End If

            Dim result As SHFileOperationResult = sfo.Process()

            Return result
        End Function

        ''' <summary>
        ''' Single-path wrapper. It forwards the silent option unchanged, and silent defaults to
        ''' False.
        ''' </summary>
        Public Shared Function DeleteFileOrFolder(ByVal MeHandle As IntPtr, ByVal FolderOrFilePath As String, Optional ByVal silent As Boolean = False) As SHFileOperationResult

            Return ClassSHFileOperation.DeleteFileOrFolder(MeHandle, New String() {FolderOrFilePath}, silent)

        End Function

        ''' <summary>
        ''' Deletes the listed files or folders, with undo enabled so the shell can send them to the
        ''' Recycle Bin where that is possible.
        ''' </summary>
        Public Shared Function DeleteFileOrFolder(ByVal MeHandle As IntPtr, ByVal FilePaths As String(), Optional ByVal silent As Boolean = False) As SHFileOperationResult


            Dim sfo As New ClassSHFileOperation()
            sfo.SetHwnd = MeHandle
            sfo.fFlag = 0
            sfo.fFlag = sfo.fFlag Or ShFileOperationFlags.FOF_ALLOWUNDO
            sfo.fFlag = sfo.fFlag Or ShFileOperationFlags.FOF_MULTIDESTFILES

            ' Silent mode suppresses progress, error and confirmation UI. With it, the flag value
            ' is 0x41 | 0x4 | 0x400 | 0x10 = 0x455; without it, the value stays 0x41.
            If (silent) Then
                sfo.fFlag = sfo.fFlag Or ShFileOperationFlags.FOF_SILENT
                sfo.fFlag = sfo.fFlag Or ShFileOperationFlags.FOF_NOERRORUI
                sfo.fFlag = sfo.fFlag Or ShFileOperationFlags.FOF_NOCONFIRMATION

            End If


            Dim sb As New Text.StringBuilder
            For Each FilePath As String In FilePaths
                ' Files and directories are both accepted here. Paths that exist as neither are
                ' skipped.
                If (System.IO.File.Exists(FilePath) OrElse System.IO.Directory.Exists(FilePath)) Then
                    sb.Append(FilePath).Append(ChrW(0))
                End If
            Next FilePath
            Dim strPaths As String = sb.Append(ChrW(0)).ToString()
            sb.Clear()
            sb = Nothing

            sfo.AppendassignFrom = strPaths

            ' No target is set for a delete, so pTo keeps the empty string from the constructor.
            sfo.MoveOrCopy = CopyOrMove.DELETE
            Dim result As SHFileOperationResult = sfo.Process()

            Return result
        End Function

#Region "user define type"

        ''' <summary>
        ''' The enum is 16-bit so its value fits the UInt16 fFlags field of the native structure
        ''' without conversion loss.
        ''' </summary>
        <Flags()> _
        Private Enum ShFileOperationFlags As UInt16
            FOF_MULTIDESTFILES = &H1
            FOF_CONFIRMMOUSE = &H2
            FOF_SILENT = &H4  ' don't create progress/report
            FOF_RENAMEONCOLLISION = &H8
            FOF_NOCONFIRMATION = &H10  ' Don't prompt the user.
            FOF_WANTMAPPINGHANDLE = &H20  ' Fill in SHFILEOPSTRUCT.hNameMappings
            ' Must be freed by caller with SHFreeNameMappings
            FOF_ALLOWUNDO = &H40
            FOF_FILESONLY = &H80  ' on *.*, do only files
            FOF_SIMPLEPROGRESS = &H100  ' means don't show names of files
            FOF_NOCONFIRMMKDIR = &H200  ' don't confirm making any needed dirs
            FOF_NOERRORUI = &H400  ' don't put up error UI
            FOF_NOCOPYSECURITYATTRIBS = &H800  ' dont copy security attributes
            FOF_NORECURSION = &H1000  ' don't recurse into directories.
            FOF_NO_CONNECTED_ELEMENTS = &H2000  ' don't operate on connected file elements.
            FOF_WANTNUKEWARNING = &H4000  ' during delete operation,
            ' warn if nuking instead of recycling (partially overrides FOF_NOCONFIRMATION)
            FOF_NORECURSEREPARSE = &H8000  ' treat reparse points as objects, not containers
        End Enum

        ''' <summary>
        ''' These are the shell's FO_MOVE, FO_COPY, FO_DELETE and FO_RENAME operation codes. The
        ''' UInteger base makes wFunc marshal as a 4-byte value.
        ''' </summary>
        Private Enum CopyOrMove As UInteger
            MOVE = 1
            COPY = 2
            DELETE = 3
            RENAME = 4
        End Enum

        ''' <summary>
        ''' This layout is used when IntPtr.Size is 4. Offsets are hwnd 0, wFunc 4, pFrom 8, pTo 12
        ''' and fFlags 16. Pack:=2 places fAnyOperationsAborted at 18, right after the 2-byte
        ''' fFlags, rather than padding it to 20.
        ''' </summary>
        <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=2, CharSet:=Runtime.InteropServices.CharSet.Unicode)> _
        Private Structure SHFILEOPSTRUCTW_4
            Public hwnd As IntPtr
            Public wFunc As CopyOrMove
            <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> _
            Public pFrom As String

            <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> _
            Public pTo As String

            Public fFlags As UInt16
            Public fAnyOperationsAborted As Integer
            Public hNameMappings As IntPtr

            <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> _
            Public lpszProgressTitle As String


            ''' <summary>
            ''' Copies every field from the layout-neutral holder so Process can pass a correctly
            ''' packed struct to the native call.
            ''' </summary>
            Public Sub New(ByVal source As SHFILEOPSTRUCTW)

                Me.hwnd = source.hwnd
                Me.wFunc = source.wFunc
                Me.pFrom = source.pFrom
                Me.pTo = source.pTo
                Me.fFlags = source.fFlags
                Me.fAnyOperationsAborted = source.fAnyOperationsAborted
                Me.hNameMappings = source.hNameMappings
                Me.lpszProgressTitle = source.lpszProgressTitle

            End Sub


        End Structure

        ''' <summary>
        ''' This layout is used when IntPtr.Size is 8. With 8-byte packing, pFrom is padded to
        ''' offset 16 after the 4-byte wFunc. The later fields follow as fFlags at 32,
        ''' fAnyOperationsAborted at 36, hNameMappings at 40 and lpszProgressTitle at 48.
        ''' </summary>
        <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=8, CharSet:=Runtime.InteropServices.CharSet.Unicode)> _
        Private Structure SHFILEOPSTRUCTW_8
            Public hwnd As IntPtr
            Public wFunc As CopyOrMove
            <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> _
            Public pFrom As String

            <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> _
            Public pTo As String

            Public fFlags As UInt16
            Public fAnyOperationsAborted As Integer
            Public hNameMappings As IntPtr

            <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> _
            Public lpszProgressTitle As String


            Public Sub New(ByVal source As SHFILEOPSTRUCTW)
                Me.hwnd = source.hwnd
                Me.wFunc = source.wFunc
                Me.pFrom = source.pFrom
                Me.pTo = source.pTo
                Me.fFlags = source.fFlags
                Me.fAnyOperationsAborted = source.fAnyOperationsAborted
                Me.hNameMappings = source.hNameMappings
                Me.lpszProgressTitle = source.lpszProgressTitle

            End Sub


        End Structure


        ''' <summary>
        ''' A plain holder for the request while it is being built. It is never passed to native
        ''' code itself; Process copies it into the layout that matches the pointer size.
        ''' </summary>
        Private Structure SHFILEOPSTRUCTW
            Public hwnd As IntPtr
            Public wFunc As CopyOrMove
            <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> _
            Public pFrom As String

            <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> _
            Public pTo As String

            Public fFlags As UInt16
            Public fAnyOperationsAborted As Integer
            Public hNameMappings As IntPtr

            <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> _
            Public lpszProgressTitle As String


        End Structure

#End Region


        ''' <summary>
        ''' Two overloads are provided, one per packed layout. The In/Out ByRef marshalling copies
        ''' fAnyOperationsAborted back so Process can detect cancellation.
        ''' </summary>
        <Runtime.InteropServices.DllImport("shell32.dll", CharSet:=Runtime.InteropServices.CharSet.Unicode)> _
        Private Shared Function SHFileOperation(<Runtime.InteropServices.[In](), Runtime.InteropServices.Out()> ByRef lpFileOp As SHFILEOPSTRUCTW_4) As Integer
        End Function

        <Runtime.InteropServices.DllImport("shell32.dll", CharSet:=Runtime.InteropServices.CharSet.Unicode)> _
        Private Shared Function SHFileOperation(<Runtime.InteropServices.[In](), Runtime.InteropServices.Out()> ByRef lpFileOp As SHFILEOPSTRUCTW_8) As Integer
        End Function


        ''' <summary>
        ''' This field accumulates the request as the property setters run. It is read only when
        ''' Process copies it.
        ''' </summary>
        Private sfoStruct As SHFILEOPSTRUCTW

        ''' <summary>
        ''' The flags are kept apart from sfoStruct and copied into fFlags only at the start of
        ''' Process, so they can be OR-ed together freely beforehand.
        ''' </summary>
        Private fFlag As ShFileOperationFlags


        Private WriteOnly Property SetHwnd() As IntPtr

            Set(ByVal Value As IntPtr)
                sfoStruct.hwnd = Value

            End Set
        End Property


        Private WriteOnly Property MoveOrCopy() As CopyOrMove

            Set(ByVal Value As CopyOrMove)
                sfoStruct.wFunc = Value
            End Set

        End Property


        ''' <summary>
        ''' The setter appends two NULs to whatever the caller built. Together with the caller's own
        ''' terminators, the list ends in a run of NULs even when the caller supplied only one.
        ''' </summary>
        Private WriteOnly Property AppendassignFrom() As String
            Set(ByVal Value As String)

                sfoStruct.pFrom = Value & Convert.ToString(ChrW(0)) & ChrW(0)
            End Set
        End Property


        ''' <summary>
        ''' The destination gets the same double-NUL ending as the source list.
        ''' </summary>
        Private WriteOnly Property AppendTargetFileName() As String

            Set(ByVal Value As String)

                sfoStruct.pTo = Value & Convert.ToString(ChrW(0)) & ChrW(0)
            End Set

        End Property


        Private WriteOnly Property TargetaborteOperations() As Integer
            Set(ByVal Value As Integer)
                sfoStruct.fAnyOperationsAborted = Value
            End Set
        End Property


        Private WriteOnly Property NameMappings() As IntPtr

            Set(ByVal Value As IntPtr)
                sfoStruct.hNameMappings = Value
            End Set

        End Property



        Private WriteOnly Property ProgressTitle() As String

            Set(ByVal Value As String)
                sfoStruct.lpszProgressTitle = Value & Convert.ToString(ChrW(0))
            End Set

        End Property
        ''' <summary>
        ''' The constructor is private, so instances exist only inside the shared methods. All
        ''' string fields start empty and the operation defaults to COPY until MoveOrCopy is set.
        ''' </summary>
        Private Sub New()

            sfoStruct = New SHFILEOPSTRUCTW()
            sfoStruct.hwnd = IntPtr.Zero
            sfoStruct.wFunc = CopyOrMove.COPY
            sfoStruct.pFrom = String.Empty
            sfoStruct.pTo = String.Empty
            sfoStruct.fAnyOperationsAborted = 0
            sfoStruct.hNameMappings = IntPtr.Zero
            sfoStruct.lpszProgressTitle = String.Empty
        End Sub

        ''' <summary>
        ''' Returns Succeed only when the API returns 0 and nothing was aborted. A nonzero aborted
        ''' flag yields CanceledByUser whatever the return code was. Any other nonzero return yields
        ''' Failed.
        ''' </summary>
        Private Function Process() As SHFileOperationResult

            sfoStruct.fFlags = CUShort(Me.fFlag)

            ' The pointer size picks which packed structure matches the running process's native
            ' layout.
            Select Case System.IntPtr.Size
                Case 4
                    Dim ww4 As New SHFILEOPSTRUCTW_4(Me.sfoStruct)
                    Dim int1 As Integer


                    int1 = SHFileOperation(ww4)


                    If int1 = 0 And ww4.fAnyOperationsAborted = 0 Then
                        Return SHFileOperationResult.Succeed
                    Else
                        If ww4.fAnyOperationsAborted <> 0 Then
                            Return SHFileOperationResult.CanceledByUser
                        End If
                        Return SHFileOperationResult.Failed
                    End If


                Case 8
                    Dim ww8 As New SHFILEOPSTRUCTW_8(Me.sfoStruct)
                    Dim int1 As Integer


                    int1 = SHFileOperation(ww8)


                    If int1 = 0 And ww8.fAnyOperationsAborted = 0 Then
                        Return SHFileOperationResult.Succeed
                    Else
                        If ww8.fAnyOperationsAborted <> 0 Then
                            Return SHFileOperationResult.CanceledByUser
                        End If
                        Return SHFileOperationResult.Failed
                    End If
                ' Pointer sizes other than 4 or 8 return Failed without calling the shell.
                Case Else
                    Return SHFileOperationResult.Failed
            End Select

        End Function

    End Class
End Namespace
