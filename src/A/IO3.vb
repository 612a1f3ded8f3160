Namespace Global.A
    ''' <summary>
    ''' The start-up steps A.H.Main runs before the main window opens.
    ''' </summary>
    Partial Module IO3
        ''' <summary>
        ''' Set by a start-up step that needs the program to end before its window opens.
        ''' </summary>
        Friend ExitRequest As Boolean = False

        ''' <summary>
        ''' True when a start-up step asked the program to end; clear resets the request once read.
        ''' </summary>
        Public Function ExitRequested(ByVal clear As Boolean) As Boolean
            Dim toret As Boolean = ExitRequest
            If clear = True Then ExitRequest = False
            Return toret
        End Function

        ''' <summary>
        ''' The free edition that offers the Pro upgrade explains both the basic and the Pro set-up.
        ''' </summary>
        Public ReadOnly Property ShowProBasicUsage As Boolean
            Get
                Return H.CurrentProduct = Global.ZalsaNo.frmKayit.ProductType.FreeWareWithLiteUpgradeToPro
            End Get
        End Property

        ''' <summary>
        ''' Fetches the manual's files (H.DownloadManual1) in the background, so the window is not held up.
        ''' </summary>
        Public Sub Generate_Manual1()
            Dim t As New Threading.Thread(AddressOf H.DownloadManual1) With {.IsBackground = True}
            t.Start()
        End Sub

        ''' <summary>
        ''' Loads the assemblies the windows are built from on a background thread, so the first window
        ''' opens without waiting for them.
        ''' </summary>
        Public Sub CreateNewObjectSnaphotsOnASeperateThread()
            Dim t As New Threading.Thread(Sub()
                                              For Each n As Reflection.AssemblyName In Reflection.Assembly.GetExecutingAssembly.GetReferencedAssemblies
                                                  Try
                                                      Reflection.Assembly.Load(n)
                                                  Catch ex As Exception
                                                      Debug.WriteLine(ex.ToString)
                                                  End Try
                                              Next
                                          End Sub) With {.IsBackground = True}
            t.Start()
        End Sub
    End Module
End Namespace
