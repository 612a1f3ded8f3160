Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls

Partial Class ProxyTesterOcx
    Inherits MyOcxBase

    Friend WithEvents PicCollapse As PictureBox
    Friend WithEvents PicExpand As PictureBox
    Friend WithEvents picPlus As PictureBox
    Friend WithEvents PicRestore As PictureBox
    Friend WithEvents PicBackup As PictureBox
    Friend WithEvents PicUpdate As PictureBox
    Friend WithEvents PicFiddlerStart As PictureBox
    Friend WithEvents PicFiddlerStop As PictureBox
    Friend WithEvents PicHelp As PictureBox
    Private WithEvents byAnonimityAll As CheckBox
    Private WithEvents byAnonimityElite As CheckBox
    Private WithEvents byAnonimityAnonymous As CheckBox
    Private WithEvents byAnonimityTransparent As CheckBox
    Private WithEvents byProxyTypeSocks4a As CheckBox
    Private WithEvents byProxyTypeSOCKS4 As CheckBox
    Private WithEvents byProxyTypeHTTPS As CheckBox
    Private WithEvents byProxyTypeAll As CheckBox
    Friend WithEvents TimerFilter As Timer
    Friend WithEvents GroupFilter As GroupBox
    Friend WithEvents btnCurProxyStatus As ButtonX
    Friend WithEvents TimerFlicker As Timer
    Friend WithEvents btnTestNewlyAddedProxies As ButtonX
    Friend WithEvents PanelWatchingClipboard As Panel
    Friend WithEvents PanelWatchingClipboardControls As Panel
    Friend WithEvents WatchingClipboardContent As LabelX
    Friend WithEvents CircularProgressWatchingClipboard As Controls.CircularProgress
    Friend WithEvents TimerClipboard As Timer
    Friend WithEvents WatchingClipboardClose As ButtonX
    Friend WithEvents PanelWatchingClipboardHolder As Panel
    Friend WithEvents PicAnony As PictureBox
    Private WithEvents byProxyTypeSOCKS5 As CheckBox
    Friend WithEvents CheckBoxForceHTTPS As Controls.CheckBoxX
    Friend WithEvents btnResetFilder As ButtonX
    Private WithEvents CheckBoxFavoritesFiter As CheckBox
    Friend WithEvents PicElitePlus As PictureBox
    Friend WithEvents lblElitePlus As LabelX
    Private WithEvents byAnonimityElitePlus As CheckBox
    Friend WithEvents btnRapidTestSelected As ButtonX
    Friend WithEvents btnNormalTestSelected As ButtonX
    Friend WithEvents btnFullTestSelected As ButtonX
    Friend WithEvents btnRapidTestAll As ButtonX
    Friend WithEvents btnNormalTestAll As ButtonX
    Friend WithEvents btnFullTestAll As ButtonX
    Friend WithEvents lblTestSelected As LabelX
    Friend WithEvents lblTestAll As LabelX
    Friend WithEvents picRapidTest As PictureBox
    Friend WithEvents picNormalTest As PictureBox
    Friend WithEvents PicRecycle As PictureBox
    Friend WithEvents PicDislike As PictureBox
    Friend WithEvents PicSelected As PictureBox
    Friend WithEvents Bar2 As Bar
    Friend WithEvents ButtonItem1 As ButtonItem
    Friend WithEvents ButtonItem2 As ButtonItem
    Friend WithEvents ButtonItem3 As ButtonItem
End Class
