' Declares the fields of TorProxyOcx, a control class derived from MyOcxBase. It holds Friend
' WithEvents references to its DotNetBar, AdvTree and standard Windows Forms controls and timers.
' It also holds private and public state for a TorInstance, local ProxyHub proxies, bridge lines,
' node sets, log styles, a stopwatch and status flags. WithEvents lets methods with Handles
' clauses bind to each control's events, and those bindings follow whatever instance the field
' currently holds. Only restartOnActivate has an initializer, so every reference here starts as
' Nothing, every number as zero and every flag as False until the class assigns them. The Public
' fields and events are the state that code outside the class can read, replace or subscribe to
' directly.
Imports DevComponents.DotNetBar
Imports Microsoft.Win32
Imports System.Threading
Imports System.ComponentModel
Imports System.Runtime
Imports System.Runtime.InteropServices
Imports DevComponents.AdvTree
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization
Imports System.Runtime.Serialization.Formatters
Imports System.Windows.Forms.PropertyGrid
Imports System.Collections.ObjectModel
Imports System.Security.Cryptography
Imports Microsoft.Win32.SafeHandles
Imports System.Security.Permissions
Imports System.Net.Sockets
Imports System.Management
Imports ProxyHub
Imports System.ServiceProcess
Imports System.Configuration.Install
Imports System.Runtime.InteropServices.Marshal
Imports DevComponents.Editors
Imports DevComponents.DotNetBar.Rendering
Imports DevComponents.DotNetBar.SuperGrid
Imports System.ServiceProcess.ServiceController
Imports System.Threading.Thread
Imports DevComponents.DotNetBar.Controls
Imports System.Numerics

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TorProxyOcx
    Inherits MyOcxBase

    ''' <summary>
    ''' Holds components that are disposed together with the control. With no initializer it is
    ''' Nothing until a container is created and assigned, so code that adds to it or disposes it
    ''' must create or check it first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Friend opens the field to the whole assembly. Because of WithEvents, assigning a new
    ''' FlagsOcx here unhooks every Handles-bound method from the old instance and hooks it to the
    ''' new one, and assigning Nothing unhooks them all.
    ''' </summary>
    Friend WithEvents FlagsOcx1 As FlagsOcx
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the thread running the control's message loop,
    ''' so its handlers can update labels and progress bars directly. Tick fires only while Enabled
    ''' is True and that loop is pumping messages.
    ''' </summary>
    Friend WithEvents TimerStatrUp As System.Windows.Forms.Timer
    Friend WithEvents btnWhatIsMyIP As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblTips As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblRealCountry As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnRealCountry As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblRealIP As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnRealIP As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblVivibleCountry As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnVivibleCountry As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblVisibleIP As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnVisibleIP As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnNewTorNetwork As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ProgressBarX1 As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents AdvTree1 As DevComponents.AdvTree.AdvTree
    Friend WithEvents NodeConnector1 As DevComponents.AdvTree.NodeConnector
    Friend WithEvents ElementStyle1 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents panelStatus As System.Windows.Forms.Panel
    Friend WithEvents lblStatus As DevComponents.DotNetBar.LabelX
    Friend WithEvents SuperTooltip1 As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents btnCancel As DevComponents.DotNetBar.ButtonX
    Friend WithEvents CircularProgress3 As DevComponents.DotNetBar.Controls.CircularProgress
    Friend WithEvents TimerTorProcessChecker As System.Windows.Forms.Timer
    Friend WithEvents PicShowThumbs As PictureBox
    Friend WithEvents PicHideThumbs As PictureBox
    Friend WithEvents btnUncheckAll As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnCurProxyStatus As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TimerFlicker As System.Windows.Forms.Timer
    Friend WithEvents TimerRegChangedEvent As System.Windows.Forms.Timer
    Friend WithEvents CheckBoxUseBridge As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents picFlags As PictureBox
    Friend WithEvents lblExitNodes As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnseeLogs As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ComboPreferredCountryOptions As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents lblIPoptions As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtcommand As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSendCommand As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnClearDataDirectory As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTorCustomSettings As DevComponents.DotNetBar.ButtonX
    Friend WithEvents CheckBoxUseCustomSettings As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents Picchecked As PictureBox
    Friend WithEvents btnGetBridges As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PanelLogSettings As System.Windows.Forms.Panel
    Friend WithEvents ControlContainerItem1 As DevComponents.DotNetBar.ControlContainerItem
    Friend WithEvents btnDeleteTorDataFolder As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonItemGetBridgesWithProxy As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItemGetBridgesWithWebProxy As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents PicElite As PictureBox
    Friend WithEvents btnie As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblProxyAddress As DevComponents.DotNetBar.LabelX
    Friend WithEvents CheckBoxLogInfo As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxLogDebug As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents btnExpandBridges As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAddBridges As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnCopyBrdiges As DevComponents.DotNetBar.ButtonX
    Friend WithEvents RichTextBoxEx1 As DevComponents.DotNetBar.Controls.RichTextBoxEx
    Friend WithEvents TimerKillSwitchStatus As System.Windows.Forms.Timer
    Friend WithEvents ProgressBarTimeOutnew As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents btnCheckTorBridges As DevComponents.DotNetBar.ButtonX
    ''' <summary>
    ''' IntegerInput is a DotNetBar editor for whole numbers, so its value is read as an Integer
    ''' instead of text that must be parsed.
    ''' </summary>
    Friend WithEvents BridgeTestTimeout As DevComponents.Editors.IntegerInput
    Friend WithEvents lblBridgeTimeout As DevComponents.DotNetBar.LabelX
    Friend WithEvents picFirewallOn As PictureBox
    Friend WithEvents picExclamation As PictureBox
    Friend WithEvents CheckOpenTorControlPort As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents BridgeList1 As BridgeList
    Friend WithEvents btnChooseExitNodes As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents SuperTabStrip1 As DevComponents.DotNetBar.SuperTabStrip
    Friend WithEvents tabTorConnection As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents TabBridges As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents TabProxySettings As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents panelBridges As System.Windows.Forms.Panel
    Friend WithEvents lblTisBridges As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PanelProxy As System.Windows.Forms.Panel
    Friend WithEvents lblProxyPassword As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtProxyPassword As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblProxyUserName As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtProxyUserName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblPort As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtProxyPort As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblProxyAddress1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtIPaddressOrHostName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblProxyType As DevComponents.DotNetBar.LabelX
    Friend WithEvents ComboProxyType As DevComponents.DotNetBar.Controls.ComboBoxEx
    ''' <summary>
    ''' These are entries of a DotNetBar ComboBoxEx. A combo's selected index follows the order in
    ''' which its items were added, so code that tests an index depends on that order.
    ''' </summary>
    Friend WithEvents ComboItem1 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem2 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem3 As DevComponents.Editors.ComboItem
    Friend WithEvents tabManualTORSettings As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents PanelCustomTorSettings As System.Windows.Forms.Panel
    Friend WithEvents PanelProxySettings As System.Windows.Forms.Panel
    Friend WithEvents btnSaveTorProxySettings As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblProxyTips As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblCurrentsystemProxy As DevComponents.DotNetBar.LabelX
    Friend WithEvents TabCountry As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents PanelIPcountry As System.Windows.Forms.Panel
    Friend WithEvents lblCountryIPTips As DevComponents.DotNetBar.LabelX
    Friend WithEvents CheckBoxNOTStrict As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents PanelFascistFirewallSettings As System.Windows.Forms.Panel
    Friend WithEvents PanelFascistFirewall As System.Windows.Forms.Panel
    Friend WithEvents bntSaveFascistFirewall As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabFirewallPorts As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents PanelFascistFirewallTips As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblReachableAddresses As DevComponents.DotNetBar.LabelX
    Friend WithEvents ComboReachableAddresses As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem4 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem5 As DevComponents.Editors.ComboItem
    Friend WithEvents txtReachableAddresses As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents CheckboxCloneBridges As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents ComboProxyTercihi As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboForceToHTTPS As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents lblProxyOption As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblSecurityOption As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblusetor As DevComponents.DotNetBar.LabelX
    Friend WithEvents ComboProxifierChoice As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ProcessTree1 As ProcessTree
    Friend WithEvents btnAddProcessFromFile As DevComponents.DotNetBar.ButtonX
    Friend WithEvents panelProcessHolder As System.Windows.Forms.Panel
    Friend WithEvents panelProcesses As System.Windows.Forms.Panel
    Friend WithEvents btnAddProcess As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PanelStop As System.Windows.Forms.Panel
    Friend WithEvents ProxyChainingList1 As ProxyChainingList
    Friend WithEvents tabProxyChain As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents PanelProxyChainner As System.Windows.Forms.Panel
    Friend WithEvents ProxyChainingList2 As ProxyChainingList
    Friend WithEvents lblPanelProxyChainnerTips As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblafterchainwarning As DevComponents.DotNetBar.LabelX
    Friend WithEvents ButtonItem1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents CheckAllowOCSPRequests As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents CheckBoxDoNotForceToHTTPS4OnionConnections As DevComponents.DotNetBar.Controls.CheckBoxX

    Private ocxId As String
    ''' <summary>
    ''' Being Public, this name can be read or overwritten by any code that holds the control, and
    ''' the control is not notified when that happens.
    ''' </summary>
    Public meFriendlyName As String


    Private torArguments As String

    ''' <summary>
    ''' Stays Nothing until a TorInstance is assigned, so members that use it must cope with the
    ''' case where none is held.
    ''' </summary>
    Private currentTor As TorInstance
    ''' <summary>
    ''' These are public fields rather than properties. Other classes can swap either
    ''' ProxyHubLocalProxy object directly, and nothing in this class is told when they do.
    ''' </summary>
    Public ProxyHubLocalProxy_ As ProxyHubLocalProxy
    Public ProxyHubLocalProxyBeforechainer_ As ProxyHubLocalProxy


    ''' <summary>
    ''' An ObservableCollection raises CollectionChanged on Add, Remove, Clear and indexer
    ''' replacement. Any listener therefore sees each bridge line change as a separate notification.
    ''' </summary>
    Private bridgeLines As ObservableCollection(Of String)

    ''' <summary>
    ''' Starts at 0 as an Integer field with no initializer.
    ''' </summary>
    Private titleCounter As Integer
    Private bridgeTestResults As String
    Private waitForm As Wait

    Public TorMode As TorModes

    ''' <summary>
    ''' Explicitly set to False, which is already the Boolean default. It is the only field in the
    ''' class given an initializer.
    ''' </summary>
    Private restartOnActivate As Boolean = False
    ''' <summary>
    ''' Written with the ProxyHub namespace even though ProxyHub is imported. This keeps the
    ''' reference unambiguous if another ProxyInfo type becomes visible through the many other
    ''' imports.
    ''' </summary>
    Public ForcedUpstreamProxy4Chain As ProxyHub.ProxyInfo
    Public FinalTorProxy As ProxyHub.ProxyInfo

    Private lastStartFlag As Boolean



    ''' <summary>
    ''' A public field, so outside code can attach its own LoggerConsole or read the one in use. It
    ''' is Nothing until assigned.
    ''' </summary>
    Public Logger As LoggerConsole
    Private statusText As String
    ''' <summary>
    ''' Both sets are Nothing until constructed. Once they exist, adding a node already present is
    ''' ignored and returns False, so each entry occurs at most once per set. Lookups are
    ''' case-sensitive unless a comparer is given to the HashSet constructor.
    ''' </summary>
    Private includedNodes As HashSet(Of String)
    Private excludedNodes As HashSet(Of String)
    Private isBusy As Boolean

    Private lastVisibleIP As String
    Private isStarting As Boolean
    Private retryCount As Integer
    ''' <summary>
    ''' Declared as a plain Object for use as a lock target. SyncLock on Nothing throws, so an
    ''' instance must be assigned before any block locks on it.
    ''' </summary>
    Private syncObject As Object

    Private isStopping As Boolean
    Private lastError As String
    Private proxyWasSet As Boolean
    Private savedProxyInfo As WinINETProxyInfo

    ''' <summary>
    ''' Public so that code outside the class can set the flag. Its value only matters where the
    ''' class reads it between steps of a longer operation.
    ''' </summary>
    Public isCancelRequested As Boolean

    Private isConnected As Boolean

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so raising this needs no check. Each
    ''' handler receives the sender and an EventArgs.
    ''' </summary>
    Public Event OnIPHasChanged As EventHandler
    Private isFirstRun As Boolean
    Private ipChecked As Boolean

    Private isReconnecting As Boolean
    ''' <summary>
    ''' Subscribers are invoked in the order they were added, on whatever thread executes the
    ''' RaiseEvent statement.
    ''' </summary>
    Public Event OnReconnected As EventHandler


    Private extraButtonItem1 As DevComponents.DotNetBar.ButtonItem
    Private extraButtonItem2 As DevComponents.DotNetBar.ButtonItem
    Private extraButtonItem3 As DevComponents.DotNetBar.ButtonItem
    Private continueWithoutSystemProxy As Boolean
    Private nodeStyle1 As DevComponents.DotNetBar.ElementStyle
    Private nodeStyle2 As DevComponents.DotNetBar.ElementStyle
    ''' <summary>
    ''' The FastColoredTextBoxNS types are written fully qualified because that namespace is not
    ''' among the imports. The four styles and the text box stay Nothing until created.
    ''' </summary>
    Private logStyle1 As FastColoredTextBoxNS.TextStyle
    Private logStyle2 As FastColoredTextBoxNS.TextStyle
    Private logStyle3 As FastColoredTextBoxNS.TextStyle
    Private logStyle4 As FastColoredTextBoxNS.TextStyle
    Private logTextBox As FastColoredTextBoxNS.FastColoredTextBox
    Private logForm As System.Windows.Forms.Form
    Private proxyRegistryWatcher As MM.RegistryWatcher


    ''' <summary>
    ''' A public List that starts as Nothing. Outside code must wait until it is assigned before
    ''' adding to or enumerating it, and may replace the whole list at any time.
    ''' </summary>
    Public ProxyPath As List(Of String)

    Private isTestingBridges As Boolean
    Private bridgeWithProxyForm As frmGetTorBridgeWithProxy
    Private bridgeWithWebProxyForm As frmGetTorBridgeWithWebProxy

    Private flickerState As Boolean

    ''' <summary>
    ''' Under VB's default checked arithmetic, incrementing an Integer past 2147483647 throws
    ''' OverflowException rather than wrapping, so an unbounded counter needs resetting.
    ''' </summary>
    Private flickerCount As Integer
    ''' <summary>
    ''' Global starts the lookup at the root namespace, so no System namespace or type declared
    ''' inside ZalsaNo or brought in by an import can capture this reference.
    ''' </summary>
    Private elapsedWatch As Global.System.Diagnostics.Stopwatch
    ''' <summary>
    ''' The array is Nothing until allocated, so reading Length or indexing before a reply is stored
    ''' throws. An allocated empty array has Length 0.
    ''' </summary>
    Private replyBytes() As Byte
    Private lastCommand As String
    Private lastReply As String
    Private killSwitchActive As Boolean
    Private currentCountry As String

    Private isClosing As Boolean


    ''' <summary>
    ''' Reading a missing key through the Dictionary indexer throws KeyNotFoundException, whereas
    ''' TryGetValue returns False. String keys compare ordinally and case-sensitively by default,
    ''' and each key maps to one List that may hold duplicates.
    ''' </summary>
    Private serviceGroups As Dictionary(Of String, List(Of String))
    Private lastMessage As String
End Class
