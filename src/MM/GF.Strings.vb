Namespace MM
Partial Public Class GF
    Public Const ExeExtension As String = ".exe"
    Public Const TorExeName As String = "tor"
    Public Const TorProxyExeNameWrapped As String = TorExeName & ExeExtension
    ''' <summary>Launcher of the program (whitelisted in debug builds).</summary>
    Public Const LauncherEXEName As String = "ProxyMaskLauncher"
    Public Const ProxyDefaultLunchExe As String = LauncherEXEName & ExeExtension
    Public Const TextHtmlMimeTypes As String = "text/html,application/xhtml+xml,application/xml;q=0.9,*/*;q=0.8"
    ''' <summary>Message lines: EMCase (markup break) is turned into EMNewLine before splitting.</summary>
    Public Const EMNewLine As String = Global.ZalsaNo.Strings.NewLine
    Public Const EMCase As String = Global.ZalsaNo.en.NewLineEn
End Class
End Namespace
