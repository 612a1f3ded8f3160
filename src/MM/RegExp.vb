' Wraps shared, precompiled regular expressions that pull the charset or version out of HTML meta
' tags and XML declarations, split text on spaces or newlines, strip blank lines, collapse runs of
' whitespace, and test strings for hex numbers or an address-and-port pattern. Each Try-wrapped
' method swallows any exception and falls back to a neutral result: an empty string, the unchanged
' input, or False. The two address-and-port expressions are built on first use from Vars.U_CHECK
' and then kept in shared fields.
Imports System.Text.RegularExpressions

Namespace MM

Partial Public Class RegExp

#Region "DECLARATIONS"

    Private Shared ReadOnly matchHtmlCharsetMeta As New Regex("charset=['|""]?(.*?)['|""|\s]",
                                                      RegexOptions.Compiled)

    Private Shared ReadOnly matchSplitWithSpace As New Regex("\s+",
                                                              RegexOptions.Compiled)

    ''' <summary>
    ''' Group 1 lazily captures the quoted value after version=, so `&lt;?xml version="1.0"
    ''' encoding="utf-8"?&gt;` yields "1.0".
    ''' </summary>
    Private Shared xmlVersionMatch As New Regex("<\?xml.*version=['|""](.*?)['|""].*\?>",
                                                    RegexOptions.Compiled)

    ''' <summary>
    ''' Same shape as the version pattern, so the declaration above yields "utf-8" from the encoding
    ''' attribute.
    ''' </summary>
    Private Shared xmlCharsetMatch As New Regex("<\?xml.*encoding=['|""](.*?)['|""].*\?>",
                                                    RegexOptions.Compiled)

    ''' <summary>
    ''' Quotes around the value are optional; the lazy group stops at the first quote or whitespace,
    ''' so `&lt;meta charset=utf-8 &gt;` yields "utf-8".
    ''' </summary>
    Private Shared htmlCharsetMatch As New Regex("<meta.*charset=['|""]?(.*?)['|""|\s].*?>",
                                                     RegexOptions.Compiled)

    ''' <summary>
    ''' Splits on a single space, so consecutive spaces produce empty entries: "a  b" gives {"a",
    ''' "", "b"}.
    ''' </summary>
    Private Shared splitWithSpaceRegex As Regex = New Regex(" ", RegexOptions.Compiled)
    ''' <summary>
    ''' The pattern is the platform newline sequence, so text that uses a different line ending is
    ''' not split.
    ''' </summary>
    Private Shared splitWithNewLineRegex As Regex = New Regex(Environment.NewLine, RegexOptions.Compiled)
    ''' <summary>
    ''' Multiline lets ^ and $ match at each line boundary, so every whitespace-only line is removed
    ''' together with its trailing \n.
    ''' </summary>
    Private Shared removeEmptyLinesRegex As Regex = New Regex("^\s*$\n", RegexOptions.Multiline Or RegexOptions.Compiled)

    ''' <summary>
    ''' The number may carry an optional 0x, $ or # prefix and is found anywhere, so "zz 1f" matches
    ''' because "1f" stands alone as a word.
    ''' </summary>
    Private Shared validHexRegex As Regex = New Regex(
            "(?<hexNum>\b((0x)|\$|#)?[\da-f]+\b)", RegexOptions.Compiled Or RegexOptions.IgnoreCase)

    ''' <summary>
    ''' Stays Nothing until isValidIPaddressAndPort first builds it.
    ''' </summary>
    Private Shared validIPaddressAndPortRegex As Regex = Nothing
    Private Shared onlyValidIPaddressAndPortRegex As Regex = Nothing

#End Region

    Public Shared Function ParseHtmlCharsetFromMetaTag(ByVal html As String) As String
        Try
            Dim Match As Match = htmlCharsetMatch.Match(html)
            If Match.Success Then
                ' Group 1 holds only the captured charset, not the surrounding tag text.
                Return Match.Groups(1).Value
            End If
        Catch ex As Exception
        End Try

        Return String.Empty
    End Function

    Public Shared Function ParseCharsetFromXml(ByVal xml As String) As String
        Try
            Dim Match As Match = xmlCharsetMatch.Match(xml)
            If Match.Success Then
                Return Match.Groups(1).Value
            End If
        Catch ex As Exception
        End Try

        Return String.Empty
    End Function

    Public Shared Function ParseXmlVersion(ByVal xml As String) As String
        Try
            Dim Match As Match = xmlVersionMatch.Match(xml)
            If Match.Success Then
                Return Match.Groups(1).Value
            End If
        Catch ex As Exception
        End Try

        Return String.Empty
    End Function

    Public Shared Function SplitWithSpace(ByVal str As String) As String()
        Return splitWithSpaceRegex.Split(str)
    End Function

    Public Shared Function SplitWithNewLine(ByVal str As String) As String()
        Return splitWithNewLineRegex.Split(str)
    End Function

    Public Shared Function RemoveEmptyLines(ByVal str As String) As String
        Try
            Return removeEmptyLinesRegex.Replace(str, String.Empty)
        Catch ex As Exception
        End Try
        Return str
    End Function

    ' result of " " or "     " is " "; result of  " A C B   " is " A C B " 
    Public Shared Function ReplaceMultipleSpaceWithSingleSpace(ByVal StringToCheck As String, ByVal KeepNewLines As Boolean) As String
        Try
            If KeepNewLines Then
                ' Only spaces and tabs collapse here, so "a \t b\n\nc" becomes "a b\n\nc"; the
                ' other branch would give "a b c".
                Return Regex.Replace(StringToCheck, "[ \t]+", " ")
            Else
                Return Regex.Replace(StringToCheck, "\s+", " ")
            End If
        Catch ex As Exception
        End Try
        Return StringToCheck
    End Function

    Public Shared Function isValidHexString(ByVal str As String) As Boolean

        Try
            ' IsMatch succeeds on a match anywhere in the string, not only on the whole string.
            Return validHexRegex.IsMatch(str)
        Catch ex As Exception
        End Try
        Return False
    End Function

    Public Shared Function isContainsValidIPaddressAndPort(ByVal s As String) As Boolean
        Try
            ' Built once on the first call and reused by later calls.
            If onlyValidIPaddressAndPortRegex Is Nothing Then
                onlyValidIPaddressAndPortRegex = New Regex(
                    Vars.U_CHECK,
                    RegexOptions.Compiled)
            End If
            Return onlyValidIPaddressAndPortRegex.IsMatch(s)
        Catch ex As Exception
        End Try
        Return False
    End Function

    Public Shared Function isValidIPaddressAndPort(ByVal s As String) As Boolean
        Try
            If validIPaddressAndPortRegex Is Nothing Then
                validIPaddressAndPortRegex = New Regex(
                    Vars.U_CHECK,
                    RegexOptions.Compiled)
            End If
            Return validIPaddressAndPortRegex.IsMatch(s)
        Catch ex As Exception
        End Try
        Return False
    End Function

End Class

End Namespace
