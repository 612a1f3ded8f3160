' Declares the designer-managed controls and the private state fields of ProxyTesterOcx, a user
' control derived from ZalsaNo.MyOcxBase; no procedures are defined here, so these fields are the
' storage that the class's members read and write.
Imports System.Threading
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports DevComponents
Imports System.ComponentModel
Imports DevComponents.DotNetBar
Imports ZalsaNo.MM
Imports ZalsaNo.MM.GF
Imports ZalsaNo.MM.Guts
Imports System.Collections.Concurrent
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports ProxyHubThread

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ProxyTesterOcx
    Inherits ZalsaNo.MyOcxBase

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls through Handles clauses, and
    ''' assigning a new instance to the field rebinds those handlers to it.
    ''' </summary>
    Friend WithEvents ButtonItem4 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem5 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem6 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem7 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents picFullTest As System.Windows.Forms.PictureBox
    Friend WithEvents lblNormalTest As DevComponents.DotNetBar.LabelX
    Friend WithEvents picForceHTTPSWarning As System.Windows.Forms.PictureBox
    Friend WithEvents Picchecked As System.Windows.Forms.PictureBox
    Friend WithEvents btnExportList As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents CheckBoxUseDOH As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxUseDOHwithProxy As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents PicIP As System.Windows.Forms.PictureBox
    Friend WithEvents btnWhatIsMyIP As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblClipboardProxyType As DevComponents.DotNetBar.LabelX
    Friend WithEvents ComboClipboardProxyType As DevComponents.DotNetBar.Controls.ComboBoxEx

    Dim ResName As String
    ''' <summary>
    ''' Reference-type fields start as Nothing until assigned, and a HashSet ignores duplicate adds,
    ''' so each string appears at most once per set.
    ''' </summary>
    Dim FoundedProxiesHashSet As HashSet(Of String)
    Dim FavoriteProxiesHashSet As HashSet(Of String)

    Dim FoundedProxiesItems As ProxyItemsClass
    Dim FavoriteProxiesItems As ProxyItemsClass


    ''' <summary>
    ''' Boolean fields default to False, so these flags all start cleared when the control is
    ''' constructed.
    ''' </summary>
    Dim isloaded As Boolean
    Dim isTRR As Boolean
    Public MeFriendlyName As String
    Dim isDirty As Boolean
    Dim DefaultTestURL As String
    Dim Is_Windows_8_or_Later As Boolean
    Dim SOCKS_SUPPORT_ENABLE As Boolean
    Private AddProxyTipsTitle As String
    Private AddProxyTipsContent As String

    Dim isfirstTime As Boolean
    ''' <summary>
    ''' ConcurrentDictionary supports reads and writes from several threads at once without an
    ''' external lock.
    ''' </summary>
    Dim ProcessPathCache As ConcurrentDictionary(Of String, String)
    Dim ParallelJobsClass_ As ParallelJobsClass
    Dim initSuperGridInited As Boolean
    Dim NoStyle As DevComponents.DotNetBar.SuperGrid.Style.CellVisualStyle
    Dim YesStyle As DevComponents.DotNetBar.SuperGrid.Style.CellVisualStyle
    Dim isTimerFilterBusy As Boolean
    Dim CountriesDic As Generic.Dictionary(Of String, ComboCountryItem)
    Dim ComboCountryFilterSelectedIndex As Integer
    Dim UserInformedForToomanyProxy As Boolean
    Dim is_Want_to_Test_Newly_Added_Proxies As Boolean
    Dim ProxyChecker As ProxyCheckerClass
    Dim ETA As ClassETAcalculator
    Dim sTestingProxies As String
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread that runs its message loop, so its
    ''' handler can touch controls directly.
    ''' </summary>
    Private TimerInvalidateList As System.Windows.Forms.Timer

    Dim UserProxyList As List(Of String)
    ''' <summary>
    ''' HashSet.Contains runs in constant time on average, whereas List.Contains scans every entry.
    ''' </summary>
    Dim UserProxyListHash As HashSet(Of String)
    Dim UserProxPath As String


    Dim FileToPost As String
    Dim postURL_Remote As String


    Dim last_posted_date_URL As String

    Dim PostingData As Boolean
    Dim RawProxyList As String

    Dim AnonymityCheckerClass_ As AnonymityCheckerClass
    Dim TestingsingleProxy As Boolean

    Dim btnUseNoProxy_Busy As Boolean
    Dim AutoUpdateRequested_ As Boolean

    ' Declare a PleaseWaitOcx
    Dim PleaseWaitOcx1 As PleaseWaitOcx
    Dim LastClipboardText As String

    Dim ProxyListFromClipboard As List(Of IpPortHolder)

    ''' <summary>
    ''' A Regex instance is immutable after construction and may be shared across threads, so one
    ''' compiled pattern can be reused.
    ''' </summary>
    Dim regexIP As Regex

    Dim USE_FIDDLER As Boolean

    Dim proxyOriginal As WinINETProxyInfo
    Dim ProxyHubLocalProxy_ As ProxyHubLocalProxy
    Dim USE_DOH_OVER_PROXY As Boolean
    Dim USE_DOH As Boolean

    Dim RegWatcher As ZalsaNo.MM.RegistryWatcher
    Dim SystemProxyItemCurrent As ProxyItem

    Dim sayyy As Integer
    ''' <summary>
    ''' DateTime is a value type, so this holds DateTime.MinValue until first assigned.
    ''' </summary>
    Dim lastdouble As DateTime


End Class
