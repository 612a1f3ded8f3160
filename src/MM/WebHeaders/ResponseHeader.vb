Namespace MM.WebHeaders

    ''' <summary>
    ''' Headers of an HTTP response, read from the raw header text (ToString gives them back).
    ''' </summary>
    Public Class ResponseHeader
        Inherits System.Net.WebHeaderCollection

        ''' <summary>Status code of the response line ("HTTP/1.1 404 Not Found" gives 404); 0 if none.</summary>
        Public Property StatusCode As Integer

        ''' <summary>
        ''' The last header block of raw: curl writes one block per redirect and per proxy
        ''' CONNECT, each ended by an empty line.
        ''' </summary>
        Public Shared Function Parse(raw As String) As ResponseHeader
            Dim h As New ResponseHeader
            Dim blocks = If(raw, String.Empty).Split({vbCrLf & vbCrLf, vbLf & vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim lines = blocks.LastOrDefault()?.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If lines Is Nothing OrElse lines.Length = 0 Then Return h
            Dim status = lines(0).Split(" "c)
            If status.Length > 1 Then Integer.TryParse(status(1), h.StatusCode)
            For Each l In lines.Skip(1)
                Dim i = l.IndexOf(":"c)
                If i > 0 Then h.AddWithoutValidate(l.Substring(0, i).Trim(), l.Substring(i + 1).Trim())
            Next
            Return h
        End Function

    End Class

End Namespace
