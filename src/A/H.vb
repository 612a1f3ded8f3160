' Starts the application and holds its shared settings. Main checks for updates, applies the
' system setup steps, checks the WINMGMT requirement, then shows frmMain until it closes. Setup
' runs either in a relaunched copy of the program started with the force_hidden_service_setup
' argument, which Main1 detects before ending that process, or directly from Main when the
' argument is absent. MakeStartupSetup passes each requirement through RunSetupStep, which
' collects the failures into one message. The remaining private routines exercise downloads, the
' curl client, IP range matching, command running and a DNS lookup, and report through message
' boxes and the debug output.
Option Strict On
Imports ZalsaNo
Imports System.Net
Imports ZalsaNo.CURL
Imports ZalsaNo.MM
Imports ZalsaNo.MM.WebHeaders
Imports ZalsaNo.Requirements

Namespace Global.A
Module H
    ''' <summary>
    ''' Product name read from resources; it is the caption of the MessageBox dialogs in this module
    ''' and is also spliced into the WINMGMT warning text.
    ''' </summary>
    Public AppName As String = My.Resources.APP_PRODUCT_NAME
    Public MinFontSize As Single = 4
    ''' <summary>
    ''' Main sets C_MinWidth to 9 during startup; C_MinHeight keeps its 0 in this module.
    ''' </summary>
    Public C_MinWidth As Integer = 0
    Public C_MinHeight As Integer = 0
    ''' <summary>
    ''' Main assigns the frmMain instance here just before Application.Run, so this is Nothing until
    ''' that point.
    ''' </summary>
    Public MainForm As System.Windows.Forms.Form = Nothing
    Public InvokeRequired As Boolean = False
    Public CurrentProduct As frmKayit.ProductType = frmKayit.ProductType.FreeWareWithLiteUpgradeToPro
    ''' <summary>
    ''' Tries each URL in turn with a 30-second limit on waiting for data and saves the body under
    ''' MANUAL1_PATH, named after the file part of the URL. Each URL has its own Try, so a failed
    ''' download is only written to the debug output and the loop moves on to the next one.
    ''' </summary>
    Friend Sub DownloadManual1()
        Dim lst As New List(Of String)
        lst.Add(My.Resources.DEVCOMPONENTS_FTP)
        lst.Add(My.Resources.DEVCOMPONENTS_OFFICIAL_DL)
        lst.Add(My.Resources.PROXY_HUB_MM_DOWNLOAD_URL)
        lst.Add(My.Resources.TAP_CONTROLLER_OLD_OFFICIAL_DL)
        lst.Add(My.Resources.TAP_CONTROLLER_NEW_OFFICIAL_DL)
        lst.Add(My.Resources.TAP_CONTROLLER_NEW_OFFICIAL_DL2)
        For Each url As String In lst
            Try
                Dim client As CURLcore = New CURLcore
                client.URL = url
                client.TimeOut_LastDataSeenInSeconds = 30
                client.DownloadString()
                If client.Success = True Then
                    Dim file As String = GF.GetJustFileNameFromURL(url, 150)
                    file = IO.Path.Combine(My.Resources.MANUAL1_PATH, file)
                    ' client.Data is written as bytes, not as the decoded string, and
                    ' File.WriteAllBytes replaces any existing file with the same name.
                    IO.File.WriteAllBytes(file, client.Data)
                Else
                    Throw client.Error
                End If
            Catch ex As Exception
                Debug.WriteLine(ex.ToString)
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Fetches one address with a custom argument set and prints what the client parsed: the
    ''' success flag, the encoding taken from the header, the raw and parsed response headers, and
    ''' the body text. An error recorded by the client is rethrown so that it ends up in the message
    ''' box in the Catch.
    ''' </summary>
    Private Sub Test_CURL_Class()

        Try
            Dim client As CURLcore = New CURLcore
            client.URL = My.Resources.TEST_URL_IP
            client.URL = My.Resources.ip_am_i
            client.TimeOut_LastDataSeenInSeconds = 30
            client.ArgsCustom = My.Resources._CURL_GET_BGPREX
            client.DownloadString()
            MsgBox(client.Success)
            If client.EncodingFromHeader IsNot Nothing Then
                Debug.WriteLine(My.Resources.Codepage_Encoding_From_Html_Header & client.EncodingFromHeader.ToString)
            End If
            Dim header As ResponseHeader = client.HeaderResponse
            If header IsNot Nothing Then
                Debug.WriteLine(client.HeaderResponseRawString)
                Debug.WriteLine(My.Resources.DNSNameResolver_RECEIVED_IP_ADDRESSES)
                Debug.WriteLine(header.ToString)
                Debug.WriteLine(client.DataString)
            End If
            If client.Error IsNot Nothing Then
                Throw client.Error
            End If
            MsgBox("")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Loads IP ranges from a text file and times how long it takes to find the ranges that contain
    ''' compareIP. Each line gives a first and last address separated by the Space resource; empty
    ''' lines and lines that start with the pound resource are skipped.
    ''' </summary>
    Private Sub TestList()
        Try
            Dim list1 As String() = System.IO.File.ReadAllLines(My.Resources.range)

            Dim compareIP As System.Net.IPAddress = IPAddress.Parse(My.Resources.IPV6DNS_CLOUDFLAER_)
            Dim exist = 0
            Dim swOutest As Stopwatch = New System.Diagnostics.Stopwatch
            swOutest.Start()
            Dim mutlapleIPranges As New List(Of IpRange)
            For i1000 = 0 To list1.Count - 1
                Dim lineTMP As String = list1(i1000)
                If String.IsNullOrEmpty(lineTMP) = True Then
                    Continue For
                End If
                If lineTMP.StartsWith(My.Resources.pound) = True Then
                    Continue For
                End If
                ' A line with fewer than two parts makes parts(1) throw IndexOutOfRangeException,
                ' and an address that cannot be parsed makes IPAddress.Parse throw
                ' FormatException; either one ends the whole test in the Catch below.
                Dim parts As String() = Split(lineTMP, My.Resources.Space, -1, CompareMethod.Text)
                Dim item_First As System.Net.IPAddress = System.Net.IPAddress.Parse(parts(0))
                Dim item_Last As System.Net.IPAddress = System.Net.IPAddress.Parse(parts(1))
                mutlapleIPranges.Add(New IpRange With {.RangeStart = item_First, .RangeEnd = item_Last})

            Next
            MsgBox(swOutest.Elapsed.TotalMilliseconds.ToString)
            swOutest.Restart()
            ' Scans from the last range back to the first while exist counts the ranges checked so
            ' far; with 3 ranges and a match only at index 0, the message shows 3.
            For i1000 = mutlapleIPranges.Count - 1 To 0 Step -1
                exist += 1
                If IPhelper.isAddressInRangeIPV6(compareIP, mutlapleIPranges(i1000).RangeStart, mutlapleIPranges(i1000).RangeEnd) = True Then
                    MsgBox(exist.ToString & Environment.NewLine & swOutest.Elapsed.TotalMilliseconds.ToString)
                End If
            Next
            MsgBox(swOutest.Elapsed.TotalMilliseconds.ToString)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Pairs the first and last address read from one line of the range file.
    ''' </summary>
    Private Class IpRange
        Public RangeStart As IPAddress
        Public RangeEnd As IPAddress
    End Class
    ''' <summary>
    ''' Runs one command through CmdRunner and polls every 100 ms, pumping the message loop with
    ''' DoEvents, until IsBusy turns False. It then reports either the error, with an extra notice
    ''' if the user cancelled, or each command's title, text, logs and exit code.
    ''' </summary>
    Private Sub TestWMI()
        Try
            Dim cmds As New List(Of ProcessH.CmdHelper.CmdCommand)
            Dim c As New ProcessH.CmdHelper.CmdCommand With {.SingleLineCommand = My.Resources.win, .Title = My.Resources.win32_code_integrity, .Description = My.Resources.will_get_information_about_the_driver_signature_enforcement_option}
            cmds.Add(c)
            Dim arrcmds As ProcessH.CmdHelper.CmdCommand() = cmds.ToArray
            Dim C_Runner As ProcessH.CmdHelper.CmdRunner = New ProcessH.CmdHelper.CmdRunner(arrcmds, True, False, 50000)
            Do
                Application.DoEvents()
                Threading.Thread.Sleep(100)
            Loop While C_Runner.IsBusy = True
            If C_Runner.Error IsNot Nothing Then
                If C_Runner.OperationWasCanceledByTheUser = True Then
                    MsgBox(My.Resources.Operation_was_cancelled_by_a_user)
                End If
                MsgBox(C_Runner.Error.Message)
            Else
                For Each cmd As ProcessH.CmdHelper.CmdCommand In C_Runner.Commands
                    Debug.WriteLine(My.Resources.ProcessComplete)
                    Debug.WriteLine(cmd.Title)
                    Debug.WriteLine(cmd.SingleLineCommand)
                    Debug.WriteLine(cmd.Logs)
                    Debug.WriteLine(My.Resources.AsUser)
                    Debug.WriteLine(My.Resources.ExitCode_2 & cmd.ExitCode.ToString)
                    Debug.WriteLine(My.Resources.operation_complete)
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Computes an Adler-32 style checksum over the UTF-16 code of each character. s1 starts at 1
    ''' and adds each code, s2 adds each new s1, both are kept modulo 65521, and s2 goes into the
    ''' high 16 bits. For "a" (code 97) both end at 98, giving 98 * 65536 + 98 = 6422626; an empty
    ''' string returns 1.
    ''' </summary>
    Private Function HashString(ByVal inputString As String) As UInt32
        Dim s1 As UInt32 = 1
        Dim s2 As UInt32 = 0

        For Each c As Char In inputString
            ' UInt32 plus Integer widens to Long in VB, so the sum cannot overflow before Mod
            ' brings it below 65521 and CUInt narrows it back.
            s1 = CUInt((s1 + AscW(c)) Mod 65521)
            s2 = CUInt((s2 + s1) Mod 65521)
        Next

        ' s2 is at most 65520, so shifting it left by 16 bits still fits in UInt32.
        Return (s2 << 16) Or s1
    End Function
    Sub Test()

        Try


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Resolves the resource host name through ProxyHubLocalProxy.ResolveDNS_overHTTPS; only an
    ''' exception is reported, shown as a message box with its text.
    ''' </summary>
    Private Sub TestDNS2p()
        Try
            Dim ips As List(Of System.Net.IPAddress) = ProxyHubLocalProxy.ResolveDNS_overHTTPS(My.Resources.alexstrasza_mm_server_cname)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Public Sub Main()
        ' With On Error Resume Next, any runtime error in Main skips to the next statement, so a
        ' failing startup step is passed over without stopping the launch.
        On Error Resume Next
        Dim sb As New Text.StringBuilder

        IO3.CheckForUpdates()
        ' Main1 returns False when the setup argument is absent, and setup then runs here in this
        ' process; when the argument is present, Main1 runs setup itself and ends the process.
        If Main1() = True Then
        Else
            MakeStartupSetup()
        End If

        ' IO3.ExitRequested(True) can stop startup right after setup, before any form is created.
        If IO3.ExitRequested(True) = True Then
            Application.Exit()
        Else
            System.Windows.Forms.Application.EnableVisualStyles()

            IO3.Generate_Manual1()

            GF.SetMaxConnectionLimit4SystemNet(65535)

            IO3.CreateNewObjectSnaphotsOnASeperateThread()
            C_MinWidth = 9
            ' The first two arguments multiply out to 67,108,864 and 536,870,912.
            GF.StartMemoryUsageResetter(64 * (1024 * 1024), 512 * (1024 * 1024), 20000)

            Dim showold As Boolean = True
            ' When WINMGMT is not available, the user is asked whether to run setup. The wording
            ' depends on ShowProBasicUsage, and with showold True either answer ends this process.
            If Requirements.WINMGMT.Available = False Then
                Dim d_notworkingmessage As String = String.Empty
                If showold = True Then
                    If IO3.ShowProBasicUsage = True Then
                        d_notworkingmessage &= (My.Resources.in_order_for__ & AppName & My.Resources._to_work_to_resolve_domains_your_computer_requires_ & WINMGMT.Title & My.Resources.Which_is_currently_not_working)
                        d_notworkingmessage &= Environment.NewLine
                        d_notworkingmessage &= Environment.NewLine
                        d_notworkingmessage &= (My.Resources._To_enable_and_start_service_name_restart_this_application_setup_all_in_one_drarilin_And_you_are_ready_to_go)
                    Else
                        d_notworkingmessage &= (My.Resources.In_order_for_) & AppName & My.Resources.to_work_to_resolve_domains_your_computer_requires & WINMGMT.Title & My.Resources.Which_is_currently_not_working
                        d_notworkingmessage &= Environment.NewLine
                        d_notworkingmessage &= Environment.NewLine
                        d_notworkingmessage &= (My.Resources.To_enable_and_start_service_name_restart_this_application_and_you_are_ready_to_go)
                    End If
                Else
                    If IO3.ShowProBasicUsage = True Then
                        d_notworkingmessage &= (My.Resources.in_order_for__ & AppName & My.Resources._to_work_to_resolve_domains_your_computer_requires_ & WINMGMT.Title & My.Resources.Which_is_currently_not_working)
                        d_notworkingmessage &= Environment.NewLine
                        d_notworkingmessage &= Environment.NewLine
                        d_notworkingmessage &= (My.Resources._To_enable_and_start_service_name_restart_this_application_setup_all_in_one_drarilin_And_you_are_ready_to_go)
                    Else
                        d_notworkingmessage &= (My.Resources.In_order_for_) & AppName & My.Resources.to_work_to_resolve_domains_your_computer_requires & WINMGMT.Title & My.Resources.Which_is_currently_not_working
                        d_notworkingmessage &= Environment.NewLine
                        d_notworkingmessage &= Environment.NewLine
                        d_notworkingmessage &= (My.Resources.To_enable_and_start_service_name_restart_this_application_and_you_are_ready_to_go)
                    End If
                End If

                Dim result As System.Windows.Forms.DialogResult = MessageBox.Show(d_notworkingmessage, AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If result = Windows.Forms.DialogResult.Yes Then
                    ' Relaunches this executable with the force_hidden_service_setup argument,
                    ' which Main1 in the new process detects in order to run MakeStartupSetup; End
                    ' then terminates this process at once, without showing the main form.
                    ProcessH.RunCommandWithCMD(Application.ExecutablePath,
                                             My.Resources.force_hidden_service_setup, True, True, -1, True)
                    Application.DoEvents()
                    Application.Exit()
                    End
                Else
                    If showold = True Then
                        Application.DoEvents()
                        Application.Exit()
                        End
                    End If
                End If
            End If
            Dim fMain As New frmMain
            MainForm = fMain
            Devcomponent.ApplicationFormLoaded(MainForm)
            ' Application.Run blocks until frmMain closes, so StopMemoryUsageResetter runs only at
            ' shutdown.
            Application.Run(MainForm)
            GF.StopMemoryUsageResetter()
        End If

    End Sub
    ''' <summary>
    ''' Looks for a command-line argument whose text before the first '=', once lowercased, equals
    ''' force_hidden_service_setup, so both the bare name and name=value match. When it is found,
    ''' setup runs and End stops the process; any exception is swallowed and the result stays False.
    ''' </summary>
    Private Function Main1() As Boolean
        Dim toret As Boolean = False
        Try

            Dim showWelcome As Boolean = False
            For Each ARG As String In Environment.GetCommandLineArgs
                If ARG.Split("="c)(0).ToLower = My.Resources.force_hidden_service_setup Then
                    showWelcome = True
                    Exit For
                End If
            Next
            If showWelcome = True Then
                toret = True
                MakeStartupSetup()

                Application.Exit()
                End
            End If
        Catch ex As Exception

        End Try
        Return toret
    End Function
    Private Sub MakeStartupSetup()
        ' A failure in one step does not stop the rest, and the errors are shown together at the end.
        Try
            ' The steps run only with administrator rights; otherwise the sub does nothing and
            ' shows no message. They run in the order listed, and each step is skipped when its
            ' requirement already reports Available.
            If GF.IsAdministrator = True Then
                Dim errors As New Text.StringBuilder
                RunSetupStep(WINMGMT.Title, Function() WINMGMT.Available, Function() WINMGMT.SetAvailable(), errors)

                RunSetupStep(WINHTTPAUTOPROXYSVC.Title, Function() WINHTTPAUTOPROXYSVC.Available, Function() WINHTTPAUTOPROXYSVC.SetAvailable(), errors)
                RunSetupStep(SSTPSVC.Title, Function() SSTPSVC.Available, Function() SSTPSVC.SetAvailable(), errors)
                RunSetupStep(RASMAN.Title, Function() RASMAN.Available, Function() RASMAN.SetAvailable(), errors)
                RunSetupStep(SSTPSVC_UseHttps.Title, Function() SSTPSVC_UseHttps.Available, Function() SSTPSVC_UseHttps.SetAvailable(), errors)
                RunSetupStep(TCP_MAXUSERPORT.Title, Function() TCP_MAXUSERPORT.Available, Function() TCP_MAXUSERPORT.SetAvailable(), errors)
                If errors.Length > 0 Then
                    MessageBox.Show(errors.ToString, AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub RunSetupStep(ByVal title As String, ByVal isAvailable As Func(Of Boolean), ByVal setAvailable As Func(Of Boolean), ByVal errors As Text.StringBuilder)
        ' SetAvailable catches its own errors and returns False, so its result is what tells a failure.
        Try
            ' An error line holds the title alone when SetAvailable returns False, or the title
            ' plus the exception text when a check throws.
            If isAvailable() = False Then
                If setAvailable() = False Then errors.AppendLine(title)
            End If
        Catch ex As Exception
            errors.AppendLine(title & ": " & ex.Message)
        End Try
    End Sub
End Module
End Namespace
