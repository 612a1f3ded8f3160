' Shows a page in a WebBrowser control whose HTML is built at load time from resource fragments.
' Click handlers are attached to the page's links, so a matching link shows its target in a
' message box instead of navigating.
Option Compare Text
Public Class frmRequirements

    Sub New()
        Me.InitializeComponent()
    End Sub

    Dim header As String = ""
    Dim WB As New WebBrowser
    ''' <summary>
    ''' The browser is added and its events are hooked before DocumentText is set, so the
    ''' DocumentCompleted handler is in place to hook the links of the first page.
    ''' </summary>
    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Controls.Add(WB)
        WB.ScriptErrorsSuppressed = True
        WB.Dock = DockStyle.Fill
        AddHandler WB.DocumentCompleted, AddressOf WB_DocumentCompleted
        AddHandler WB.Navigating, AddressOf WB_Navigating
        header &= My.Resources.FontDNS_COPY_ID
        header &= My.Resources.FontDNS_ID
        header &= My.Resources.FontDNS_BODY_ID
        header &= My.Resources.FontDNS_LINK_ID
        header &= My.Resources.FontDNS_DIV_ID
        header &= My.Resources.FontDNS_PRE_ID
        header &= My.Resources.FontDNS_BASE_ID
        header &= My.Resources.FontDNS_CLOSE_BASE_ID
        header &= My.Resources.FontDNS_TAG_CLOSE_BRACKET_ID
        header &= My.Resources.FontDNS_BODY_CLOSE_ID
        header &= ""
        header &= ""
        header &= ""

        ' String.Format fills {0} to {3} with the title twice, then the description and the
        ' keywords; any literal brace in the fragments must be doubled or Format throws
        ' FormatException.
        WB.DocumentText = String.Format(header, My.Resources.TITLE, My.Resources.TITLE, My.Resources.GOOGLE_DESC, My.Resources.GOOGLE_KEYWORDS)
    End Sub
    Private Sub WB_Click(sender As Object, e As HtmlElementEventArgs)
        Dim el As HtmlElement = TryCast(sender, HtmlElement)
        If el IsNot Nothing Then
            If el.TagName.ToLowerInvariant().StartsWith(My.Resources.LinkTag) = True Then
                ' Setting ReturnValue to False cancels the browser's default handling of the
                ' click, so the page stays put.
                e.ReturnValue = False
                Dim str As String = el.GetAttribute("href")
                If str.ToLowerInvariant().StartsWith(My.Resources.WEB_SCHEME) = True Then

                    ' Keeps the second space-separated part when the web address contains a
                    ' space.
                    If str.Contains(" ") Then str = Split(str, " ")(1)
                End If
                MsgBox(str)
            End If
        End If
    End Sub
    Private Sub WB_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs)
    End Sub

    ''' <summary>
    ''' Links exist only once the document has loaded, so their click handlers are attached here,
    ''' after each completed load.
    ''' </summary>
    Private Sub WB_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs)
        For Each el As HtmlElement In WB.Document.Window.Document.Links
            AddHandler el.Click, AddressOf WB_Click
        Next

    End Sub

End Class
