''' <summary>Edition and registration questions, answered by the edition and HWI's licence checks.</summary>
Public NotInheritable Class Licensing
    ''' <summary>An unregistered copy of the commercial edition runs as a trial.</summary>
    Public Shared Function IsTrial() As Boolean
        Return AppInfo.Edition = frmKayit.ProductType.Commercial AndAlso Not HWI.BagisYapmisMi(False)
    End Function
End Class

Public NotInheritable Class AppStatus
    Public Shared Function IsRegistered() As Boolean
        Return HWI.BagisYapmisMi(False)
    End Function
End Class

Public NotInheritable Class AppEdition
    Public Shared ReadOnly Property ProEdition As Boolean
        Get
            Return AppInfo.Edition = frmKayit.ProductType.Commercial
        End Get
    End Property
End Class

Public NotInheritable Class ProductEdition
    ''' <summary>Every edition but Pro is the standard one (upgrade offers).</summary>
    Public Shared Function IsStandard() As Boolean
        Return Not AppEdition.ProEdition
    End Function
End Class

Public NotInheritable Class BRIROVIO
    Public Shared Function BagisYapmisMi(Optional recheck As Boolean = False) As Boolean
        Return HWI.BagisYapmisMi(recheck)
    End Function
End Class

Public NotInheritable Class CMC
    ''' <summary>True selects the sandbox addresses and texts of the shop and the licence exchange.</summary>
    Public Const sandbox As Boolean = False
End Class

''' <summary>RSA with OAEP padding; keys are RSA XML strings, ciphertext is Base64.</summary>
Public NotInheritable Class RSAHelper
    Public Class RSAkeys
        Public PublicKey As String
        Public PrivateKey As String
    End Class

    Public Shared Function CreatePublicPrivateRSAKeys(bits As Integer) As RSAkeys
        Using rsa As New Security.Cryptography.RSACryptoServiceProvider(bits)
            Return New RSAkeys With {.PublicKey = rsa.ToXmlString(False), .PrivateKey = rsa.ToXmlString(True)}
        End Using
    End Function

    ''' <summary>Text longer than one RSA block is encrypted block by block.</summary>
    Public Shared Function Encrypt(plain As String, publicKey As String) As String
        Using rsa As New Security.Cryptography.RSACryptoServiceProvider()
            rsa.FromXmlString(publicKey)
            Dim data = Text.Encoding.UTF8.GetBytes(plain), blockSize = rsa.KeySize \ 8 - 42
            Dim result As New List(Of Byte)
            For i = 0 To data.Length - 1 Step blockSize
                Dim block(Math.Min(blockSize, data.Length - i) - 1) As Byte
                Array.Copy(data, i, block, 0, block.Length)
                result.AddRange(rsa.Encrypt(block, True))
            Next
            Return Convert.ToBase64String(result.ToArray())
        End Using
    End Function

    Public Shared Function Decrypt(base64 As String, privateKey As String) As String
        Using rsa As New Security.Cryptography.RSACryptoServiceProvider()
            rsa.FromXmlString(privateKey)
            Dim data = Convert.FromBase64String(base64), blockSize = rsa.KeySize \ 8
            Dim result As New List(Of Byte)
            For i = 0 To data.Length - 1 Step blockSize
                Dim block(blockSize - 1) As Byte
                Array.Copy(data, i, block, 0, blockSize)
                result.AddRange(rsa.Decrypt(block, True))
            Next
            Return Text.Encoding.UTF8.GetString(result.ToArray())
        End Using
    End Function
End Class
