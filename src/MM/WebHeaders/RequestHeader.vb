' Adds a header holding a file's name to a web header collection and reports success as a Boolean
' instead of throwing; the instance method hands itself to the shared overload.
Imports System.IO

Namespace MM.WebHeaders

    Public Class RequestHeader
        Inherits System.Net.WebHeaderCollection

        Public Function TryAddContentDisposition(ByVal FilePathOrName As String) As Boolean
            Return ZalsaNo.MM.WebHeaders.RequestHeader.TryAddContentDisposition(FilePathOrName, Me)
        End Function

        Public Shared Function TryAddContentDisposition(
                                  ByVal FilePathOrName As String,
                                  ByVal h As System.Net.WebHeaderCollection
                                  ) As Boolean
            If String.IsNullOrEmpty(FilePathOrName) Then
                Return False
            ElseIf h Is Nothing Then
                Return False
            End If
            Dim fileName As String = CStr(Nothing)
            Try
                ' Only the last path segment is kept, so "C:\dir\a b.txt" gives "a b.txt".
                fileName = Path.GetFileName(FilePathOrName)
            Catch ex As Exception
                Return False
            End Try

            Try
                h.Add(baa.ben.aw(), fileName)
                Return True
            Catch ex As ArgumentException
            End Try

            Try
                ' This runs only when the raw name raised ArgumentException; it retries
                ' percent-encoded, so "a b.txt" becomes "a%20b.txt".
                h.Add(baa.ben.aw(), System.Uri.EscapeDataString(fileName))
                Return True
            Catch ex As Exception
            End Try

            Return False
        End Function

    End Class

End Namespace
