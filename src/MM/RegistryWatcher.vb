Imports Microsoft.Win32

Namespace MM

''' <summary>
''' Calls back when a registry key changes. The key is read once a second and compared with the
''' last reading, so it works with the registry Mono emulates as well. The callback runs on a
''' thread-pool thread.
''' </summary>
Public Class RegistryWatcher
    Implements IDisposable

    ''' <summary>What counts as a change: the key's values (names and data).</summary>
    Public Enum RegistryEventFilter
        Values = 4
    End Enum

    Private hive As RegistryHive, subKey As String, callback As EventHandler
    Private last As String, timer As Threading.Timer

    Public ReadOnly Property IsWatching As Boolean
        Get
            Return timer IsNot Nothing
        End Get
    End Property

    Public Shared Function WatchKey(hive As RegistryHive, subKey As String, filter As RegistryEventFilter, callback As EventHandler) As RegistryWatcher
        Dim w As New RegistryWatcher With {.hive = hive, .subKey = subKey, .callback = callback}
        w.last = w.Reading()
        w.timer = New Threading.Timer(AddressOf w.Poll, Nothing, 1000, 1000)
        Return w
    End Function

    Private Function Reading() As String
        Using b = RegistryKey.OpenBaseKey(hive, RegistryView.Default), k = b.OpenSubKey(subKey)
            If k Is Nothing Then Return String.Empty
            Return String.Join(vbLf, k.GetValueNames().Select(Function(n)
                                                                  Dim v = k.GetValue(n)
                                                                  Return n & "=" & If(TypeOf v Is Byte(), BitConverter.ToString(DirectCast(v, Byte())), Convert.ToString(v))
                                                              End Function))
        End Using
    End Function

    Private Sub Poll(state As Object)
        Try
            Dim r = Reading()
            If r = last Then Return
            last = r
            callback(Me, EventArgs.Empty)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub [Stop]()
        If timer IsNot Nothing Then timer.Dispose()
        timer = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
    End Sub

End Class

End Namespace
