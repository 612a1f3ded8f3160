''' <summary>
''' Hosts two tool panels, a proxy checker and a proxy chain view, under a tab strip, and creates
''' each panel's control the first time its tab is shown. Load sets the caption and minimum size,
''' may preselect the second tab from StartUpMode_, then starts a one-shot timer whose tick builds
''' the control for the selected tab and lays out the form. Later tab changes reuse the same
''' builder, but only once _IsLoading is set at the end of Load. The tab switch made during Load is
''' therefore handled by the timer and not by the event.
''' </summary>
Public Class frmProxyChecker
    Dim StrServis As String = ben.aJw
    ''' <summary>
    ''' Set by the caller before the form loads; any value other than ProxyChecker opens the form on
    ''' the second tab.
    ''' </summary>
    Public StartUpMode_ As StartUpMode = StartUpMode.ProxyChecker
    Private _IsLoading As Boolean
    ''' <summary>
    ''' Both panel controls stay Nothing until their tab is first shown, then the same instance is
    ''' reused on every later switch.
    ''' </summary>
    Private ptoc As ProxyTesterOcx
    Dim pc As ProxyChain
    Public Enum StartUpMode
        ProxyChecker = 0
        ProxyChain = 1
    End Enum

    Private Sub frmProxyChecker_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        MM.Devcomponent.MeClosing(Me)
    End Sub

    Private Sub frmProxyChecker_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next

        SetCaption()

        Me.MinimumSize = New Size(1000, 740)
        ' Replaces the line above by capping the minimum at the primary screen's working area; a
        ' 1366x728 working area gives a 1000x728 minimum.
        Me.MinimumSize = New Size(Math.Min(1000, System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width), Math.Min(740, System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height))
        MM.Devcomponent.MeLoading(Me, Me.MinimumSize)

        If MM.GF.isDebug Then
            ProxyFileHelperClass.XMLiSifrele(False, False)
        End If

        If StartUpMode_ <> StartUpMode.ProxyChecker Then
            SuperTabStrip1.SelectedTab = SuperTabItem2
        End If

        _IsLoading = True
        ' A 1 ms timer defers building the tab content until Load has returned.
        Timer1.Interval = 1
        Timer1.Enabled = True
    End Sub

    Private Sub SetCaption()
        On Error Resume Next

        Dim temp As String = ben.an
        If MM.Language.IsTurkish() Then
            temp += MM.Translator.Translate(ben.aod)
            temp += ben.aoE
            temp += ben.aoe
            temp += ben.aoF
            SuperTabItem1.Text = ben.aof
            SuperTabItem2.Text = ben.aoG
        Else
            temp += MM.Translator.Translate(ben.aog)
            temp += ben.aoH
            temp += ben.aoh
            temp += ben.aoI
            SuperTabItem1.Text = ben.aoi
            SuperTabItem2.Text = ben.aoJ
        End If
        lblWarnings.Text = temp
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        On Error Resume Next
        ' Disabled first so the tick runs only once.
        Timer1.Enabled = False

        SuperTabStrip1_SelectedTabChanged()

        ChangeDimension()
    End Sub


    Private Sub frmProxyChecker_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ChangeDimension()
    End Sub

    Private Sub ChangeDimension()
        On Error Resume Next
        ' Skipped while minimized so the panels are not sized against the minimized client area.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        Me.SuperTabStrip1.Left = 0
        ' Stacks the strip 5 px under the warning label, and the panel below takes all the
        ' remaining client height.
        Me.SuperTabStrip1.Top = Me.lblWarnings.Top + Me.lblWarnings.Height + 5
        Me.SuperTabStrip1.Width = Me.ClientSize.Width
        PanelProxyChecker.Top = Me.SuperTabStrip1.Top + Me.SuperTabStrip1.Height
        PanelProxyChecker.Left = 0
        PanelProxyChecker.Width = Me.ClientSize.Width
        PanelProxyChecker.Height = Me.ClientSize.Height - PanelProxyChecker.Top

        ' Both panels share one rectangle, and BringToFront in the tab builder decides which one
        ' is visible.
        PanelProxyChains.Size = PanelProxyChecker.Size
        PanelProxyChains.Location = PanelProxyChecker.Location
    End Sub

    Private Sub SuperTabStrip1_SelectedTabChanged(sender As Object, e As DevComponents.DotNetBar.SuperTabStripSelectedTabChangedEventArgs) Handles SuperTabStrip1.SelectedTabChanged
        On Error Resume Next
        If _IsLoading Then
            SuperTabStrip1_SelectedTabChanged()
        End If
    End Sub
    Private Sub SuperTabStrip1_SelectedTabChanged()
        On Error Resume Next
        ' Any tab other than SuperTabItem1 is treated as the chain tab.
        If SuperTabStrip1.SelectedTab Is SuperTabItem1 Then
            PanelProxyChecker.BringToFront()
            If IsNothing(ptoc) = True Then
                ptoc = New ProxyTesterOcx
                PanelProxyChecker.Controls.Add(ptoc)
                ptoc.Location = New Point(0, 0)
                ptoc.Dock = Windows.Forms.DockStyle.Fill
            End If
        Else

            PanelProxyChains.BringToFront()
            If IsNothing(pc) = True Then
                pc = New ProxyChain
                PanelProxyChains.Controls.Add(pc)
                pc.Location = New Point(0, 0)
                pc.Dock = Windows.Forms.DockStyle.Fill

            End If
        End If
    End Sub
End Class
