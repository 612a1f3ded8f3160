Partial Class ProxyTesterOcx
    Inherits MyOcxBase

    Friend WithEvents VirtualSuperGridX1 As VirtualSuperGridXV1

    Friend WithEvents IntegerTimeOut As DevComponents.Editors.IntegerInput
    Friend WithEvents lblchekingTimeout As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CircularProgress1 As DevComponents.DotNetBar.Controls.CircularProgress
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents proxyPort As DevComponents.Editors.IntegerInput
    Friend WithEvents lblProxyAddress As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnCheckAnonymity As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtProxy As DevComponents.DotNetBar.Controls.TextBoxX
    Private WithEvents CheckByPassForLocal As System.Windows.Forms.CheckBox
    Private WithEvents CheckUseProxy As System.Windows.Forms.CheckBox
    Friend WithEvents comboParallelJobs As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboCountryFilter As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents lblCountryFilter As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblParallelJobs As DevComponents.DotNetBar.LabelX
    Friend WithEvents SuperTooltip1 As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents btnOpenLANSettings As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnUseNoProxy As DevComponents.DotNetBar.ButtonX
    Friend WithEvents RadioChekingTypeNromal As System.Windows.Forms.RadioButton
    Friend WithEvents RadioChekingTypeFull As System.Windows.Forms.RadioButton
    Friend WithEvents RadioChekingTypeRapid As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents FlagsOcx1 As ZalsaNo.FlagsOcx
    Friend WithEvents PicNotOK As System.Windows.Forms.PictureBox
    Friend WithEvents PicOk As System.Windows.Forms.PictureBox
    Friend WithEvents PicTransparent As System.Windows.Forms.PictureBox
    Friend WithEvents PicAnonymous As System.Windows.Forms.PictureBox
    Friend WithEvents PicElite As System.Windows.Forms.PictureBox
    Friend WithEvents lblElite As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblAnonymous As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblTransparent As DevComponents.DotNetBar.LabelX
    Friend WithEvents PicAnonymityUnknown As System.Windows.Forms.PictureBox
    Friend WithEvents lblUnknown As DevComponents.DotNetBar.LabelX
    Friend WithEvents ComboTreeX1 As ComboTreeX
    Friend WithEvents lblCustomURL As DevComponents.DotNetBar.LabelX
    Friend WithEvents PicNotFav As System.Windows.Forms.PictureBox
    Friend WithEvents PicFav As System.Windows.Forms.PictureBox
    Friend WithEvents btnPopupmenu As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TimerRegChangedEvent As System.Windows.Forms.Timer
    Friend WithEvents ButtonItem9 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSetProxy As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblTips As DevComponents.DotNetBar.LabelX
    Friend WithEvents BarTopMenu As DevComponents.DotNetBar.Bar
    Friend WithEvents btnPasteListOfProxies_ As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnRestore_ As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnBackup_ As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnCheckUpdatedProxyList_ As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHelp_ As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents GroupSetProxyHolder As System.Windows.Forms.GroupBox
    Friend WithEvents PicCopy As System.Windows.Forms.PictureBox
    Friend WithEvents PanelEx5 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents TimerCheck4Updates As System.Windows.Forms.Timer
End Class
