Namespace MM

    ''' <summary>XmlSerializer helpers: objects to and from XML files, streams and strings.</summary>
    Public NotInheritable Class XMLx

        ''' <summary>Writes obj as UTF-8 XML to the file (its folder is created); False on failure.</summary>
        Public Shared Function Serialize2XMLfile(Of T)(filePath As String, obj As T) As Boolean
            Try
                Dim dir = Path.GetDirectoryName(filePath)
                If Not String.IsNullOrEmpty(dir) Then Directory.CreateDirectory(dir)
                Using fs As New FileStream(filePath, FileMode.Create, FileAccess.Write, FileShare.None)
                    Return Serialize2XMLfile(fs, obj)
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function
        ''' <summary>Writes obj as UTF-8 XML to the stream; False on failure.</summary>
        Public Shared Function Serialize2XMLfile(Of T)(s As Stream, obj As T) As Boolean
            Try
                Using w = Xml.XmlWriter.Create(s, New Xml.XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False), .Indent = True, .CloseOutput = False})
                    Dim ser As New Xml.Serialization.XmlSerializer(GetType(T))
                    ser.Serialize(w, obj)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
        Public Shared Function DeserializeFromXMLfile(Of T)(filePath As String) As T
            Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                Return DirectCast(New Xml.Serialization.XmlSerializer(GetType(T)).Deserialize(fs), T)
            End Using
        End Function
        Public Shared Function DeserializeFromXMLString(Of T)(xml As String) As T
            Using r As New StringReader(xml)
                Return DirectCast(New Xml.Serialization.XmlSerializer(GetType(T)).Deserialize(r), T)
            End Using
        End Function
        ''' <summary>Same as DeserializeFromXMLString, for XML text received as UTF-8 (a leading BOM is dropped).</summary>
        Public Shared Function DeserializeFromXMLStringUTF8(Of T)(xml As String) As T
            Return DeserializeFromXMLString(Of T)(xml.TrimStart(ChrW(&HFEFF)))
        End Function
        ''' <summary>obj as UTF-8 XML text on a single line (no indenting), without a BOM.</summary>
        Public Shared Function Serialize2XMLStringUTF8(Of T)(obj As T) As String
            Using ms As New MemoryStream
                Using w = Xml.XmlWriter.Create(ms, New Xml.XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False), .Indent = False})
                    Dim ser As New Xml.Serialization.XmlSerializer(GetType(T))
                    ser.Serialize(w, obj)
                End Using
                Return Text.Encoding.UTF8.GetString(ms.ToArray())
            End Using
        End Function
    End Class

End Namespace
