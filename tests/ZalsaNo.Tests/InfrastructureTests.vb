Imports System.IO
Imports System.Threading

Public Class InfrastructureTests
    Private Shared Function Download(url As String, dir As String, ByRef failure As Exception, Optional minimumKB As Long = 0) As Boolean
        Dim d As New ZalsaNo.ClassFileDownloader With {.FileURL = url, .LocalDirectory = dir, .TimeOut = 10000, ._FileSizeMustBeGreaterThanKB = minimumKB}
        Dim done As New ManualResetEventSlim(False)
        Dim ok As Boolean = False
        Dim err As Exception = Nothing
        AddHandler d.Completed, Sub(s, e)
                                    ok = True
                                    done.Set()
                                End Sub
        AddHandler d.Failed, Sub(s, ex)
                                 err = ex
                                 done.Set()
                             End Sub
        d.Start()
        Assert.True(done.Wait(20000), "the download neither completed nor failed")
        failure = err
        Return ok
    End Function

    ' The worker base runs the download on its own thread and reports Completed with the file written.
    <Fact>
    Public Sub FileDownloader_SavesTheServedFile_AndReportsCompleted()
        Using server As New TestHttpServer()
            server.Headers("Content-Disposition") = "attachment; filename=""list.txt"""
            Dim dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
            Dim err As Exception = Nothing
            Assert.True(Download(server.Url & "list.txt", dir, err), If(err Is Nothing, "", err.ToString))
            Dim files = Directory.GetFiles(dir)
            Assert.Single(files)
            Assert.Equal("hello from the test server", File.ReadAllText(files(0)))
        End Using
    End Sub

    ' A file smaller than the minimum size (in KB) is not kept.
    <Fact>
    Public Sub FileDownloader_FileBelowTheMinimumSize_IsNotKept()
        Using server As New TestHttpServer()
            Dim dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
            Dim err As Exception = Nothing
            Download(server.Url & "list.txt", dir, err, 1)
            Assert.True(Not Directory.Exists(dir) OrElse Directory.GetFiles(dir).Length = 0)
        End Using
    End Sub

    ' A server error ends in the Failed event with the exception, not in Completed.
    <Fact>
    Public Sub FileDownloader_ServerError_RaisesFailed()
        Using server As New TestHttpServer()
            server.Status = 404
            Dim dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
            Dim err As Exception = Nothing
            Assert.False(Download(server.Url & "missing.txt", dir, err))
            Assert.NotNull(err)
        End Using
    End Sub
End Class
