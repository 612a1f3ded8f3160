' The proxy checker's console tester (GlobalNames.ProxyTesterExeName): reads one ListOfProxyToCheck
' as XML on standard input (ProxyCheckerSingleClass writes it as one line and keeps the stream
' open), tests its first proxy with the program's ProxyCheckerSingleClass and answers the tested
' ProxyItem as XML on standard output.
Imports ZalsaNo

Module ProxyTester
    Sub Main()
        Console.InputEncoding = Text.Encoding.UTF8
        Dim xml As New Text.StringBuilder
        Dim line As String
        Do
            line = Console.ReadLine()
            If line Is Nothing Then Exit Do
            xml.AppendLine(line)
        Loop Until line.Contains("</" & NameOf(ListOfProxyToCheck) & ">")
        Dim job = MM.XMLx.DeserializeFromXMLStringUTF8(Of ListOfProxyToCheck)(xml.ToString)
        Dim p = job.Proxies(0)
        Dim t As New ProxyCheckerSingleClass With {.TestURL = job.TestURL, .TestURLCustom = job.TestURLCustom, .TestURLcustomLinkCount = job.TestURLcustomLinkCount,
            .CurlPath = job.CurlPath, .EnableSockProxyTester = job.EnableSockProxyTester, .USEPARALLELFOR = job.USEPARALLELFOR,
            .TimeOut4ServerUpChecking = job.TimeOut4ServerUpChecking, .ServerUpChekingCount = job.ServerUpChekingCount}
        t.TestSingleProxyFromCONSOLApplication(p, job.TimeOut, job.ProxyChekingType, job.RealIP)
        Dim o = New IO.StreamWriter(Console.OpenStandardOutput(), New Text.UTF8Encoding(False))
        o.Write(MM.XMLx.Serialize2XMLStringUTF8(Of ProxyItem)(p))
        o.Flush()
    End Sub
End Module
