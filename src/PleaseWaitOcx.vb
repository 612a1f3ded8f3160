''' <summary>
''' The busy box a window shows over itself: a spinner, a message, a progress bar and an optional
''' Cancel button. Wait.vb drives it through CircularProgress1, ProgressBarX1 and rbCancel, and
''' ProxyTesterOcx through CircularProgress, ProgressBarItem and btnCancel: the same controls.
''' </summary>
Public Class PleaseWaitOcx

    Private cancelCallBack As Action
    Private disabledControls As New List(Of Control)

    Public ReadOnly Property CircularProgress As DevComponents.DotNetBar.Controls.CircularProgress
        Get
            Return CircularProgress1
        End Get
    End Property

    Public ReadOnly Property ProgressBarItem As DevComponents.DotNetBar.Controls.ProgressBarX
        Get
            Return ProgressBarX1
        End Get
    End Property

    Public ReadOnly Property btnCancel As DevComponents.DotNetBar.ButtonX
        Get
            Return rbCancel
        End Get
    End Property

    ''' <summary>
    ''' Shows msg centred over the parent. CancelCallBack runs when Cancel is clicked; with
    ''' DisableParentForm the other controls of the parent are disabled until WaitHide.
    ''' </summary>
    Public Sub WaitShow(msg As String, Optional CancelCallBack As Action = Nothing, Optional DisableParentForm As Boolean = False)
        lblMessage.Text = msg
        Me.cancelCallBack = CancelCallBack
        If Parent IsNot Nothing Then
            Location = New Point(Math.Max(0, (Parent.ClientSize.Width - Width) \ 2), Math.Max(0, (Parent.ClientSize.Height - Height) \ 2))
            If DisableParentForm Then
                For Each c As Control In Parent.Controls
                    If c IsNot Me AndAlso c.Enabled Then
                        c.Enabled = False
                        disabledControls.Add(c)
                    End If
                Next
            End If
        End If
        Visible = True
    End Sub

    Public Sub WaitHide()
        For Each c As Control In disabledControls
            c.Enabled = True
        Next
        disabledControls.Clear()
        cancelCallBack = Nothing
        Visible = False
    End Sub

    Private Sub rbCancel_Click(sender As Object, e As EventArgs) Handles rbCancel.Click
        If cancelCallBack IsNot Nothing Then cancelCallBack()
    End Sub

End Class
