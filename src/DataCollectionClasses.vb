Imports System.Management
Imports Microsoft.Win32

''' <summary>
''' Types of proxy servers
''' </summary>
Public Enum TORproxyType
    HTTP
    HTTPS
    SOCKS4
    SOCKS5
End Enum

''' <summary>
''' Types of protocol for webrequests
''' </summary>
Public Enum webRwquestProtocol
    HTTP
    HTTPS
    FTP
End Enum

''' <summary>
''' Wich proxy should be used
''' </summary>
Public Enum useProxy
    ''' <summary>
    ''' noProxy is value 0, so an unassigned useProxy variable holds it.
    ''' </summary>
    noProxy
    autoDetect
    useIEproxy
    userDefinedProxy
End Enum

Public Enum FrameWorkVersion
    NET20
    NET30
    NET35
    NET40
    NET45
End Enum

''' <summary>
''' Positions are numbered 0 to 8 in declaration order; reordering changes each member's integer
''' value.
''' </summary>
Public Enum LocationNew
    TopLeft
    TopRight
    TopCenter
    BottomLeft
    BotomRight
    BottomCenter
    CenterLeft
    CenterRight
    CenterCenter
End Enum
