<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PleaseWaitOcx
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.CircularProgress1 = New DevComponents.DotNetBar.Controls.CircularProgress()
        Me.lblMessage = New DevComponents.DotNetBar.LabelX()
        Me.ProgressBarX1 = New DevComponents.DotNetBar.Controls.ProgressBarX()
        Me.rbCancel = New DevComponents.DotNetBar.ButtonX()
        Me.SuspendLayout()
        '
        'CircularProgress1
        '
        Me.CircularProgress1.Location = New System.Drawing.Point(10, 10)
        Me.CircularProgress1.Name = "CircularProgress1"
        Me.CircularProgress1.Size = New System.Drawing.Size(48, 48)
        Me.CircularProgress1.TabIndex = 0
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(68, 10)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(222, 48)
        Me.lblMessage.TabIndex = 1
        '
        'ProgressBarX1
        '
        Me.ProgressBarX1.Location = New System.Drawing.Point(10, 68)
        Me.ProgressBarX1.Name = "ProgressBarX1"
        Me.ProgressBarX1.Size = New System.Drawing.Size(195, 23)
        Me.ProgressBarX1.TabIndex = 2
        '
        'rbCancel
        '
        Me.rbCancel.Location = New System.Drawing.Point(215, 68)
        Me.rbCancel.Name = "rbCancel"
        Me.rbCancel.Size = New System.Drawing.Size(75, 23)
        Me.rbCancel.TabIndex = 3
        Me.rbCancel.Text = "Cancel"
        Me.rbCancel.Visible = False
        '
        'PleaseWaitOcx
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.rbCancel)
        Me.Controls.Add(Me.ProgressBarX1)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.CircularProgress1)
        Me.Name = "PleaseWaitOcx"
        Me.Size = New System.Drawing.Size(300, 101)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CircularProgress1 As DevComponents.DotNetBar.Controls.CircularProgress
    Friend WithEvents lblMessage As DevComponents.DotNetBar.LabelX
    Friend WithEvents ProgressBarX1 As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents rbCancel As DevComponents.DotNetBar.ButtonX
End Class
