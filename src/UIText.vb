''' <summary>
''' Names and texts of MainTopMenu. The menu items are told apart by the *ItemName values.
''' The *Native texts are for the native (Turkish) UI; the program holds no Turkish texts for
''' them, so they point to the English ones.
''' </summary>
Partial Public Class UIText
    Public Const Empty As String = Strings.Empty
    Public Const ParagraphBreak As String = Strings.NewLine & Strings.NewLine
    Public Const ToolStripFontName As String = "Microsoft Sans Serif"
    Public Const ToolStripBackColorHtml As String = "#F0F0F0"
    Public Const ToolStrip1Name As String = "ToolStrip1"
    Public Const Panel1Name As String = "Panel1"
    Public Const PicHelpName As String = "PicHelp"
    Public Const PicHelpImageKey As String = "PicHelp.Image"
    Public Const PictureUacName As String = "PictureUac"
    Public Const PictureUacImageKey As String = "PictureUac.Image"
    Public Const PicDonateName As String = "PicDonate"
    Public Const PicDonateImageKey As String = "PicDonate.Image"
    Public Const PiclicenseName As String = "Piclicense"
    Public Const PiclicenseImageKey As String = "Piclicense.Image"
    Public Const PicSettingsName As String = "picSettings"
    Public Const PicSettingsImageKey As String = "picSettings.Image"
    Public Const PicCopyName As String = "picCopy"
    Public Const PicCopyImageKey As String = "picCopy.Image"
    Public Const MainTopMenuName As String = "MainTopMenu"

    Public Const ProductMenuName As String = "ProductMenu"
    Public Const LanguageMenuName As String = "LanguageMenu"
    Public Const NewProductItemName As String = "NewProductItem"
    Public Const CopyInfoItemName As String = "CopyInfoItem"
    Public Const WebsiteItemName As String = "WebsiteItem"
    Public Const AboutItemName As String = "AboutItem"
    Public Const CopyFixedActivationItemName As String = "CopyFixedActivationItem"
    Public Const CopyFixedSerialItemName As String = "CopyFixedSerialItem"
    Public Const UniversalLicenseItemName As String = "UniversalLicenseItem"
    Public Const DonateButtonName As String = "DonateButton"
    Public Const LicenseButtonName As String = "LicenseButton"
    Public Const RegisterButtonName As String = "RegisterButton"

    ''' <summary>No other product is announced, so no title matches and the entry is not added.</summary>
    Public Const NewProductTitle As String = Strings.Empty
    Public Const NewProductText As String = "New product"
    Public Const NewProductTextDefault As String = NewProductText
    Public Const NewProductTextNative As String = NewProductText
    Public Const NewProductUrlDefault As String = Strings.Empty
    Public Const NewProductUrlNative As String = NewProductUrlDefault
    Public Const WebsiteUrl As String = "https://www.vendor.example/products/proxy-mask/proxy-mask.aspx"
    Public Const WebsiteText As String = "Web site"
    Public Const CopyInfoText As String = "Copy program info"
    Public Const CopyInfoTextNative As String = CopyInfoText
    Public Const AboutText As String = "About"
    Public Const AboutTextNative As String = AboutText

    Public Const DonateText As String = "Donate"
    Public Const DonateTextNative As String = DonateText
    Public Const CommercialDonateText As String = "Buy"
    Public Const CommercialDonateTextNative As String = CommercialDonateText
    Public Const UpgradeText As String = "Upgrade"
    Public Const UpgradeTextNative As String = UpgradeText
    Public Const LicenseText As String = "License"
    Public Const LicenseTextNative As String = LicenseText
    Public Const LicenseToolTipFormat As String = "License of {0}"
    Public Const LicenseToolTipFormatNative As String = LicenseToolTipFormat
    Public Const RegisteredText As String = "Registered"
    Public Const RegisteredTextNative As String = RegisteredText
    Public Const RegisteredVirtualText As String = "Registered (virtual machine)"
    Public Const RegisteredVirtualTextNative As String = RegisteredVirtualText
    Public Const RegisteredToolTip As String = "This copy is registered. Thank you!"
    Public Const RegisteredToolTipNative As String = RegisteredToolTip
    Public Const NotRegisteredText As String = "Not registered"
    Public Const NotRegisteredTextNative As String = NotRegisteredText
    Public Const CopyFixedActivationText As String = "Copy activation code"
    Public Const CopyFixedActivationTextNative As String = CopyFixedActivationText
    Public Const CopyFixedActivationToolTip As String = "Copies the activation code of this computer to the clipboard."
    Public Const CopyFixedActivationToolTipNative As String = CopyFixedActivationToolTip
    Public Const CopyFixedSerialText As String = "Copy serial number"
    Public Const CopyFixedSerialTextNative As String = CopyFixedSerialText
    Public Const CopyFixedSerialToolTip As String = "Copies the serial number of this computer to the clipboard."
    Public Const CopyFixedSerialToolTipNative As String = CopyFixedSerialToolTip
    Public Const UniversalLicenseText As String = "Universal license"
    Public Const UniversalLicenseTextNative As String = UniversalLicenseText
    Public Const UniversalToolTip1 As String = "A universal license is not bound to this computer's hardware."
    Public Const UniversalToolTip2 As String = "Click to copy the notes about it to the clipboard."
    Public Const UniversalToolTipNative1 As String = UniversalToolTip1
    Public Const UniversalToolTipNative2 As String = UniversalToolTip2
    Public Const UniversalToolTipNative3 As String = Strings.Empty
    Public Const UniversalToolTipNative4 As String = Strings.Empty
    Public Const UniversalNotes1 As String = "A universal license is not bound to the hardware of one computer. "
    Public Const UniversalNotes2 As String = "Send your serial number to support to get one."
    Public Const UniversalNotesNative1 As String = UniversalNotes1
    Public Const UniversalNotesNative2 As String = UniversalNotes2
    Public Const MissingSerialMessage As String = "The serial number of this computer could not be read."
    Public Const MissingSerialMessageNative As String = MissingSerialMessage
    Public Const AlreadyRegisteredMessage As String = "This copy is already registered."
    Public Const AlreadyRegisteredMessageNative As String = AlreadyRegisteredMessage

    ' Base64 PNG icons (16x16 green and red discs), split in parts that are joined in order.
    Public Const GreenImagePart1 As String = "iVBORw0KGgoAAAANS"
    Public Const GreenImagePart2 As String = "UhEUgAAABAAAAAQCA"
    Public Const GreenImagePart3 As String = "YAAAAf8/9hAAAANkl"
    Public Const GreenImagePart4 As String = "EQVR42mNgoAmYxvAf"
    Public Const GreenImagePart5 As String = "K6ZIM1GGENKM1xBiN"
    Public Const GreenImagePart6 As String = "WM1hFTNGIaMGkAFAy"
    Public Const GreenImagePart7 As String = "iORqokJKokZapkJhI"
    Public Const GreenImagePart8 As String = "BALRa9s3TBgmzAAAA"
    Public Const GreenImagePart9 As String = "AElFTkSuQmCC"
    Public Const RedImagePart1 As String = "iVBORw0KGgoAAAANSUhEUg"
    Public Const RedImagePart2 As String = "AAABAAAAAQCAYAAAAf8/9h"
    Public Const RedImagePart3 As String = "AAAAN0lEQVR42mNgoAU4wc"
    Public Const RedImagePart4 As String = "DwHxumSDNRhhDSjNcQYjVj"
    Public Const RedImagePart5 As String = "NYRUzRiGjBpABQMojkaqJC"
    Public Const RedImagePart6 As String = "SqJGWqZCZSAQAk5xVUiEKy"
    Public Const RedImagePart7 As String = "XwAAAABJRU5ErkJggg=="
End Class
