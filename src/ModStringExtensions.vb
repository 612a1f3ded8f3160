''' <summary>String helpers of the file downloader.</summary>
Public Module ModStringExtensions
    ''' <summary>s split at every occurrence of separator (the whole s when separator is empty).</summary>
    Public Function SplitByString(s As String, separator As String) As String()
        If String.IsNullOrEmpty(separator) Then Return {s}
        Return s.Split({separator}, StringSplitOptions.None)
    End Function
    ''' <summary>s without any occurrence of text.</summary>
    Public Function RemoveText(s As String, text As String) As String
        If String.IsNullOrEmpty(text) Then Return s
        Return s.Replace(text, String.Empty)
    End Function
End Module
