' A countdown dialog with a shared result. ShowMe first reads a stored registry flag and returns
' Yes without showing anything when that flag is True. Otherwise it opens the form modally. Load
' resets the result, starts the timer and builds the message. Tick counts down and closes the form
' at zero, and btnYes records Yes before closing. Closing saves the checkbox state to the registry
' value that ShowMe reads on later calls.
Imports A
Public Class DoYouSeeThisWindow

    ''' <summary>
    ''' Shared so that ShowMe can read it after the form instance is closed and disposed; it holds
    ''' Yes only when btnYes was clicked.
    ''' </summary>
    Private Shared ReturnValue As DialogResult = DialogResult.No
    ''' <summary>
    ''' Countdown start, used as the progress maximum and lowered by one per tick, so the default of
    ''' 20 ticks closes the form.
    ''' </summary>
    Private CounterX As Integer = 20
    Private Shared Onbilgilendirme__ As Boolean = False

    Private Sub DoYouSeeThisWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Errors are ignored so that a failed registry write cannot stop the form from closing.
        On Error Resume Next
        g.WRITE_To_SpecifiRegistryKey(Windows.Forms.Application.StartupPath, g.SubKeyName, "Do_You_See_Me_ChechBox", Me.CheckBoxDonotShowAgain.Checked.ToString())
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub DoYouSeeThisWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            TimerStatrUp.Enabled = True
            ' The field is shared, so a Yes left over from an earlier dialog has to be cleared
            ' here.
            ReturnValue = DialogResult.No
            CircularProgress3.Maximum = CounterX
            CircularProgress3.Value = CounterX
            CircularProgress3.ProgressTextVisible = True
            CircularProgress3.ProgressText = CounterX.ToString()


            Dim strWork As String = ""

            ' Both branches build the same text and differ only in the checkbox caption, which is
            ' then embedded highlighted in the message.
            If f.WebSitesngpages() = True Then
                CheckBoxDonotShowAgain.Text = H.Merhaba_Ismail
                strWork = Global.A.e.HighLightString("Information to the Software:")
                strWork = strWork & vbCrLf
                strWork = strWork & vbCrLf & "If you write correct information then you should win %20 Number."
                strWork = strWork & CounterX.ToString() & " second immediately than you should and continue the rank, will otherwise the winning property will revert to %70."
                strWork = strWork & vbCrLf
                strWork = strWork & vbCrLf & "For that reason you have to read the information of article and to be certain that the art written is correct." & Global.A.e.HighLightString(CheckBoxDonotShowAgain.Text) & "your information that will be written."
            Else
                CheckBoxDonotShowAgain.Text = H.Do_not_show_this_Window_again
                strWork = Global.A.e.HighLightString("Information to the Software:")
                strWork = strWork & vbCrLf
                strWork = strWork & vbCrLf & "If you write correct information then you should win %20 Number."
                strWork = strWork & CounterX.ToString() & " second immediately than you should and continue the rank, will otherwise the winning property will revert to %70."
                strWork = strWork & vbCrLf
                strWork = strWork & vbCrLf & "For that reason you have to read the information of article and to be certain that the art written is correct." & Global.A.e.HighLightString(CheckBoxDonotShowAgain.Text) & "your information that will be written."
            End If
            lblContent.Text = strWork
        Catch ex As Exception
            d.ShowMe(ex, True, 10, LocationNew.BotomRight)
            Try
                Me.Close()
                Me.Dispose()
            Catch ex1 As Exception
            End Try
        End Try

    End Sub
    Private Sub TimerStatrUp_Tick(sender As Object, e As EventArgs) Handles TimerStatrUp.Tick
        CounterX -= 1
        CircularProgress3.ProgressText = CounterX.ToString()
        CircularProgress3.Value = CounterX
        ' Closing on timeout leaves ReturnValue as No.
        If CounterX <= 0 Then
            TimerStatrUp.Enabled = False
            Me.Close()
            Me.Dispose()
        End If
    End Sub
    Private Sub btnYes_Click(sender As Object, e As EventArgs) Handles btnYes.Click
        ReturnValue = Windows.Forms.DialogResult.Yes
        ' The timer is stopped before closing so that a later tick cannot touch the disposed form.
        TimerStatrUp.Enabled = False
        Me.Close()
        Me.Dispose()
    End Sub
    Public Shared Function ShowMe(ByVal owner As System.Windows.Forms.IWin32Window, ByVal Onbilgilendirme_ As Boolean) As DialogResult
        On Error Resume Next
        Dim bUseSilDebug As Boolean

        ' Reads the checkbox state saved by the Closing handler; True skips the dialog entirely.
        bUseSilDebug = g.GetRegistryKeyValue(Windows.Forms.Application.StartupPath, g.SubKeyName, "Do_You_See_Me_ChechBox", False)
        If bUseSilDebug = True Then
            Return DialogResult.Yes
        End If

        Using frm As New DoYouSeeThisWindow()
            Onbilgilendirme__ = Onbilgilendirme_

            frm.StartPosition = FormStartPosition.CenterParent
            ' ShowDialog blocks until the form closes, so the next line returns whatever btnYes or
            ' the Load reset left in the shared field.
            frm.ShowDialog(owner)
            Return ReturnValue
        End Using
    End Function
End Class
