' Fetches a web page, or only its headers, on a background worker and exposes the results as
' properties. Callers set options such as user agent, credentials, cookies, cache level and size
' limit, then call MakeHttpRequest or MakeHEADERRequest, which store the URL and timeout and call
' Start. BW_DoWork builds the request through SetupRequest and copies the response's body,
' headers, status and final address into fields. Any exception is stored in Exc instead of being
' thrown. CancelRequested can abort the request that is in flight.
Imports System.Net
Imports System.Net.Cache
Imports System.Text.Encoding
Imports ZalsaNo.MM.BlockingTasks
Imports ZalsaNo.MM

Partial Public Class ClassGetRawHTML
    Inherits ClassBackgroundWorkerBase

    ''' <summary>
    ''' Set only while BW_DoWork runs and cleared at its end. It refers to the same object as
    ''' REQ_ITunes, because SetupRequest returns that field.
    ''' </summary>
    Private REQ As HttpWebRequest = Nothing
    Private Resp As HttpWebResponse = Nothing
    Dim _URL As String = String.Empty
    Dim _timeout As Integer = 20000
    Dim _Content As String = String.Empty
    Dim _Headers As WebHeaderCollection = Nothing
    Dim _ContentType As String = String.Empty
    Dim _ContentLength As Long = 0
    Dim _Proxy As IWebProxy = Nothing
    Dim _cookiecontainer As CookieContainer
    Dim _CachePolicy As HttpRequestCacheLevel
    Dim _UserAgent As String = String.Empty
    ''' <summary>
    ''' Caps how many body bytes are decoded into Content. The setter ignores zero and negative
    ''' values, so the cap stays positive.
    ''' </summary>
    Dim _MaxContentSizeToRead As Integer = 1 * 1024 * 1024 '1 MB
    Dim _Method As String = GET_

    ''' <summary>
    ''' Passed unchanged to GF.ResponseStreamReadAllText. Nothing leaves the choice of encoding to
    ''' that helper.
    ''' </summary>
    Dim _forcedEncoding As Text.Encoding = Nothing

    'for OUT.
    Dim _RedirectedURL As String = String.Empty


    Property _ForceEncoding As Text.Encoding
        Get
            Return _forcedEncoding
        End Get
        Set(value As Text.Encoding)
            _forcedEncoding = value
        End Set
    End Property
    ReadOnly Property WebRequest As HttpWebRequest
        Get
            Return REQ
        End Get
    End Property
    ReadOnly Property ContentType As String
        Get
            Return _ContentType
        End Get
    End Property
    ReadOnly Property ContentLength As Long
        Get
            Return _ContentLength
        End Get
    End Property
    ReadOnly Property URL As String
        Get
            Return _URL
        End Get
    End Property
    ReadOnly Property RedirectedURL As String
        Get
            Return _RedirectedURL
        End Get
    End Property
    ReadOnly Property StatusCode As Net.HttpStatusCode
        Get
            Return Resp_StatusCode
        End Get
    End Property


    ''' <summary>
    ''' Written only by the full-request path of BW_DoWork. A header-only run leaves the value from
    ''' the previous run in place.
    ''' </summary>
    Dim Resp_StatusCode As Net.HttpStatusCode

    Dim _Credential As ICredentials = Nothing
    ''' <summary>
    ''' Despite its name, this flag only chooses between a full request and a HEAD request for
    ''' headers.
    ''' </summary>
    Dim _PreAuthenticate As Boolean = False

    ''' <summary>
    ''' Aborting the request makes a pending GetResponse fail with a WebException. BW_DoWork then
    ''' records it in Exc.
    ''' </summary>
    Public Overrides Sub CancelRequested()
        On Error Resume Next
        _isCancelledRequested = True
        If REQ_ITunes IsNot Nothing Then
            REQ_ITunes.Abort()
        End If
    End Sub

    ReadOnly Property Content As String
        Get
            Return _Content
        End Get
    End Property
    ReadOnly Property Headers As WebHeaderCollection
        Get
            Return _Headers
        End Get
    End Property
    ''' <summary>
    ''' Builds one "Name: value" line per header, each ending in CRLF. For example, two headers give
    ''' "Content-Type: text/html" and "Server: x", each followed by CRLF. Any error yields an empty
    ''' string.
    ''' </summary>
    ReadOnly Property HeaderString As String
        Get
            Try
                If _Headers Is Nothing Then Return String.Empty
                Dim SB As String = String.Empty
                For I As Integer = 0 To _Headers.Count - 1
                    SB &= String.Format("{0}: {1}", _Headers.Keys(I), _Headers(I)) & vbCrLf
                Next
                Return SB
            Catch ex As Exception
                Return String.Empty
            End Try
        End Get
    End Property
    Property MaxContentSizeToRead As Integer
        Get
            Return _MaxContentSizeToRead
        End Get
        Set(value As Integer)
            If value > 0 Then
                _MaxContentSizeToRead = value
            End If
        End Set
    End Property

    Property UserAgent As String
        Get
            Return _UserAgent
        End Get
        Set(value As String)
            _UserAgent = value
        End Set
    End Property
    Property Proxy As IWebProxy
        Get
            Return _Proxy
        End Get
        Set(value As IWebProxy)
            _Proxy = value
        End Set
    End Property

    Property CookieContainerr As CookieContainer
        Get
            Return _cookiecontainer
        End Get
        Set(value As CookieContainer)
            _cookiecontainer = value
        End Set
    End Property

    Property CachePolicy As HttpRequestCacheLevel
        Get
            Return _CachePolicy
        End Get
        Set(value As HttpRequestCacheLevel)
            _CachePolicy = value
        End Set
    End Property
    Property Credential As ICredentials
        Get
            Return _Credential
        End Get
        Set(value As ICredentials)
            _Credential = value
        End Set
    End Property

    Property Method As String
        Get
            Return _Method
        End Get
        Set(value As String)
            If Not String.IsNullOrEmpty(value) Then
                ' Only the lower-cased value is compared, but the value is stored as given.
                ' Anything that matches neither GET_ nor HEAD_ is ignored.
                If value.ToLower = GET_ Or value.ToLower = HEAD_ Then
                    _Method = value
                End If
            End If
        End Set
    End Property


    Sub MakeHttpRequest(ByVal urll As String, Optional timeout As Long = 20000)
        ' If the Long timeout is too large for the Integer field, the assignment fails. That error
        ' is skipped, so the previous timeout is kept and Start still runs.
        On Error Resume Next
        _PreAuthenticate = False
        Me._URL = urll
        Me._timeout = timeout
        Start()
    End Sub
    Sub MakeHEADERRequest(ByVal urll As String, Optional timeout As Long = 20000)
        On Error Resume Next
        _PreAuthenticate = True
        Me._URL = urll
        Me._timeout = timeout
        Start()
    End Sub


    Private Function SetupRequest(ByVal Url As String, Optional m As String = WebRequestMethods.Http.Get) As HttpWebRequest
        ' A malformed URL returns Nothing. The GetResponse call in BW_DoWork then throws, and that
        ' exception ends up in Exc.
        If Not GF.IsWellFormedUriString(Url) Then Return Nothing
        REQ_ITunes = DirectCast(Net.WebRequest.Create(Url), HttpWebRequest)
        REQ_ITunes.Method = m
        REQ_ITunes.CachePolicy = New HttpRequestCachePolicy(_CachePolicy)
        REQ_ITunes.AllowAutoRedirect = True
        ' Up to four redirects are followed. REQ.Address then holds the final URI.
        REQ_ITunes.MaximumAutomaticRedirections = 4
        REQ_ITunes.Timeout = _timeout
        ' Each request closes its connection rather than keeping it open for reuse.
        REQ_ITunes.KeepAlive = False
        If _Credential IsNot Nothing Then
            REQ_ITunes.Credentials = _Credential
            REQ_ITunes.UseDefaultCredentials = False
            REQ_ITunes.PreAuthenticate = True
        End If
        ' The default user agent is written back to _UserAgent, so later requests reuse it.
        If String.IsNullOrEmpty(_UserAgent) Then _UserAgent = GF.GetUserAgentString()
        REQ_ITunes.CookieContainer = _cookiecontainer
        REQ_ITunes.Proxy = Firefox_Object_Proxy
        REQ_ITunes.Accept = GF.TextHtmlMimeTypes
        REQ_ITunes.UserAgent = _UserAgent
        Return REQ_ITunes
    End Function


    Private REQ_ITunes As HttpWebRequest


    Protected Overrides Sub BW_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            If _PreAuthenticate = False Then
                REQ = SetupRequest(_URL, _Method)
                Using Resp As HttpWebResponse = DirectCast(REQ.GetResponse(), HttpWebResponse)
                    Dim changedUrl As Boolean = (REQ.RequestUri.ToString <> REQ.Address.ToString)
                    If changedUrl Then
                        _RedirectedURL = REQ.Address.ToString
                    Else
                        _RedirectedURL = ""
                    End If
                    Resp_StatusCode = Resp.StatusCode
                    _ContentType = Resp.ContentType
                    ' HttpWebResponse reports -1 here when the server sends no Content-Length.
                    _ContentLength = Resp.ContentLength
                    If String.IsNullOrEmpty(_ContentType) Then _ContentType = String.Empty
                    ' The body read stops at MaxContentSizeToRead bytes.
                    _Content = GF.ResponseStreamReadAllText(Resp, _forcedEncoding, _MaxContentSizeToRead, _timeout, False)
                    ' The headers are taken before the Using block disposes the response.
                    _Headers = Resp.Headers
                End Using
            Else
                ' Only the headers are refreshed. Content, status and content type keep their
                ' earlier values.
                REQ = SetupRequest(URL, HEAD_)
                Resp = DirectCast(REQ.GetResponse, HttpWebResponse)
                _Headers = Resp.Headers
                Resp.Close()
            End If
        Catch ex As Exception
            Try
                ' Closing the responses releases their connections. The inner Try swallows errors
                ' from closing, so Exc still receives the original exception.
                If Resp IsNot Nothing Then Resp.Close()
                If TypeOf ex Is WebException AndAlso DirectCast(ex, WebException).Response IsNot Nothing Then DirectCast(ex, WebException).Response.Close()
            Catch
            End Try
            Exc = ex
        End Try
        ' After the work ends, the WebRequest property returns Nothing.
        REQ = Nothing
        Resp = Nothing
    End Sub
End Class
