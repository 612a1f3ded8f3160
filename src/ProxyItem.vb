' Models one proxy server as an XML-serializable record with its address, port, type, check
' counters and test results, along with lists of such records and the settings read by
' G.getWebProxySettings. A ProxyItem's identity is its FullAddress compared ignoring case, and
' Equals and GetHashCode share that key. ProxyType selects the formats used by ToCURLproxy and
' FullAddressWithProtocol. The success and failure counters feed Uptime, which SortByUptime orders
' by. ProxyItemsClass loads and saves whole lists, while the shared Comparison fields and the
' reflection-based Sort order them in memory.
Imports System.Runtime.CompilerServices
Imports System.Xml.Serialization

''' <summary>
''' Members marked XmlIgnore, such as Google, YouTube, isFavorites and the test results, are skipped
''' by XmlSerializer and live only in memory.
''' </summary>
Public Class ProxyItem
    Public Sub New()
    End Sub

    Private Sub _CallBack()
    End Sub

    ''' <summary>
    ''' String fields start from baa.ben.an(), which most setters also store for null or empty
    ''' input, so a cleared value looks like one never set.
    ''' </summary>
    Private _ip As String = baa.ben.an()
    Private _port As Integer
    Private _failed As Integer
    Private _success As Integer
    ''' <summary>
    ''' Free slot for callers; never saved.
    ''' </summary>
    <XmlIgnore> Public Tag As Object
    Private _fav As Boolean
    Private _TLC As String = baa.ben.an()
    Private _country As String = baa.ben.an()
    Private _Google As String = baa.ben.an()
    Private _YouTube As String = baa.ben.an()
    Private _LastCheckedDate As String = baa.ben.an()
    ''' <summary>
    ''' Only the value 1 has an effect inside this class: it forces isServerUP to 1.
    ''' </summary>
    Private _isWorking As Integer
    Private _isServerUP As Integer
    Private _Anonymity As Integer
    ''' <summary>
    ''' Kept as Integer and cast to ProxyHelperClass.ProxyType wherever the protocol matters.
    ''' </summary>
    Private _ProxyType As Integer
    Private _TestResults As String = baa.ben.an()
    Private _TestResultsHtml As String = baa.ben.an()

    ''' <summary>
    ''' Picks a format string by proxy type and fills it with IPaddress and Port. HTTP and HTTPS
    ''' share one format; SOCKS5, SOCKS4a5 and SOCKS45 share another; SOCKS4A and SOCKS4 each have
    ''' their own. Any other type gets baa.ben.an() with no address.
    ''' </summary>
    Public Function ToCURLproxy() As String
        Dim ptype As ProxyHelperClass.ProxyType
        ptype = DirectCast(Me.ProxyType, ProxyHelperClass.ProxyType)
        If ptype = ProxyHelperClass.ProxyType.HTTP OrElse ptype = ProxyHelperClass.ProxyType.HTTPS Then
            ' '### CURL requirement for HTTP and HTTPS proxy protocol
            Return String.Format(baa.ben.aDW(), IPaddress, Port)
        ElseIf ptype = ProxyHelperClass.ProxyType.SOCKS5 OrElse ptype = ProxyHelperClass.ProxyType.SOCKS4a5 OrElse ptype = ProxyHelperClass.ProxyType.SOCKS45 Then
            ' '### CURL requirement for SOCKS5 proxy protocol
            Return String.Format(baa.ben.aDw(), IPaddress, Port)
        ElseIf ptype = ProxyHelperClass.ProxyType.SOCKS4A Then
            ' '## CURL requirement for SOCKS4a proxy protocol
            Return String.Format(baa.ben.aDX(), IPaddress, Port)
        ElseIf ptype = ProxyHelperClass.ProxyType.SOCKS4 Then
            ' '## CURL requirement for SOCKS4 proxy protocol
            Return String.Format(baa.ben.aDx(), IPaddress, Port)
        Else
            Return baa.ben.an()
        End If
    End Function

    Public Property IPaddress As String
        Get
            Return Convert.ToString(_ip)
        End Get
        Set(ByVal value As String)
            ' Null or empty input is replaced by baa.ben.an(), the field's starting value.
            _ip = If(String.IsNullOrEmpty(value), baa.ben.an(), value)
        End Set
    End Property

    ''' <summary>
    ''' Derived from _ip and _port, so it is not saved; it is the key that Equals and GetHashCode
    ''' compare.
    ''' </summary>
    <XmlIgnore> Public ReadOnly Property FullAddress As String
        Get
            Return String.Format(baa.ben.aDY(), _ip, _port)
        End Get
    End Property

    <XmlIgnore> Public ReadOnly Property FullAddressWithProtocol As String
        Get
            ' Starts with the HTTP value, so a ProxyType that matches no branch is formatted the
            ' same as HTTP and HTTPS.
            Dim url As String = baa.ben.Tt()

            Dim ptype As ProxyHelperClass.ProxyType
            ptype = DirectCast(Me.ProxyType, ProxyHelperClass.ProxyType)
            If ptype = ProxyHelperClass.ProxyType.HTTP OrElse ptype = ProxyHelperClass.ProxyType.HTTPS Then
                url = baa.ben.Tt()
            ElseIf ptype = ProxyHelperClass.ProxyType.SOCKS5 OrElse ptype = ProxyHelperClass.ProxyType.SOCKS4a5 OrElse ptype = ProxyHelperClass.ProxyType.SOCKS45 Then
                url = baa.ben.acr()
            ElseIf ptype = ProxyHelperClass.ProxyType.SOCKS4A Then
                url = baa.ben.acR()
            ElseIf ptype = ProxyHelperClass.ProxyType.SOCKS4 Then
                url = baa.ben.acq()
            End If
            Return String.Format(baa.ben.aDy(), url, _ip, _port)
        End Get
    End Property

    Public Property Port As Integer
        Get
            Return _port
        End Get
        Set(ByVal value As Integer)
            _port = value
        End Set
    End Property

    Public Property CheckingFailedCount As Integer
        Get
            Return _failed
        End Get
        Set(ByVal value As Integer)
            _failed = value
        End Set
    End Property

    Public Property CheckingSuccessCount As Integer
        Get
            Return _success
        End Get
        Set(ByVal value As Integer)
            _success = value
        End Set
    End Property

    ''' <summary>
    ''' Not saved, so favorite marks are lost when a list is written and read back through
    ''' ProxyItemsClass.
    ''' </summary>
    <XmlIgnore> Public Property isFavorites As Boolean
        Get
            Return _fav
        End Get
        Set(ByVal value As Boolean)
            _fav = value
        End Set
    End Property

    Public Property TwoLetterCode As String
        Get
            Return _TLC
        End Get
        Set(ByVal value As String)
            _TLC = If(String.IsNullOrEmpty(value), baa.ben.an(), value)
        End Set
    End Property

    Protected Overloads Function Equals(ByVal other As ProxyItem) As Boolean
        Try
            Return FullAddress.Equals(other.FullAddress, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Try
            If ReferenceEquals(Nothing, obj) Then
                Return False
            End If
            If ReferenceEquals(Me, obj) Then
                Return True
            End If
            ' Requires the exact same runtime type, so an instance of a derived class never equals
            ' a plain ProxyItem with the same address.
            If obj.[GetType]() IsNot [GetType]() Then
                Return False
            End If
            Return Equals(DirectCast(obj, ProxyItem))
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the same key and comparer as Equals, so equal items hash alike. Changing IPaddress or
    ''' Port while an item sits in a HashSet or Dictionary changes its hash, and the collection can
    ''' no longer find it.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return StringComparer.OrdinalIgnoreCase.GetHashCode(FullAddress)
    End Function

    Public Property Country As String
        Get
            Return Convert.ToString(_country)
        End Get
        Set(ByVal value As String)
            _country = If(String.IsNullOrEmpty(value), baa.ben.an(), value)
        End Set
    End Property

    <XmlIgnore> Public Property Google As String
        Get
            Return Convert.ToString(_Google)
        End Get
        Set(ByVal value As String)
            ' Clearing Google or YouTube stores baa.ben.aDZ(), not the baa.ben.an() the field
            ' starts with, so a cleared value can differ from a never-set one.
            _Google = If(String.IsNullOrEmpty(value), baa.ben.aDZ(), value)
        End Set
    End Property

    <XmlIgnore> Public Property YouTube As String
        Get
            Return Convert.ToString(_YouTube)
        End Get
        Set(ByVal value As String)
            _YouTube = If(String.IsNullOrEmpty(value), baa.ben.aDZ(), value)
        End Set
    End Property

    Public Property LastCheckedDate As String
        Get
            Return Convert.ToString(_LastCheckedDate)
        End Get
        Set(ByVal value As String)
            _LastCheckedDate = If(String.IsNullOrEmpty(value), baa.ben.an(), value)
        End Set
    End Property

    Public Property isWorking As Integer
        Get
            Return _isWorking
        End Get
        Set(ByVal value As Integer)
            _isWorking = value
        End Set
    End Property

    Public Property isServerUP As Integer
        Get
            ' Reading forces the stored value to 1 whenever isWorking is 1, and that write
            ' persists. For example: set isWorking to 1 and isServerUP to 0, then read, and you
            ' get 1; the value stays 1 after isWorking goes back to 0.
            If isWorking = 1 Then
                _isServerUP = 1
            End If
            Return _isServerUP
        End Get
        Set(ByVal value As Integer)
            _isServerUP = value
        End Set
    End Property

    Public Property Anonymity As Integer
        Get
            Return _Anonymity
        End Get
        Set(ByVal value As Integer)
            _Anonymity = value
        End Set
    End Property

    Public Property ProxyType As Integer
        Get
            Return _ProxyType
        End Get
        Set(ByVal value As Integer)
            _ProxyType = value
        End Set
    End Property

    <XmlIgnore> Public Property TestResults As String
        Get
            Return Convert.ToString(_TestResults)
        End Get
        Set(ByVal value As String)
            _TestResults = If(String.IsNullOrEmpty(value), baa.ben.an(), value)
        End Set
    End Property

    <XmlIgnore> Public Property TestResultsHtml As String
        Get
            Return Convert.ToString(_TestResultsHtml)
        End Get
        Set(ByVal value As String)
            _TestResultsHtml = If(String.IsNullOrEmpty(value), baa.ben.an(), value)
        End Set
    End Property

    ''' <summary>
    ''' Returns the success share of all checks as a whole percent. The / operator is floating
    ''' division and CInt rounds half to even, so 1 success in 8 checks gives 12.5 and returns 12,
    ''' and 2 in 3 gives 66.67 and returns 67.
    ''' </summary>
    Public Function Uptime() As Integer
        On Error Resume Next
        Dim total As Integer = CheckingSuccessCount + CheckingFailedCount
        ' With no checks, or counts that sum below 1, the result is 0 rather than a division by
        ' zero.
        If (total < 1) Then
            Return 0
        Else
            ' Clamping bounds odd counters: 5 successes and -2 failures give 166.67, which is
            ' returned as 100.
            Return CInt(Math.Min(Math.Max(CheckingSuccessCount / total * 100, 0), 100))
        End If
    End Function
    Public Overrides Function ToString() As String
        ' Fills the format from baa.ben.aDz() with IP, port, anonymity, country, Google result and
        ' last-check text.
        Dim msg As String = baa.ben.aDz()
        Return String.Format(msg, IPaddress, Port, Anonymity, Country, Google, LastCheckedDate)
    End Function

    'to sort list else just use List.Sort but requires our list to implement IComparable Interface
    ' LINQ ordering is easier than writing our own Rule like CompareTo() method for our object
    Public Shared Function SortByUptime(ByVal lst As List(Of ProxyItem), ByVal FieldValueNameToCompare As String, Optional ByVal Ascending As Boolean = True) As List(Of ProxyItem)
        ' FieldValueNameToCompare is not read. The result is a new list, and because OrderBy is
        ' stable, items with equal uptime keep their input order; a null lst throws
        ' ArgumentNullException.
        If (Ascending) Then
            Return lst.OrderBy(Function(x) x.Uptime()).ToList()
        Else
            Return lst.OrderByDescending(Function(x) x.Uptime()).ToList()
        End If
    End Function
    'to sort list else just use List.Sort but requires our list to implement IComparable Interface
    ' LINQ ordering is easier than writing our own Rule like CompareTo() method for our object
    Public Shared Function Sort(ByVal lst As List(Of ProxyItem), ByVal FieldValueNameToCompare As String, Optional ByVal Ascending As Boolean = True) As List(Of ProxyItem)
        ' Reads the named property from each item through _GetPropertyValue; GetProperty matches
        ' the name case-sensitively, so an unknown or miscased name yields Nothing for every item,
        ' and the new list keeps the input order.
        If (Ascending) Then
            Return lst.OrderBy(Function(x) _GetPropertyValue(x, FieldValueNameToCompare)).ToList()
        Else
            Return lst.OrderByDescending(Function(x) _GetPropertyValue(x, FieldValueNameToCompare)).ToList()
        End If
    End Function

    ''' <summary>
    ''' Comparison delegates for List.Sort; each _DESC variant negates its _ASC result, so ties
    ''' still compare as 0.
    ''' </summary>
    <XmlIgnore> Public Shared SortByCheckingFailed_ASC As Comparison(Of ProxyItem) = Function(x, y) CInt(x.CheckingFailedCount).CompareTo(y.CheckingFailedCount)
    <XmlIgnore> Public Shared SortByCheckingFailed_DESC As Comparison(Of ProxyItem) = Function(x, y) 0 - CInt(x.CheckingFailedCount).CompareTo(y.CheckingFailedCount)
    <XmlIgnore> Public Shared SortByCheckingSuccess_ASC As Comparison(Of ProxyItem) = Function(x, y) CInt(x.CheckingSuccessCount).CompareTo(y.CheckingSuccessCount)
    <XmlIgnore> Public Shared SortByCheckingSuccess_DESC As Comparison(Of ProxyItem) = Function(x, y) 0 - CInt(x.CheckingSuccessCount).CompareTo(y.CheckingSuccessCount)
    ''' <summary>
    ''' All text comparers here use ordinal case-insensitive comparison, so text is ordered by
    ''' character codes after case folding.
    ''' </summary>
    <XmlIgnore> Public Shared SortByIP_ASC As Comparison(Of ProxyItem) = Function(x, y) String.Compare(x.IPaddress, y.IPaddress, StringComparison.OrdinalIgnoreCase)
    <XmlIgnore> Public Shared SortByIP_DESC As Comparison(Of ProxyItem) = Function(x, y) 0 - String.Compare(x.IPaddress, y.IPaddress, StringComparison.OrdinalIgnoreCase)
    <XmlIgnore> Public Shared SortByPort_ASC As Comparison(Of ProxyItem) = Function(x, y) CType(x.Port, Integer).CompareTo(y.Port)
    <XmlIgnore> Public Shared SortByPort_DESC As Comparison(Of ProxyItem) = Function(x, y) 0 - CType(x.Port, Integer).CompareTo(y.Port)
    <XmlIgnore> Public Shared SortByAnonymity_ASC As Comparison(Of ProxyItem) = Function(x, y) CType(x.Anonymity, Integer).CompareTo(y.Anonymity)
    <XmlIgnore> Public Shared SortByAnonymity_DESC As Comparison(Of ProxyItem) = Function(x, y) 0 - CType(x.Anonymity, Integer).CompareTo(y.Anonymity)
    <XmlIgnore> Public Shared SortByCountry_ASC As Comparison(Of ProxyItem) = Function(x, y) String.Compare(x.Country, y.Country, StringComparison.OrdinalIgnoreCase)
    <XmlIgnore> Public Shared SortByCountry_DESC As Comparison(Of ProxyItem) = Function(x, y) 0 - String.Compare(x.Country, y.Country, StringComparison.OrdinalIgnoreCase)
    <XmlIgnore> Public Shared SortByIsWorking_ASC As Comparison(Of ProxyItem) = Function(x, y) CType(x.isWorking, Integer).CompareTo(y.isWorking)
    <XmlIgnore> Public Shared SortByIsWorking_DESC As Comparison(Of ProxyItem) = Function(x, y) 0 - CType(x.isWorking, Integer).CompareTo(y.isWorking)
    <XmlIgnore> Public Shared SortByGoogle_ASC As Comparison(Of ProxyItem) = Function(x, y) String.Compare(x.Google, y.Google, StringComparison.OrdinalIgnoreCase)
    <XmlIgnore> Public Shared SortByGoogle_DESC As Comparison(Of ProxyItem) = Function(x, y) 0 - String.Compare(x.Google, y.Google, StringComparison.OrdinalIgnoreCase)
    <XmlIgnore> Public Shared SortByYouTube_ASC As Comparison(Of ProxyItem) = Function(x, y) String.Compare(x.YouTube, y.YouTube, StringComparison.OrdinalIgnoreCase)
    <XmlIgnore> Public Shared SortByYouTube_DESC As Comparison(Of ProxyItem) = Function(x, y) 0 - String.Compare(x.YouTube, y.YouTube, StringComparison.OrdinalIgnoreCase)
    ''' <summary>
    ''' Dates are compared as text, so the order follows characters rather than time unless the
    ''' stored format happens to sort that way.
    ''' </summary>
    <XmlIgnore> Public Shared SortByLastCheckedDate_ASC As Comparison(Of ProxyItem) = Function(x, y) String.Compare(x.LastCheckedDate, y.LastCheckedDate, StringComparison.OrdinalIgnoreCase)
    <XmlIgnore> Public Shared SortByLastCheckedDate_DESC As Comparison(Of ProxyItem) = Function(x, y) 0 - String.Compare(x.LastCheckedDate, y.LastCheckedDate, StringComparison.OrdinalIgnoreCase)

    ''' <summary>
    ''' Reads a public property by exact name through reflection; a missing property or any failure
    ''' in the getter returns Nothing instead of throwing, so Sort keeps going.
    ''' </summary>
    Private Shared Function _GetPropertyValue(ByVal obj As Object, ByVal propertyName As String) As Object
        Try
            Dim t As Type = obj.[GetType]()
            Dim pi As System.Reflection.PropertyInfo = t.GetProperty(propertyName)
            If pi IsNot Nothing Then
                Return pi.GetValue(obj, Nothing)
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' GetField without binding flags finds only public fields, so private backing fields such as
    ''' _ip return Nothing.
    ''' </summary>
    Private Shared Function GetFieldValue(ByVal obj As Object, ByVal fieldName As String) As Object
        Try
            Dim t As Type = obj.[GetType]()
            Dim fi As System.Reflection.FieldInfo = t.GetField(fieldName)
            If fi IsNot Nothing Then
                Return fi.GetValue(obj)
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

End Class

''' <summary>
''' Saved and loaded as one document holding Version and ProxiesItems; ProxiesItems stays Nothing
''' after construction until a caller assigns a list.
''' </summary>
<Serializable> Public Class ProxyItemsClass
    Public Sub New()
    End Sub

    Public Version As Long
    Public ProxiesItems As List(Of ProxyItem)

    ''' <summary>
    ''' Passes the path to MM.XMLx.DeserializeFromXMLfile and returns whatever it produces, with no
    ''' fallback to defaults as in loadProxySettings.
    ''' </summary>
    Public Shared Function _LoadListFromXml(ByVal fPath As String) As ProxyItemsClass
        Return MM.XMLx.DeserializeFromXMLfile(Of ProxyItemsClass)(fPath)
    End Function
    ''' <summary>
    ''' Writes the whole container, Version and list together, to fPath.
    ''' </summary>
    Public Shared Sub _SaveList2Xml(ByVal fPath As String, ByVal proksiler As ProxyItemsClass)
        MM.XMLx.Serialize2XMLfile(Of ProxyItemsClass)(fPath, proksiler)
    End Sub

End Class

''' <summary>
''' These field defaults are what gets written when no profile file exists: autoDetect, which
''' G.getWebProxySettings maps to the system proxy, port 0 and no authentication.
''' </summary>
Public Class proxySettings
    Public UserName As String = baa.ben.an()
    Public UserPass As String = baa.ben.an()
    Public Domain As String = baa.ben.an()
    Public Protocol As webRwquestProtocol = webRwquestProtocol.HTTP
    Public proxyAdress As String = baa.ben.an()
    Public Port As Integer = 0
    Public ProxyOption As useProxy = useProxy.autoDetect
    ''' <summary>
    ''' Only when this is True are UserName, UserPass and Domain turned into a NetworkCredential;
    ''' otherwise a user-defined proxy gets DefaultNetworkCredentials.
    ''' </summary>
    Public AuthenticationRequired As Boolean = False

    Public Sub New()
    End Sub
End Class
