' Converts objects to and from JSON with DataContractJsonSerializer, either as UTF-8 strings or as
' files. Files can be written plain, gzip-compressed, or gzip-compressed and then passed through
' Kripto with a password. Each reader mirrors one writer: the password reader undoes the Kripto
' step and then decompresses, and the path-only reader uses GF.IsGZipHeader to choose between the
' compressed and plain layouts. A missing file, a null value or an empty string gives Nothing,
' which for a value type T is its default.
Imports System.Runtime.Serialization.Json
Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.IO.Compression


Namespace MM
Public Class JsonHelperNet4

#Region " File Helper "

    Public Shared Function Serialize2JSONString(Of T)(ByVal value As T) As String

        If value Is Nothing Then
            Return Nothing
        End If


        Using stream As New MemoryStream()
            Dim ser As New DataContractJsonSerializer(GetType(T))
            Dim retVal As String
            ' The writer owns the stream, so disposing it also closes the MemoryStream before the
            ' bytes are read.
            Using writer = JsonReaderWriterFactory.CreateJsonWriter(stream, Encoding.UTF8, True)
                ser.WriteObject(writer, value)
                writer.Flush()
            End Using

            ' MemoryStream.ToArray still returns the buffered bytes after the stream has been
            ' closed, so this read works once the writer is disposed.
            retVal = Encoding.UTF8.GetString(stream.ToArray())
            Return retVal

        End Using

    End Function

    ''' <summary>
    ''' With Conpress True, the output is gzip only and the path-only DeserializeFromJSONFile can
    ''' read it back.
    ''' </summary>
    Public Shared Sub Serialize2JSONFile(Of T)(path As String, value As T, Optional Conpress As Boolean = False)
        If value Is Nothing Then Exit Sub
        Const bufferSize As Integer = 1024 * 1024
        If Conpress Then
            Using fs As FileStream = New FileStream(path, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None, bufferSize)
                ' OpenOrCreate does not truncate an existing file, so the length is cleared here.
                ' Without it, a shorter new payload would leave trailing bytes from the old file.
                fs.SetLength(0)
                Using gzipStream = New GZipStream(fs, CompressionMode.Compress)
                    Using writer = JsonReaderWriterFactory.CreateJsonWriter(gzipStream, Encoding.UTF8, True)
                        Dim ser As New DataContractJsonSerializer(GetType(T))
                        ser.WriteObject(writer, value)
                        writer.Flush()
                    End Using
                End Using
            End Using
        Else
            Using fs As FileStream = New FileStream(path, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None, bufferSize)
                fs.SetLength(0)
                Using writer = JsonReaderWriterFactory.CreateJsonWriter(fs, Encoding.UTF8, True)
                    Dim ser As New DataContractJsonSerializer(GetType(T))
                    ser.WriteObject(writer, value)
                    writer.Flush()
                End Using
            End Using
        End If


    End Sub

    ''' <summary>
    ''' Unlike the other writer, this overload does not check for a null value before serializing.
    ''' </summary>
    Public Shared Sub Serialize2JSONFile(Of T)(path As String, value As T, password As String)

        Const bufferSize As Integer = 1024 * 1024
        Using fs As FileStream = New FileStream(path, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None, bufferSize)

            Using m As MemoryStream = New MemoryStream()
                fs.SetLength(0)
                Dim buf() As Byte
                ' leaveOpen is True so that m survives disposal of g. Disposing g first writes the
                ' final compressed block, which must happen before m is copied out.
                Using g As GZipStream = New GZipStream(m, CompressionMode.Compress, True)

                    Using writer = JsonReaderWriterFactory.CreateJsonWriter(g, Encoding.UTF8, True)
                        Dim ser As New DataContractJsonSerializer(GetType(T))
                        ser.WriteObject(writer, value)
                        writer.Flush()
                    End Using

                End Using
                m.Seek(0, SeekOrigin.Begin)
                buf = m.ToArray()
                ' Only the fully compressed buffer goes through Kripto.
                ' DeserializeFromJSONFile(path, password) must reverse this with the same password
                ' and algorithm before it can decompress.
                buf = Kripto.EncryptByteArray(buf, password, Kripto.SymmetricAlgorithms.RijndaelManagedi)
                fs.Write(buf, 0, buf.Length)
            End Using
        End Using


    End Sub

    Public Shared Function DeserializeFromJSONFile(Of T)(path As String, password As String) As T

        If Not System.IO.File.Exists(path) Then Return Nothing
        Dim buf() As Byte
        buf = System.IO.File.ReadAllBytes(path)
        ' The bytes are copied into a MemoryStream and rewound so that the gzip reader starts at
        ' offset zero.
        buf = Kripto.DecryptByteArray(buf, password, Kripto.SymmetricAlgorithms.RijndaelManagedi)
        Using m As MemoryStream = New MemoryStream()
            m.Write(buf, 0, buf.Length)
            m.Seek(0, SeekOrigin.Begin)
            Using g As GZipStream = New GZipStream(m, CompressionMode.Decompress)
                Dim ser As New DataContractJsonSerializer(GetType(T))
                ' XmlDictionaryReaderQuotas.Max lifts the reader's size limits, so large payloads
                ' are not rejected.
                Using r = JsonReaderWriterFactory.CreateJsonReader(g, Encoding.UTF8, XmlDictionaryReaderQuotas.Max, Nothing)
                    Return DirectCast(ser.ReadObject(r), T)
                End Using
            End Using
        End Using


    End Function


    Public Shared Function DeserializeFromJSONFile(Of T)(path As String) As T
        If Not File.Exists(path) Then Return Nothing
        ' The header check chooses the branch, so a file written by either non-password writer
        ' path reads back here without a flag.
        Dim IsGZipTrue As Boolean = GF.IsGZipHeader(path)

        If IsGZipTrue Then
            Using fs As FileStream = New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.None, 1024 * 16)
                Using g As GZipStream = New GZipStream(fs, CompressionMode.Decompress)
                    Dim ser As New DataContractJsonSerializer(GetType(T))
                    Using reader = JsonReaderWriterFactory.CreateJsonReader(g, Encoding.UTF8, XmlDictionaryReaderQuotas.Max, Nothing)
                        Return DirectCast(ser.ReadObject(reader), T)
                    End Using
                End Using
            End Using
        Else
            Using fs As FileStream = New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read, 1024 * 16)
                Dim ser As New DataContractJsonSerializer(GetType(T))
                Using reader = JsonReaderWriterFactory.CreateJsonReader(fs, Encoding.UTF8, XmlDictionaryReaderQuotas.Max, Nothing)
                    Return DirectCast(ser.ReadObject(reader), T)
                End Using
            End Using
        End If

    End Function

    Public Shared Function DeserializeFromJSONString(Of T)(sJson As String) As T

        ' An empty or null string gives Nothing rather than a parse error.
        If String.IsNullOrEmpty(sJson) Then Return Nothing

        Using stream As New MemoryStream(Encoding.UTF8.GetBytes(sJson))
            Dim ser As New DataContractJsonSerializer(GetType(T))
            ' The serializer reads the UTF-8 bytes directly, which is the same encoding that
            ' Serialize2JSONString produces.
            Return DirectCast(ser.ReadObject(stream), T)
        End Using

    End Function

#End Region

End Class
End Namespace
