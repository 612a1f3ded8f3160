<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
    Inherits DevComponents.DotNetBar.Office2007Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.ReflectionImage1 = New DevComponents.DotNetBar.Controls.ReflectionImage()
        Me.ReflectionLabel1 = New DevComponents.DotNetBar.Controls.ReflectionLabel()
        Me.lblVersion = New DevComponents.DotNetBar.LabelX()
        Me.lblauthor = New DevComponents.DotNetBar.LabelX()
        Me.lblLocation = New DevComponents.DotNetBar.LabelX()
        Me.lblHomePage = New DevComponents.DotNetBar.LabelX()
        Me.lblAboutTheAuthor = New DevComponents.DotNetBar.LabelX()
        Me.lblAbout_ = New DevComponents.DotNetBar.LabelX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.lblAdress = New DevComponents.DotNetBar.LabelX()
        Me.lblHomePage_ = New DevComponents.DotNetBar.LabelX()
        Me.lblEmail_ = New DevComponents.DotNetBar.LabelX()
        Me.lblEmail = New DevComponents.DotNetBar.LabelX()
        Me.btnKtu = New DevComponents.DotNetBar.ButtonX()
        Me.lblUniversity = New DevComponents.DotNetBar.LabelX()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ReflectionImage1
        '
        Me.ReflectionImage1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ReflectionImage1.BackgroundStyle.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.ReflectionImage1.Image = CType(resources.GetObject(StrTranslate.ReflectionImageResource), System.Drawing.Image)
        Me.ReflectionImage1.Location = New System.Drawing.Point(2, 1)
        Me.ReflectionImage1.Name = StrTranslate.ReflectionImageName
        Me.ReflectionImage1.Size = New System.Drawing.Size(70, 78)
        Me.ReflectionImage1.TabIndex = 0
        '
        'ReflectionLabel1
        '
        Me.ReflectionLabel1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ReflectionLabel1.Location = New System.Drawing.Point(147, 12)
        Me.ReflectionLabel1.Name = StrTranslate.ReflectionLabelName
        Me.ReflectionLabel1.Size = New System.Drawing.Size(289, 43)
        Me.ReflectionLabel1.TabIndex = 1
        Me.ReflectionLabel1.Text = StrTranslate.ReflectionLabelText
        '
        'lblVersion
        '
        Me.lblVersion.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblVersion.Location = New System.Drawing.Point(147, 53)
        Me.lblVersion.Name = StrTranslate.VersionLabelName
        Me.lblVersion.Size = New System.Drawing.Size(202, 23)
        Me.lblVersion.TabIndex = 2
        Me.lblVersion.Text = StrTranslate.VersionLabelText
        '
        'lblauthor
        '
        Me.lblauthor.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblauthor.Font = New System.Drawing.Font(StrTranslate.DefaultFontName, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblauthor.ForeColor = System.Drawing.Color.DimGray
        Me.lblauthor.Location = New System.Drawing.Point(12, 79)
        Me.lblauthor.Name = StrTranslate.AuthorLabelName
        Me.lblauthor.Size = New System.Drawing.Size(97, 23)
        Me.lblauthor.TabIndex = 3
        Me.lblauthor.Text = StrTranslate.AuthorLabelText
        Me.lblauthor.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'lblLocation
        '
        Me.lblLocation.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblLocation.Font = New System.Drawing.Font(StrTranslate.DefaultFontName, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.ForeColor = System.Drawing.Color.DimGray
        Me.lblLocation.Location = New System.Drawing.Point(12, 106)
        Me.lblLocation.Name = StrTranslate.LocationLabelName
        Me.lblLocation.Size = New System.Drawing.Size(97, 38)
        Me.lblLocation.TabIndex = 4
        Me.lblLocation.Text = StrTranslate.LocationLabelText
        Me.lblLocation.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'lblHomePage
        '
        Me.lblHomePage.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblHomePage.Font = New System.Drawing.Font(StrTranslate.DefaultFontName, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHomePage.ForeColor = System.Drawing.Color.DimGray
        Me.lblHomePage.Location = New System.Drawing.Point(12, 148)
        Me.lblHomePage.Name = StrTranslate.HomePageLabelName
        Me.lblHomePage.Size = New System.Drawing.Size(97, 26)
        Me.lblHomePage.TabIndex = 5
        Me.lblHomePage.Text = StrTranslate.HomePageLabelText
        Me.lblHomePage.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'lblAboutTheAuthor
        '
        Me.lblAboutTheAuthor.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblAboutTheAuthor.Font = New System.Drawing.Font(StrTranslate.DefaultFontName, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAboutTheAuthor.ForeColor = System.Drawing.Color.DimGray
        Me.lblAboutTheAuthor.Location = New System.Drawing.Point(3, 3)
        Me.lblAboutTheAuthor.Name = StrTranslate.AboutTheAuthorLabelName
        Me.lblAboutTheAuthor.Size = New System.Drawing.Size(97, 44)
        Me.lblAboutTheAuthor.TabIndex = 6
        Me.lblAboutTheAuthor.Text = StrTranslate.AboutTheAuthorLabelText
        Me.lblAboutTheAuthor.TextAlignment = System.Drawing.StringAlignment.Far
        Me.lblAboutTheAuthor.Visible = False
        '
        'lblAbout_
        '
        Me.lblAbout_.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAbout_.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblAbout_.Font = New System.Drawing.Font(StrTranslate.DefaultFontName, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAbout_.Location = New System.Drawing.Point(106, 3)
        Me.lblAbout_.Name = StrTranslate.AboutValueLabelName
        Me.lblAbout_.Size = New System.Drawing.Size(141, 44)
        Me.lblAbout_.TabIndex = 7
        Me.lblAbout_.Text = StrTranslate.AboutValueLabelText
        Me.lblAbout_.Visible = False
        Me.lblAbout_.WordWrap = True
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Font = New System.Drawing.Font(StrTranslate.DefaultFontName, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX2.Location = New System.Drawing.Point(115, 80)
        Me.LabelX2.Name = StrTranslate.LabelX2Name
        Me.LabelX2.Size = New System.Drawing.Size(327, 22)
        Me.LabelX2.TabIndex = 8
        Me.LabelX2.Text = StrTranslate.LabelX2Text
        '
        'lblAdress
        '
        Me.lblAdress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAdress.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblAdress.Font = New System.Drawing.Font(StrTranslate.DefaultFontName, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdress.Location = New System.Drawing.Point(120, 106)
        Me.lblAdress.Name = StrTranslate.AdressLabelName
        Me.lblAdress.Size = New System.Drawing.Size(327, 38)
        Me.lblAdress.TabIndex = 87
        Me.lblAdress.Text = StrTranslate.AdressLabelText
        '
        'lblHomePage_
        '
        Me.lblHomePage_.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHomePage_.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblHomePage_.Font = New System.Drawing.Font(StrTranslate.DefaultFontName, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHomePage_.Location = New System.Drawing.Point(120, 148)
        Me.lblHomePage_.Name = StrTranslate.HomePageValueLabelName
        Me.lblHomePage_.Size = New System.Drawing.Size(327, 26)
        Me.lblHomePage_.TabIndex = 88
        Me.lblHomePage_.Text = StrTranslate.ValueLabelText
        '
        'lblEmail_
        '
        Me.lblEmail_.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEmail_.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblEmail_.Font = New System.Drawing.Font(StrTranslate.DefaultFontName, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmail_.Location = New System.Drawing.Point(120, 177)
        Me.lblEmail_.Name = StrTranslate.EmailValueLabelName
        Me.lblEmail_.Size = New System.Drawing.Size(327, 25)
        Me.lblEmail_.TabIndex = 90
        Me.lblEmail_.Text = StrTranslate.ValueLabelText
        '
        'lblEmail
        '
        Me.lblEmail.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblEmail.Font = New System.Drawing.Font(StrTranslate.DefaultFontName, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmail.ForeColor = System.Drawing.Color.DimGray
        Me.lblEmail.Location = New System.Drawing.Point(12, 177)
        Me.lblEmail.Name = StrTranslate.EmailLabelName
        Me.lblEmail.Size = New System.Drawing.Size(97, 25)
        Me.lblEmail.TabIndex = 89
        Me.lblEmail.Text = StrTranslate.EmailLabelText
        Me.lblEmail.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'btnKtu
        '
        Me.btnKtu.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnKtu.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnKtu.Font = New System.Drawing.Font(StrTranslate.DefaultFontName, 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnKtu.Image = CType(resources.GetObject(StrTranslate.KtuButtonImageResource), System.Drawing.Image)
        Me.btnKtu.Location = New System.Drawing.Point(115, 44)
        Me.btnKtu.Name = StrTranslate.KtuButtonName
        Me.btnKtu.Size = New System.Drawing.Size(328, 66)
        Me.btnKtu.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnKtu.TabIndex = 103
        Me.btnKtu.Text = StrTranslate.KtuButtonText
        Me.btnKtu.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnKtu.Visible = False
        '
        'lblUniversity
        '
        Me.lblUniversity.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblUniversity.Font = New System.Drawing.Font(StrTranslate.DefaultFontName, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUniversity.ForeColor = System.Drawing.Color.DimGray
        Me.lblUniversity.Location = New System.Drawing.Point(12, 51)
        Me.lblUniversity.Name = StrTranslate.UniversityLabelName
        Me.lblUniversity.Size = New System.Drawing.Size(97, 52)
        Me.lblUniversity.TabIndex = 104
        Me.lblUniversity.Text = StrTranslate.UniversityLabelText
        Me.lblUniversity.TextAlignment = System.Drawing.StringAlignment.Far
        Me.lblUniversity.Visible = False
        Me.lblUniversity.WordWrap = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblAbout_)
        Me.Panel1.Controls.Add(Me.lblUniversity)
        Me.Panel1.Controls.Add(Me.lblAboutTheAuthor)
        Me.Panel1.Controls.Add(Me.btnKtu)
        Me.Panel1.Location = New System.Drawing.Point(442, 1)
        Me.Panel1.Name = StrTranslate.Panel1Name
        Me.Panel1.Size = New System.Drawing.Size(256, 114)
        Me.Panel1.TabIndex = 105
        Me.Panel1.Visible = False
        '
        'WebBrowser1
        '
        Me.WebBrowser1.AllowWebBrowserDrop = False
        Me.WebBrowser1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrowser1.IsWebBrowserContextMenuEnabled = False
        Me.WebBrowser1.Location = New System.Drawing.Point(5, 213)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = StrTranslate.WebBrowser1Name
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.Size = New System.Drawing.Size(445, 158)
        Me.WebBrowser1.TabIndex = 108
        '
        'frmAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(455, 379)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.lblEmail_)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.lblHomePage_)
        Me.Controls.Add(Me.lblAdress)
        Me.Controls.Add(Me.LabelX2)
        Me.Controls.Add(Me.lblHomePage)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.lblauthor)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.ReflectionLabel1)
        Me.Controls.Add(Me.ReflectionImage1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject(StrTranslate.FormIconResource), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = StrTranslate.AboutFormName
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = StrTranslate.AboutFormText
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ReflectionImage1 As DevComponents.DotNetBar.Controls.ReflectionImage
    Friend WithEvents ReflectionLabel1 As DevComponents.DotNetBar.Controls.ReflectionLabel
    Friend WithEvents lblVersion As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblAbout_ As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblauthor As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblLocation As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblHomePage As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblAboutTheAuthor As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblAdress As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblHomePage_ As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblEmail_ As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblEmail As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnKtu As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblUniversity As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
End Class
