Imports Microsoft.Win32

''' <summary>
''' Settings in INI files ("[section]" and "key=value" lines). A bare file name such as
''' "settings.ini" is kept in the settings folder, %APPDATA%\product name as A.g keeps it; a path is
''' used as it is. Files are written in UTF-16, as the Windows profile API writes them. Reads
''' never throw: a missing file, section or key gives the default.
''' </summary>
Public Class INI

    Private Shared ReadOnly lockObj As New Object

    Private Shared Function FullPath(file As String) As String
        If Path.IsPathRooted(file) Then Return file
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), My.Resources.APP_PRODUCT_NAME, file)
    End Function

    Private Shared Function IsSection(line As String, section As String) As Boolean
        Dim t = line.Trim()
        Return t.StartsWith("[") AndAlso String.Equals(t.Trim("["c, "]"c).Trim(), section, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>The position of "key=" in line, -1 when line does not set key.</summary>
    Private Shared Function KeyEnd(line As String, key As String) As Integer
        Dim i = line.IndexOf("="c)
        If i > 0 AndAlso String.Equals(line.Substring(0, i).Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return i
        Return -1
    End Function

    Friend Shared Function GetValue(file As String, section As String, key As String, defaultValue As String) As String
        Try
            SyncLock lockObj
                Dim inSection = False
                For Each l In IO.File.ReadAllLines(FullPath(file))
                    If l.TrimStart().StartsWith("[") Then
                        inSection = IsSection(l, section)
                    ElseIf inSection AndAlso KeyEnd(l, key) > 0 Then
                        Return l.Substring(KeyEnd(l, key) + 1).Trim()
                    End If
                Next
            End SyncLock
        Catch ex As Exception
        End Try
        Return defaultValue
    End Function

    ''' <summary>Sets key in section, adding the section and the file when missing.</summary>
    Public Shared Sub SaveKey(file As String, section As String, key As String, value As String)
        SyncLock lockObj
            Dim p = FullPath(file)
            Directory.CreateDirectory(Path.GetDirectoryName(p))
            Dim lines = If(IO.File.Exists(p), IO.File.ReadAllLines(p).ToList(), New List(Of String))
            Dim at = -1
            For i = 0 To lines.Count - 1
                If lines(i).TrimStart().StartsWith("[") Then
                    If at >= 0 Then Exit For
                    If IsSection(lines(i), section) Then at = i + 1
                ElseIf at >= 0 Then
                    If KeyEnd(lines(i), key) > 0 Then
                        lines(i) = key & "=" & value
                        at = -2
                        Exit For
                    End If
                    If lines(i).Trim().Length > 0 Then at = i + 1
                End If
            Next
            If at = -1 Then
                lines.Add("[" & section & "]")
                at = lines.Count
            End If
            If at >= 0 Then lines.Insert(at, key & "=" & value)
            Dim fi As New FileInfo(p)
            If fi.Exists AndAlso fi.IsReadOnly Then fi.IsReadOnly = False
            IO.File.WriteAllLines(p, lines, Text.Encoding.Unicode)
        End SyncLock
    End Sub

    Public Shared Sub INIWRITE(file As String, section As String, key As String, value As String)
        SaveKey(file, section, key, value)
    End Sub

    ''' <summary>True/False, or a number (above 0 is True); anything else gives defaultValue.</summary>
    Friend Shared Function ToBool(value As String, defaultValue As Boolean) As Boolean
        Dim b As Boolean, n As Long
        If Boolean.TryParse(value, b) Then Return b
        If Long.TryParse(value, n) Then Return n > 0
        Return defaultValue
    End Function

    ''' <summary>A number held to min..max (as A.g.A: "25" with 1 to 10 gives 10); not a number gives defaultValue.</summary>
    Friend Shared Function Clamp(value As String, min As Long, max As Long, defaultValue As Long) As Long
        Dim n As Long
        If Not Long.TryParse(value, n) Then Return defaultValue
        Return Math.Max(min, Math.Min(max, n))
    End Function

    Public Shared Function Read(file As String, section As String, key As String, defaultValue As Boolean) As Boolean
        Return ToBool(GetValue(file, section, key, Nothing), defaultValue)
    End Function

    Public Shared Function Read(file As String, section As String, key As String, min As Integer, max As Integer, defaultValue As Integer) As Integer
        Return CInt(Clamp(GetValue(file, section, key, Nothing), min, max, defaultValue))
    End Function

    Public Shared Function GetKeyValueInt32(file As String, section As String, key As String, min As Integer, max As Integer, defaultValue As Integer) As Integer
        Return Read(file, section, key, min, max, defaultValue)
    End Function

    Public Shared Function GetKeyValueLong(file As String, section As String, key As String, min As Long, max As Long, defaultValue As Long) As Long
        Return Clamp(GetValue(file, section, key, Nothing), min, max, defaultValue)
    End Function

End Class

''' <summary>The Tor panels' INI settings (same files and rules as INI).</summary>
Public Class IniSettings

    Public Shared Function Read(file As String, section As String, key As String, defaultValue As Boolean) As Boolean
        Return INI.Read(file, section, key, defaultValue)
    End Function

    Public Shared Function Read(file As String, section As String, key As String, min As Integer, max As Integer, defaultValue As Integer) As Integer
        Return INI.Read(file, section, key, min, max, defaultValue)
    End Function

    Public Shared Function Read(file As String, section As String, key As String, min As Long, max As Long, defaultValue As Long) As Long
        Return INI.GetKeyValueLong(file, section, key, min, max, defaultValue)
    End Function

    Public Shared Sub Write(file As String, section As String, key As String, value As String)
        INI.SaveKey(file, section, key, value)
    End Sub

End Class

Namespace Global
    ''' <summary>Values kept in a settings file (INI: file, section, key), e.g. the activation code.</summary>
    Public Class RegistryHelper

        Public Shared Function GetRegKey(file As String, section As String, key As String, defaultValue As String) As String
            Return ZalsaNo.INI.GetValue(file, section, key, defaultValue)
        End Function

        Public Shared Sub SaveRegKey(file As String, section As String, key As String, value As String)
            ZalsaNo.INI.SaveKey(file, section, key, value)
        End Sub

        Public Shared Sub WriteValue(file As String, section As String, key As String, value As String)
            ZalsaNo.INI.SaveKey(file, section, key, value)
        End Sub

        Public Shared Function ReadLong(file As String, section As String, key As String, min As Long, max As Long, defaultValue As Long) As Long
            Return ZalsaNo.INI.GetKeyValueLong(file, section, key, min, max, defaultValue)
        End Function

    End Class
End Namespace

''' <summary>Application services: settings, UI language, error display (AppCore.ErrorReporter.vb).</summary>
Partial Public NotInheritable Class AppCore

    ''' <summary>
    ''' Settings in the current user's registry: HKEY_CURRENT_USER\Software\app\section, value
    ''' key (the registry Mono emulates works as well).
    ''' </summary>
    Public NotInheritable Class AppSettings

        Friend Shared Function ReadValue(subKey As String, name As String, defaultValue As String) As String
            Try
                Using k = Registry.CurrentUser.OpenSubKey(subKey)
                    If k IsNot Nothing Then Return Convert.ToString(k.GetValue(name, defaultValue))
                End Using
            Catch ex As Exception
            End Try
            Return defaultValue
        End Function

        Friend Shared Sub WriteValue(subKey As String, name As String, value As String)
            Using k = Registry.CurrentUser.CreateSubKey(subKey)
                k.SetValue(name, If(value, String.Empty))
            End Using
        End Sub

        Friend Shared Function GetSetting(app As String, section As String, key As String, defaultValue As String) As String
            Return ReadValue("Software\" & app & "\" & section, key, defaultValue)
        End Function

        Public Shared Sub SaveSetting(app As String, section As String, key As String, value As String)
            WriteValue("Software\" & app & "\" & section, key, value)
        End Sub

    End Class

    Public NotInheritable Class UiLanguage
        ''' <summary>True when the user interface is not in English (only Turkish is offered).</summary>
        Public Shared Function IsLocalized() As Boolean
            Return MM.Localization.IsTurkish()
        End Function
    End Class

End Class

''' <summary>Registry settings by app, section and key (as AppCore.AppSettings).</summary>
Public Class AppSettingsH

    Public Shared Function GetSettingBool(app As String, section As String, key As String, defaultValue As Boolean) As Boolean
        Return INI.ToBool(AppCore.AppSettings.GetSetting(app, section, key, Nothing), defaultValue)
    End Function

    Public Shared Sub SaveSettingValue(app As String, section As String, key As String, value As String)
        AppCore.AppSettings.SaveSetting(app, section, key, value)
    End Sub

End Class

''' <summary>Form settings in the registry (as AppCore.AppSettings).</summary>
Public Class Config

    ''' <summary>The stored number held to min..max; defaultValue when none.</summary>
    Public Shared Function LoadForm_GetSetting(app As String, section As String, key As String, min As Integer, max As Integer, defaultValue As Integer) As Integer
        Return CInt(INI.Clamp(AppCore.AppSettings.GetSetting(app, section, key, Nothing), min, max, defaultValue))
    End Function

    Public Shared Sub SAVE(app As String, section As String, key As String, value As String)
        AppCore.AppSettings.SaveSetting(app, section, key, value)
    End Sub

End Class

Public Class ApplicationSettingsManager

    ''' <summary>A registry setting (as AppCore.AppSettings) held to min..max; defaultValue when none.</summary>
    Public Shared Function GetValue(app As String, section As String, key As String, min As Integer, max As Integer, defaultValue As Integer) As Integer
        Return Config.LoadForm_GetSetting(app, section, key, min, max, defaultValue)
    End Function

End Class

''' <summary>Flags under HKEY_CURRENT_USER\key\name (e.g. "files of this version unpacked").</summary>
Public Class DSO

    ''' <summary>The stored True/False of valueName; defaultValue when it is not there.</summary>
    Public Shared Function isKEYexists(key As String, name As String, valueName As String, defaultValue As Boolean) As Boolean
        Return INI.ToBool(AppCore.AppSettings.ReadValue(key & "\" & name, valueName, Nothing), defaultValue)
    End Function

    Public Shared Sub InsertOrUpdateRegistryValue(key As String, name As String, valueName As String, value As String)
        AppCore.AppSettings.WriteValue(key & "\" & name, valueName, value)
    End Sub

End Class

''' <summary>Numbers (e.g. dates as ticks) under HKEY_CURRENT_USER\key\section.</summary>
Public Class Winapi

    Public Shared Function GetRegValueVr(key As String, valueName As String, section As String, min As Long, max As Long, defaultValue As Long) As Long
        Return INI.Clamp(AppCore.AppSettings.ReadValue(key & "\" & section, valueName, Nothing), min, max, defaultValue)
    End Function

    Public Shared Sub SetRegValueH(key As String, valueName As String, section As String, value As String)
        AppCore.AppSettings.WriteValue(key & "\" & section, valueName, value)
    End Sub

End Class

Public Class HP

    ''' <summary>True when the program runs as a Windows Store (APPX) package, i.e. from WindowsApps.</summary>
    Public Shared ReadOnly Property isAPPX As Boolean
        Get
            Return Application.StartupPath.IndexOf("\WindowsApps\", StringComparison.OrdinalIgnoreCase) >= 0
        End Get
    End Property

End Class

Public Class App

    ''' <summary>True when the user's language is Persian (Farsi).</summary>
    Public Shared ReadOnly Property IsUserPersian As Boolean
        Get
            Return Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "fa" OrElse
                Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName = "fa"
        End Get
    End Property

    ''' <summary>This program.</summary>
    Public Shared ReadOnly MYSELFAPP As New RunningApp

    Public Class RunningApp
        ''' <summary>A development run: a debugger is attached.</summary>
        Public Function isDevelopement() As Boolean
            Return Debugger.IsAttached
        End Function
    End Class

End Class
