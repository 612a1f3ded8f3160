Namespace MM

    ''' <summary>
    ''' Password-based symmetric encryption. Key and IV are derived from the password alone
    ''' (PBKDF2, fixed salts), so the same password always decrypts what it encrypted: files the
    ''' program writes with a password (proxy lists, settings, bridge lines) read back with it.
    ''' </summary>
    Public NotInheritable Class Kripto
        Public Enum SymmetricAlgorithms
            RijndaelManagedi
            AesManagedi
        End Enum
        Public Enum IV_KEY
            IV
            Key
        End Enum
        ''' <summary>How EncryptString encodes its bytes (and DecryptString reads them).</summary>
        Public Enum EncryptionReturnTypes
            Base64UrlFriendly
        End Enum

        Private Shared ReadOnly SaltKey As Byte() = Text.Encoding.ASCII.GetBytes("ZalsaNo.Kripto.Key")
        Private Shared ReadOnly SaltIV As Byte() = Text.Encoding.ASCII.GetBytes("ZalsaNo.Kripto.IV")

        Public Shared Function GetCryptoAlgorithm(algo As SymmetricAlgorithms) As Security.Cryptography.SymmetricAlgorithm
            If algo = SymmetricAlgorithms.AesManagedi Then Return New Security.Cryptography.AesManaged()
            Return New Security.Cryptography.RijndaelManaged()
        End Function

        ''' <summary>Key (KeySize bits) or IV (BlockSize bits) for the algorithm, from the password.</summary>
        Public Shared Function CreateIVorKey(password As String, part As IV_KEY, algo As Security.Cryptography.SymmetricAlgorithm) As Byte()
            Using d As New Security.Cryptography.Rfc2898DeriveBytes(If(password, String.Empty), If(part = IV_KEY.Key, SaltKey, SaltIV), 1000)
                Return d.GetBytes(If(part = IV_KEY.Key, algo.KeySize, algo.BlockSize) \ 8)
            End Using
        End Function
        Public Shared Function CreateIVorKey(password As Security.SecureString, part As IV_KEY, algo As Security.Cryptography.SymmetricAlgorithm) As Byte()
            Return CreateIVorKey(ToPlain(password), part, algo)
        End Function

        Public Shared Function EncryptByteArray(data As Byte(), password As String, algo As SymmetricAlgorithms) As Byte()
            Return Transform(data, password, algo, True)
        End Function
        Public Shared Function EncryptByteArray(data As Byte(), password As Security.SecureString, algo As SymmetricAlgorithms) As Byte()
            Return Transform(data, ToPlain(password), algo, True)
        End Function
        Public Shared Function DecryptByteArray(data As Byte(), password As String, algo As SymmetricAlgorithms) As Byte()
            Return Transform(data, password, algo, False)
        End Function
        Public Shared Function DecryptByteArray(data As Byte(), password As Security.SecureString, algo As SymmetricAlgorithms) As Byte()
            Return Transform(data, ToPlain(password), algo, False)
        End Function

        ''' <summary>UTF-8 text encrypted and encoded as returnType.</summary>
        Public Shared Function EncryptString(plain As String, password As String, returnType As EncryptionReturnTypes, algo As SymmetricAlgorithms) As String
            Dim b = EncryptByteArray(Text.Encoding.UTF8.GetBytes(plain), password, algo)
            Return Convert.ToBase64String(b).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
        End Function
        Public Shared Function EncryptString(plain As String, password As Security.SecureString, returnType As EncryptionReturnTypes, algo As SymmetricAlgorithms) As String
            Return EncryptString(plain, ToPlain(password), returnType, algo)
        End Function
        Public Shared Function DecryptString(encoded As String, password As String, returnType As EncryptionReturnTypes, algo As SymmetricAlgorithms) As String
            Dim s = encoded.Trim().Replace("-"c, "+"c).Replace("_"c, "/"c)
            s = s.PadRight(s.Length + (4 - s.Length Mod 4) Mod 4, "="c)
            Return Text.Encoding.UTF8.GetString(DecryptByteArray(Convert.FromBase64String(s), password, algo))
        End Function
        Public Shared Function DecryptString(encoded As String, password As Security.SecureString, returnType As EncryptionReturnTypes, algo As SymmetricAlgorithms) As String
            Return DecryptString(encoded, ToPlain(password), returnType, algo)
        End Function

        Private Shared Function Transform(data As Byte(), password As String, algo As SymmetricAlgorithms, encrypt As Boolean) As Byte()
            Using a = GetCryptoAlgorithm(algo)
                Dim key = CreateIVorKey(password, IV_KEY.Key, a), iv = CreateIVorKey(password, IV_KEY.IV, a)
                Using t = If(encrypt, a.CreateEncryptor(key, iv), a.CreateDecryptor(key, iv))
                    Return t.TransformFinalBlock(data, 0, data.Length)
                End Using
            End Using
        End Function
        Private Shared Function ToPlain(s As Security.SecureString) As String
            If s Is Nothing Then Return String.Empty
            Dim p = Runtime.InteropServices.Marshal.SecureStringToGlobalAllocUnicode(s)
            Try
                Return Runtime.InteropServices.Marshal.PtrToStringUni(p)
            Finally
                Runtime.InteropServices.Marshal.ZeroFreeGlobalAllocUnicode(p)
            End Try
        End Function
    End Class

    Public NotInheritable Class Hash
        Public Enum HashAlgorithmTypes
            MD5
        End Enum
        ''' <summary>A computed hash; asHEX gives it as lower-case hexadecimal.</summary>
        Public Class HashResult
            Public ReadOnly Bytes As Byte()
            Public Sub New(b As Byte())
                Bytes = b
            End Sub
            Public ReadOnly Property asHEX As String
                Get
                    Return BitConverter.ToString(Bytes).Replace("-", String.Empty).ToLowerInvariant()
                End Get
            End Property
        End Class
        ''' <summary>Hash of the UTF-8 bytes of the text.</summary>
        Public Shared Function ComputeHash(s As String, algo As HashAlgorithmTypes) As HashResult
            Using h = Security.Cryptography.MD5.Create()
                Return New HashResult(h.ComputeHash(Text.Encoding.UTF8.GetBytes(If(s, String.Empty))))
            End Using
        End Function
        ''' <summary>MD5 of the UTF-8 text as hexadecimal, upper or lower case.</summary>
        Public Shared Function GetMD5Hash(s As String, upperCase As Boolean) As String
            Dim h = ComputeHash(s, HashAlgorithmTypes.MD5).asHEX
            Return If(upperCase, h.ToUpperInvariant(), h)
        End Function
    End Class

    ''' <summary>RFC 4648 Base32 (A-Z, 2-7).</summary>
    Public NotInheritable Class Base32
        Private Const Alphabet As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ234567"
        Public Shared Function Encode(data As Byte(), addPadding As Boolean) As String
            Dim sb As New Text.StringBuilder
            Dim buffer = 0, bits = 0
            For Each b In data
                buffer = ((buffer << 8) Or b) And &HFFFF : bits += 8
                Do While bits >= 5
                    sb.Append(Alphabet((buffer >> (bits - 5)) And 31)) : bits -= 5
                Loop
            Next
            If bits > 0 Then sb.Append(Alphabet((buffer << (5 - bits)) And 31))
            If addPadding Then Do While sb.Length Mod 8 <> 0 : sb.Append("="c) : Loop
            Return sb.ToString()
        End Function
        ''' <summary>Decodes Base32 text (case and padding ignored); throws FormatException on other characters.</summary>
        Public Shared Function Decode(s As String) As Byte()
            Dim r As New List(Of Byte)
            Dim buffer = 0, bits = 0
            For Each c In s.Trim().TrimEnd("="c).ToUpperInvariant()
                Dim v = Alphabet.IndexOf(c)
                If v < 0 Then Throw New FormatException("Not a Base32 character: " & c)
                buffer = ((buffer << 5) Or v) And &HFFFF : bits += 5
                If bits >= 8 Then r.Add(CByte((buffer >> (bits - 8)) And 255)) : bits -= 8
            Next
            Return r.ToArray()
        End Function
        Public Shared Function isBase32(s As String) As Boolean
            Return Not String.IsNullOrEmpty(s) AndAlso s.TrimEnd("="c).ToUpperInvariant().All(Function(c) Alphabet.IndexOf(c) >= 0)
        End Function
    End Class

    Public NotInheritable Class Base64
        Public NotInheritable Class Encode
            ''' <summary>Base64 of the bytes; urlFriendly uses - and _ without padding; lineLength &gt; 0 breaks lines.</summary>
            Public Shared Function From_Bytes(data As Byte(), urlFriendly As Boolean, lineLength As Integer) As String
                Dim s = Convert.ToBase64String(data)
                If urlFriendly Then s = s.TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
                If lineLength <= 0 Then Return s
                Return String.Join(Environment.NewLine, Enumerable.Range(0, (s.Length + lineLength - 1) \ lineLength).Select(Function(i) s.Substring(i * lineLength, Math.Min(lineLength, s.Length - i * lineLength))))
            End Function
        End Class
        Public NotInheritable Class Decode
            ''' <summary>UTF-8 text of Base64 (standard or URL-friendly, padding optional).</summary>
            Public Shared Function As_String(s As String) As String
                Dim t = New String(s.Where(Function(c) Not Char.IsWhiteSpace(c)).ToArray()).Replace("-"c, "+"c).Replace("_"c, "/"c).TrimEnd("="c)
                Return Text.Encoding.UTF8.GetString(Convert.FromBase64String(t.PadRight(t.Length + (4 - t.Length Mod 4) Mod 4, "="c)))
            End Function
        End Class
    End Class

End Namespace
