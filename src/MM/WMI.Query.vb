Namespace MM
    Partial Public Class WMI
        ''' <summary>
        ''' Instances of a WMI class (SELECT * FROM className [WHERE condition]; className may also be a
        ''' whole SELECT query) in scope (e.g. "root\CIMV2"; empty is the default scope), each copied into a new T: every WMI
        ''' property sets T's public field or writable property of the same name (case ignored).
        ''' Dates (DMTF text) are converted for Date members. Errors of the WMI query reach the caller.
        ''' </summary>
        Public Shared Function ParseWMIclass(Of T As New)(className As String, Optional condition As String = "", Optional scope As String = "") As T()
            Dim q = If(className.TrimStart().StartsWith("SELECT", StringComparison.OrdinalIgnoreCase), className, "SELECT * FROM " & className) & If(String.IsNullOrEmpty(condition), String.Empty, " WHERE " & condition)
            Dim flags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase
            Dim result As New List(Of T)
            Using searcher = If(String.IsNullOrEmpty(scope), New Management.ManagementObjectSearcher(q), New Management.ManagementObjectSearcher(scope, q))
                For Each mo As Management.ManagementBaseObject In searcher.Get()
                    Dim item As New T
                    For Each p As Management.PropertyData In mo.Properties
                        If p.Value Is Nothing Then Continue For
                        Try
                            Dim f = GetType(T).GetField(p.Name, flags)
                            Dim pr = If(f Is Nothing, GetType(T).GetProperty(p.Name, flags), Nothing)
                            Dim target = If(f IsNot Nothing, f.FieldType, If(pr IsNot Nothing AndAlso pr.CanWrite, pr.PropertyType, Nothing))
                            If target Is Nothing Then Continue For
                            Dim v As Object = p.Value
                            If target Is GetType(Date) AndAlso TypeOf v Is String Then
                                v = Management.ManagementDateTimeConverter.ToDateTime(CStr(v))
                            ElseIf Not target.IsInstanceOfType(v) Then
                                v = Convert.ChangeType(v, target, Globalization.CultureInfo.InvariantCulture)
                            End If
                            If f IsNot Nothing Then f.SetValue(item, v) Else pr.SetValue(item, v, Nothing)
                        Catch ex As Exception
                        End Try
                    Next
                    result.Add(item)
                Next
            End Using
            Return result.ToArray()
        End Function
    End Class
End Namespace
