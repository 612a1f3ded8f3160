' Parses a Content-Disposition header string with a shared compiled regex. Group 1 gives the
' disposition type, and the captures of groups 2 and 3 are paired by index as parameter names and
' values. One name, compared case-insensitively, fills FileName. Names starting with baa.ben.vU
' fill FileNameUnicode, and every other pair goes into Parameterss. Empty input, no match, or any
' exception yields Nothing.
#Region "Imports directives"

Imports System
Imports System.Collections.Specialized
Imports System.Net.Mime
Imports System.Text
Imports System.Text.RegularExpressions

#End Region

Namespace Syeytem.Net.Mime
''' <summary>
''' Parses a Content-Disposition header value into its type, file names and other parameters.
''' </summary>
Public Class ContentDispositionNet4

    Public Typee As String
    Public Parameterss As StringDictionary
    Public FileName As String
    Public FileNameUnicode As String


    ''' <summary>
    ''' Built once for the type, with the pattern from baa.ben.vT().
    ''' </summary>
    Private Shared ReadOnly Contentt As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex(baa.ben.vT(), System.Text.RegularExpressions.RegexOptions.Compiled)

    Public Shared Function ParseContentDisposition(s As String) As ContentDispositionNet4
        Try
            If String.IsNullOrEmpty(s) = True Then Return Nothing

            Dim match As Match = Contentt.Match(s)
            If Not match.Success Then Return Nothing

            Dim content_disposition As New ContentDispositionNet4

            Dim grp_type As Text.RegularExpressions.Group = match.Groups(1)
            Dim grp_param_name As Text.RegularExpressions.Group = match.Groups(2)
            Dim grp_param_val As Text.RegularExpressions.Group = match.Groups(3)
            Dim lenn As Integer = match.Groups.Count
            ' Value captures are read at the same index as name captures. If group 3 has fewer
            ' captures, the index throws and the method returns Nothing.
            Dim vvCount As Integer = grp_param_name.Captures.Count

            content_disposition.Typee = grp_type.Value
            content_disposition.Parameterss = New StringDictionary

            For i As Integer = 0 To vvCount - 1
                Dim paramName As String = grp_param_name.Captures(i).Value
                Dim paramValue As String = grp_param_val.Captures(i).Value
                ' A later matching parameter overwrites FileName, so the last one wins. Trimming
                ' and unescaping happen per occurrence.
                If paramName.Equals(baa.ben.Uj, System.StringComparison.InvariantCultureIgnoreCase) = True Then
                    content_disposition.FileName = paramValue.Trim(CType(baa.ben.vt, Char()))

                    If content_disposition.FileName.Contains(baa.ben.bb) = True Then
                        content_disposition.FileName = Uri.UnescapeDataString(content_disposition.FileName)
                    End If

                ElseIf paramName.ToLowerInvariant.StartsWith(baa.ben.vU) = True Then
                    content_disposition.FileNameUnicode = paramValue.Trim(CType(baa.ben.vt, Char()))

                    ' Keeps the text after the last apostrophe. For example, a'b'c becomes c.
                    If content_disposition.FileNameUnicode.Contains("'"c) = True Then
                        Dim ssXX As String() = Split(content_disposition.FileNameUnicode, "'"c, , CompareMethod.Text)
                        content_disposition.FileNameUnicode = ssXX(ssXX.Length - 1)
                    End If

                    If content_disposition.FileNameUnicode.Contains(baa.ben.bb) = True Then
                        content_disposition.FileNameUnicode = Uri.UnescapeDataString(content_disposition.FileNameUnicode)
                    End If
                Else
                    Try
                        ' StringDictionary lower-cases keys and Add throws on a repeat. The
                        ' exception is swallowed, so the first value of a repeated name is kept.
                        content_disposition.Parameterss.Add(paramName, paramValue)
                    Catch ex As Exception

                    End Try
                End If
            Next i

            Return content_disposition
        Catch ex As Exception

            Return Nothing
        End Try

    End Function

End Class
End Namespace
