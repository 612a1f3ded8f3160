Partial Public Class HWI

  Partial Public Class RegistryHelper
    ''' <summary>
    ''' Subkey name opened second, beneath B, by both registry methods; its value is not set in the
    ''' shown code.
    ''' </summary>
    Private Shared ReadOnly A As String
    ''' <summary>
    ''' Subkey name opened first under LocalMachine; A is created or read beneath it.
    ''' </summary>
    Private Shared ReadOnly B As String

    ''' <summary>
    ''' Returns True only when every key in the chain LocalMachine, then B, then A opens and the
    ''' string value is written. A missing key or any exception, such as lacking write rights on
    ''' LocalMachine, yields False instead of propagating.
    ''' </summary>
    Public Shared Function WritePserial2Registry(name As String, value As String) As Boolean
      Try
        Using key = MM.Registery.OpenRegKey(Microsoft.Win32.RegistryHive.LocalMachine, True, MM.Registery.RegisterBitnes.Auto)
          If (key IsNot Nothing) Then
            ' CreateSubKey opens an existing key or creates it, so repeated writes reuse the same
            ' path and replace the value under the same name.
            Using sKey = key.CreateSubKey(B, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
              If sKey IsNot Nothing Then
                Using subKey = sKey.CreateSubKey(A, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
                  If subKey IsNot Nothing Then
                    subKey.SetValue(name, value, Microsoft.Win32.RegistryValueKind.String)
                    Return True
                  End If
                End Using
              End If
            End Using
          End If

        End Using
        Return False
      Catch ex As Exception
        Return False
      End Try

    End Function


    ''' <summary>
    ''' Read-only counterpart of WritePserial2Registry. It returns baa.ben.an() when the key or
    ''' value is missing or when any exception occurs.
    ''' </summary>
    Public Shared Function ReadPserialFromRegistry(name As String) As String
      Dim sRet As String = baa.ben.an()
      Try
        ' Builds one path from B and A joined by baa.ben.Bg(); this must name the same key that
        ' the writer reaches by nesting A under B.
        Dim sreg = B & baa.ben.Bg() & A
        Using key = MM.Registery.OpenRegKey(Microsoft.Win32.RegistryHive.LocalMachine, sreg, False, MM.Registery.RegisterBitnes.Auto)
          If (key IsNot Nothing) Then
            ' GetValue falls back to baa.ben.an() when the name is absent; environment references
            ' in the stored text are returned unexpanded.
            sRet = key.GetValue(name, baa.ben.an(), Microsoft.Win32.RegistryValueOptions.DoNotExpandEnvironmentNames).ToString
          End If
        End Using
      Catch ex As Exception

      End Try
      Return sRet

    End Function
  End Class

  Partial Public Class UniversalLicense

    ''' <summary>
    ''' Holds the last holder whose status was OK, so later BagisYapmisMi calls skip decryption and
    ''' verification.
    ''' </summary>
    Private Shared mCachedLicense As Object = Nothing
    Private Shared mCacheLock As Object = New Object
    Private Shared mMachineId As String = baa.ben.an()

    Private Shared mVerifyLock As Object = New Object

    ''' <summary>
    ''' Under mCacheLock it returns the cached holder or verifies the stored license. Only an OK
    ''' result is cached, so an expired or unparsable license is checked again on every call.
    ''' </summary>
    Public Shared Function BagisYapmisMi() As UniversalLicenseHolder
      SyncLock mCacheLock
        Dim cached As UniversalLicenseHolder = TryCast(mCachedLicense, UniversalLicenseHolder)
        If cached IsNot Nothing Then Return cached
        Dim verified As UniversalLicenseHolder = Verify(AC())
        If verified.Statuss = HWI.DateTimeHelper.LicenseExpirationStatus.OK Then mCachedLicense = verified
        Return verified
      End SyncLock
    End Function

    ''' <summary>
    ''' Verifies the given license and saves it unless the status is one of the four rejection
    ''' cases. Expired statuses are still saved, and HWI.Init runs after every save. The returned
    ''' holder is the Verify result, whether or not it was saved.
    ''' </summary>
    Public Shared Function AktifEt(LicenseBase64 As String) As UniversalLicenseHolder
      Dim result As UniversalLicenseHolder = Verify(LicenseBase64)
      Dim status As HWI.DateTimeHelper.LicenseExpirationStatus = result.Statuss
      Dim shouldSave As Boolean = False
      Select Case status
        Case HWI.DateTimeHelper.LicenseExpirationStatus.The_license_belongsto_another_product
          shouldSave = False
        Case HWI.DateTimeHelper.LicenseExpirationStatus.UNKNOWN
          shouldSave = False
        Case HWI.DateTimeHelper.LicenseExpirationStatus.Failed_To_Parse_License
          shouldSave = False
        Case HWI.DateTimeHelper.LicenseExpirationStatus.No_license_provided
          shouldSave = False
        Case Else
          shouldSave = True
      End Select
      ' For a temporarily expired license, the status text is passed to Global.A.d.A before the
      ' license is stored.
      If status = HWI.DateTimeHelper.LicenseExpirationStatus.License_TEMPORARILY_Expired Then Global.A.d.A(HWI.DateTimeHelper.GetLicenseExpirationStatusText(status), True, 10, LocationNew.BotomRight)
      If shouldSave Then
        StoreLicense(LicenseBase64)
        HWI.Init()
      End If
      Return result
    End Function

    ''' <summary>
    ''' Checks the key's shape without decrypting it. Upper-cased, the first character must equal
    ''' baa.ben.rM() ordinally. The second is one decimal digit N, the next N characters must be
    ''' hex, and the rest must be Base32. For example, second character '3' followed by "1F0" takes
    ''' hex 1F0, which is 496, and the remainder is tested.
    ''' </summary>
    Public Shared Function isValidUniversalLicenseKey(key As String) As Boolean

      Try

        Dim k As String = key
        If String.IsNullOrEmpty(k) Then Return False

        k = k.Trim()

        If String.IsNullOrEmpty(k) Then Return False

        Dim kup As String = k.ToUpperInvariant()

        Dim posC As Integer = 0

        Dim udp As String = kup.Substring(posC, 1)

        If String.CompareOrdinal(udp, baa.ben.rM()) <> 0 Then Return False
        posC += 1

        ' A non-digit here, or a key too short for the Substring calls, throws and ends in the
        ' catch that returns False.
        Dim sDigitLenU As Integer = Int32.Parse(kup.Substring(posC, 1))
        posC += 1
        Dim uid As String = kup.Substring(posC, sDigitLenU)
        posC += sDigitLenU
        Dim pPSID As String = kup.Substring(posC, kup.Length - posC)


        Dim idU As UInt32
        Dim base32_U_ID As Boolean


        ' UInt32.Parse throws on non-hex characters or on more than eight hex digits; that
        ' exception makes the method return False.
        idU = UInt32.Parse(uid, Globalization.NumberStyles.HexNumber)

        base32_U_ID = MM.Base32.isBase32(pPSID)

        Return base32_U_ID

      Catch ex As Exception

      End Try

      Return False
    End Function

    ''' <summary>
    ''' Lazily fills mMachineId from HWI.GetOrCreateUniqueMachineID while the field is null or
    ''' empty; the stored-license key depends on this value.
    ''' </summary>
    Private Shared Function GetMachineID() As String

      If Not String.IsNullOrEmpty(mMachineId) Then Return mMachineId
      mMachineId = HWI.GetOrCreateUniqueMachineID()

      Return mMachineId
    End Function

    ''' <summary>
    ''' Returns the decrypted stored license, or baa.ben.an() when nothing is stored or reading
    ''' fails.
    ''' </summary>
    Public Shared Function AC() As String

      Try

        Dim u As String = ReadStoredLicense()
        If String.IsNullOrEmpty(u) Then Return baa.ben.an()
        Return u

      Catch
        Return baa.ben.an()
      End Try


    End Function

    ''' <summary>
    ''' Parses the license first, so an unparsable one throws into the catch and is never written.
    ''' The raw text is encrypted with a key derived from the machine ID, so the stored copy
    ''' decrypts only where GetMachineID returns the same ID.
    ''' </summary>
    Private Shared Sub StoreLicense(lb64 As String)

      Try

        If Not String.IsNullOrEmpty(lb64) Then

          Dim lu = ParseUniversalLicense(lb64)
          lu.Raw = lb64
          lu.MachineID = GetMachineID()
          Dim saltkey = baa.ben.aVj()
          Dim sb = String.Format(baa.ben.aVK(), lu.MachineID, saltkey)
          ' The MD5 hash of baa.ben.aVK() formatted with the machine ID and salt becomes the
          ' encryption password. ReadStoredLicense must derive it in exactly the same way.
          Dim mdek As String = MM.Hash.GetMD5Hash(sb, False)

          Dim reg1 As String = baa.ben.rM()
          Dim reg2 As String = baa.ben.Rn()
          Dim reg3 As String = baa.ben.qU()
          Dim encString As String = MM.Kripto.EncryptString(lu.Raw, mdek, MM.Kripto.EncryptionReturnTypes.Base64UrlFriendly, MM.Kripto.SymmetricAlgorithms.RijndaelManagedi)

          ' The setting name is the three baa.ben parts joined; ReadStoredLicense reads it back
          ' under the same name.
          Global.A.g.B(MM.Locations.Application_Path_Common_SettingsPath(), Global.A.H.cor, reg1 & reg2 & reg3, encString)


        End If

      Catch ex As Exception
        Global.A.d.A(ex, True, 10, LocationNew.BotomRight)
      End Try

    End Sub


    Private Shared Function ReadStoredLicense() As String

      Try

        Dim reg1 As String = baa.ben.rM()
        Dim reg2 As String = baa.ben.Rn()
        Dim reg3 As String = baa.ben.qU()

        ' When the setting is absent, baa.ben.an() is passed as the fallback, and the empty check
        ' below skips decryption.
        Dim encString As String = Global.A.g.a(MM.Locations.Application_Path_Common_SettingsPath(), Global.A.H.cor, reg1 & reg2 & reg3, baa.ben.an())

        If Not String.IsNullOrEmpty(encString) Then

          Dim raw_base64 As String = encString
          Dim machine_id = GetMachineID()
          Dim saltkey = baa.ben.aVj()
          Dim sb = String.Format(baa.ben.aVK(), machine_id, saltkey)
          Dim mdek As String = MM.Hash.GetMD5Hash(sb, False)
          ' A changed machine ID or salt gives a different key, so decryption fails into the catch
          ' and the method returns baa.ben.an().
          Dim decrypted As String = MM.Kripto.DecryptString(raw_base64, mdek, MM.Kripto.EncryptionReturnTypes.Base64UrlFriendly, MM.Kripto.SymmetricAlgorithms.RijndaelManagedi)
          Return decrypted

        End If

      Catch ex As Exception
        Global.A.d.A(ex, True, 10, LocationNew.BotomRight)
      End Try
      Return baa.ben.an()
    End Function

    ''' <summary>
    ''' The password is the fixed base text followed by the given characters. ParseUniversalLicense
    ''' passes the formatted product ID, so each product ID yields a different key. The result is
    ''' made read-only before return.
    ''' </summary>
    Private Shared Function GetLicensePassword(Comments As Char()) As Security.SecureString
      Dim securePass As Security.SecureString = New Security.SecureString()
      Const basePassword As String = "<LICENSE_PASSWORD_PLACEHOLDER>"
      For Each baseCh As Char In basePassword
        securePass.AppendChar(baseCh)
      Next


      If Not Comments Is Nothing AndAlso Comments.Length > 0 Then
        For Each ch As Char In Comments
          securePass.AppendChar(ch)
        Next
      End If
      securePass.MakeReadOnly()
      Return securePass
    End Function

    ''' <summary>
    ''' Always returns a holder and never throws. Checks run in order: empty input, then parsing,
    ''' then product ID, then dates, and the first failure sets the status. An exception outside
    ''' these steps leaves the status as last set and stores the exception in Error.
    ''' </summary>
    Public Shared Function Verify(LicenseBase64 As String) As UniversalLicenseHolder

      Dim mLayBase64Verified As UniversalLicenseHolder = New UniversalLicenseHolder()
      mLayBase64Verified.Statuss = HWI.DateTimeHelper.LicenseExpirationStatus.UNKNOWN

      Try
        SyncLock mVerifyLock
          If String.IsNullOrEmpty(LicenseBase64) Then
            mLayBase64Verified.Statuss = HWI.DateTimeHelper.LicenseExpirationStatus.No_license_provided
            Return mLayBase64Verified
          End If

          Dim cUniversalLy As UniversalLicenseHolder

          Try
            cUniversalLy = ParseUniversalLicense(LicenseBase64)
          Catch ex1 As Exception
            mLayBase64Verified.Statuss = HWI.DateTimeHelper.LicenseExpirationStatus.Failed_To_Parse_License
            mLayBase64Verified.Error = ex1
            Return mLayBase64Verified
          End Try

          If cUniversalLy Is Nothing Then
            mLayBase64Verified.Statuss = HWI.DateTimeHelper.LicenseExpirationStatus.Failed_To_Parse_License
            Return mLayBase64Verified
          End If

          mLayBase64Verified.CustomerID = cUniversalLy.CustomerID
          mLayBase64Verified.ExpiretionDateUTC = cUniversalLy.ExpiretionDateUTC
          mLayBase64Verified.SignedDateUTC = cUniversalLy.SignedDateUTC
          mLayBase64Verified.DaysExpire = cUniversalLy.DaysExpire
          mLayBase64Verified.ProductID = cUniversalLy.ProductID
          mLayBase64Verified.RemainingTime = New TimeSpan(0, 0, 0, 0)

          ' The product check runs before the dates, so a license for another product reports that
          ' status even when it has expired.
          If mLayBase64Verified.ProductID <> HWI.GetProductID(Global.A.H.cor) Then
            mLayBase64Verified.Statuss = HWI.DateTimeHelper.LicenseExpirationStatus.The_license_belongsto_another_product
            Return mLayBase64Verified
          End If
          Dim timen As DateTime = DateTime.UtcNow

          Dim signedD As DateTime = mLayBase64Verified.SignedDateUTC
          Dim expireD As DateTime = mLayBase64Verified.ExpiretionDateUTC

          Dim nowRef As Nullable(Of DateTime)
          ' The status from ValidateDateTimeForLicenseExpiration is used as-is; RemainingTime is
          ' filled only when it is OK.
          Dim sKrc = HWI.DateTimeHelper.ValidateDateTimeForLicenseExpiration(signedD, expireD, nowRef)
          mLayBase64Verified.Statuss = sKrc

          If sKrc = HWI.DateTimeHelper.LicenseExpirationStatus.OK Then
            ' Expiry minus nowRef when nowRef holds a value, otherwise Nothing. For instance, an
            ' expiry of ten days after nowRef gives a RemainingTime of 10 days.
            mLayBase64Verified.RemainingTime = If(nowRef Is Nothing, Nothing, expireD - nowRef)
          End If
          Return mLayBase64Verified
        End SyncLock
      Catch ex As Exception
        mLayBase64Verified.Error = ex
      End Try
      Return mLayBase64Verified
    End Function

    ''' <summary>
    ''' Returns Nothing for empty input and otherwise a filled holder. Any failure, including a bad
    ''' prefix length, bad hex, bad Base32, a wrong decryption key or a checksum mismatch, is
    ''' rethrown as ArgumentException with the Failed_To_Parse_License text. The prefix character is
    ''' read but not compared here.
    ''' </summary>
    Public Shared Function ParseUniversalLicense(LicenseBase64FromUser As String) As UniversalLicenseHolder
      Try
        If String.IsNullOrEmpty(LicenseBase64FromUser) Then Return Nothing
        Dim holder As UniversalLicenseHolder = New UniversalLicenseHolder()
        Dim lic As String = LicenseBase64FromUser.Trim(baa.ben.aVk().ToCharArray())
        Dim pos As Integer = 0
        Dim prefix As String = lic.Substring(pos, 1)
        pos += 1
        Dim idLength As Integer = Integer.Parse(lic.Substring(pos, 1))
        pos += 1
        Dim idHex As String = lic.Substring(pos, idLength)
        pos += idLength
        Dim payload As String = lic.Substring(pos, lic.Length - pos)
        Dim productId As UInteger = UInteger.Parse(idHex, Globalization.NumberStyles.HexNumber)
        lic = payload
        Dim encrypted As Byte() = MM.Base32.Decode(lic)
        Dim decrypted As Byte() = MM.Kripto.DecryptByteArray(encrypted, GetLicensePassword(productId.ToString(baa.ben.DW()).ToCharArray()), MM.Kripto.SymmetricAlgorithms.RijndaelManagedi)
        Using ms As IO.MemoryStream = New IO.MemoryStream(decrypted)
          ms.Seek(0L, IO.SeekOrigin.Begin)
          ' The decrypted block holds four fields: the counts passed to HWI.A are 4, 2, 4 and 4,
          ' matching the UInt32, UInt16, Int32 and checksum reads.
          Dim customerBytes As Byte() = HWI.A(ms, 4)
          Dim customerNo As UInteger = BitConverter.ToUInt32(customerBytes, 0)
          Dim daysBytes As Byte() = HWI.A(ms, 2)
          Dim daysValid As UShort = BitConverter.ToUInt16(daysBytes, 0)
          Dim expireBytes As Byte() = HWI.A(ms, 4)
          Dim expireDayCount As Integer = BitConverter.ToInt32(expireBytes, 0)
          Dim checksumBytes As Byte() = HWI.A(ms, 4)
          Dim data As List(Of Byte) = New List(Of Byte)()
          data.AddRange(customerBytes)
          data.AddRange(daysBytes)
          data.AddRange(expireBytes)
          Dim sum As Long = 0L
          ' The weight for byte i is 3^i + i: 1, 4, 11, 30, and so on, up to 19692 for the tenth
          ' byte. Ten bytes of at most 255 keep the sum far inside Long. For example, data of 1
          ' followed by zeros sums to 1, so the checksum bytes must be 01 00 00 00.
          For i As Integer = 0 To data.Count - 1
            sum += CLng((Math.Pow(3.0, i) + i) * data(i))
          Next
          Dim sumBytes As Byte() = BitConverter.GetBytes(sum)
          ' Normalizes the sum to little-endian, so the low four bytes are compared on any
          ' platform.
          If Not BitConverter.IsLittleEndian Then Array.Reverse(sumBytes)
          Dim expected As Byte() = New Byte(3) {}
          Array.Copy(sumBytes, expected, 4)
          For i As Integer = 0 To expected.Length - 1
            If expected(i) <> checksumBytes(i) Then Throw New Exception(baa.ben.aVL())
          Next
          ' The expiry is stored as a day count from DateTime's zero point, 1 January of year 1.
          ' For example, 10 gives 11 January of year 1. A negative count makes the DateTime
          ' constructor throw, which ends as a parse failure.
          Dim ticks As Long = TimeSpan.FromDays(expireDayCount).Ticks
          Dim expireDate As DateTime = New DateTime(ticks)
          ' Signed date is the expiry minus the valid-day count; with 30 valid days it lies 30
          ' days before expiry.
          Dim signedDate As DateTime = expireDate.AddDays(0 - CInt(daysValid))
          holder.ProductID = productId
          holder.CustomerID = customerNo
          holder.ExpiretionDateUTC = expireDate
          holder.SignedDateUTC = signedDate
          holder.DaysExpire = daysValid
          Return holder
        End Using
      Catch ex As Exception
        Dim status As HWI.DateTimeHelper.LicenseExpirationStatus = HWI.DateTimeHelper.LicenseExpirationStatus.Failed_To_Parse_License
        Throw New ArgumentException(HWI.DateTimeHelper.GetLicenseExpirationStatusText(status))
      End Try
    End Function

    Partial Public Class Updater

      ''' <summary>
      ''' Returns False for the five listed error and expiry statuses. For OK it returns True only
      ''' when the remaining time is known and at most MinRemainingDays; for example, 5.5 days with
      ''' a minimum of 7 gives True. Any other status falls through to True.
      ''' </summary>
      Public Shared Function ShouldDownloadLicenseFromInternet(sLicense As String, MinRemainingDays As Integer) As Boolean

        Dim CL = UniversalLicense.Verify(sLicense)
        Select Case CL.Statuss
          Case HWI.DateTimeHelper.LicenseExpirationStatus.The_license_belongsto_another_product
            Return False
          Case HWI.DateTimeHelper.LicenseExpirationStatus.UNKNOWN
            Return False
          Case HWI.DateTimeHelper.LicenseExpirationStatus.Failed_To_Parse_License
            Return False
          Case HWI.DateTimeHelper.LicenseExpirationStatus.No_license_provided
            Return False
          Case HWI.DateTimeHelper.LicenseExpirationStatus.License_TEMPORARILY_Expired
            Return False
          Case HWI.DateTimeHelper.LicenseExpirationStatus.OK
            If CL.RemainingTime.HasValue AndAlso CL.RemainingTime.Value.TotalDays <= MinRemainingDays Then

              Return True

            Else
              Return False
            End If


          Case Else


        End Select

        Return True
      End Function

      Private Shared MIN_SECONDS_BETWEEN_REQUESTS As UInt32 = 45000
    End Class
  End Class


End Class
