' Shows a single popup balloon for errors and other messages, built from the AlertCustom form.
' Both ShowError overloads drop empty input, pass the text through e.MakeText and call ShowCustom.
' ShowCustom sizes a hidden LabelX to the text and calls CloseAlert to remove the previous
' balloon. It then creates the new AlertCustom, makes it topmost when none of the application's
' forms is in the foreground, positions and shows it, and plays a sound for its type. The shared
' Alert field links these calls, so each new message replaces the last one.
Imports ZalsaNo
Imports System
Imports System.Reflection
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports DevComponents.AdvTree
Imports System.Threading.Thread
Imports ZalsaNo.MM.Converter
Imports System.Environment
Imports DevComponents.DotNetBar
Imports ZalsaNo.MM.GF

Namespace Global.A
Module d
    ''' <summary>
    ''' Holds the balloon most recently shown by ShowCustom, which CloseAlert hides and disposes
    ''' before a new one replaces it.
    ''' </summary>
    Public Alert As DevComponents.DotNetBar.Balloon
#Region "Externs"
    <DllImport("user32.dll", SetLastError:=True)>
    Public Function GetForegroundWindow() As IntPtr : End Function
#End Region


    Sub ShowError(ByVal Text As String, Optional ByVal AutoClose As Boolean = True, Optional ByVal AutoCloseTimeOut As Integer = 10, Optional Location As LocationNew = LocationNew.BotomRight)
        ' A null or empty text shows nothing and plays no sound.
        If String.IsNullOrEmpty(Text) Then Exit Sub
        ShowCustom(e.MakeText(Text, Color.DarkRed, en.StyleSheet, en.Black), AlertCustom.msgTypeEnum.MsgError, AutoClose, AutoCloseTimeOut, Location)
    End Sub
    Sub ShowError(ByVal ex As Exception, Optional ByVal AutoClose As Boolean = True, Optional ByVal AutoCloseTimeOut As Integer = 10, Optional Location As LocationNew = LocationNew.BotomRight)
        ' A missing exception or one with an empty message is ignored in the same way.
        If ex Is Nothing Then Exit Sub
        If String.IsNullOrEmpty(ex.Message) Then Exit Sub
        ShowCustom(e.MakeText(ex.Message, Color.DarkRed, en.StyleSheet, en.Black), AlertCustom.msgTypeEnum.MsgError, AutoClose, AutoCloseTimeOut, Location)
    End Sub
    Sub CloseAlert()
        Try
            If Alert IsNot Nothing Then
                Try
                    ' The balloon may already be disposed, for example by its own close button, so
                    ' Hide is only called on a live form.
                    If Not Alert.IsDisposed Then
                        Alert.Hide()
                        Alert.Dispose()
                    End If
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception : End Try
    End Sub

    Sub ShowCustom(ByVal Text As String, Optional ByVal msgtype As AlertCustom.msgTypeEnum = AlertCustom.msgTypeEnum.MsgInfo, Optional ByVal AutoClose As Boolean = True, Optional ByVal AutoCloseTimeOut As Integer = 10, Optional Location As LocationNew = LocationNew.BotomRight)
        Try
            Dim l As New LabelX
            l.FocusCuesEnabled = False
            l.CreateControl()
            l.AutoSize = True
            ' The label is only used for measuring: AutoSize keeps it between 200x100 and the
            ' working area less 200 in each direction, and its size later sets the balloon size.
            l.MinimumSize = New Size(200, 100)
            l.MaximumSize = New Size(Screen.PrimaryScreen.WorkingArea.Width - 200, Screen.PrimaryScreen.WorkingArea.Height - 200)

            ' Text of 120 or more characters with neither line marker is wrapped by WordWrap(100,
            ' 750). Text already containing en.NewLineMe only has those markers converted. A
            ' 150-character single line is wrapped, while a 119-character one is left as is.
            If Not Text.Contains(en.NewLineEn) AndAlso Not Text.Contains(en.NewLineMe) AndAlso Text.Length >= 120 Then
                Text = MM.GF.WordWrap(Text, 100, 750)
                Text = Replace(Text, en.NewLineMe, en.NewLineEn, Count:=-1)
            ElseIf Text.Contains(en.NewLineMe) Then
                Text = Replace(Text, en.NewLineMe, en.NewLineEn, Count:=-1)
            End If

            ' Every message ends with two en.NewLineEn and en.MyFilesDir.
            Text += en.NewLineEn
            Text += en.NewLineEn
            Text += en.MyFilesDir

            Dim Title As String = H.cor
            l.Text = e.MakeText(Title, Color.Empty, en.StyleSheet) + en.NewLineEn + Text
            CloseAlert()
            Dim B As New AlertCustom
            B.msgType = msgtype
            B.lblTitle.Text = Title

            Dim ActiveForm As Boolean = False
            ' If enumerating the forms fails, ActiveForm stays False and the balloon is made
            ' topmost.
            Try
                Dim p As IntPtr = GetForegroundWindow()
                For Each f As IWin32Window In Application.OpenForms
                    If f.Handle = p Then
                        ActiveForm = True
                        Exit For
                    End If
                Next
            Catch ex As System.Exception
            End Try

            If Not ActiveForm Then
                B.BringToFront()
                B.TopMost = True
            End If

            Alert = B
            ' A label measured at 200x100 gives a balloon of 265x124.
            Alert.Size = New System.Drawing.Size(l.Width + 65, l.Height + 24)
            Alert.AutoClose = AutoClose
            If AutoClose Then Alert.AutoCloseTimeOut = AutoCloseTimeOut 'seconds

            Alert.AlertAnimation = eAlertAnimation.BottomToTop
            Alert.AlertAnimationDuration = 100
            ' AlertCustom's Load moves this text into its own label before replacing the window
            ' text.
            Alert.Text = Text


            Dim r As Rectangle = Screen.PrimaryScreen.WorkingArea

            Alert.Location = MM.Devcomponent.SetFormLocation(Alert, Location, 0)
            Alert.Show(False)

            ' The measuring label is disposed only after the balloon has been sized and shown.
            l.Dispose()
            l = Nothing
            B = Nothing

            Try
                If msgtype = AlertCustom.msgTypeEnum.MsgError Then
                    System.Media.SystemSounds.Hand.Play()
                ElseIf msgtype = AlertCustom.msgTypeEnum.MsgExclamation Then
                    System.Media.SystemSounds.Exclamation.Play()
                ElseIf msgtype = AlertCustom.msgTypeEnum.MsgInfo Then
                    System.Media.SystemSounds.Beep.Play()
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub

End Module
End Namespace
