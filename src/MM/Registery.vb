Imports Microsoft.Win32

Namespace MM

Public Class Registery

    ''' <summary>
    ''' Auto tries the 64-bit view first, then the 32-bit view.
    ''' </summary>
    Public Enum RegisterBitnes
        Auto = 0
        Bit32
        Bit64
    End Enum

    ''Opens a Registery Key from any context (HKEY_LOCAL_MACHINE, HKEY_CURRENT_USER, ...)
    ''regName is the actual path to the file or writing permissions if a file is to be written 
    ''regBitnes is only relevant in x64 operating registery. It defaults to Auto which basically
    ''trys to find the key at the 64 bit registery and than tries to find at the 32bit regoistery. 
    ''One can also specify path to any of these 2 paths if wanted.
    Public Shared Function OpenRegKey(hkey As RegistryHive, regName As String, rWritable As Boolean, Optional ByVal regBitnes As RegisterBitnes = RegisterBitnes.Auto) As RegistryKey
        Dim lf As String = "OpenRegKey() - "

        Dim rk64 As RegistryKey = Nothing

        Dim rk86 As RegistryKey = Nothing

        Try


            Dim path As String = regName
            Dim result As RegistryKey = Nothing

            ' On a 32-bit OS only the 32-bit view is opened and regBitnes is ignored.
            If Not Environment.Is64BitOperatingSystem Then

                rk86 = RegistryKey.OpenBaseKey(hkey, RegistryView.Registry32)
                result = rk86.OpenSubKey(path, rWritable)

                Return result

            End If

            ' Looking in the "SOFTWARE\Wow6432Node\Vendor" subkey
            ' as we expect "SOFTWARE\Vendor" is redirected:
            rk64 = RegistryKey.OpenBaseKey(hkey, RegistryView.Registry64)
            rk86 = RegistryKey.OpenBaseKey(hkey, RegistryView.Registry32)

            If regBitnes = RegisterBitnes.Auto Then

                '' Looking in the "SOFTWARE\Wow6432Node\Vendor" subkey
                '' as we expect "SOFTWARE\Vendor" is redirected:
                result = rk64.OpenSubKey(path, rWritable)

                If (result Is Nothing) Then

                    ' If no match, try in the 32bit Service Key (the registery isn.t redirected in this branch):
                    result = rk86.OpenSubKey(path, rWritable)

                Else

                    ' The base key not used for the result is disposed; the returned subkey is a
                    ' separate object the caller must dispose.
                    If rk86 IsNot Nothing Then rk86.Dispose()
                End If

            ElseIf regBitnes = RegisterBitnes.Bit32 Then

                result = rk86.OpenSubKey(path, rWritable)

                If rk64 IsNot Nothing Then rk64.Dispose()
            ElseIf regBitnes = RegisterBitnes.Bit64 Then

                result = rk64.OpenSubKey(path, rWritable)

                If rk86 IsNot Nothing Then rk86.Dispose()
            End If

            ' Nothing when the path exists in none of the views tried.
            Return result

        Catch ex As Exception
            Try

                If rk64 IsNot Nothing Then rk64.Dispose()
                If rk86 IsNot Nothing Then rk86.Dispose()
            Catch ex2 As Exception
            End Try
        End Try

        ' Any exception during opening ends here and yields Nothing.
        Return Nothing
    End Function


    ' Shorthand version of OpenRegKey() above
    Public Shared Function OpenRegKey(ByVal hkey As RegistryHive, ByVal rWritable As Boolean, Optional ByVal regBitnes As RegisterBitnes = RegisterBitnes.Auto) As RegistryKey
        ' Passes an empty path, so the request targets the hive root rather than a named subkey.
        Return OpenRegKey(hkey, "", rWritable, regBitnes)
    End Function

    ''' <summary>
    ''' Builds the control set folder name from the CurrentVersion value; falls back to the bare
    ''' prefix when the value is missing, non-numeric or reading fails.
    ''' </summary>
    Public Shared Function GetRegistryCurrentControlSetFolderPath() As String

        Try
            Dim strVersion As String = ""
            Dim strMajor As String = ""
            Dim strMinor As String = ""
            Dim strBuild As String = ""

            ' Opened read-only in the default registry view of this process.
            Using CurrentVersionKey As RegistryKey = Registry.LocalMachine.OpenSubKey(SP.ParametersKey(), False)

                If CurrentVersionKey IsNot Nothing Then
                    strVersion = CurrentVersionKey.GetValue(SP._CurrentVersion, "").ToString
                    strMajor = CurrentVersionKey.GetValue(SP._CurrentMajorVersionNumber, "").ToString
                    strMinor = CurrentVersionKey.GetValue(SP._CurrentMinorVersionNumber, "").ToString
                    strBuild = CurrentVersionKey.GetValue(SP._CurrentBuild, "").ToString
                End If
            End Using

            ' CInt rounds a fractional value such as "6.3" to 6 before formatting; a value beyond
            ' Int32 range throws and falls back to the bare prefix.
            Dim FullVersion As String =
                        If(IsNumeric(strVersion),
                            ControlSetPrefix() & CInt(strVersion).ToString(ControlSetPostfixFormatStr()),
                            ControlSetPrefix)

            ' Diagnostics are written only while a debugger is attached.
            If Debugger.IsAttached Then

                Debug.WriteLine(SP._Version & ": " & strVersion)
                Debug.WriteLine(SP._Major & ": " & strMajor)
                Debug.WriteLine(SP._Minor & ": " & strMinor)
                Debug.WriteLine(SP._Build & ": " & strBuild)
                Debug.WriteLine(SP._FullVersion & ": " & FullVersion)
            End If

            Return FullVersion
        Catch ex As Exception

        End Try

        Return ControlSetPrefix()
    End Function

    ''' <summary>
    ''' On a 64-bit OS the key counts as existing if either view has it; open errors count as
    ''' absent.
    ''' </summary>
    Public Shared Function RegistryKeyExist(ByVal hkey As RegistryHive, ByVal key As String) As Boolean
        Dim RetVal As Boolean = False

        If Environment.Is64BitOperatingSystem Then

            Try
                Using baseKey As RegistryKey = RegistryKey.OpenBaseKey(hkey, RegistryView.Registry64)

                    If baseKey IsNot Nothing Then
                        Using k = baseKey.OpenSubKey(key, False)
                            ' if key is null, then it doesn't exist.
                            RetVal = (k IsNot Nothing)
                        End Using
                    End If

                End Using
            Catch ex As Exception

            End Try

            ' Found in the 64-bit view, so the 32-bit lookup is skipped.
            If RetVal Then Return True

            Try

                Using baseKey As RegistryKey = RegistryKey.OpenBaseKey(hkey, RegistryView.Registry32)

                    If baseKey IsNot Nothing Then
                        Using k = baseKey.OpenSubKey(key, False)
                            ' if key is null, then it doesn't exist.
                            RetVal = (k IsNot Nothing)
                        End Using
                    End If
                End Using
            Catch ex As Exception

            End Try
        Else

            Try
                ' A 32-bit OS has a single view, so the default view covers it.
                Using baseKey As RegistryKey = RegistryKey.OpenBaseKey(hkey, RegistryView.[Default])

                    If baseKey IsNot Nothing Then
                        Using k = baseKey.OpenSubKey(key, False)
                            ' if key is null, then it doesn't exist.
                            RetVal = (k IsNot Nothing)
                        End Using
                    End If
                End Using

            Catch ex As Exception

            End Try
        End If

        Return RetVal
    End Function

End Class

End Namespace
