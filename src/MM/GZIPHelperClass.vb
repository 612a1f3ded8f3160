Imports System.IO
Imports System.IO.Compression
Imports System.Security
Imports System.Security.Cryptography

Namespace MM
''' <summary>
''' Zakomprimuje a odkomprimuje pole bajtov
''' Vyuziva algoritmus GZIP
''' Nastavuje vyrovnavaciu pamet na 2MB
''' </summary>
''' <remarks>
''' Je potrebne mysliet na to, ze kazde kompresovanie obsahuje metadata o danom compresse
''' -> napriklad pri komprimovani jedneho byteu sa ziskanych udaju vytvori viac
''' Ak ma zmysel, tak toto nastala iba pri malych datach, inac je zisk kapacity komprimovanym suborom podstatny
''' -> "This is a test string" = 21Byte zkomprimovaný má veľkosť v 98Byte
''' 
''' </remarks>
Public Class GZIPHelperClass
    ' Konštanty pre chybové hlásky
    Const CANNOTREAD = "CANNOTREAD"
    Const CANNOTWRITE = "CANNOTWRITE"
    Const CANNOTSEEK = "CANNOTSEEK"
    ' Vyrovnávacia pamäť vo veľkosti 2MB
    Private Shared bufferSize As Integer = 2097152

#Region "SYMETRIC ENCRYPTION"

#Region "BYT ARRAY"

    ''' <summary>
    ''' Supplies ProtectedText.Values.DefaultPassword() as the password, so whether the output is
    ''' also encrypted depends on what that value is.
    ''' </summary>
    Public Shared Function Compress(ByVal bytes() As Byte) As Byte()
        Return Compress(bytes, ProtectedText.Values.DefaultPassword())
    End Function

    ''' <summary>
    ''' A Nothing array returns Nothing instead of throwing. An empty array still yields a non-empty
    ''' result, because the gzip header and trailer are always written.
    ''' </summary>
    Public Shared Function Compress(ByVal bytes() As Byte, ByVal passWord_ As SecureString) As Byte()
        ' Nesmie proba komprimovat nothing
        If bytes Is Nothing Then
            Return Nothing
        End If
        ' Wraps the input array in a memory stream so the stream overload does the work; the
        ' result is collected in a second, growable memory stream.
        Using uncompressed As New System.IO.MemoryStream(bytes)
            Using compressed As New System.IO.MemoryStream()
                Compress(uncompressed, compressed, passWord_)
                ' ToArray copies every byte written to the memory stream, regardless of its
                ' current position.
                Return compressed.ToArray()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' A Nothing or empty password leaves the SecureString as Nothing, which makes the stream
    ''' overload skip encryption and produce plain gzip. Any other string is copied character by
    ''' character into a SecureString. Both branches call the same overload; the If only decides
    ''' whether that SecureString is built.
    ''' </summary>
    Public Shared Function Compress(ByVal bytes() As Byte, ByVal passWord_ As String) As Byte()
        Dim securePassword_ As SecureString = Nothing
        If Not String.IsNullOrEmpty(passWord_) Then
            securePassword_ = New SecureString()
            Dim characters() As Char = passWord_.ToCharArray()
            For Each character As Char In characters
                securePassword_.AppendChar(character)
            Next
            Return Compress(bytes, securePassword_)
        Else
            Return Compress(bytes, securePassword_)
        End If
    End Function

#End Region

#Region "STREAM"

    Public Shared Sub Compress(ByVal uncompressed As System.IO.Stream, ByVal compressed As System.IO.Stream)
        Compress(uncompressed, compressed, ProtectedText.Values.DefaultPassword())
    End Sub

    Public Shared Sub Compress(ByVal uncompressed As IO.Stream, ByVal compressed As IO.Stream, ByVal passWord_ As String)
        Dim securePassword_ As SecureString = Nothing
        If Not String.IsNullOrEmpty(passWord_) Then
            securePassword_ = New SecureString()
            Dim characters() As Char = passWord_.ToCharArray()
            For Each character As Char In characters
                securePassword_.AppendChar(character)
            Next
            Compress(uncompressed, compressed, securePassword_)
        Else
            Compress(uncompressed, compressed, securePassword_)
        End If
    End Sub

    ''' <summary>
    ''' Checks the arguments in a fixed order. A Nothing stream throws ArgumentNullException; an
    ''' unreadable source or unwritable target throws ArgumentException. All messages come from
    ''' ProtectedText.Values.
    ''' </summary>
    Public Shared Sub Compress(ByVal uncompressed As System.IO.Stream, ByVal compressed As System.IO.Stream, ByVal passWord_ As SecureString)
        If uncompressed Is Nothing Then
            Throw New ArgumentNullException(ProtectedText.Values.UncompressedArgument())
        End If
        If compressed Is Nothing Then
            Throw New ArgumentNullException(ProtectedText.Values.CompressedArgument())
        End If
        If Not uncompressed.CanRead Then
            Throw New ArgumentException(ProtectedText.Values.CannotReadMessage(), ProtectedText.Values.UncompressedParameter())
        End If
        If Not compressed.CanWrite Then
            Throw New ArgumentException(ProtectedText.Values.CannotWriteMessage(), ProtectedText.Values.CompressedParameter())
        End If
        ' With a password, data flows through three stages: source, then gzip, then AES
        ' encryption, then the target stream. Without one, only gzip is applied.
        If passWord_ IsNot Nothing Then
            ' Vyrovnávacia pamäť vo veľkosti 2MB
            Dim buffer(bufferSize - 1) As Byte
            Dim cryptoProvider As Kripto.SymmetricAlgorithms = Kripto.SymmetricAlgorithms.AesManagedi
            Dim cryptoAlgo As SymmetricAlgorithm = Kripto.GetCryptoAlgorithm(cryptoProvider)
            Using cryptoAlgo
                ' Klúčové hodnoty
                Dim key() As Byte = Kripto.CreateIVorKey(passWord_, Kripto.IV_KEY.Key, cryptoAlgo)
                ' Key and IV are both derived from the same password by the same routine.
                ' Decompress repeats this derivation, so it must be given the password used here.
                Dim iv() As Byte = Kripto.CreateIVorKey(passWord_, Kripto.IV_KEY.IV, cryptoAlgo)
                Dim encryptor As ICryptoTransform = cryptoAlgo.CreateEncryptor(key, iv)
                ' The leaveOpen argument True keeps the caller's target stream open after the
                ' crypto stream is disposed. This lets the byte-array overload read it back
                ' afterwards.
                Using cryptoStream As New CryptoStream(compressed, encryptor, CryptoStreamMode.Write, True)
                    Using zs As New GZipStream(cryptoStream, CompressionMode.Compress, True)
                        While True
                            ' Read may return fewer bytes than requested, so only i bytes are
                            ' written. For example, a 5 MB source is read as 2 MB, 2 MB and 1 MB,
                            ' and then 0 ends the loop.
                            Dim i As Integer = uncompressed.Read(buffer, 0, buffer.Length)
                            If i = 0 Then
                                Exit While
                            End If
                            zs.Write(buffer, 0, i)
                            zs.Flush()
                        End While
                    End Using
                    ' This runs only after the gzip stream has been disposed, because disposing it
                    ' writes the gzip trailer into the crypto stream. Finalising the crypto stream
                    ' first would leave that trailer outside the encrypted output.
                    cryptoStream.FlushFinalBlock()
                End Using
                ' Overwrites the derived IV bytes with zeros once the crypto stream has been
                ' closed.
                Array.Clear(iv, 0, iv.Length)
            End Using
        Else
            ' The unencrypted path writes gzip straight into the target and leaves it open
            ' afterwards. The gzip trailer is emitted when this Using block ends.
            Using zs As GZipStream = New GZipStream(compressed, CompressionMode.Compress, True)
                ' Vyrovnávacia pamäť vo veľkosti 2MB
                Dim buffer(bufferSize - 1) As Byte
                While True
                    Dim i As Integer = uncompressed.Read(buffer, 0, buffer.Length)
                    If i = 0 Then
                        Exit While
                    End If
                    zs.Write(buffer, 0, i)
                End While
                zs.Flush()
            End Using
        End If
    End Sub

#End Region

#Region "BYTE ARRAY"

    ''' <summary>
    ''' Uses the same default password as the parameterless Compress, so data from that overload
    ''' round-trips through this one.
    ''' </summary>
    Public Shared Function Decompress(ByVal bytes() As Byte) As Byte()
        Return Decompress(bytes, ProtectedText.Values.DefaultPassword())
    End Function

    ''' <summary>
    ''' Mirrors the Compress string overload. A Nothing or empty password means the input is read as
    ''' plain gzip without decryption.
    ''' </summary>
    Public Shared Function Decompress(ByVal bytes() As Byte, ByVal passWord_ As String) As Byte()
        Dim securePassword_ As SecureString = Nothing
        If Not String.IsNullOrEmpty(passWord_) Then
            securePassword_ = New SecureString()
            Dim characters() As Char = passWord_.ToCharArray()
            For Each character As Char In characters
                securePassword_.AppendChar(character)
            Next
            Return Decompress(bytes, securePassword_)
        Else
            Return Decompress(bytes, securePassword_)
        End If
    End Function

    ''' <summary>
    ''' A Nothing array returns Nothing. Otherwise the bytes are wrapped in a memory stream, and the
    ''' decoded output is gathered in a second one.
    ''' </summary>
    Public Shared Function Decompress(ByVal bytes() As Byte, ByVal passWord_ As SecureString) As Byte()
        ' Nesmie proba dekomprimovat nothing
        If bytes Is Nothing Then
            Return Nothing
        End If
        Using compressed As New MemoryStream(bytes)
            Using uncompressed As New MemoryStream()
                Decompress(compressed, uncompressed, passWord_)
                Return uncompressed.ToArray
            End Using
        End Using
    End Function

#End Region

#Region "STREAM"

    Public Shared Sub Decompress(ByVal compressed As System.IO.Stream, ByVal uncompressed As System.IO.Stream)
        Decompress(compressed, uncompressed, ProtectedText.Values.DefaultPassword())
    End Sub

    Public Shared Sub Decompress(ByVal compressed As IO.Stream, ByVal uncompressed As IO.Stream, ByVal passWord_ As String)
        Dim securePassword_ As SecureString = Nothing
        If Not String.IsNullOrEmpty(passWord_) Then
            securePassword_ = New SecureString()
            Dim characters() As Char = passWord_.ToCharArray()
            For Each character As Char In characters
                securePassword_.AppendChar(character)
            Next
            Decompress(compressed, uncompressed, securePassword_)
        Else
            Decompress(compressed, uncompressed, securePassword_)
        End If
    End Sub

    ''' <summary>
    ''' Reverses Compress: source, then AES decryption, then gunzip, then the target. The password
    ''' must match the one used for compression. Data compressed without a password must be
    ''' decompressed without one, and the reverse also holds.
    ''' </summary>
    Public Shared Sub Decompress(ByVal compressed As System.IO.Stream, ByVal uncompressed As System.IO.Stream, ByVal passWord_ As SecureString)
        If compressed Is Nothing Then
            Throw New ArgumentNullException(ProtectedText.Values.CompressedArgument())
        End If
        If uncompressed Is Nothing Then
            Throw New ArgumentNullException(ProtectedText.Values.UncompressedArgument())
        End If
        If Not compressed.CanRead Then
            Throw New ArgumentException(ProtectedText.Values.CannotReadMessage(), ProtectedText.Values.CompressedParameter())
        End If
        If Not uncompressed.CanWrite Then
            Throw New ArgumentException(ProtectedText.Values.CannotWriteMessage(), ProtectedText.Values.UncompressedParameter())
        End If
        ' The buffer is allocated before the decryptor is set up. Each pass of the loop copies at
        ' most 2097152 decoded bytes.
        If passWord_ IsNot Nothing Then
            ' Alokovanie bufferu na velkost 2MB
            Dim buffer(bufferSize - 1) As Byte
            Dim cryptoProvider As Kripto.SymmetricAlgorithms = Kripto.SymmetricAlgorithms.AesManagedi
            Dim cryptoAlgo As SymmetricAlgorithm = Kripto.GetCryptoAlgorithm(cryptoProvider)
            Using cryptoAlgo
                ' Klúče
                Dim key() As Byte = Kripto.CreateIVorKey(passWord_, Kripto.IV_KEY.Key, cryptoAlgo)
                Dim iv() As Byte = Kripto.CreateIVorKey(passWord_, Kripto.IV_KEY.IV, cryptoAlgo)
                Dim decryptor As ICryptoTransform = cryptoAlgo.CreateDecryptor(key, iv)
                ' The decrypting stream reads from the caller's source and leaves it open when
                ' disposed.
                Using cryptoStream As New CryptoStream(compressed, decryptor, CryptoStreamMode.Read, True)
                    ' This gzip stream does not pass leaveOpen, so disposing it also disposes the
                    ' crypto stream beneath it. The caller's source stays open, because the crypto
                    ' stream was built with leaveOpen True.
                    Using zs As New GZipStream(cryptoStream, CompressionMode.Decompress)
                        While True
                            ' Read returns 0 only when the gzip data is exhausted. Shorter reads
                            ' are written out exactly as received.
                            Dim i As Integer = zs.Read(buffer, 0, buffer.Length)
                            If i = 0 Then
                                Exit While
                            End If
                            uncompressed.Write(buffer, 0, i)
                        End While
                    End Using
                End Using
            End Using
            ' Flushes the target once all decoding layers are closed, so buffered output reaches
            ' it before the method returns.
            uncompressed.Flush()
        Else
            ' The unencrypted path reads gzip directly from the source and leaves that stream open
            ' for the caller.
            Using zs As New GZipStream(compressed, CompressionMode.Decompress, True)
                ' Alokovanie bufferu na velkost 2MB
                Dim buffer(bufferSize - 1) As Byte
                While True
                    Dim i As Integer = zs.Read(buffer, 0, buffer.Length)
                    If i = 0 Then
                        Exit While
                    End If
                    uncompressed.Write(buffer, 0, i)
                End While
                uncompressed.Flush()
            End Using
        End If
    End Sub

#End Region

#End Region

End Class
End Namespace
