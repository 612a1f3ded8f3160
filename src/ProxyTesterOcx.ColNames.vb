' Declares a private enum nested in the partial ProxyTesterOcx class that gives ordered names to
' ten proxy-related fields, alongside imports for grids, networking, timers and engine types.
#Region "Imports"

Imports System.Timers
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Imports System.Net.NetworkInformation

Imports ZalsaNo.MM
Imports ZalsaNo.Engine.Data
Imports ZalsaNo.Engine


Imports AlertCustom
Imports ZalsaNo.vb6

Imports System.Management
Imports Microsoft.Win32
Imports ZalsaNo.Engine.IPManipulatorNS
Imports ZalsaNo.Engine.ProxyHub
Imports DevComponents.DotNetBar.SuperGrid

Imports ZalsaNo.Engine.ProxyHub.ProxyServerClass
Imports ZalsaNo.Engine.HttpWork

Imports DevComponents.DotNetBar.SuperGrid.Style


#End Region

Partial Public Class ProxyTesterOcx
    Inherits ZalsaNo.MyOcxBase


#Region "Helpers Classes"

    ''' <summary>
    ''' Members take implicit Integer values starting at 0 in declaration order, so col_isFavorites
    ''' is 0 and col_isWorking is 9; inserting or reordering members shifts every later value.
    ''' </summary>
    Private Enum ColNames
        col_isFavorites
        col_IPaddress
        col_Anonymity
        col_ProxyType
        col_Flag
        col_Country
        col_CheckingFailedCount
        col_CheckingSuccessCount
        col_isServerUP
        col_isWorking
    End Enum

#End Region



End Class
