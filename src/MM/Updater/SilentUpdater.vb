Imports System.Net.Sockets

Imports System.IO
Imports System.IO.Compression
Imports System.Security.Permissions
Imports System.Threading
Namespace MM.Updater

    ''' <summary>
    ''' Checks for a newer product, downloads it on a thread-pool thread and writes it to the target
    ''' path. Every path through the constructors, Start and the worker that ends early or finishes
    ''' sets IsCompleted and raises Completed.
    ''' </summary>
    Public Class SilentUpdater


        Private _targetFullPath As String = String.Empty
        Private uc As UpdateChecker

        ''' <summary>
        ''' Carries the ProductInfo only when a new file was written. It is Nothing when no update
        ''' was found, when the download failed or when any error occurred.
        ''' </summary>
        Public Event Completed(ByVal sender As Object, ByVal pi As ProductInfo)

        Private _isCompleted As Boolean = False

        Public ReadOnly Property IsCompleted() As Boolean
            Get
                Return Me._isCompleted
            End Get
        End Property

        ''' <summary>
        ''' A Nothing version returns with uc unset. A later Start then fails inside GetNewProduct,
        ''' and its catch raises Completed with Nothing. A version equal to the
        ''' silentUpdater_to_be_implemented resource completes at once.
        ''' </summary>
        Public Sub New(ByVal AppName As String, ByVal cVersion As Version, ByVal TargetFullPath As String)


            Try
                If (cVersion Is Nothing) Then Return
                If (String.CompareOrdinal(My.Resources.silentUpdater_to_be_implemented, cVersion.ToString()) = 0) Then
                    Me._isCompleted = True
                    RaiseEvent Completed(Me, Nothing)

                    Return
                End If
                _targetFullPath = TargetFullPath
                uc = New UpdateChecker(Nothing, AppName, cVersion)

            Catch ex As Exception

                Me._isCompleted = True
                RaiseEvent Completed(Me, Nothing)

            End Try
        End Sub


        ''' <summary>
        ''' Returns immediately after queueing. Completed is raised later on the pool thread, so UI
        ''' handlers must marshal back to their own thread.
        ''' </summary>
        Public Sub Start()
            Try


                ThreadPool.QueueUserWorkItem(AddressOf GetNewProduct)


            Catch ex As Exception
                Me._isCompleted = True
                RaiseEvent Completed(Me, Nothing)

            End Try
        End Sub
        ''' <summary>
        ''' Same flow as the Version overload, but the version is compared and passed to
        ''' UpdateChecker as a string.
        ''' </summary>
        Public Sub New(ByVal AppName As String, ByVal cVersion As String, ByVal TargetFullPath As String)

            Try
                If (cVersion Is Nothing) Then Return

                If (String.CompareOrdinal(My.Resources.silentUpdater_to_be_implemented, cVersion) = 0) Then

                    Me._isCompleted = True
                    RaiseEvent Completed(Me, Nothing)

                    Return
                End If

                _targetFullPath = TargetFullPath
                uc = New UpdateChecker(Nothing, AppName, cVersion)


            Catch ex As Exception

                Me._isCompleted = True
                RaiseEvent Completed(Me, Nothing)
            End Try


        End Sub

        ''' <summary>
        ''' Tries the CURL download first and the GF download as a fallback. It throws when both
        ''' return Nothing, so the catch reports failure. The existing target is deleted before the
        ''' new bytes are written.
        ''' </summary>
        Private Sub GetNewProduct(ByVal state As Object)

            Try

                Dim ex As Exception = Nothing
                Dim pi As ProductInfo = uc.TryGetNewProductInfo(ex)
                If Not pi Is Nothing Then

                    Dim rBytes As Byte() = Nothing
                    Dim xx As Exception
                    Try
                        rBytes = CURL.DownloadSmallFiles_Byte(pi.Download_URL, String.Empty, String.Empty, 30000, False, String.Empty, True, String.Empty, False)
                    Catch ex1 As Exception
                        xx = ex1
                    End Try
                    If rBytes Is Nothing Then rBytes = GF.DownloadSmallFiles_Byte(pi.Download_URL, 45000, False)

                    If (rBytes Is Nothing) Then Throw New ApplicationException("Failed to download the file")


                    GF.DeleteFile(_targetFullPath, True)

                    IO.File.WriteAllBytes(_targetFullPath, rBytes)

                    Me._isCompleted = True
                    RaiseEvent Completed(Me, pi)

                Else

                    Me._isCompleted = True
                    RaiseEvent Completed(Me, Nothing)
                End If

            Catch ex As Exception
                Me._isCompleted = True
                RaiseEvent Completed(Me, Nothing)
            End Try

        End Sub


    End Class
End Namespace
