''' <summary>
''' Shows, updates and hides a busy overlay, a PleaseWaitOcx, inside a host control. The instance
''' methods pass the control given to the constructor on to the shared methods. Each shared method
''' searches the host's controls recursively for the name "WaitGrp". Show creates and adds the
''' overlay the first time, while Hide and ReportProgress return if it is not found. Each method
''' runs under On Error Resume Next, so a failing step is skipped and the later steps still run.
''' </summary>
Public Class Wait

    Dim win As Control = Nothing

    Public Sub New(win As Control)
        Me.win = win
    End Sub

    Public Sub Show(msg As String, Optional CancelCallBack As Action = Nothing, Optional DisableParentForm As Boolean = False)
        Show(win, msg, CancelCallBack, DisableParentForm)
    End Sub

    Public Sub Hide()

        On Error Resume Next

        Hide(win)

    End Sub

    Public Sub ReportProgress(valMax As Integer, Val As Integer, Optional txt$ = "")
        ReportProgress(win, valMax, Val, txt)
    End Sub

    Public Shared Sub Show(win As Control, msg As String, Optional CancelCallBack As Action = Nothing, Optional DisableParentForm As Boolean = False)

        On Error Resume Next

        ' NameOf(WaitGrp) yields "WaitGrp", the name set below and searched by Hide and
        ' ReportProgress, so each host reuses one overlay.
        Dim WaitGrp As PleaseWaitOcx = TryCast(win.Controls.Find(NameOf(WaitGrp), True).FirstOrDefault, PleaseWaitOcx)

        If WaitGrp Is Nothing Then
            WaitGrp = New PleaseWaitOcx
            WaitGrp.Name = NameOf(WaitGrp)

            win.Controls.Add(WaitGrp)
        End If

        WaitGrp.WaitShow(msg, CancelCallBack, DisableParentForm)

        WaitGrp.CircularProgress1.IsRunning = True

        ' The bar starts at zero in marquee mode and stays there until ReportProgress switches it
        ' to standard.
        WaitGrp.ProgressBarX1.Value = 0
        WaitGrp.ProgressBarX1.ProgressType = DevComponents.DotNetBar.eProgressItemType.Marquee

        ' Hide reverses this with SendToBack.
        WaitGrp.BringToFront()

        If CancelCallBack Is Nothing Then
            WaitGrp.rbCancel.Visible = False
        Else
            WaitGrp.rbCancel.Visible = True
        End If


    End Sub

    Public Shared Sub Hide(win As Control)

        On Error Resume Next

        Dim WaitGrp As PleaseWaitOcx = TryCast(win.Controls.Find(NameOf(WaitGrp), True).FirstOrDefault, PleaseWaitOcx)
        If WaitGrp Is Nothing Then Return

        WaitGrp.WaitHide()

        WaitGrp.ProgressBarX1.ProgressType = DevComponents.DotNetBar.eProgressItemType.Standard
        WaitGrp.ProgressBarX1.TextVisible = False
        WaitGrp.CircularProgress1.IsRunning = False
        WaitGrp.SendToBack()
        WaitGrp.rbCancel.Visible = False
        ' Lets pending window messages, such as repaints, run before the caller continues.
        Application.DoEvents()

    End Sub

    Public Shared Sub ReportProgress(win As Control, valMax As Integer, Val As Integer, Optional txt$ = "")

        On Error Resume Next

        Dim WaitGrp As PleaseWaitOcx = TryCast(win.Controls.Find(NameOf(WaitGrp), True).FirstOrDefault, PleaseWaitOcx)
        If WaitGrp Is Nothing Then Return

        If WaitGrp.ProgressBarX1.ProgressType = DevComponents.DotNetBar.eProgressItemType.Marquee Then
            WaitGrp.ProgressBarX1.ProgressType = DevComponents.DotNetBar.eProgressItemType.Standard
        End If

        WaitGrp.ProgressBarX1.Maximum = valMax
        ' Only the bar value is clamped. The text below uses the raw Val, so Val 12 with valMax 10
        ' shows "120.0%", and Val 3 with valMax 8 shows "37.5%".
        WaitGrp.ProgressBarX1.Value = Math.Min(Val, valMax)
        WaitGrp.ProgressBarX1.TextVisible = True

        If Not String.IsNullOrEmpty(txt) Then
            WaitGrp.ProgressBarX1.Text = txt
        Else
            ' When valMax is zero, the previous text is kept instead of a percentage that divides
            ' by zero.
            If valMax <> 0 Then
                WaitGrp.ProgressBarX1.Text = (Val / valMax * 100).ToString("0.0") + "%"
            End If
        End If
    End Sub
End Class
