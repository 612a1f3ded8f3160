' Moves a license from a host machine to a virtual machine by passing JSON messages through the
' shared clipboard, with one side acting as host and the other as virtual PC. After Start, a
' two-second timer calls DoJob, which acts on Status. The virtual PC posts its public key, and the
' host reads it and posts its own. The virtual PC then posts its registration key encrypted for
' the host, and the host answers with an encrypted license line that the virtual PC parses and
' activates. Each message travels in a Postman whose sender tag lets a side skip its own posts,
' and progress and errors are reported through StatusChanged.
Imports System.Net.WebRequestMethods
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Runtime.Serialization
Imports System.Security.Cryptography
Imports ZalsaNo.MM
Imports ZalsaNo.MM.Kripto

Public Class VirtualLicenseCreator
    ''' <summary>
    ''' Holds a license line split into three parts: SC is the first part, AC the second and the
    ''' creation time in UTC ticks the third.
    ''' </summary>
    Public Class License
        Public SC As String
        Public AC As String
        Public CreatedDateUTC As Long

        ''' <summary>
        ''' Splits on the localized separator case-insensitively and with no limit on parts; fewer
        ''' than three parts raises IndexOutOfRangeException and a non-numeric third part a
        ''' FormatException, which, when thrown from DoJob, reach Tmr_Tick's general handler. A
        ''' stored time of 0 is replaced by the current UTC ticks.
        ''' </summary>
        Public Sub New(ByVal str As String)
            Dim arr() As String = Split(str, Localize.msg.LicenseSeparator, -1, CompareMethod.Text)
            SC = arr(0)
            AC = arr(1)
            CreatedDateUTC = Long.Parse(arr(2))
            If CreatedDateUTC = 0 Then CreatedDateUTC = Date.UtcNow.Ticks
        End Sub
        ''' <summary>
        ''' Writes the three fields back in SC, AC, time order through the localized format.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format(Localize.msg.LicenseFormat, SC, AC, CreatedDateUTC)
        End Function
    End Class

    ''' <summary>
    ''' Envelope for every clipboard message: AppName must match on both sides, Sender carries the
    ''' side's tag and Message holds a public key or ciphertext. Members serialize as pma, pmb and
    ''' pmc, and EmitDefaultValue False leaves a null member out.
    ''' </summary>
    <DataContract()>
    Public Class Postman
        <XmlElement(ElementName:="pma")>
        <DataMember(Name:="pma", EmitDefaultValue:=False)>
        Public AppName As String
        <XmlElement(ElementName:="pmb")>
        <DataMember(Name:="pmb", EmitDefaultValue:=False)>
        Public Sender As String
        <XmlElement(ElementName:="pmc")>
        <DataMember(Name:="pmc", EmitDefaultValue:=False)>
        Public Message As String
    End Class

    ''' <summary>
    ''' DoJob only ever assigns Started, WaitingPublicKey, WaitingLicense and Done; Tmr_Tick assigns
    ''' Timeout and Failed.
    ''' </summary>
    Public Enum Steps
        Started
        SendPublicKey
        WaitingPublicKey
        ReceivePublicKey

        SendLicense
        WaitingLicense
        Done

        Timeout
        Failed
    End Enum
    ''' <summary>
    ''' Last failure caught by Tmr_Tick; in sandbox mode a timeout is stored as a new
    ''' TimeoutException carrying a localized message.
    ''' </summary>
    Public [Error] As Exception
    Public Event StatusChanged(ByVal sender As Object, ByVal logs As String, ByVal LogType As LoggerConsole.DebugCode)
    Public Property Status As Steps
    ''' <summary>
    ''' Created in Start; isTimeout reads it directly, so it expects Start to have run.
    ''' </summary>
    Private Watch As Stopwatch

    Public ReadOnly Property isDone As Boolean
        Get
            Return Status = Steps.Done
        End Get
    End Property

    Private isHost As Boolean
    ''' <summary>
    ''' Replaced by each CreateRSAKey call, so the private half used to decrypt must belong to the
    ''' same pair whose public half was posted.
    ''' </summary>
    Private RSAKey As RSAHelper.RSAkeys
    ''' <summary>
    ''' Set by Cacnel; while True, DoJob returns at once, and no shown code resets it.
    ''' </summary>
    Private isCancel As Boolean

    Public ReadOnly Property isTimeout As Boolean
        Get
            Return Watch.Elapsed.TotalMilliseconds > _Timeout
        End Get
    End Property

    Private _Timeout As Integer

    ''' <summary>
    ''' Elapsed share of the deadline: 15000 ms elapsed against a 60000 ms timeout gives 0.25, and
    ''' the value passes 1 after the deadline. It is 0 before Start or when the timeout is 0 or
    ''' negative.
    ''' </summary>
    Public ReadOnly Property ProgressTimeout As Double
        Get
            If Watch IsNot Nothing Then
                If _Timeout > 0 Then
                    Return (Watch.Elapsed.TotalMilliseconds / _Timeout)
                End If
            End If
            Return 0
        End Get
    End Property

    Private Tmr As Timer
    ''' <summary>
    ''' Public key received from the other side; every ciphertext this side posts is encrypted with
    ''' it.
    ''' </summary>
    Private target_pb_key As String

    Public Sub New(isHost As Boolean, TimeoutInMS As Integer)
        Me.isHost = isHost
        Me._Timeout = TimeoutInMS
    End Sub

    ''' <summary>
    ''' Resets the stopwatch and status and starts a timer that fires every 2000 ms; DoJob runs only
    ''' from those ticks, so the protocol advances at most one step per tick. Each call adds a new
    ''' timer and handler.
    ''' </summary>
    Sub Start()
        Watch = New Stopwatch
        Watch.Start()
        Me.Status = Steps.Started

        Tmr = New Timer()
        Tmr.Interval = 2000
        AddHandler Tmr.Tick, AddressOf Tmr_Tick
        Tmr.Start()

        If CMC.sandbox Then
            RaiseEvent StatusChanged(Me, Localize.msg.SandboxCoordinatorVlcStarted, LoggerConsole.DebugCode.None)
        Else
            RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcStarted, LoggerConsole.DebugCode.None)
        End If

        If isHost Then
            If CMC.sandbox Then
                RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcRoleHost, LoggerConsole.DebugCode.None)
                RaiseEvent StatusChanged(Me, Localize.msg.SandboxCoordinatorVlcRoleHostNextStep, LoggerConsole.DebugCode.Warning)
            Else
                RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcRoleVirtualPC, LoggerConsole.DebugCode.None)
                RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcRoleVirtualPCNextStep, LoggerConsole.DebugCode.Warning)
            End If
        End If


    End Sub


    ''' <summary>
    ''' New envelope stamped with this app's product name and this side's sender tag; the caller
    ''' fills Message.
    ''' </summary>
    Private Function SendPostmanCreate() As Postman
        Dim p As New Postman
        p.AppName = AppInfo.ProductName
        p.Sender = If(isHost, Localize.msg.CoordinatorWhoIsHost, Localize.msg.CoordinatorWhoIsVirtualPc)
        Return p
    End Function

    ''' <summary>
    ''' Same tag SendPostmanCreate writes; DoJob ignores clipboard text containing it, so a side
    ''' never consumes the message it just posted.
    ''' </summary>
    Private ReadOnly Property MySenderHasIt() As String
        Get
            Return If(isHost, Localize.msg.CoordinatorWhoIsHost, Localize.msg.CoordinatorWhoIsVirtualPc)
        End Get
    End Property

    Private Function get_PrivateKey() As String
        Return RSAKey.PrivateKey
    End Function
    Private Function get_PublicKey() As String
        Return RSAKey.PublicKey
    End Function


    Private Sub CreateRSAKey()
        RSAKey = RSAHelper.CreatePublicPrivateRSAKeys(2048)
    End Sub

    ''' <summary>
    ''' Posts this side's public key as Postman JSON; it relies on CreateRSAKey having filled RSAKey
    ''' first.
    ''' </summary>
    Private Sub CopyPublicKeyToClipboard()
        Dim p As Postman = SendPostmanCreate()
        p.Message = get_PublicKey()
        Dim str As String = JsonHelperNet4.Serialize2JSONString(Of Postman)(p)

        ZalsaNo.MM.GF.Clipboard.SetText(str, True, 1, 500)
    End Sub


    Private vlicenseAny As String
    ''' <summary>
    ''' Virtual PC side: derives a registration key from this machine's virtual-PC serial, encrypts
    ''' it with the host's public key and posts it. vlicenseAny keeps the plaintext.
    ''' </summary>
    Private Sub CreateVirtualLicense_and_CopyToClipboard()
        vlicenseAny = HWI.GetRegKey(HWI.GetVirtualPCSerialNumber(), AppInfo.ProductName)
        Debug.WriteLine(vlicenseAny)

        Dim str As String = RSAHelper.Encrypt(vlicenseAny, target_pb_key)

        Dim p As Postman = SendPostmanCreate()
        p.Message = str
        Dim json As String = JsonHelperNet4.Serialize2JSONString(Of Postman)(p)


        ZalsaNo.MM.GF.Clipboard.SetText(json, True, 1, 500)
    End Sub

    ''' <summary>
    ''' Filter applied before deserializing: the text must start with "{", end with "}" and contain
    ''' three localized markers, so any other clipboard content is ignored until a later tick.
    ''' </summary>
    Private Function isJson(ByVal str As String) As Boolean
        If String.IsNullOrEmpty(str) Then Return False
        Return str.Contains(Localize.msg.json_pam4) AndAlso
            str.Contains(Localize.msg.json_pam2) AndAlso
            str.Contains(Localize.msg.json_pam3) AndAlso
            str.StartsWith("{") AndAlso str.EndsWith("}")
    End Function

    ''' <summary>
    ''' Runs one protocol step chosen by isHost and Status, and returns without change whenever the
    ''' clipboard does not yet hold a new message from the other side.
    ''' </summary>
    Sub DoJob()
        If isCancel Then Return


        If isHost = False Then
            ' Virtual PC, first tick: makes a key pair, posts the public key and then waits for
            ' the host's key.
            If Status = Steps.Started Then
                CreateRSAKey()
                CopyPublicKeyToClipboard()
                Me.Status = Steps.WaitingPublicKey

                If CMC.sandbox Then
                    RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcUserCopiedHisPubKey, LoggerConsole.DebugCode.None)
                    RaiseEvent StatusChanged(Me, Localize.msg.SandboxCoordinatorVlcYourStepGiveHimThe, LoggerConsole.DebugCode.None)
                Else
                    RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcUserCopiedHisKey, LoggerConsole.DebugCode.None)
                    RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcYourStepGiveHimTheClipboard, LoggerConsole.DebugCode.None)
                End If

            ElseIf Status = Steps.WaitingPublicKey Then

                ' Every exception in this step is swallowed, including a failed deserialize or
                ' encrypt, so Status stays WaitingPublicKey and the next tick retries.
                Try
                    Dim txt As String = ZalsaNo.MM.GF.Clipboard.GetText()

                    Debug.WriteLine(Localize.msg.DebugDashReading)
                    Debug.WriteLine(Localize.msg.DebugReaded + txt)
                    Debug.WriteLine(Localize.msg.DebugDashReading)

                    If Not isJson(txt) Then
                        Return
                    End If

                    If txt.Contains(MySenderHasIt) Then
                        Return
                    End If
                    Dim p As Postman = JsonHelperNet4.DeserializeFromJSONString(Of Postman)(txt)
                    ' Messages for another product are ignored; the ordinal comparison means case
                    ' must match exactly.
                    If String.CompareOrdinal(p.AppName, AppInfo.ProductName) = 0 Then
                        target_pb_key = p.Message

                        CreateVirtualLicense_and_CopyToClipboard()
                        Me.Status = Steps.WaitingLicense

                        If CMC.sandbox Then
                            RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcPrivKeySentToHimPubKey, LoggerConsole.DebugCode.None)
                            RaiseEvent StatusChanged(Me, Localize.msg.SandboxCoordinatorVlcYourStepGiveHimEncrypted, LoggerConsole.DebugCode.None)
                        Else
                            RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcPrivKeySentToHimPubKeyToken, LoggerConsole.DebugCode.None)
                            RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcYourStepGiveHimEncryptedToken, LoggerConsole.DebugCode.None)
                        End If


                    End If


                Catch ex As Exception

                End Try

            ElseIf Status = Steps.WaitingLicense Then

                ' This step has no Try, so errors propagate to Tmr_Tick, which sets Failed.
                Dim txt As String = ZalsaNo.MM.GF.Clipboard.GetText()

                Debug.WriteLine(Localize.msg.DebugDashReading)
                Debug.WriteLine(Localize.msg.DebugReaded + txt)
                Debug.WriteLine(Localize.msg.DebugDashReading)

                If Not isJson(txt) Then
                    Return
                End If
                If txt.Contains(MySenderHasIt) Then
                    Return
                End If
                Dim p As Postman = JsonHelperNet4.DeserializeFromJSONString(Of Postman)(txt)
                If String.CompareOrdinal(p.AppName, AppInfo.ProductName) = 0 Then
                    ' Done is set before decrypting; if decryption or parsing throws, Tmr_Tick's
                    ' handler overwrites it with Failed.
                    Me.Status = Steps.Done
                    Dim str As String = RSAHelper.Decrypt(p.Message, get_PrivateKey())

                    ' Only plaintext containing the separator is accepted as a license; otherwise
                    ' the step reports and throws, ending in Failed.
                    If str.Contains(Localize.msg.LicenseSeparator) Then

                        Me.ReceivedLicsense = New License(str)
                        ' Copies the three parsed parts into the HWI type that HWI.AktifEt
                        ' receives.
                        Dim vvlic As New HWI.VirtualLicense

                        vvlic.AC = Me.ReceivedLicsense.AC
                        vvlic.CreatedDateUTC = Me.ReceivedLicsense.CreatedDateUTC
                        vvlic.SC = Me.ReceivedLicsense.SC


                        If CMC.sandbox Then
                            RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcPrivKeyDecryptedRegkey, LoggerConsole.DebugCode.None)
                        Else
                            RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcKeyDecryptedLicenseInfo, LoggerConsole.DebugCode.None)
                        End If

                        ' Activation runs only when ZalsaNo.MM.OS.isVirtualOS is True; otherwise
                        ' the license is still kept in ReceivedLicsense but not applied.
                        If ZalsaNo.MM.OS.isVirtualOS Then
                            If CMC.sandbox Then
                                RaiseEvent StatusChanged(Me, Localize.msg.SandboxCoordinatorVlcTryingActivAktifEt, LoggerConsole.DebugCode.None)
                            Else
                                RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcTryingActivation, LoggerConsole.DebugCode.None)
                            End If


                            HWI.AktifEt(vvlic)

                            If CMC.sandbox Then
                                ' HWI.BagisYapmisMi(True) is read after HWI.AktifEt to decide
                                ' whether to report success or failure.
                                If HWI.BagisYapmisMi(True) Then
                                    RaiseEvent StatusChanged(Me, Localize.msg.SandboxCoordinatorVlcActivated, LoggerConsole.DebugCode.Good)
                                    RaiseEvent StatusChanged(Me, Localize.msg.SandboxCoordinatorPleaseReloadTheIdentity, LoggerConsole.DebugCode.Warning)
                                Else
                                    RaiseEvent StatusChanged(Me, Localize.msg.SandboxCoordinatorVlcActivationFailed, LoggerConsole.DebugCode.Error)
                                    RaiseEvent StatusChanged(Me, Localize.msg.SandboxCoordinatorVlcActivationKeyIsNullOrFalse, LoggerConsole.DebugCode.Warning)
                                End If
                            Else
                                If HWI.BagisYapmisMi(True) Then
                                    RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcActivationCompleted, LoggerConsole.DebugCode.Good)
                                    RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorPleaseReloadTheIdentity, LoggerConsole.DebugCode.Warning)
                                Else
                                    RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcActivationFailed, LoggerConsole.DebugCode.Error)
                                    RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcActivationpossibleTheKeyIsNullorfalse, LoggerConsole.DebugCode.Warning)
                                End If
                            End If

                        End If


                    Else
                        If CMC.sandbox Then
                            RaiseEvent StatusChanged(Me, Localize.msg.SandboxCoordinatorVlcPrivKeyDecryptedRegkey, LoggerConsole.DebugCode.Error)
                            Throw New Exception(Localize.msg.SandboxCoordinatorVlcPrivKeyDecryptedRegkey)
                        Else
                            RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcKeyDecrypted, LoggerConsole.DebugCode.Error)
                            Throw New Exception(Localize.msg.CoordinatorVlcKeyDecrypted)
                        End If


                    End If

                End If


            End If

        Else
            ' Host, first step: waits for the virtual PC's public key, stores it, then makes and
            ' posts its own so the virtual PC can encrypt for the host.
            If Status = Steps.Started Then
                Dim txt As String = ZalsaNo.MM.GF.Clipboard.GetText()
                Debug.WriteLine(Localize.msg.DebugDashReading)
                Debug.WriteLine(Localize.msg.DebugReaded + txt)
                Debug.WriteLine(Localize.msg.DebugDashReading)
                If Not isJson(txt) Then
                    Return
                End If
                If txt.Contains(MySenderHasIt) Then
                    Return
                End If
                Dim p As Postman = JsonHelperNet4.DeserializeFromJSONString(Of Postman)(txt)
                If String.CompareOrdinal(p.AppName, AppInfo.ProductName) = 0 Then
                    If CMC.sandbox Then
                        RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcImHostPleaseOvveridemypCLipboard, LoggerConsole.DebugCode.None)
                    Else
                        RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcImVirtualpcMyPublicKeySaved, LoggerConsole.DebugCode.None)
                    End If


                    Me.target_pb_key = p.Message
                    CreateRSAKey()
                    CopyPublicKeyToClipboard()
                    ' The host goes straight to WaitingLicense, since its next expected message is
                    ' the encrypted registration key.
                    Me.Status = Steps.WaitingLicense

                    If CMC.sandbox Then
                        RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcHereMyPubKeyWaitingRegKey, LoggerConsole.DebugCode.None)
                        RaiseEvent StatusChanged(Me, Localize.msg.SandboxCoordinatorVlcYourStepOverrideClipboard, LoggerConsole.DebugCode.None)
                    Else
                        RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcHereMyPubKeyWaitingToken, LoggerConsole.DebugCode.None)
                        RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcYourStepOverrideClipboardGiveTheToken, LoggerConsole.DebugCode.None)
                    End If

                End If
            ElseIf Status = Steps.WaitingLicense Then
                Dim txt As String = ZalsaNo.MM.GF.Clipboard.GetText()
                Debug.WriteLine(Localize.msg.DebugDashReading)
                Debug.WriteLine(Localize.msg.DebugReaded + txt)
                Debug.WriteLine(Localize.msg.DebugDashReading)
                If Not isJson(txt) Then
                    Return
                End If
                If txt.Contains(MySenderHasIt) Then
                    Return
                End If
                Dim p As Postman = JsonHelperNet4.DeserializeFromJSONString(Of Postman)(txt)
                If String.CompareOrdinal(p.AppName, AppInfo.ProductName) = 0 Then
                    If CMC.sandbox Then
                        RaiseEvent StatusChanged(Me, Localize.msg.SandboxCoordinatorVlcReceivedEncrypted, LoggerConsole.DebugCode.None)
                    Else
                        RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcReceivedEncryptedToken, LoggerConsole.DebugCode.None)
                    End If

                    ' Setting Done here stops the timer on the next tick; if anything below
                    ' throws, Tmr_Tick turns it into Failed.
                    Me.Status = Steps.Done
                    ' The registration key is decrypted with the host's private key, and a license
                    ' value is derived from it. The regkey, the derived value and the current UTC
                    ' ticks are formatted, encrypted for the virtual PC and posted. The virtual
                    ' PC's License constructor then reads the first three separator parts as SC,
                    ' AC and time.
                    Dim regkey As String = RSAHelper.Decrypt(p.Message, get_PrivateKey())

                    Dim curvlicense As String = HWI.GetRegKey(regkey, AppInfo.ProductName)
                    Dim str As String = String.Format(Localize.msg.CoordinatorVlcRegkeyAcUtcd, regkey, curvlicense, Date.UtcNow.Ticks)

                    Dim enc As String = RSAHelper.Encrypt(str, target_pb_key)
                    Debug.WriteLine(enc)

                    p = SendPostmanCreate()
                    p.Message = enc

                    'Preparing post

                    Dim json As String = JsonHelperNet4.Serialize2JSONString(Of Postman)(p)
                    ZalsaNo.MM.GF.Clipboard.SetText(json, True, 1, 500)


                    If CMC.sandbox Then
                        RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcRegkeyCreated, LoggerConsole.DebugCode.None)
                        RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcYourStepGiveItHimToken, LoggerConsole.DebugCode.Good)
                    Else
                        RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcRegkeyCreatedTokenWasReady, LoggerConsole.DebugCode.None)
                        RaiseEvent StatusChanged(Me, Localize.msg.CoordinatorVlcFinalThisStep, LoggerConsole.DebugCode.Good)
                    End If

                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Set on the virtual PC side after a successful decrypt and parse; stays Nothing on the host.
    ''' </summary>
    Public ReceivedLicsense As License

    ''' <summary>
    ''' Stops further steps: DoJob returns while isCancel is True, and the timer is disabled if it
    ''' exists; Status is left unchanged.
    ''' </summary>
    Sub Cacnel()
        isCancel = True
        If Tmr IsNot Nothing Then
            Tmr.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The deadline is checked before isDone, so a tick past the deadline sets Timeout even if the
    ''' previous tick reached Done.
    ''' </summary>
    Private Sub Tmr_Tick(sender As Object, e As EventArgs)
        Dim Tmr As Timer = TryCast(sender, Timer)
        If Tmr Is Nothing Then Return
        Try
            If isTimeout Then
                Tmr.Enabled = False

                Throw New TimeoutException()
            End If

            If isDone Then
                Tmr.Enabled = False
            Else
                ' Raises a "check" Warning entry on every tick that runs DoJob.
                RaiseEvent StatusChanged(Me, "check", LoggerConsole.DebugCode.Warning)

                DoJob()
            End If
        Catch ex As TimeoutException
            ' In sandbox mode the reported timeout carries a localized message instead of the
            ' default one.
            If CMC.sandbox Then
                [Error] = New TimeoutException(Localize.msg.SandboxCoordinatorVlcTimeout)
            Else
                [Error] = ex
            End If

            Tmr.Enabled = False
            Status = Steps.Timeout
            RaiseEvent StatusChanged(Me, [Error].Message, LoggerConsole.DebugCode.Error)
        Catch ex As Exception
            ' Other failures set Failed but leave the timer running; later ticks call DoJob, which
            ' has no branch for Failed, until the deadline sets Timeout and stops the timer.
            [Error] = ex
            Status = Steps.Failed
            RaiseEvent StatusChanged(Me, ex.Message, LoggerConsole.DebugCode.Error)
        End Try
    End Sub
End Class
