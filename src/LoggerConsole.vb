''' <summary>
''' Log view over a RichTextBox (the Tor and VPN panels, the virtual licence window; the kill switch
''' writes into the ones it is given). Each line is coloured by its DebugCode and, when asked, starts
''' with the time. Any thread may write: the line is handed to the box's own thread.
''' </summary>
Public Class LoggerConsole
    Public Enum DebugCode
        None
        [Error]
        Warning
        Good
    End Enum

    Private ReadOnly Box As RichTextBox

    Public Sub New(box As RichTextBox)
        Me.Box = box
    End Sub

    Public Sub WriteLine(text As String, code As DebugCode, showTime As Boolean)
        If Box.IsHandleCreated AndAlso Box.InvokeRequired Then
            Box.BeginInvoke(New Action(Of String, DebugCode, Boolean)(AddressOf WriteLine), text, code, showTime)
            Return
        End If
        If showTime Then text = DateTime.Now.ToString("HH:mm:ss") & "  " & text
        Box.SelectionStart = Box.TextLength
        Box.SelectionLength = 0
        Box.SelectionColor = {Box.ForeColor, Color.Red, Color.DarkOrange, Color.Green}(CInt(code))
        Box.SelectedText = text & vbLf
        Box.ScrollToCaret()
    End Sub

    Public Sub Clear()
        If Box.IsHandleCreated AndAlso Box.InvokeRequired Then
            Box.BeginInvoke(New Action(AddressOf Clear))
            Return
        End If
        Box.Clear()
    End Sub
End Class
