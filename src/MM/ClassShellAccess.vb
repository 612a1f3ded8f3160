Imports System.Runtime.InteropServices

Namespace MM
    ''' <summary>
    ''' Runs shell verbs on a file through ShellExecuteEx, with one alternative print path that goes
    ''' through System.Diagnostics.Process.
    ''' </summary>
    Public Class ClassShellAccess

        ''' <summary>
        ''' The member names become the verb strings through ToString, so properties becomes
        ''' "properties" and [null] becomes "null". Renaming a member changes the verb that is sent.
        ''' </summary>
        Public Enum SHELLEXECUTEINFO_LpVerb
            open
            openas
            opennew
            runas
            [null]
            edit
            explore
            properties
            copy
            cut
            paste
            pastelink
            delete
            print
            printto
            find
        End Enum

        ''' <summary>
        ''' Sequential layout mirrors the native SHELLEXECUTEINFO. cbSize must be set from
        ''' Marshal.SizeOf before the call.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)> _
        Public Structure SHELLEXECUTEINFO
            Public cbSize As Integer
            Public fMask As Integer
            Public hwnd As IntPtr
            <MarshalAs(UnmanagedType.LPTStr)> Public lpVerb As String
            <MarshalAs(UnmanagedType.LPTStr)> Public lpFile As String
            <MarshalAs(UnmanagedType.LPTStr)> Public lpParameters As String
            <MarshalAs(UnmanagedType.LPTStr)> Public lpDirectory As String
            Public nShow As Integer
            Public hInstApp As IntPtr
            Public lpIDList As IntPtr
            <MarshalAs(UnmanagedType.LPTStr)> Public lpClass As String
            Public hkeyClass As IntPtr
            Public dwHotKey As Integer
            Public hIcon As IntPtr
            Public hProcess As IntPtr
        End Structure

        Const SW_SHOW As Integer = 5
        ''' <summary>
        ''' SEE_MASK_INVOKEIDLIST lets verbs such as "properties", which come from context-menu
        ''' handlers rather than plain registry verbs, be invoked.
        ''' </summary>
        Const SEE_MASK_INVOKEIDLIST As UInteger = &HC
        <DllImport("Shell32", CharSet:=CharSet.Auto, SetLastError:=True)> _
        Public Shared Function ShellExecuteEx(ByRef lpExecInfo As SHELLEXECUTEINFO) As Boolean
        End Function

        Public Shared Function ShowPropertiesDialogShell(ByVal fPath As String) As Boolean
            Return (ClassShellAccess.SHELLEXECUTE(fPath, SHELLEXECUTEINFO_LpVerb.properties))
        End Function

        ''' <summary>
        ''' Unlike ShowPrintDialog, this checks that the file exists and returns False before
        ''' calling the shell when it does not.
        ''' </summary>
        Public Shared Function ShowPrintDialogShell(ByVal fPath As String) As Boolean

            If (System.IO.File.Exists(fPath) = False) Then Return False
            Return (ClassShellAccess.SHELLEXECUTE(fPath, (SHELLEXECUTEINFO_LpVerb.print)))

        End Function
        ''' <summary>
        ''' Starts the file's print verb through Process. It returns True as soon as Start returns
        ''' and does not wait. Any exception, including a missing verb, gives False.
        ''' </summary>
        Public Shared Function ShowPrintDialogWithProcess(ByVal fPath As String) As Boolean

            Try
                If (System.IO.File.Exists(fPath) = False) Then Return False
                Using pd As New Diagnostics.Process
                    pd.StartInfo.FileName = fPath
                    pd.StartInfo.Verb = "print"
                    pd.Start()
                End Using


                Return True

            Catch ex As Exception
                Return False
            End Try


        End Function

        Public Shared Function ShowPrintDialog(ByVal fPath As String) As Boolean

            Return (ClassShellAccess.SHELLEXECUTE(fPath, (SHELLEXECUTEINFO_LpVerb.print)))

        End Function
        ''' <summary>
        ''' Fills a SHELLEXECUTEINFO with the verb, file and SW_SHOW and returns ShellExecuteEx's
        ''' result. The hwnd is left zero. Exceptions are turned into False.
        ''' </summary>
        Public Shared Function SHELLEXECUTE(ByVal filename As String, ByVal lpVerb As SHELLEXECUTEINFO_LpVerb) As Boolean
            Try
                Dim sh As New SHELLEXECUTEINFO()

                sh.cbSize = Runtime.InteropServices.Marshal.SizeOf(sh)
                sh.lpVerb = lpVerb.ToString()
                sh.lpFile = filename
                sh.nShow = SW_SHOW
                sh.fMask = SEE_MASK_INVOKEIDLIST
                Return ShellExecuteEx(sh)

            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class
End Namespace
