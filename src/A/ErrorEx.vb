' Reports an exception either in a message box or in a detailed frmError dialog, chosen by the
' debugOnly and detailed flags. When debugOnly is set, nothing appears unless a debugger is
' attached, and the title is prefixed with baa.ben.xK.
Imports ZalsaNo
Imports DevComponents.DotNetBar

Namespace Global.A
Module ErrorEx

    Sub Handle(ByVal ex As Exception, Optional ByVal title As String = "Error", Optional ByVal debugOnly As Boolean = False, Optional ByVal detailed As Boolean = False)
        ' Any error raised while reporting is skipped, so the handler does not throw a second
        ' exception.
        On Error Resume Next

        Dim message As String = ex.Message.ToString
        If System.Diagnostics.Debugger.IsAttached Then
            ' When a debugger is attached, the full ToString text, which includes the stack trace,
            ' is appended after the plain message.
            message += ex.ToString
        End If


        If debugOnly = False And detailed = False Then
            MessageBoxEx.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf debugOnly = True And detailed = False Then
            If System.Diagnostics.Debugger.IsAttached Then
                MessageBoxEx.Show(message, baa.ben.xK + title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        ElseIf debugOnly = False And detailed = True Then
            Dim frm As New frmError With {
                .err = ex,
                .TitleErr = title
            }
            frm.ShowDialog()
            frm = Nothing

        ElseIf debugOnly = True And detailed = True Then
            If System.Diagnostics.Debugger.IsAttached Then
                Dim frm As New frmError With {
                    .err = ex,
                    .TitleErr = baa.ben.xK + title
                }
                frm.ShowDialog()
                frm = Nothing
            End If
        End If
    End Sub

End Module
End Namespace
