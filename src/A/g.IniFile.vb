' Reads and writes values in INI-style settings files through the Windows profile-string API. A
' bare file name is resolved against a settings folder that is worked out once and cached in
' module fields, while a name containing the baa.ben.Bg() text is used as a full path. The string
' reader is the base that every typed overload calls: each passes its default as text, parses what
' comes back and clamps numbers into a range. The writer creates the folder and the file when they
' are absent and clears the read-only flag before writing.
Option Strict On
Option Explicit On
Imports ZalsaNo
Imports System.IO
Imports System.Text
Imports System.Reflection


Namespace Global.A
Partial Friend Module g
    ''' <summary>
    ''' Capacity handed to GetPrivateProfileString, so longer stored values come back cut to this
    ''' many characters.
    ''' </summary>
    Private Const BufferSize As Integer = 32000
    ''' <summary>
    ''' p0 is the section, p1 the key, p2 the default, p3 receives the value, p4 is its capacity in
    ''' characters and p5 the file path; the result is the number of characters copied.
    ''' </summary>
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileString" (ByVal p0 As String, ByVal p1 As String, ByVal p2 As String, ByVal p3 As StringBuilder, ByVal p4 As Integer, ByVal p5 As String) As Integer
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileString" (ByVal p0 As String, ByVal p1 As String, ByVal p2 As String, ByVal p3 As String) As Boolean
    ''' <summary>
    ''' Cache for GetSettingsFolder; once it is non-empty, later calls return it without touching
    ''' the disk.
    ''' </summary>
    Private settingsFolder As String = baa.ben.an()
    ''' <summary>
    ''' Separate cache used by a and B, filled from GetSettingsFolder the first time either of them
    ''' resolves a bare file name.
    ''' </summary>
    Private iniFolder As String = baa.ben.an()

    Private Function IsDebugging() As Boolean
        If (Debugger.IsAttached) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function GetAppDataFolder() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    End Function

    ''' <summary>
    ''' Trailing backslashes are trimmed so that exactly one baa.ben.Bg() text is appended to the
    ''' folder.
    ''' </summary>
    Private Function GetApplicationFolder() As String
        Dim folder As String = Assembly.GetExecutingAssembly.Location
        If (Not String.IsNullOrEmpty(folder)) Then
            folder = Path.GetDirectoryName(folder)
        Else
            folder = AppDomain.CurrentDomain.BaseDirectory
        End If
        Return folder.TrimEnd("\"c) & baa.ben.Bg()
    End Function

    ''' <summary>
    ''' The folder is named H.cor and sits beside the application when H.cow is true or a debugger
    ''' is attached, otherwise under the user's application data folder.
    ''' </summary>
    Private Function GetSettingsFolder() As String
        If (Not String.IsNullOrEmpty(settingsFolder)) Then
            Return settingsFolder
        End If
        Dim folderPath As String = baa.ben.an()
        If (H.cow OrElse IsDebugging()) Then
            folderPath = Path.Combine(GetApplicationFolder(), H.cor)
        Else
            folderPath = Path.Combine(GetAppDataFolder(), H.cor)
        End If
        ' Creation errors are swallowed, so the path is cached and returned even if the folder
        ' could not be made.
        Try
            If (Not Directory.Exists(folderPath)) Then
                Directory.CreateDirectory(folderPath)
            End If
        Catch ex As Exception
        End Try
        settingsFolder = folderPath
        Return folderPath
    End Function

    Public Function C() As String
        Return Path.Combine(GetSettingsFolder(), baa.ben.Bd())
    End Function
    ''' <summary>
    ''' lineData is taken as a full path when it contains the baa.ben.Bg() text, otherwise as a name
    ''' inside the settings folder.
    ''' </summary>
    Public Function a(ByVal lineData As String, ByVal sectionPath As String, ByVal key As String, ByVal defaultValue As String) As String
        On Error Resume Next
        Dim strFullPath As String = baa.ben.an()
        If lineData.Contains(baa.ben.Bg()) Then
            strFullPath = lineData
        Else
            If (String.IsNullOrEmpty(iniFolder)) Then iniFolder = GetSettingsFolder()
            strFullPath = Path.Combine(iniFolder, lineData)
        End If

        ' A missing file returns defaultValue untouched, without calling the API.
        If Not File.Exists(strFullPath) Then
            Return defaultValue
        End If

        Dim memValue As New StringBuilder
        memValue.Length = BufferSize

        ' When the section or key is absent, the API itself copies defaultValue into the buffer,
        ' so the default still comes back, trimmed.
        Dim bytesCopied As Integer = GetPrivateProfileString(sectionPath, key, defaultValue, memValue, memValue.Length, strFullPath)
        ' When no characters are copied, such as a present but empty key, baa.ben.an() is returned
        ' rather than defaultValue.
        If (bytesCopied > 0) Then
            a = memValue.ToString().Trim()
        Else
            a = baa.ben.an()
        End If

        Return a
    End Function
    ''' <summary>
    ''' The default goes through a as text, so a missing key is parsed and clamped like a stored
    ''' value: with range 0..100 and default -5 it yields 0, and a stored 250 yields 100. Only
    ''' unparsable text such as "abc" returns defaultValue unclamped.
    ''' </summary>
    Public Function A(ByVal lineData As String, ByVal sectionPath As String, ByVal key As String, ByVal minimumValue As Integer, ByVal maximumValue As Integer, ByVal defaultValue As Integer) As Integer
        On Error Resume Next
        Dim value As String = a(lineData, sectionPath, key, defaultValue.ToString())
        Dim result As Integer = -1
        If (Integer.TryParse(value, result)) Then
            If (result < minimumValue) Then result = minimumValue
            If (result > maximumValue) Then result = maximumValue
            Return result
        Else
            Return defaultValue
        End If
    End Function
    Public Function A(ByVal lineData As String, ByVal sectionPath As String, ByVal key As String, ByVal minimumValue As Long, ByVal maximumValue As Long, ByVal defaultValue As Long) As Long
        On Error Resume Next
        Dim value As String = a(lineData, sectionPath, key, defaultValue.ToString())
        Dim result As Long = -1L
        If (Long.TryParse(value, result)) Then
            If (result < minimumValue) Then result = minimumValue
            If (result > maximumValue) Then result = maximumValue
            Return result
        Else
            Return defaultValue
        End If
    End Function
    ''' <summary>
    ''' NumberStyles.Float plus AllowThousands accepts exponents and group separators, so under the
    ''' invariant culture "1,234.5" parses as 1234.5.
    ''' </summary>
    Public Function A(ByVal lineData As String, ByVal sectionPath As String, ByVal key As String, ByVal minimumValue As Double, ByVal maximumValue As Double, ByVal defaultValue As Double, Optional ByVal pFormatter As System.Globalization.CultureInfo = Nothing) As Double
        On Error Resume Next
        Dim formatter As System.Globalization.CultureInfo = Nothing
        If (pFormatter IsNot Nothing) Then
            formatter = pFormatter
        Else
            formatter = Globalization.CultureInfo.InvariantCulture
        End If
        ' The formatter shapes the default's text and is also used by TryParse below.
        Dim value As String = a(lineData, sectionPath, key, defaultValue.ToString(formatter))
        Dim result As Double = -1.0
        If (Double.TryParse(value, Globalization.NumberStyles.Float Or Globalization.NumberStyles.AllowThousands, formatter, result)) Then
            If (result < minimumValue) Then result = minimumValue
            If (result > maximumValue) Then result = maximumValue
            Return result
        Else
            Return defaultValue
        End If
    End Function
    ''' <summary>
    ''' Same steps as the Double overload, but the value is parsed as Single and widened to Double
    ''' on return.
    ''' </summary>
    Public Function A(ByVal lineData As String, ByVal sectionPath As String, ByVal key As String, ByVal minimumValue As Single, ByVal maximumValue As Single, ByVal defaultValue As Single, Optional ByVal pFormatter As System.Globalization.CultureInfo = Nothing) As Double
        On Error Resume Next
        Dim formatter As System.Globalization.CultureInfo = Nothing
        If (pFormatter IsNot Nothing) Then
            formatter = pFormatter
        Else
            formatter = Globalization.CultureInfo.InvariantCulture
        End If
        Dim value As String = a(lineData, sectionPath, key, defaultValue.ToString(formatter))
        Dim result As Single = -1.0F
        If (Single.TryParse(value, Globalization.NumberStyles.Float Or Globalization.NumberStyles.AllowThousands, formatter, result)) Then
            If (result < minimumValue) Then result = minimumValue
            If (result > maximumValue) Then result = maximumValue
            A = result
        Else
            A = defaultValue
        End If
        Return A
    End Function
    ''' <summary>
    ''' The text is matched without regard to case against baa.ben.adt() for False and baa.ben.adU()
    ''' for True. Any other integer means True only when it is above zero, so "3" gives True and
    ''' "-1" gives False.
    ''' </summary>
    Public Function A(ByVal lineData As String, ByVal sectionPath As String, ByVal key As String, ByVal defaultValue As Boolean) As Boolean
        On Error Resume Next
        Dim value As String = a(lineData, sectionPath, key, defaultValue.ToString())
        If (String.IsNullOrEmpty(value)) Then
            Return defaultValue
        ElseIf (String.Compare(value, baa.ben.adt(), True) = 0) Then
            Return False
        ElseIf (String.Compare(value, baa.ben.adU(), True) = 0) Then
            Return True
        Else
            Dim longResult As Long
            If (Long.TryParse(value, longResult)) Then
                A = longResult > 0L
            Else
                A = defaultValue
            End If

            Return A
        End If
    End Function
    ''' <summary>
    ''' Uses the same path resolution as a, but also creates the settings folder when it is missing.
    ''' </summary>
    Public Sub B(ByVal lineData As String, ByVal sectionPath As String, ByVal key As String, ByVal value As String)
        On Error Resume Next
        Dim strFullPath As String = baa.ben.an()
        If lineData.Contains(baa.ben.Bg()) Then
            strFullPath = lineData
        Else
            If String.IsNullOrEmpty(iniFolder) Then
                iniFolder = GetSettingsFolder()
            End If
            If Not Directory.Exists(iniFolder) Then
                Directory.CreateDirectory(iniFolder)
            End If
            strFullPath = Path.Combine(iniFolder, lineData)
        End If

        ' A new file is seeded by CreateSettingsFile before the API writes into it.
        If Not File.Exists(strFullPath) Then
            CreateSettingsFile(strFullPath)
        End If

        Dim fiConfig As New FileInfo(strFullPath)
        ' Clearing the read-only flag lets WritePrivateProfileString update a file that was marked
        ' read-only.
        If fiConfig.IsReadOnly Then fiConfig.IsReadOnly = False
        WritePrivateProfileString(sectionPath, key, value, strFullPath)
    End Sub
    ''' <summary>
    ''' Appends baa.ben.adu() with UTF-16 encoding, which also writes a byte-order mark when the
    ''' file is new.
    ''' </summary>
    Private Sub CreateSettingsFile(ByVal filePath As String)
        Using writer As New StreamWriter(filePath, True, Encoding.Unicode)
            writer.Write(baa.ben.adu())
        End Using
    End Sub
End Module
End Namespace
