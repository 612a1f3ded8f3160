Imports ZalsaNo.MM.Updater

Public Class UpdaterTests
    ' The update check offers a new version only when the server's version is numerically newer.
    <Fact>
    Public Sub ProductInfo_CompareTo_ComparesVersionsByNumberNotText()
        Dim server As New ProductInfo With {.Version = "2.10.0"}
        Assert.True(server.CompareTo("2.9.5") > 0)
        Assert.Equal(0, server.CompareTo("2.10.0"))
        Assert.True(server.CompareTo(New ProductInfo With {.Version = "3.0"}) < 0)
    End Sub

    <Fact>
    Public Sub ProductInfo_CompareTo_MalformedVersionCountsAsSame()
        Dim server As New ProductInfo With {.Version = "not a version"}
        Assert.Equal(0, server.CompareTo("1.0"))
    End Sub
End Class
