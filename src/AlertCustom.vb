' Displays one balloon message with a type icon and clickable markup links. The creator sets
' msgType and Text before showing the form. On load, the text moves into LabelX2 and the matching
' icon is brought forward. A link either copies the message to the clipboard or opens a folder, a
' file or a web address. The close button disposes the form.
Imports DevComponents.DotNetBar
Imports ZalsaNo.MM.GF
Imports System.Windows.Forms
Imports System.IO
Imports System.Net.NetworkInformation
Imports A


Public Class AlertCustom

#Region "#######CODE##############################"
#Region "Type"
    Enum msgTypeEnum
        MsgError
        MsgInfo
        MsgExclamation
    End Enum

#End Region

    ''' <summary>
    ''' Read only in Load, so it must be assigned before the form is shown.
    ''' </summary>
    Public msgType As msgTypeEnum


    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Btn_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Any failing step is skipped rather than stopping the load.
        On Error Resume Next

        LabelX2.Font = New Font("Segoe UI", 8.25, FontStyle.Regular, GraphicsUnit.Point, 0)
        LabelX2.Text = Me.Text 'msg
        Me.Text = en.Balloon

        ' The three icon images overlap, and the one brought to the front is the one seen.
        Select Case msgType
            Case msgTypeEnum.MsgError
                imgError.BringToFront()
            Case msgTypeEnum.MsgInfo
                imgInfo.BringToFront()
            Case msgTypeEnum.MsgExclamation
                imgExclamation.BringToFront()
        End Select

        lblTitle.ForeColor = Color.DarkBlue


    End Sub
    Private Sub Btn_Disposed(sender As Object, e As EventArgs) Handles LabelX2.Click

    End Sub
    Private Sub Lbl_ClickLink(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.MarkupLinkClickEventArgs) Handles LabelX2.MarkupLinkClick
        On Error Resume Next

        Dim href As String = e.HRef
        ' Only this copy has its quotes replaced, and it is used just for the web-address check;
        ' the other checks use the raw e.HRef.
        href = Replace(href, en.DoubleQuote, en.Quot, Count:=-1)
        href = Replace(href, en.SingleQuote, en.Quot, Count:=-1)

        ' The copy link strips line markers and HTML tags from the label text, copies the result
        ' and echoes the clipboard back in a message box.
        If String.CompareOrdinal(e.HRef, en.CopiedToClipboard) = 0 Then
            Dim s As String = LabelX2.Text
            s = Replace(s, en.NewLineEn, en.Nothing, Count:=-1)
            s = Replace(s, en.NewLineMe, en.Nothing, Count:=-1)
            s = MM.GF.removeHtmlTags(s)
            s = Replace(s, en.Nothing, en.NewLineMe, Count:=-1)
            s = Replace(s, en.BR2, en.Balloon, Count:=-1)
            System.Windows.Forms.Clipboard.SetText(s.Trim)
            MessageBox.Show(Me, System.Windows.Forms.Clipboard.GetText, H.cor, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' A directory is tried first, then a file, then a well-formed address; any other link
            ' does nothing.
            If Directory.Exists(e.HRef) Then
                MM.GF.OpenFolderLocation(e.HRef)
            ElseIf File.Exists(e.HRef) Then
                MM.GF.OpenFileLocation(e.HRef)
            Else
                If MM.GF.IsWellFormedUriString(href) Then
                    MM.GF.OpenLinkInWebBrowser(href, True)
                End If
            End If
        End If
    End Sub
    Private Sub Btn_ReSize(sender As Object, e As EventArgs) Handles LabelX2.Resize
        On Error Resume Next

        If String.IsNullOrEmpty(LabelX2.Text) Then
        End If
    End Sub

    Private Sub Btn_TextChanged(sender As Object, e As EventArgs) Handles Me.TextChanged
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        On Error Resume Next
        ' After disposal, CloseAlert's IsDisposed check skips this form.
        MyBase.Dispose()
    End Sub

#End Region

End Class
