''' <summary>
''' The names that read My.Resources. The product name is held by My.Resources.APP_PRODUCT_NAME
''' (as A.H.AppName); every caption and product-id name points to AppInfo.ProductName.
''' </summary>
Partial Public Class AppInfo
    Public Shared ReadOnly Property ProductName As String
        Get
            Return My.Resources.APP_PRODUCT_NAME
        End Get
    End Property
    Public Shared ReadOnly Property Title As String
        Get
            Return ProductName
        End Get
    End Property
    Public Shared ReadOnly Property ApplicationName As String
        Get
            Return ProductName
        End Get
    End Property
    Public Const CloseButtonState As Boolean = True
End Class

Public Class ApplicationNameConsts
    Public Shared ReadOnly Property APPLICATION_NAME As String
        Get
            Return AppInfo.Title
        End Get
    End Property
End Class

Partial Public Class vngas
    ' The table's data is not part of this program: cor is empty.
    Public Shared ReadOnly Property cor As String = ""
End Class

''' <summary>Markup helpers of frmVirtuallicense.</summary>
Public Class HTML
    Public Enum eMode
        normal
        bold
    End Enum
    Public Shared ReadOnly Property Msgcaption As String
        Get
            Return AppInfo.Title
        End Get
    End Property
    Public Shared Function Bold(text As String) As String
        Return Strings.Highlight(text)
    End Function
    Public Shared Function TextColor(text As String, color As Color, mode As eMode) As String
        text = Strings.HTMLColored(text, color)
        Return If(mode = eMode.bold, Bold(text), text)
    End Function
End Class

Public Class Res
    ''' <summary>Caption of the upgrade dialog.</summary>
    Public Shared ReadOnly Property __CurrentThingy As String
        Get
            Return AppInfo.Title
        End Get
    End Property
End Class

Partial Public Module GlobalNames
    ' Product identity (MM.Locations, captions).
    Public ReadOnly Property ProductName As String
        Get
            Return AppInfo.ProductName
        End Get
    End Property
    Public ReadOnly Property ApplicationName As String
        Get
            Return AppInfo.ApplicationName
        End Get
    End Property
    ' The table's data is not part of this program: cor is empty.
    Public ReadOnly Property cor As String = ""
    Public ReadOnly Property AppTitle As String
        Get
            Return AppInfo.Title
        End Get
    End Property
    Public ReadOnly Property AdminRestartArguments As String
        Get
            Return My.Resources.force_hidden_service_setup
        End Get
    End Property
End Module

Partial Public Class UIText
    Public Shared ReadOnly Property CopyInfoValue As String
        Get
            Return AppInfo.Title & " " & Application.ProductVersion & Strings.NewLine & WebsiteUrl
        End Get
    End Property
End Class

Partial Public Class Form1
    Public Shared ReadOnly Property cmdArgument_StartWinHttpAutoproxySvc As String
        Get
            Return GlobalNames.AdminRestartArguments
        End Get
    End Property
End Class

Namespace MM
    ''' <summary>The same holder as ZalsaNo.AppInfo, reached as MM.AppInfo.</summary>
    Public Class AppInfo
        Inherits Global.ZalsaNo.AppInfo
    End Class
End Namespace
