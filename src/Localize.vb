''' <summary>
''' Licence-exchange texts (VirtualLicenseCreator) and the donation address parts (RegNowAffiliate).
''' Nothing in the program names the shop's addresses, so the base URLs are empty.
''' </summary>
Public Class Localize
    Public Class msg
        Public Const UrlFreeWare As String = ""
        Public Const SandboxUrlFreeware As String = UrlFreeWare
        Public Const UrlNoMoneyNoOption As String = ""
        Public Const UrlDonatePart1 As String = ""
        Public Const SandboxUrlDonatePart1 As String = UrlDonatePart1
        Public Const UrlDonatePart2 As String = ""
        Public Const UrlDonatePart5 As String = "productid={0}"
        Public Const UrlDonatePart6 As String = "&serial={0}"
        Public Const SandboxUrlIsSoftwareActivated As String = "&sandbox=1"
        Public Const UrlParamAppVersion As String = "&version={0}"
        Public Const UrlParamWindowsVersion As String = "&os={0}"

        ''' <summary>SC, AC and creation ticks joined by LicenseSeparator.</summary>
        Public Const LicenseSeparator As String = "|"
        Public Const LicenseFormat As String = "{0}" & LicenseSeparator & "{1}" & LicenseSeparator & "{2}"
        Public Const CoordinatorVlcRegkeyAcUtcd As String = LicenseFormat
        ''' <summary>Sender tags of the Postman messages, and the JSON names every message carries.</summary>
        Public Const CoordinatorWhoIsHost As String = "host"
        Public Const CoordinatorWhoIsVirtualPc As String = "virtualpc"
        Public Const json_pam2 As String = """pmb"""
        Public Const json_pam3 As String = """pmc"""
        Public Const json_pam4 As String = """pma"""
        Public Const DebugDashReading As String = "----- reading the clipboard -----"
        Public Const DebugReaded As String = "Read: "

        Public Const CoordinatorVlcStarted As String = "License exchange started."
        Public Const SandboxCoordinatorVlcStarted As String = CoordinatorVlcStarted
        Public Const CoordinatorVlcRoleHost As String = "This computer is the host (registered)."
        Public Const SandboxCoordinatorVlcRoleHostNextStep As String = "Start the license exchange in the virtual machine too."
        Public Const CoordinatorVlcRoleVirtualPC As String = "This computer is the virtual machine."
        Public Const CoordinatorVlcRoleVirtualPCNextStep As String = "Start the license exchange on the host too."
        Public Const CoordinatorVlcUserCopiedHisPubKey As String = "The other side copied its public key to the clipboard."
        Public Const SandboxCoordinatorVlcYourStepGiveHimThe As String = "Paste it into the clipboard of this computer."
        Public Const CoordinatorVlcUserCopiedHisKey As String = CoordinatorVlcUserCopiedHisPubKey
        Public Const CoordinatorVlcYourStepGiveHimTheClipboard As String = SandboxCoordinatorVlcYourStepGiveHimThe
        Public Const CoordinatorVlcPrivKeySentToHimPubKey As String = "The license key was encrypted with the other side's public key and copied."
        Public Const SandboxCoordinatorVlcYourStepGiveHimEncrypted As String = "Give the clipboard to the other side."
        Public Const CoordinatorVlcPrivKeySentToHimPubKeyToken As String = CoordinatorVlcPrivKeySentToHimPubKey
        Public Const CoordinatorVlcYourStepGiveHimEncryptedToken As String = SandboxCoordinatorVlcYourStepGiveHimEncrypted
        Public Const CoordinatorVlcPrivKeyDecryptedRegkey As String = "The key was decrypted."
        Public Const SandboxCoordinatorVlcPrivKeyDecryptedRegkey As String = "The key could not be decrypted."
        Public Const CoordinatorVlcKeyDecrypted As String = SandboxCoordinatorVlcPrivKeyDecryptedRegkey
        Public Const CoordinatorVlcKeyDecryptedLicenseInfo As String = "The license information was decrypted."
        Public Const CoordinatorVlcTryingActivation As String = "Activating..."
        Public Const SandboxCoordinatorVlcTryingActivAktifEt As String = CoordinatorVlcTryingActivation
        Public Const CoordinatorVlcActivationCompleted As String = "Activation completed."
        Public Const SandboxCoordinatorVlcActivated As String = CoordinatorVlcActivationCompleted
        Public Const CoordinatorPleaseReloadTheIdentity As String = "Restart the program to load the new license."
        Public Const SandboxCoordinatorPleaseReloadTheIdentity As String = CoordinatorPleaseReloadTheIdentity
        Public Const CoordinatorVlcActivationFailed As String = "Activation failed."
        Public Const SandboxCoordinatorVlcActivationFailed As String = CoordinatorVlcActivationFailed
        Public Const CoordinatorVlcActivationpossibleTheKeyIsNullorfalse As String = "The license key is empty or not valid."
        Public Const SandboxCoordinatorVlcActivationKeyIsNullOrFalse As String = CoordinatorVlcActivationpossibleTheKeyIsNullorfalse
        Public Const CoordinatorVlcImHostPleaseOvveridemypCLipboard As String = "Host: waiting for the virtual machine to overwrite the clipboard."
        Public Const CoordinatorVlcImVirtualpcMyPublicKeySaved As String = "Virtual machine: the public key was saved."
        Public Const CoordinatorVlcHereMyPubKeyWaitingRegKey As String = "The public key is in the clipboard; waiting for the license key."
        Public Const SandboxCoordinatorVlcYourStepOverrideClipboard As String = "Copy the clipboard to the host."
        Public Const CoordinatorVlcHereMyPubKeyWaitingToken As String = CoordinatorVlcHereMyPubKeyWaitingRegKey
        Public Const CoordinatorVlcYourStepOverrideClipboardGiveTheToken As String = SandboxCoordinatorVlcYourStepOverrideClipboard
        Public Const CoordinatorVlcReceivedEncryptedToken As String = "The encrypted license was received."
        Public Const SandboxCoordinatorVlcReceivedEncrypted As String = CoordinatorVlcReceivedEncryptedToken
        Public Const CoordinatorVlcRegkeyCreated As String = "The license key was created."
        Public Const CoordinatorVlcYourStepGiveItHimToken As String = "Give the clipboard to the virtual machine."
        Public Const CoordinatorVlcRegkeyCreatedTokenWasReady As String = CoordinatorVlcRegkeyCreated
        Public Const CoordinatorVlcFinalThisStep As String = "This is the last step."
        Public Const SandboxCoordinatorVlcTimeout As String = "The license exchange timed out."
    End Class
End Class
