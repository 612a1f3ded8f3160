Imports System.ComponentModel

Namespace MM

''' <summary>
''' A job that runs BW_DoWork on a BackgroundWorker. When the work ends it raises Canceled if
''' Cancel was called, Failed if Exc is set (or BW_DoWork threw), Completed otherwise. These
''' events and ProgressHasChanged come on the thread that created the job (the UI thread for a
''' job made there). BW.ReportProgress takes percent × 100 (0 to 10000).
''' </summary>
Public Class ClassBackgroundWorkerBase
    Implements IDisposable

    Protected BW As BackgroundWorker
    Protected _isCancelledRequested As Boolean
    Protected _isPaused As Boolean
    ''' <summary>Set by the work when it ended without doing its job (e.g. a file too small to keep).</summary>
    Protected _isSkipped As Boolean
    ''' <summary>Set while not paused; the work waits on it between steps.</summary>
    Protected trigger As New Threading.ManualResetEvent(True)
    ''' <summary>The error of the last run; the subclass sets it instead of throwing.</summary>
    Protected Exc As Exception

    Public Event Completed(sender As Object, e As EventArgs)
    Public Event Failed(sender As Object, ex As Exception)
    Public Event Canceled(sender As Object, e As EventArgs)
    Public Event ProgressHasChanged(sender As Object, Progress As Double, userState As Object)

    Public ReadOnly Property isDisposed As Boolean

    Public ReadOnly Property isBusy As Boolean
        Get
            Return BW IsNot Nothing AndAlso BW.IsBusy
        End Get
    End Property

    Public ReadOnly Property isPaused As Boolean
        Get
            Return _isPaused
        End Get
    End Property

    Public Sub New()
        BW = New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
        AddHandler BW.DoWork, AddressOf BW_DoWork
        AddHandler BW.ProgressChanged, Sub(s, e) RaiseEvent ProgressHasChanged(Me, e.ProgressPercentage / 100.0, e.UserState)
        AddHandler BW.RunWorkerCompleted, AddressOf BW_RunWorkerCompleted
    End Sub

    ''' <summary>The work itself, on the worker thread.</summary>
    Protected Overridable Sub BW_DoWork(sender As Object, e As DoWorkEventArgs)
    End Sub

    ''' <summary>Called by Cancel, for the subclass to stop what blocks (e.g. abort a request).</summary>
    Public Overridable Sub CancelRequested()
    End Sub

    Public Sub Start()
        Exc = Nothing
        _isCancelledRequested = False
        _isSkipped = False
        BW.RunWorkerAsync()
    End Sub

    Public Sub Cancel()
        _isCancelledRequested = True
        _isPaused = False
        trigger.Set()
        CancelRequested()
        If BW.IsBusy Then BW.CancelAsync()
    End Sub

    ''' <summary>True (and e.Cancel set) once a cancel was asked for.</summary>
    Protected Function CheckCancellation(sender As Object, e As DoWorkEventArgs) As Boolean
        If Not (_isCancelledRequested OrElse BW.CancellationPending) Then Return False
        e.Cancel = True
        Return True
    End Function

    Private Sub BW_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        If e.Error IsNot Nothing AndAlso Exc Is Nothing Then Exc = e.Error
        If _isCancelledRequested Then
            RaiseEvent Canceled(Me, EventArgs.Empty)
        ElseIf Exc IsNot Nothing Then
            RaiseEvent Failed(Me, Exc)
        Else
            RaiseEvent Completed(Me, EventArgs.Empty)
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _isDisposed Then Return
        _isDisposed = True
        If BW.IsBusy Then Cancel()
        BW.Dispose()
    End Sub

End Class

''' <summary>The same job with a Tag for the caller's own data (ProxyCheckerClass keeps the job index there).</summary>
Public Class ClassBackgroundWorkerBase2
    Inherits ClassBackgroundWorkerBase

    Public Property Tag As Object

End Class

End Namespace
