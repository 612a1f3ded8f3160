''' <summary>
''' The credits frmAbout lists: the outside projects the program is built on or drives.
''' </summary>
Public NotInheritable Class ManyThansTo

    Public Class ThanksToItem
        Public Property Name As String
        Public Property Description As String
        Public Property WebsiteUrl As String
    End Class

    Public Shared Function GetThanksToList() As List(Of ThanksToItem)
        Return New List(Of ThanksToItem) From {
            New ThanksToItem With {.Name = "The Tor Project", .Description = "Tor", .WebsiteUrl = "https://www.torproject.org"},
            New ThanksToItem With {.Name = "DevComponents", .Description = "DotNetBar controls", .WebsiteUrl = "https://www.devcomponents.com"},
            New ThanksToItem With {.Name = "FastColoredTextBox", .Description = "Text editor control", .WebsiteUrl = "https://github.com/PavelTorgashov/FastColoredTextBox"},
            New ThanksToItem With {.Name = "IPNetwork2", .Description = "IP network calculations", .WebsiteUrl = "https://github.com/lduchosal/ipnetwork"},
            New ThanksToItem With {.Name = "curl", .Description = "Proxy checking", .WebsiteUrl = "https://curl.se"},
            New ThanksToItem With {.Name = "7-Zip", .Description = "Archive unpacking", .WebsiteUrl = "https://www.7-zip.org"},
            New ThanksToItem With {.Name = "Privoxy", .Description = "HTTP proxy", .WebsiteUrl = "https://www.privoxy.org"}
        }
    End Function

End Class
