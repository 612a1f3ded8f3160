''' <summary>
''' The detailed error window of A.ErrorEx.Handle: the title, the message, and the full exception
''' text (type, message and stack trace) to read or copy.
''' </summary>
Public Class frmError

    Public err As Exception
    Public TitleErr As String

    Private Sub frmError_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = TitleErr
        If err IsNot Nothing Then
            lblMessage.Text = err.Message
            txtDetails.Text = err.ToString()
        End If
    End Sub

End Class
