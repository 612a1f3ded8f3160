''' <summary>
''' Serializable holder for Tor settings: string fields and 0/1 integer switches, some with defaults
''' from baa.ben calls, plus two computed read-only values. TorrcFilePath only works once
''' TorrcFolder is set. UseBridges is worked out from Bridges each time it is read, not stored.
''' </summary>
<Serializable> _
Public Class TorSettings
    Public ExitNodesType As NodesType

    Public BandwidthRate As String = baa.ben.aSE()
    Public BandwidthBurst As String = baa.ben.aSE()
    Public MaxAdvertisedBandwidth As String = baa.ben.aSe()
    Public RelayBandwidthRate As String = baa.ben.aSF()
    Public RelayBandwidthBurst As String = baa.ben.aSF()
    Public Bridges As String
    Public DataDirectory As String
    Public GeoIPFile As String
    Public GeoIPv6File As String

    Public ReadOnly Property TorrcFilePath As String
        Get
            ' Path.Combine throws when TorrcFolder is Nothing, so an unset folder returns
            ' baa.ben.an() instead of raising an exception.
            Try
                Return IO.Path.Combine(TorrcFolder, "torrc")
            Catch ex As Exception
                Return baa.ben.an()
            End Try
        End Get
    End Property

    Public HiddenServiceStatistics As Integer = 0
    Public CookieAuthentication As Integer = 0

    Public TorrcFolder As String

    Public AvoidDiskWrites As Integer = 0
    <Flags> _
    Public Enum LogMode
        ''' <summary>
        ''' Each value is a separate bit, so values can be combined with Or; LogError is 0, which is
        ''' also what a combination with no bits set reads as.
        ''' </summary>
        LogError = 0
        LogInfo = 2
        LogNotice = 4
        LogWarning = 8
        LogDebug = 16
    End Enum
    Public ClientOnly As Integer = 0

    Public Log As String = baa.ben.aSf()

    Public Countries As String
    Public StrictNodes As Integer
    Public UseMicrodescriptors As Integer = 0

    Public Password As String
    Public PasswordHash As String

    Public Enum NodesType
        Auto
        ExitNodes
        ExcludeNodes
    End Enum

    Public ReadOnly Property UseBridges As Integer
        Get
            ' A Bridges value that is Nothing or empty gives 0, and any other text gives 1, so
            ' even a single bridge line switches bridges on.
            Return If(String.IsNullOrEmpty(Bridges), 0, 1)
        End Get
    End Property

End Class
