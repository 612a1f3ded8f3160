' Shows a countdown label that, on expiry, covers the parent form with a warning panel. Load
' clamps the countdown, sets the banner text, loads the font and lays out the labels. Start then
' runs a thread-pool loop that updates lblTime through Invoke once a second. When time runs out
' without the form closing, the loop calls App, raises TimeIsUp and starts UpdateFontColor to
' reapply App every second. ButtonPress, set when the parent form closes, ends both loops.
Imports System.ComponentModel
Imports System.IO
Imports System.Media
Imports System.Runtime.InteropServices
Imports System.Threading

Public Class CountTimeOCX
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Holds the font loaded from memory; lblTime's font uses its first family, so it must live as
    ''' long as the control.
    ''' </summary>
    Private ReadOnly dam As New System.Drawing.Text.PrivateFontCollection()
    ''' <summary>
    ''' Load changes this value before counting, so the 3600 default becomes 1800 there.
    ''' </summary>
    Public Property CountDownFromInSecond As Integer = 60 * 60
    ''' <summary>
    ''' Read only by LoadSmallerDotFont, so it must be set before Load runs.
    ''' </summary>
    Public FontSize As Integer = 18
    Public InfoText As String = String.Empty
    ''' <summary>
    ''' Set only by the parent form's FormClosing handler. It stops both polling loops and
    ''' suppresses App and TimeIsUp.
    ''' </summary>
    Dim ButtonPress As Boolean = False
    ''' <summary>
    ''' Raised on the UI thread from RUnThread's Finally block, between two App calls.
    ''' </summary>
    Public Event TimeIsUp As EventHandler
    Private Sub LinkNeverExpire_FormClosing(sender As Object, e As FormClosingEventArgs)
        ButtonPress = True
    End Sub
    ''' <summary>
    ''' Builds font bytes from a hex localization string and copies them to unmanaged memory for
    ''' AddMemoryFont. On any failure it falls back to a named system font at the same FontSize.
    ''' </summary>
    Private Sub LoadSmallerDotFont()
        Try
            Dim FontHex As String = MM.Localization.GetLocalString("62", "", Nothing)
            Dim Data As Byte() = MM.GF.HexToBytes(FontHex)
            Dim MemoryFont As IntPtr = Marshal.AllocCoTaskMem(Data.Length)
            Marshal.Copy(Data, 0, MemoryFont, Data.Length)
            dam.AddMemoryFont(MemoryFont, Data.Length)
            Marshal.FreeCoTaskMem(MemoryFont)
            lblTime.Font = New Font(dam.Families(0), FontSize, FontStyle.Regular)
        Catch ex As Exception
            lblTime.Font = New Font("Microsoft Sans Serif", FontSize, FontStyle.Regular)
        End Try
    End Sub
    Private Sub CountTimeOCX_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' OneHour is 1800 seconds.
        Dim OneHour As Integer = 60 * 30
        ' Outside debug builds, anything shorter is raised to 1800; for example, 900 becomes 1800.
        If Not MM.GF.isDebug Then If CountDownFromInSecond < OneHour Then CountDownFromInSecond = OneHour

        ' Anything of 3600 or more drops back to 1800, so the 3600 default counts 1800 seconds.
        If CountDownFromInSecond >= 2 * OneHour Then CountDownFromInSecond = OneHour
        If Licensing.IsTrial() Then
            Dim strRemaining As String = MM.GF.ConvertMilliSecondsTo_MonthDayHoursMinutesSeconds(CountDownFromInSecond * 1000, 1, 2, 1)
            lblUpgrade.Text = String.Format("Trial period expired. Upgrade now 40% OFF: {0}", strRemaining)
        Else
            ' The trial and non-trial branches pass different format arguments to the same
            ' converter and use different banner text.
            Dim strRemaining As String = MM.GF.ConvertMilliSecondsTo_MonthDayHoursMinutesSeconds(CountDownFromInSecond * 1000, 3, 4, 3, 4)
            lblUpgrade.Text = String.Format("PARTNER Package - 40% OFF: {0}", strRemaining)
        End If

        ' Needs a ParentForm at Load time; otherwise On Error Resume Next skips this line and
        ' ButtonPress never becomes true.
        AddHandler Me.ParentForm.FormClosing, AddressOf LinkNeverExpire_FormClosing
        Me.BackColor = Color.Black
        LoadSmallerDotFont()
        lblTime.ForeColor = Color.Cyan
        Dim ts = TimeSpan.FromSeconds(CountDownFromInSecond)
        lblTime.Text = ToTime(CountDownFromInSecond)
        ' The control's height is set to the measured text height, and Align sizes the icon and
        ' labels from it.
        Dim s As Size = TextRenderer.MeasureText(lblTime.Text, lblTime.Font)
        Me.Height = s.Height
        Align()

        ' Both labels get the same tooltip, and only when InfoText is non-empty.
        If Not String.IsNullOrEmpty(InfoText) Then
            MM.Devcomponent.AddToolTip(lblTime,
                                        InfoText,
                                       "",
                                       "",
                                       New Size(300, 0),
                                       Nothing,
                                       Nothing,
                                       False,
                                       1,
                                       False)
            MM.Devcomponent.AddToolTip(lblUpgrade,
                                        InfoText,
                                       "",
                                       "",
                                       New Size(300, 0),
                                       Nothing,
                                       Nothing,
                                       False,
                                       1,
                                       False)
        End If
    End Sub

    Public Enum AlignModes
        AlignLeft = 0
        AlignRight = 1
    End Enum
    Public AlignMode As AlignModes = AlignModes.AlignRight
    ''' <summary>
    ''' Clears stopCount and queues one worker. RunningThread stops a second call from starting
    ''' another loop while one is active.
    ''' </summary>
    Public Sub Start()
        On Error Resume Next
        stopCount = False
        If RunningThread Then
            Exit Sub
        Else
            Timer1.Enabled = True
            System.Threading.ThreadPool.QueueUserWorkItem(AddressOf RUnThread)
        End If
    End Sub
    Private RunningThread As Boolean = False
    Private stopCount As Boolean = False
    ''' <summary>
    ''' Waits 2 seconds, then polls every 10 ms against its own stopwatch. It exits on elapsed time,
    ''' ButtonPress or stopCount, and the exiting pass forces one last label update.
    ''' </summary>
    Private Sub RUnThread(st2 As Object)
        Try
            Try
                RunningThread = True
                Thread.Sleep(2000)
                Dim SW As New Stopwatch
                SW.Start()
                Dim SWCardCount As New Stopwatch
                SWCardCount.Start()
                ' The exit test uses this snapshot, so later changes to CountDownFromInSecond do
                ' not move the deadline.
                Dim tempCardCountDownTime As Integer = CountDownFromInSecond
                While True
                    Thread.Sleep(10)
                    Dim mustExit As Boolean = False
                    If SW.Elapsed.TotalSeconds >= tempCardCountDownTime Then mustExit = True
                    If ButtonPress Then mustExit = True
                    If stopCount Then mustExit = True

                    ' The label refreshes at most once per second while the control is not
                    ' disposed. The exiting pass refreshes it regardless.
                    If (SWCardCount.Elapsed.TotalMilliseconds >= 1000 AndAlso Not IsDisposed) OrElse mustExit Then
                        SWCardCount.Restart()
                        Me.Invoke(Sub()
                                      Try
                                          ' Remaining seconds are rounded by CInt; with 1800
                                          ' seconds and 12.4 elapsed, 1787.6 becomes 1788.
                                          lblTime.Text = ToTime(CInt(Me.CountDownFromInSecond - SW.Elapsed.TotalSeconds))
                                      Catch ex As Exception

                                      End Try

                                  End Sub)
                    End If
                    If mustExit Then Exit While
                End While
            Catch ex As Exception
            End Try
        Finally
            Try
                ' Only a natural timeout leads to the warning and the event; closing the form or
                ' stopCount skips both.
                If Not ButtonPress AndAlso Not stopCount Then
                    Me.Invoke(Sub()
                                  Try
                                      App()
                                      RaiseEvent TimeIsUp(Me, New EventArgs)
                                      App()
                                      ' Keeps reapplying App after the event, possibly because
                                      ' handlers of TimeIsUp change the form.
                                      ThreadPool.QueueUserWorkItem(AddressOf UpdateFontColor)
                                  Catch ex As Exception

                                  End Try
                              End Sub)
                End If
            Catch ex As Exception

            End Try
        End Try
        ' Runs after the Finally block, so Start can begin a new run only after this point.
        RunningThread = False
    End Sub
    ''' <summary>
    ''' Reapplies App on the UI thread every second until ButtonPress becomes true. Nothing else
    ''' ends this loop.
    ''' </summary>
    Private Sub UpdateFontColor(st As Object)
        Try
            Dim sw4 As New Stopwatch
            sw4.Start()
            Do
                Try
                    Thread.Sleep(10)
                    If sw4.Elapsed.TotalMilliseconds >= 1000 Then
                        sw4.Restart()
                        Try
                            Me.Invoke(Sub()
                                          Try
                                              App()
                                          Catch ex As Exception

                                          End Try
                                      End Sub)
                        Catch ex As Exception

                        End Try
                    End If
                Catch ex As Exception

                End Try
            Loop Until ButtonPress
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Hides every control on the parent form except panelWarning, then moves panelWarning onto the
    ''' form and docks it to fill. The warning text is lblUpgrade's text plus a dark red message
    ''' chosen by trial status.
    ''' </summary>
    Private Sub App()
        On Error Resume Next

        For Each ctrl As Control In Me.ParentForm.Controls
            If Not ctrl.Equals(panelWarning) Then
                ctrl.Visible = False
            End If
        Next
        panelWarning.Parent = Me.ParentForm
        panelWarning.Dock = DockStyle.Fill
        panelWarning.Visible = True
        panelWarning.BringToFront()
        PictureBox1.Image = picWarning.Image
        Dim strFuckingLabel As String = String.Empty
        If Licensing.IsTrial() Then
            Dim strRemaining As String = MM.GF.ConvertMilliSecondsTo_MonthDayHoursMinutesSeconds(CountDownFromInSecond * 1000, 1, 2, 1)
            strFuckingLabel &= lblUpgrade.Text
            strFuckingLabel &= vbCrLf
            strFuckingLabel &= em.Color(String.Format("Command <font face='wingdings'>0xAB</font> Button Hide all running bots Trading software. Trial member only can be used for maximum 1 month. Upgrade Now. Remaining: {0}", strRemaining), Color.DarkRed)
        Else
            Dim strRemaining As String = MM.GF.ConvertMilliSecondsTo_MonthDayHoursMinutesSeconds(CountDownFromInSecond * 1000, 3, 4, 3, 4)
            strFuckingLabel &= lblUpgrade.Text
            strFuckingLabel &= vbCrLf
            strFuckingLabel &= em.Color(String.Format("Your contract with us is only valid until {0}", strRemaining), Color.DarkRed)
        End If
        lblWarning.Text = strFuckingLabel
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        On Error Resume Next
    End Sub
    ''' <summary>
    ''' Below 60 seconds the text turns orange. While the worker runs and at least 1 second remains,
    ''' each call also plays the bell, so it sounds about once a second in the last minute.
    ''' </summary>
    Private Function ToTime(seconds As Integer) As String
        Try
            Dim ts = TimeSpan.FromSeconds(seconds)
            If ts.TotalSeconds < 60 Then
                If RunningThread AndAlso ts.TotalSeconds >= 1 Then PlayBellWhenCountTimeFinish()
                lblTime.ForeColor = System.Drawing.ColorTranslator.FromHtml("#ff7e00")
            Else
                lblTime.ForeColor = Color.Cyan
            End If
            If ts.Hours > 0 Then
                ' Hours and minutes go through twoDidgit, but seconds are not padded. For example,
                ' 1805 seconds gives 00:30:5, each part with its colour markup.
                Return String.Format("{0}:{1}:{2}", twoDidgit(ts.Hours), ts.Minutes, ts.Seconds)
            ElseIf ts.Minutes > 0 Then
                Return String.Format("{0}:{1}:{2}", twoDidgit(ts.Hours), twoDidgit(ts.Minutes), ts.Seconds)
            End If
            Return String.Format("{0}:{1}:{2}", twoDidgit(ts.Hours), twoDidgit(ts.Minutes), ts.Seconds)
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Pads to two digits and passes gray for zero and cyan otherwise to em.Color.
    ''' </summary>
    Private Function twoDidgit(s As Integer) As String
        If s = 0 Then
            Return em.Color(s.ToString.PadLeft(2, "0"), Color.Gray)
        Else
            Return em.Color(s.ToString.PadLeft(2, "0"), Color.Cyan)
        End If
    End Function
    Private Sub lblTime_Click(sender As Object, e As EventArgs) Handles lblTime.Click

    End Sub

    Private Sub lblTime_MouseEnter(sender As Object, e As EventArgs) Handles lblTime.MouseEnter
        On Error Resume Next
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Re-measures the text and realigns whenever the time label resizes, but not while it is
    ''' empty.
    ''' </summary>
    Private Sub lblTime_SizeChanged(sender As Object, e As EventArgs) Handles lblTime.SizeChanged
        On Error Resume Next
        If String.IsNullOrEmpty(lblTime.Text) Then Exit Sub
        Dim s As Size = TextRenderer.MeasureText(lblTime.Text, lblTime.Font)
        Me.Height = s.Height
        Align()
    End Sub

    ''' <summary>
    ''' Both modes put a square icon, as tall as lblTime, at left 4. Left mode puts the time after
    ''' the icon, with the upgrade label filling the rest. Right mode pins the time 2 px from the
    ''' right edge, with the upgrade label between icon and time. For example, with width 400, time
    ''' width 100 and height 30, the time sits at 298 and the upgrade label at 39 with width 259.
    ''' </summary>
    Private Sub Align()
        On Error Resume Next
        If AlignMode = AlignModes.AlignLeft Then
            picWarning.Height = lblTime.Height
            picWarning.Width = lblTime.Height
            picWarning.Top = (Me.Height - picWarning.Height) \ 2
            picWarning.Left = 4
            lblTime.Left = picWarning.Left + picWarning.Width + 5
            lblTime.Top = 0
            lblUpgrade.Top = lblTime.Top
            lblUpgrade.Left = lblTime.Left + lblTime.Width + 5
            lblUpgrade.Width = Me.Width - lblUpgrade.Left
            lblUpgrade.Height = lblTime.Height
        Else
            picWarning.Height = lblTime.Height
            picWarning.Width = lblTime.Height
            picWarning.Top = (Me.Height - picWarning.Height) \ 2
            picWarning.Left = 4
            lblTime.Left = Me.Width - lblTime.Width - 2
            lblTime.Top = 0
            lblUpgrade.Top = lblTime.Top
            lblUpgrade.Left = picWarning.Left + picWarning.Width + 5
            lblUpgrade.Width = lblTime.Left - lblUpgrade.Left
            lblUpgrade.Height = lblTime.Height
        End If
    End Sub

    ''' <summary>
    ''' PlayBellWhenCountTimeFinish
    ''' </summary>
    Private Sub PlayBellWhenCountTimeFinish()
        On Error Resume Next
        ' The sound data is a base64 localization string, decoded into a stream for SoundPlayer;
        ' errors are suppressed.
        Dim strFile As String = MM.Localization.GetLocalString(204)
        Using stream As New MemoryStream(Convert.FromBase64String(strFile))
            Using SoundPlayer1 As New SoundPlayer(stream)
                SoundPlayer1.Play()
            End Using
        End Using
    End Sub
End Class
