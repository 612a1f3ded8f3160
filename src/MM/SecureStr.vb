' Converts between plain strings, SecureString instances and UTF-8 bytes, and compares two
' SecureStrings by content. Conversions out of a SecureString copy it into an unmanaged buffer
' through Marshal, read that buffer into a managed string, and zero-free the buffer in a Finally
' block so it is cleared even when reading fails. Most methods serialize on the shared LOCK
' object, while ConvertToSecureString and ConvertToUnsecureString run without it. Strings placed
' into a SecureString are sealed with MakeReadOnly, so callers cannot append to the result.
Imports System.Runtime.InteropServices
Imports System.Security


Namespace MM

Public Class SecureStr

    ''' <summary>
    ''' Shared by every SyncLock in the class, so only one locked conversion runs at a time across
    ''' all threads.
    ''' </summary>
    Shared LOCK As New Object
    ''=================================================================================================================''
    ''=================================================================================================================''
    ''=================================================================================================================''
    ''=================================================================================================================''

    Public Shared Function ConvertToSecureString(password As String) As SecureString
        ' An empty string is rejected with ArgumentNullException as well, not only Nothing.
        If String.IsNullOrEmpty(password) Then
            Throw New ArgumentNullException("password")
        End If

        Dim securePassword As New SecureString()

        For Each c As Char In password.ToCharArray()
            securePassword.AppendChar(c)
        Next

        ' After this call any further AppendChar or Clear on the result throws
        ' InvalidOperationException.
        securePassword.MakeReadOnly()
        Return securePassword
    End Function

    Public Shared Function ConvertToUnsecureString(securePassword As SecureString) As String
        If securePassword Is Nothing Then
            Throw New ArgumentNullException("securePassword")
        End If


        Dim unmanagedString As IntPtr = IntPtr.Zero
        Try
            unmanagedString = Marshal.SecureStringToGlobalAllocUnicode(securePassword)
            Return Marshal.PtrToStringUni(unmanagedString)
        Catch ex As Exception
            Throw
        Finally
            ' Zeroes the unmanaged copy before freeing it, whether reading succeeded or threw.
            Marshal.ZeroFreeGlobalAllocUnicode(unmanagedString)
        End Try
    End Function

    Public Shared Sub SecureStringToByteArray(ByVal SecureString_ As SecureString, ByRef returnVal As Byte())


        SyncLock LOCK

            Dim secure_string As SecureString = SecureString_

            If secure_string Is Nothing Then
                Throw New ArgumentNullException("password")
            End If

            ' Unlike SecureStringToString, an empty SecureString is an error here rather than an
            ' empty result.
            If secure_string.Length < 1 Then
                Throw New Exception("SecureString has zero length.")
            End If

            ' Allocated before the Try block, so Finally only has to free a pointer that was
            ' actually obtained.
            Dim pointer As IntPtr = Marshal.SecureStringToBSTR(secure_string)

            Try
                Dim Temp As String = Marshal.PtrToStringBSTR(pointer)

                ' The managed copy must have exactly as many characters as the SecureString.
                If Not Temp.Length = SecureString_.Length Then
                    Throw New Exception("Temp != SecureString_")
                End If

                ' UTF-8 can use more bytes than characters, e.g. "é" becomes two bytes; if
                ' anything throws first, returnVal keeps its previous value.
                returnVal = Text.Encoding.UTF8.GetBytes(Temp)

                ' MUST be freed here:
                Temp = String.Empty

            Catch ex As Exception
                Throw ex
            Finally
                If IntPtr.Zero <> pointer Then
                    Marshal.ZeroFreeBSTR(pointer)
                End If
            End Try

        End SyncLock

    End Sub

    Public Shared Function StringToSecureString(password As String) As SecureString
        SyncLock LOCK
            ' Same conversion as ConvertToSecureString, but run under the shared lock.
            If String.IsNullOrEmpty(password) Then
                Throw New ArgumentNullException("password")
            End If

            Dim securePassword As New SecureString()

            For Each c As Char In password.ToCharArray()
                securePassword.AppendChar(c)
            Next

            securePassword.MakeReadOnly()
            Return securePassword
        End SyncLock
    End Function

    Public Shared Function SecureStringToString(ByVal SecureString_ As SecureString) As String
        SyncLock LOCK

            If SecureString_ Is Nothing Then
                Throw New ArgumentNullException("password")
            End If

            ' Returns early without allocating an unmanaged buffer when there is nothing to copy.
            If SecureString_.Length < 1 Then
                Return String.Empty
            End If

            Dim pointer As IntPtr = Marshal.SecureStringToBSTR(SecureString_)
            Dim RetVal As String = String.Empty

            Try
                RetVal = Marshal.PtrToStringBSTR(pointer)

                If Not RetVal.Length = SecureString_.Length Then
                    Throw New Exception("retVal != secure_string")
                End If

            Catch ex As Exception
                Throw ex
            Finally
                If IntPtr.Zero <> pointer Then
                    Marshal.ZeroFreeBSTR(pointer)
                End If
            End Try

            Return RetVal
        End SyncLock
    End Function

    Public Shared Function isSecureStringsEquals(ByVal ss1 As SecureString, ByVal ss2 As SecureString) As Boolean
        SyncLock LOCK
            Try

                ' A Nothing argument throws here and the outer Catch turns that into False;
                ' unequal lengths return False before any unmanaged copy is made.
                If ss1.Length <> ss2.Length Then Return False
                Dim unmanagedString1 As IntPtr = Marshal.SecureStringToBSTR(ss1)
                Dim unmanagedString2 As IntPtr = Marshal.SecureStringToBSTR(ss2)
                Dim RetVal As Boolean = False
                Try

                    Dim RetVal1 As String = Marshal.PtrToStringBSTR(unmanagedString1)
                    Dim RetVal2 As String = Marshal.PtrToStringBSTR(unmanagedString2)
                    ' Ordinal comparison is case-sensitive and character by character, so "Abc"
                    ' and "abc" are not equal.
                    RetVal = [String].CompareOrdinal(RetVal1, RetVal2) = 0
                    RetVal1 = String.Empty
                    RetVal2 = String.Empty
                Catch ex As Exception
                    Throw ex
                Finally
                    If IntPtr.Zero <> unmanagedString1 Then
                        Marshal.ZeroFreeBSTR(unmanagedString1)
                    End If
                    If IntPtr.Zero <> unmanagedString2 Then
                        Marshal.ZeroFreeBSTR(unmanagedString2)
                    End If
                End Try
                Return RetVal
            Catch ex As Exception
                ' Any failure, including a null argument, is reported as "not equal" rather than
                ' raised to the caller.
                Return False
            End Try
        End SyncLock
    End Function

End Class

End Namespace
