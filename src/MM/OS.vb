Namespace MM

    ''' <summary>Facts about the operating system. None of them throws: on a system that is not
    ''' Windows the Windows version checks are False.</summary>
    Public NotInheritable Class OS

        Private Shared _isVirtual As Boolean?

        ''' <summary>True when the machine is a virtual machine, judged by the manufacturer and model
        ''' the firmware reports (WMI Win32_ComputerSystem, or /sys/class/dmi/id where WMI is missing).</summary>
        Public Shared Function isVirtualOS() As Boolean
            If _isVirtual.HasValue Then Return _isVirtual.Value
            Dim s As String = String.Empty
            Try
                For Each c In WMI.ParseWMIclass(Of WMI.OperatingSystemClasses.Win32_ComputerSystem)("Win32_ComputerSystem", String.Empty, "root\CIMV2")
                    s &= " " & c.Manufacturer & " " & c.Model
                Next
            Catch ex As Exception
            End Try
            For Each f In {"/sys/class/dmi/id/sys_vendor", "/sys/class/dmi/id/product_name"}
                Try
                    If File.Exists(f) Then s &= " " & File.ReadAllText(f)
                Catch ex As Exception
                End Try
            Next
            s = s.ToLowerInvariant()
            _isVirtual = {"vmware", "virtualbox", "virtual machine", "kvm", "qemu", "xen", "parallels", "bochs", "bhyve"}.Any(Function(v) s.Contains(v))
            Return _isVirtual.Value
        End Function

        Public Shared Function IsOS64bit() As Boolean
            Return Environment.Is64BitOperatingSystem
        End Function

        ''' <summary>Operating system version, e.g. "10.0.19045.0".</summary>
        Public Shared ReadOnly Property Osversion As String
            Get
                Return Environment.OSVersion.Version.ToString()
            End Get
        End Property

        ''' <summary>Two-letter code of the installed system's UI language, e.g. "en" (the user's when the
        ''' system reports the invariant culture).</summary>
        Public Shared ReadOnly Property OSlang As String
            Get
                Dim c = Globalization.CultureInfo.InstalledUICulture
                Return If(c.Name = String.Empty, TryToGuessUserCulture(), c).TwoLetterISOLanguageName
            End Get
        End Property

        Private Shared Function IsWindowsAtLeast(major As Integer, minor As Integer) As Boolean
            Dim v = Environment.OSVersion
            Return v.Platform = PlatformID.Win32NT AndAlso v.Version >= New Version(major, minor)
        End Function
        Public Shared ReadOnly Property Is_Windows_Vista_or_Later As Boolean
            Get
                Return IsWindowsAtLeast(6, 0)
            End Get
        End Property
        Public Shared ReadOnly Property Is_Windows_8_or_Later As Boolean
            Get
                Return IsWindowsAtLeast(6, 2)
            End Get
        End Property

        ''' <summary>Culture of the current keyboard input language (the UI culture when unknown).</summary>
        Public Shared Function Get_OSinputCultureKeyboard() As Globalization.CultureInfo
            Try
                Return InputLanguage.CurrentInputLanguage.Culture
            Catch ex As Exception
                Return Globalization.CultureInfo.CurrentUICulture
            End Try
        End Function

        ''' <summary>The user's culture: the UI culture, or the keyboard's when the UI culture is invariant.</summary>
        Public Shared Function TryToGuessUserCulture() As Globalization.CultureInfo
            Dim c = Globalization.CultureInfo.CurrentUICulture
            If String.IsNullOrEmpty(c.Name) Then c = Get_OSinputCultureKeyboard()
            If String.IsNullOrEmpty(c.Name) Then c = New Globalization.CultureInfo("en-US")
            Return c
        End Function

        ''' <summary>Opens Windows settings pages.</summary>
        Public NotInheritable Class WindowsSettingsHelper
            Public NotInheritable Class InternetExplorer
                Public NotInheritable Class InternetOptionSettings
                    Public NotInheritable Class Tabs
                        Public NotInheritable Class tConnections
                            ''' <summary>Opens the LAN (proxy) settings dialog of Internet Options.</summary>
                            Public Shared Sub oConnectionSettings()
                                Process.Start("rundll32.exe", "inetcpl.cpl,LaunchConnectionDialog")
                            End Sub
                        End Class
                    End Class
                End Class
            End Class
        End Class
    End Class

    ''' <summary>Windows service names (for Services.GetServiceStatus / StartService) and system facts.</summary>
    Public Module WindowsConstants
        Public Const RASMANSvcName As String = "RasMan"
        Public Const SSTPSVCName As String = "SstpSvc"
        Public Const WinHTTPAutoProxySvc As String = "WinHttpAutoProxySvc"
        Public Const WinMGMT As String = "Winmgmt"
        Public ReadOnly Property Is64Windows As Boolean
            Get
                Return Environment.Is64BitOperatingSystem
            End Get
        End Property
    End Module

    Public Module list
        ''' <summary>Puts the list in a random order (Fisher-Yates).</summary>
        Public Sub Shuffle(Of T)(l As IList(Of T))
            Dim r As New Random
            For i = l.Count - 1 To 1 Step -1
                Dim j = r.Next(i + 1)
                Dim x = l(i) : l(i) = l(j) : l(j) = x
            Next
        End Sub
    End Module

    ''' <summary>Own debug switch (shadows System.GC where ZalsaNo.MM is imported).</summary>
    Public NotInheritable Class GC
        Public Shared ReadOnly Property isDebugOn As Boolean
            Get
                Return GF.isDebug()
            End Get
        End Property
    End Class

End Namespace
