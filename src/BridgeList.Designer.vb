<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BridgeList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BridgeList))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PicMinus = New System.Windows.Forms.PictureBox()
        Me.FlagsOcx1 = New ZalsaNo.FlagsOcx()
        Me.picRetry = New System.Windows.Forms.PictureBox()
        Me.AdvTree1 = New DevComponents.AdvTree.AdvTree()
        Me.Node1 = New DevComponents.AdvTree.Node()
        Me.NodeConnector1 = New DevComponents.AdvTree.NodeConnector()
        Me.ElementStyle1 = New DevComponents.DotNetBar.ElementStyle()
        Me.Panel1.SuspendLayout()
        CType(Me.PicMinus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRetry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AdvTree1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PicMinus)
        Me.Panel1.Controls.Add(Me.FlagsOcx1)
        Me.Panel1.Controls.Add(Me.picRetry)
        Me.Panel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(147, 43)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(146, 89)
        Me.Panel1.TabIndex = 44
        Me.Panel1.Visible = False
        '
        'PicMinus
        '
        Me.PicMinus.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PicMinus.Location = New System.Drawing.Point(24, 44)
        Me.PicMinus.Name = "PictureBox1"
        Me.PicMinus.Size = New System.Drawing.Size(10, 10)
        Me.PicMinus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicMinus.TabIndex = 102
        Me.PicMinus.TabStop = False
        '
        'FlagsOcx1
        '
        Me.FlagsOcx1.BackgroundImage = CType(resources.GetObject("FlagsOcx1.BackgroundImage"), System.Drawing.Image)
        Me.FlagsOcx1.Location = New System.Drawing.Point(56, 22)
        Me.FlagsOcx1.Margin = New System.Windows.Forms.Padding(4)
        Me.FlagsOcx1.Name = "FlagsOcx1"
        Me.FlagsOcx1.Size = New System.Drawing.Size(44, 27)
        Me.FlagsOcx1.TabIndex = 101
        '
        'picRetry
        '
        Me.picRetry.Image = CType(resources.GetObject("picRetry.Image"), System.Drawing.Image)
        Me.picRetry.Location = New System.Drawing.Point(33, 22)
        Me.picRetry.Name = "picRetry"
        Me.picRetry.Size = New System.Drawing.Size(16, 16)
        Me.picRetry.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picRetry.TabIndex = 94
        Me.picRetry.TabStop = False
        '
        'AdvTree1
        '
        Me.AdvTree1.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline
        Me.AdvTree1.AllowDrop = True
        Me.AdvTree1.AllowUserToResizeColumns = False
        Me.AdvTree1.AlternateRowColor = System.Drawing.Color.WhiteSmoke
        Me.AdvTree1.BackColor = System.Drawing.SystemColors.Window
        '
        '
        '
        Me.AdvTree1.BackgroundStyle.Class = "TreeBorderKey"
        Me.AdvTree1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.AdvTree1.ColumnsVisible = False
        Me.AdvTree1.DoubleClickTogglesNode = False
        Me.AdvTree1.DragDropEnabled = False
        Me.AdvTree1.DragDropNodeCopyEnabled = False
        Me.AdvTree1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AdvTree1.GridLinesColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.AdvTree1.GridRowLines = True
        Me.AdvTree1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.AdvTree1.Location = New System.Drawing.Point(12, 21)
        Me.AdvTree1.Name = "AdvTree1"
        Me.AdvTree1.Nodes.AddRange(New DevComponents.AdvTree.Node() {Me.Node1})
        Me.AdvTree1.NodesConnector = Me.NodeConnector1
        Me.AdvTree1.NodeStyle = Me.ElementStyle1
        Me.AdvTree1.PathSeparator = ";"
        Me.AdvTree1.Size = New System.Drawing.Size(100, 100)
        Me.AdvTree1.Styles.Add(Me.ElementStyle1)
        Me.AdvTree1.TabIndex = 43
        Me.AdvTree1.Text = "AdvTree1"
        '
        'Node1
        '
        Me.Node1.Expanded = True
        Me.Node1.Name = "Node1"
        Me.Node1.Text = "Node1"
        '
        'NodeConnector1
        '
        Me.NodeConnector1.LineColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyle1
        '
        Me.ElementStyle1.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle1.Name = "ElementStyle1"
        Me.ElementStyle1.TextColor = System.Drawing.SystemColors.ControlText
        '
        'BridgeList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.AdvTree1)
        Me.Name = "BridgeList"
        Me.Size = New System.Drawing.Size(783, 477)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PicMinus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRetry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AdvTree1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents picRetry As System.Windows.Forms.PictureBox
    Friend WithEvents AdvTree1 As DevComponents.AdvTree.AdvTree
    Friend WithEvents Node1 As DevComponents.AdvTree.Node
    Friend WithEvents NodeConnector1 As DevComponents.AdvTree.NodeConnector
    Friend WithEvents ElementStyle1 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents FlagsOcx1 As FlagsOcx
    Friend WithEvents PicMinus As System.Windows.Forms.PictureBox

End Class
