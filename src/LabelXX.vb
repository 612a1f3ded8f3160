' Turns a WebBrowser into an HTML label that shows a stored fragment, optionally preceded by a
' right-aligned link carrying FullScreenButonText, and takes over link clicks. Rendering waits
' until the first DocumentCompleted, or runs on VisibleChanged before that. After that point,
' setting _DocumentText or FullScreenButonText re-renders at once. Navigating cancels http and
' mailto links and passes them to LinkClicked and then, if no handler set Handled, to
' ZalsaNo.MM.GF. A javascript: link shows the fragment in a modal window. F5 sets refreshPending,
' so the next title change renders the stored fragment again.
Imports System.Text
Imports System.Runtime.InteropServices

Public Class LabelXX
    Inherits WebBrowser

    ''' <summary>
    ''' Enables or disables one Feature value for the scope given by the BehaviorFlags value.
    ''' </summary>
    <DllImport("urlmon.dll", EntryPoint:="CoInternetSetFeatureEnabled")>
    Private Shared Function CoInternetSetFeatureEnabled(ByVal FeatureEntry As Integer, <MarshalAs(UnmanagedType.U4)> ByVal dwFlags As Integer, ByVal fEnable As Boolean) As <MarshalAs(UnmanagedType.Error)> Integer
    End Function
    ''' <summary>
    ''' Power-of-two flags in the form urlmon expects. Only SET_FEATURE_ON_PROCESS is used here.
    ''' </summary>
    Private Enum BehaviorFlags As Integer
        SET_FEATURE_ON_THREAD = 1
        SET_FEATURE_ON_PROCESS = 2
        SET_FEATURE_IN_REGISTRY = 4
        SET_FEATURE_ON_THREAD_LOCALMACHINE = 8
        SET_FEATURE_ON_THREAD_INTRANET = 16
        SET_FEATURE_ON_THREAD_TRUSTED = 32
        SET_FEATURE_ON_THREAD_INTERNET = 64
        SET_FEATURE_ON_THREAD_RESTRICTED = 128
    End Enum
    ''' <summary>
    ''' Values follow urlmon's INTERNETFEATURELIST order. FEATURE_ENTRY_COUNT is the count and not a
    ''' feature.
    ''' </summary>
    Private Enum Feature As Integer
        FEATURE_OBJECT_CACHING = 0
        FEATURE_ZONE_ELEVATION = 1
        FEATURE_MIME_HANDLING = 2
        FEATURE_MIME_SNIFFING = 3
        FEATURE_WINDOW_RESTRICTIONS = 4
        FEATURE_WEBOC_POPUPMANAGEMENT = 5
        FEATURE_BEHAVIORS = 6
        FEATURE_DISABLE_MK_PROTOCOL = 7
        FEATURE_LOCALMACHINE_LOCKDOWN = 8
        FEATURE_SECURITYBAND = 9
        FEATURE_RESTRICT_ACTIVEXINSTALL = 10
        FEATURE_VALIDATE_NAVIGATE_URL = 11
        FEATURE_RESTRICT_FILEDOWNLOAD = 12
        FEATURE_ADDON_MANAGEMENT = 13
        FEATURE_PROTOCOL_LOCKDOWN = 14
        FEATURE_HTTP_USERNAME_PASSWORD_DISABLE = 15
        FEATURE_SAFE_BINDTOOBJECT = 16
        FEATURE_UNC_SAVEDFILECHECK = 17
        FEATURE_GET_URL_DOM_FILEPATH_UNENCODED = 18
        FEATURE_TABBED_BROWSING = 19
        FEATURE_SSLUX = 20
        FEATURE_DISABLE_NAVIGATION_SOUNDS = 21
        FEATURE_DISABLE_LEGACY_COMPRESSION = 22
        FEATURE_FORCE_ADDR_AND_STATUS = 23
        FEATURE_XMLHTTP = 24
        FEATURE_DISABLE_TELNET_PROTOCOL = 25
        FEATURE_FEEDS = 26
        FEATURE_BLOCK_INPUT_PROMPTS = 27
        FEATURE_ENTRY_COUNT = 28
    End Enum
    ''' <summary>
    ''' Runs once per new control but acts process-wide, so the repeated navigations caused by each
    ''' DocumentText assignment play no click sound. Any failure is ignored.
    ''' </summary>
    Private Shared Sub DisableInternetLimitations()
        On Error Resume Next
        CoInternetSetFeatureEnabled(Feature.FEATURE_DISABLE_NAVIGATION_SOUNDS, BehaviorFlags.SET_FEATURE_ON_PROCESS, True)
    End Sub

    ''' <summary>
    ''' Suppressing script errors keeps script faults in the rendered HTML from raising dialogs. Any
    ''' exception here is discarded, so construction itself does not fail.
    ''' </summary>
    Public Sub New()
        Try
            Me.ScriptErrorsSuppressed = True
            DisableInternetLimitations()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Set only by F5 in PreviewKeyDown, consumed by DocumentTitleChanged, and cleared by every
    ''' RenderDocument.
    ''' </summary>
    Private refreshPending As Boolean = False
    ''' <summary>
    ''' Holds the bare fragment, without the button prefix that RenderDocument adds.
    ''' </summary>
    Private documentTextValue As String = ""
    Private Sub LabelXX_DocumentTitleChanged(sender As Object, e As EventArgs) Handles Me.DocumentTitleChanged
        Try
            If Me.refreshPending = True Then
                Me.refreshPending = False
                Me.RenderDocument()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LabelXX_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles Me.Navigating
        Try
            ' Passed ByRef to LinkClicked. A handler that sets it True skips the default GF call.
            Dim bbb As Boolean = False
            Dim sVal As String = e.Url.ToString
            Dim s1 As String = sVal
            If String.IsNullOrEmpty(s1) = True Then Exit Sub
            ' Only the lowercase copy is used for matching, and the original sVal is passed on.
            ' The "http" prefix also matches https, while the about:blank navigations caused by
            ' DocumentText fall through every branch and proceed.
            s1 = s1.ToLowerInvariant
            If s1.StartsWith("http") = True Then
                e.Cancel = True
                RaiseEvent LinkClicked(Me, sVal, bbb)
                If bbb = False Then ZalsaNo.MM.GF.OpenLinkInWebBrowser(sVal, True)
            ElseIf s1.StartsWith("mailto") = True Then
                e.Cancel = True
                RaiseEvent LinkClicked(Me, sVal, bbb)
                If bbb = False Then ZalsaNo.MM.GF.MailTo(sVal)
            ElseIf s1.Contains("javascript:") = True Then
                e.Cancel = True
                Using ff As New Form
                    ff.Size = New Drawing.Size(800, 600)
                    ff.StartPosition = FormStartPosition.CenterParent
                    ff.Text = DocumentTitle

                    Dim rr As New LabelXX
                    rr.Dock = DockStyle.Fill
                    rr.BackColor = Color.White
                    ff.Controls.Add(rr)

                    Dim sbpgnb As New StringBuilder
                    sbpgnb.AppendLine("<html><head><style type=""text/css""></style></head><body>")
                    sbpgnb.AppendLine(Me.documentTextValue)
                    sbpgnb.AppendLine("</body></html>")
                    ' Set before rr has loaded, so rr stores it and renders on its own first
                    ' DocumentCompleted or VisibleChanged.
                    rr._DocumentText = sbpgnb.ToString

                    ' Passing the top-level ancestor as owner lets CenterParent center the dialog
                    ' on it. Without one, the dialog opens unowned.
                    Dim mXX As IWin32Window = Me.GetTopLevelWindow(Me)
                    If mXX Is Nothing = False Then
                        ff.ShowDialog(mXX)
                    Else : ff.ShowDialog()
                    End If
                End Using
            End If
        Catch ex As Exception
            ' Any failure cancels the navigation rather than letting the browser follow the link.
            e.Cancel = True
        End Try
    End Sub
    ''' <summary>
    ''' Climbs the Parent chain from mControl.Parent to the outermost control. If mControl has no
    ''' parent, xa.Parent throws, and the exception is caught so Nothing is returned.
    ''' </summary>
    Private Function GetTopLevelWindow(ByVal mControl As Control) As IWin32Window
        Try
            Dim xa As Control = mControl.Parent
            While True
                If xa.Parent Is Nothing = False Then
                    xa = xa.Parent
                Else
                    Exit While
                End If
            End While
            Dim c As IWin32Window = xa

            Return c
        Catch ex As Exception

        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Each render fires DocumentCompleted again, but documentLoaded is already True by then, so
    ''' only the first completion triggers RenderDocument.
    ''' </summary>
    Private Sub LabelXX_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles Me.DocumentCompleted
        Try
            Me.Document.BackColor = Me.BackColor
            Me.AllowWebBrowserDrop = False
        Catch ex As Exception

        End Try
        If Me.documentLoaded = False Then
            Try
                Me.documentLoaded = True
                Me.RenderDocument()
            Catch ex As Exception

            End Try
        End If
    End Sub


    ''' <summary>
    ''' Shadows the base DocumentText, so callers get the bare fragment back. Before the first load
    ''' the value is only stored.
    ''' </summary>
    Public Shadows Property _DocumentText As String
        Set(value As String)
            Me.documentTextValue = value
            If Me.documentLoaded = True Then Me.RenderDocument()
        End Set
        Get
            Return Me.documentTextValue
        End Get
    End Property

    Private fullScreenButtonTextValue As String = ""
    ''' <summary>
    ''' An empty or Nothing value removes the link on the next render.
    ''' </summary>
    Public Property FullScreenButonText As String
        Set(value As String)
            Me.fullScreenButtonTextValue = value
            If Me.documentLoaded = True Then Me.RenderDocument()
        End Set
        Get
            Return fullScreenButtonTextValue
        End Get
    End Property

    Private documentLoaded As Boolean = False
    ''' <summary>
    ''' Example: button text "Full" with fragment "&lt;b&gt;Hi&lt;/b&gt;" yields the right-aligned
    ''' [Full] link div followed by &lt;b&gt;Hi&lt;/b&gt;. refreshPending is cleared even if the
    ''' assignment throws.
    ''' </summary>
    Private Sub RenderDocument()
        Try
            Dim s2 As String = ""
            If String.IsNullOrEmpty(Me.fullScreenButtonTextValue) = False Then s2 = String.Format("<div style=""text-align:right;"">[<a href=""javascript:window.open('F5.htm');"">{0}</a>]<p></p></div>", Me.fullScreenButtonTextValue)
            Dim sb As String = s2 & Me.documentTextValue
            Me.DocumentText = sb
        Catch ex As Exception

        End Try
        Me.refreshPending = False
    End Sub

    Private Sub LabelXX_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown
        Try
            If e.KeyData = Keys.F5 Then
                Me.refreshPending = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Renders on every visibility change until DocumentCompleted sets documentLoaded, so content
    ''' appears before the first completion.
    ''' </summary>
    Private Sub LabelXX_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.documentLoaded = False Then Me.RenderDocument()
    End Sub

    ''' <summary>
    ''' Handled is ByRef so handlers can suppress the default link action.
    ''' </summary>
    Public Event LinkClicked(ByVal sender As Object, ByVal url As String, ByRef Handled As Boolean)
End Class
