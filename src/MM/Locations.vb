' Works out, and creates where needed, the folders the program keeps its data in: a machine-wide
' root under the common application data folder, a product folder inside that root, a per-user
' roaming folder (or one beside the executable when Portable is set), a temp folder and the
' settings file path. Initialize runs once per process, from the shared constructor and again at
' the top of most path functions, guarded by a lock and a flag. It probes the three main paths in
' order and shows a single error box naming the stage that failed. Each folder path has its
' trailing backslashes trimmed and Backslash appended, and the nested SpecialFolders class caches
' many system folders the same way.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports System.Security.Permissions

Namespace MM

    Public Class Locations
        Const COMPANY_DOMAIN As String = "dortedor.com" 'prevent infinite loops, do not use the reference to Common.ApplicationName & others yet.

        'Must use new object for Semaphore to prevent global locks
        'combined with thread apartment state = STA(singlethreaded) for the Main Thread fixes unwanted UnauthorizedAccessException in a unknown COM thread
        Private Shared lock As New Object
        ''' <summary>
        ''' Set inside the lock before any probing. The path functions called during Initialize call
        ''' Initialize themselves, and Monitor-based SyncLock is reentrant on the same thread, so
        ''' those nested calls see True and return at once instead of recursing.
        ''' </summary>
        Private Shared Initialized As Boolean = False

        ''' <summary>
        ''' On Error Resume Next swallows anything Initialize throws, so the shared constructor
        ''' never fails the type's initialization. Errors from the probes are instead reported
        ''' through the message box.
        ''' </summary>
        Shared Sub New()
            On Error Resume Next
            Initialize()
        End Sub

        Public Shared Sub Initialize()

            'this never seems to happen, syslock returns only one object across the worker threads which equals a global lock contention/delay on startup, so a threadlock is better in this regard.
            SyncLock lock
                ' The first caller does the work. Later or nested callers leave here, even if the
                ' first run reported an error, so the probes and the message box happen only once.
                If Initialized Then Exit Sub
                Initialized = True

                ' Stage keeps this default only while no probe fails. Each Catch replaces it with
                ' the label of the probe that threw, and that label goes into the message.
                Dim Stage As String = ApplicationName
                Dim ex As Exception = Nothing

                ' ex is still Nothing on this first check. The pattern lets each later probe run
                ' only when the ones before it succeeded.
                If ex Is Nothing Then
                    Try
                        ' Called only for its side effect of creating the common root folder. Its
                        ' own Initialize call returns immediately because the flag is already set.
                        Dim t As String = Application_Path_Common_Rooth()
                    Catch exb As Exception
                        ex = exb
                        Stage = StageName
                    End Try
                End If

                If ex Is Nothing Then
                    Try
                        ' Application_Path_Common builds on the root again and also creates the
                        ' product folder beneath it, so this checks the second directory level.
                        Dim t As String = Application_Path_Common()
                    Catch exb As Exception
                        ex = exb
                        Stage = StageFolder
                    End Try
                End If

                ' This probe has no ex check. It runs even after an earlier failure, and if it
                ' throws, its exception and stage replace the earlier ones in the message.
                Try
                    ' Application_Path_Roaming only builds a path and creates nothing, so a
                    ' failure here comes from the folder and path calls themselves.
                    Dim t As String = Application_Path_Roaming()
                Catch exb As Exception
                    ex = exb
                    Stage = StageRoot
                End Try

                ' One box at most, showing the fixed text, the stage label and the exception
                ' message on separate lines joined by EOL.
                If ex IsNot Nothing Then
                    Dim msg$ = StartupFolder_and_RootFolder_RootAccessDeniedByOs & EOL &
                                    Stage & EOL &
                                    ex.Message
                    MessageBox.Show(msg, ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End SyncLock
        End Sub

        ''' <summary> C:/%1/Debug </summary>
        Public Shared Function Application_Path_Startup() As String

            ' Location is an empty string when the assembly was not loaded from a file on disk. In
            ' that case the AppDomain base directory is used instead of the assembly's folder.
            Dim result = Reflection.Assembly.GetExecutingAssembly().Location
            If Not String.IsNullOrEmpty(result) Then
                result = IO.Path.GetDirectoryName(result)
            Else
                result = AppDomain.CurrentDomain.BaseDirectory
            End If
            ' Normalises the ending. For example "C:\App\bin\" and "C:\App\bin" both become
            ' "C:\App\bin" followed by Backslash, so callers can append names directly.
            result = result.TrimEnd("\"c) + Backslash
            Return result
        End Function


        ''' <summary> can be C:/Users/user/AppData/Roaming/%1/ OR  C:/%1/Debug </summary>
        Public Shared Function Application_Path_Roaming() As String
            Initialize()

            ' This starting value is always overwritten by one of the two branches below.
            Dim ret = ApplicationName
            ' Portable mode keeps user data next to the executable. With a startup folder of
            ' "C:\App\" the result is "C:\App\" & ProductName, plus the trailing Backslash.
            ' Path.Combine adds no extra separator because the startup path already ends in one.
            If Portable Then
                ret = IO.Path.Combine(Application_Path_Startup(), ProductName)
            Else

                ' The non-portable branch uses the per-user roaming application data folder.
                ' Unlike the common paths, this folder is not created here.
                Dim data As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
                ret = IO.Path.Combine(data, ProductName)

            End If
            ret = ret.TrimEnd("\"c) + Backslash
            Return ret
        End Function

        ''' <summary> C:/ProgramData/%1/%2 </summary>
        Public Shared Function Application_Path_Common() As String
            Initialize()
            ' The root is created first by Application_Path_Common_Rooth, so the product folder is
            ' always nested inside an existing stage folder.
            Dim s As String = Application_Path_Common_Rooth()
            s = IO.Path.Combine(s, ProductName)
            ' CreateDirectory also creates any missing parent folders and does nothing if the
            ' folder already exists. Permission failures propagate to the caller, which is what
            ' Initialize catches.
            If Not Directory.Exists(s) Then Directory.CreateDirectory(s)
            s = s.TrimEnd("\"c) + Backslash
            Return s
        End Function

        ''' <summary> C:/ProgramData/%1/folder </summary>
        Public Shared Function Application_Path_Common_Rooth() As String
            Initialize()
            'C:/ProgramData
            Dim s As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)
            ' StageFolder is the single subfolder name placed under the machine-wide application
            ' data folder. Every common path in this class hangs off it.
            s = IO.Path.Combine(s, StageFolder)
            If Not Directory.Exists(s) Then Directory.CreateDirectory(s)
            s = s.TrimEnd("\"c) + Backslash
            Return s
        End Function

        Public Shared Function GetApplicationTempFolder() As String

            ' Plain concatenation is enough here because GetTempPath already guarantees the
            ' trailing Backslash.
            Dim TempFolder As String = GetTempPath()
            Dim AppGenericTempFolder As String = TempFolder & ProductName & Backslash
            ' This creation is outside any Try, so unlike GetTempPath a failure here reaches the
            ' caller.
            If Not Directory.Exists(AppGenericTempFolder) Then Directory.CreateDirectory(AppGenericTempFolder)

            Return AppGenericTempFolder
        End Function
        ''' <summary>
        ''' Returns the system temp folder, falling back to the TEMP variable and then a fixed path,
        ''' and always appends the trailing Backslash. It does not call Initialize, so it works even
        ''' while initialization is failing.
        ''' </summary>
        Public Shared Function GetTempPath() As String
            Dim TemporaryFolder As String = IO.Path.GetTempPath()
            If String.IsNullOrEmpty(TemporaryFolder) Then TemporaryFolder = System.Environment.GetEnvironmentVariable("TEMP")
            If String.IsNullOrEmpty(TemporaryFolder) Then TemporaryFolder = "C:/Temp"

            ' Creation errors are ignored, so the path is returned even if the folder could not be
            ' made.
            Try
                If Not IO.Directory.Exists(TemporaryFolder) Then IO.Directory.CreateDirectory(TemporaryFolder)
            Catch

            End Try

            TemporaryFolder = TemporaryFolder.TrimEnd("\"c) + Backslash

            Return TemporaryFolder
        End Function

        ''' <summary>
        ''' Only the path is built. Application_Path_Common ensures the containing folders exist,
        ''' but the settings file itself is neither checked nor created.
        ''' </summary>
        Public Shared Function Application_Path_Common_SettingsPath() As String
            Initialize()
            Dim output As String = IO.Path.Combine(Application_Path_Common(), Common.SettingsFilename)
            Return output
        End Function

        ''' <summary>
        ''' Each property initializer runs once, when the nested class is first touched, so the
        ''' values are fixed for the life of the process. GetFolderPath returns an empty string for
        ''' a folder the system lacks, in which case the property holds just Backslash. This class
        ''' does not depend on Initialize.
        ''' </summary>
        Public Class SpecialFolders
            ''' <summary>
            ''' Inside this class the name System resolves to the System property declared below,
            ''' which is why the enum is reached through Global.System.
            ''' </summary>
            Public Shared ReadOnly Property ApplicationData As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.ApplicationData).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property CommonApplicationData As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.CommonApplicationData).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property CommonDocuments As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.CommonDocuments).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property CommonMusic As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.CommonMusic).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property CommonPictures As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.CommonPictures).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property CommonProgramFiles As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.CommonProgramFiles).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property CommonProgramFilesX86 As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.CommonProgramFilesX86).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property CommonPrograms As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.CommonPrograms).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property CommonStartMenu As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.CommonStartMenu).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property CommonStartup As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.CommonStartup).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property CommonVideos As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.CommonVideos).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property Cookies As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.Cookies).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property Desktop As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.Desktop).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property DesktopDirectory As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.DesktopDirectory).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property Favorites As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.Favorites).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property Fonts As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.Fonts).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property History As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.History).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property InternetCache As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.InternetCache).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property LocalApplicationData As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.LocalApplicationData).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property LocalizedResources As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.LocalizedResources).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property MyComputer As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.MyComputer).TrimEnd("\"c) + Backslash
            ''' <summary>
            ''' MyDocuments and Personal read the same SpecialFolder.Personal value, so they always
            ''' hold identical strings.
            ''' </summary>
            Public Shared ReadOnly Property MyDocuments As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.Personal).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property MyMusic As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.MyMusic).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property MyPictures As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.MyPictures).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property MyVideos As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.MyVideos).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property NetworkShortcuts As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.NetworkShortcuts).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property Personal As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.Personal).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property PrinterShortcuts As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.PrinterShortcuts).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property ProgramFiles As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.ProgramFiles).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property ProgramFilesX86 As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.ProgramFilesX86).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property Programs As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.Programs).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property Recent As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.Recent).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property SendTo As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.SendTo).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property StartMenu As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.StartMenu).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property Startup As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.Startup).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property System As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.System).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property SystemX86 As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.SystemX86).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property UserProfile As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.UserProfile).TrimEnd("\"c) + Backslash
            Public Shared ReadOnly Property Windows As String = Environment.GetFolderPath(Global.System.Environment.SpecialFolder.Windows).TrimEnd("\"c) + Backslash

            ''' <summary>
            ''' Writes every cached folder to the debug listeners. The ", -20" alignment
            ''' left-justifies each value in a 20-character field. Debug.WriteLine calls are
            ''' compiled only when DEBUG is defined, so the method does nothing in other builds.
            ''' Calling it also triggers the one-time initialization of all properties.
            ''' </summary>
            Public Shared Sub TEST()
                ' ApplicationData is tagged Primary and every other line Secondary, but the tag
                ' only affects the text written.
                Debug.WriteLine($"Primary: ApplicationData:= {ApplicationData, -20}")
                Debug.WriteLine($"Secondary: CommonApplicationData:= {CommonApplicationData, -20}")
                Debug.WriteLine($"Secondary: CommonDocuments:= {CommonDocuments, -20}")
                Debug.WriteLine($"Secondary: CommonMusic:= {CommonMusic, -20}")
                Debug.WriteLine($"Secondary: CommonPictures:= {CommonPictures, -20}")
                Debug.WriteLine($"Secondary: CommonProgramFiles:= {CommonProgramFiles, -20}")
                Debug.WriteLine($"Secondary: CommonProgramFilesX86:= {CommonProgramFilesX86, -20}")
                Debug.WriteLine($"Secondary: CommonPrograms:= {CommonPrograms, -20}")
                Debug.WriteLine($"Secondary: CommonStartMenu:= {CommonStartMenu, -20}")
                Debug.WriteLine($"Secondary: CommonStartup:= {CommonStartup, -20}")
                Debug.WriteLine($"Secondary: CommonVideos:= {CommonVideos, -20}")
                Debug.WriteLine($"Secondary: Cookies:= {Cookies, -20}")
                Debug.WriteLine($"Secondary: Desktop:= {Desktop, -20}")
                Debug.WriteLine($"Secondary: DesktopDirectory:= {DesktopDirectory, -20}")
                Debug.WriteLine($"Secondary: Favorites:= {Favorites, -20}")
                Debug.WriteLine($"Secondary: Fonts:= {Fonts, -20}")
                Debug.WriteLine($"Secondary: History:= {History, -20}")
                Debug.WriteLine($"Secondary: InternetCache:= {InternetCache, -20}")
                Debug.WriteLine($"Secondary: LocalApplicationData:= {LocalApplicationData, -20}")
                Debug.WriteLine($"Secondary: LocalizedResources:= {LocalizedResources, -20}")
                Debug.WriteLine($"Secondary: MyComputer:= {MyComputer, -20}")
                Debug.WriteLine($"Secondary: MyDocuments:= {MyDocuments, -20}")
                Debug.WriteLine($"Secondary: MyMusic:= {MyMusic, -20}")
                Debug.WriteLine($"Secondary: MyPictures:= {MyPictures, -20}")
                Debug.WriteLine($"Secondary: MyVideos:= {MyVideos, -20}")
                Debug.WriteLine($"Secondary: NetworkShortcuts:= {NetworkShortcuts, -20}")
                Debug.WriteLine($"Secondary: Personal:= {Personal, -20}")
                Debug.WriteLine($"Secondary: PrinterShortcuts:= {PrinterShortcuts, -20}")
                Debug.WriteLine($"Secondary: ProgramFiles:= {ProgramFiles, -20}")
                Debug.WriteLine($"Secondary: ProgramFilesX86:= {ProgramFilesX86, -20}")
                Debug.WriteLine($"Secondary: Programs:= {Programs, -20}")
                Debug.WriteLine($"Secondary: Recent:= {Recent, -20}")
                Debug.WriteLine($"Secondary: SendTo:= {SendTo, -20}")
                Debug.WriteLine($"Secondary: StartMenu:= {StartMenu, -20}")
                Debug.WriteLine($"Secondary: Startup:= {Startup, -20}")
                Debug.WriteLine($"Secondary: System:= {System, -20}")
                Debug.WriteLine($"Secondary: SystemX86:= {SystemX86, -20}")
                Debug.WriteLine($"Secondary: UserProfile:= {UserProfile, -20}")
                Debug.WriteLine($"Secondary: Windows:= {Windows, -20}")
            End Sub
        End Class

    End Class

End Namespace
