''' <summary>
''' Animates a striped bar by sliding a half-width window across one decoded strip image. Loading
''' decodes the image for the chosen color scheme and cuts it into a list of frames. A thread-pool
''' loop then waits the set delay and hands each tick to the UI thread, which shows the current
''' frame and moves the index with wraparound. The running property, the Load event and handle
''' creation each try to start the loop; clearing the running flag or destroying the handle makes it
''' exit. Disposal releases the frames and the source image.
''' </summary>
Public Class ProgressbarStripped

#Region "Users defined types"
    Enum AnimationDirection
        RightToLeft
        LeftToRight
    End Enum

    Enum ColorScheme
        Black
        Cyan
        red
        yellow
        green
        Blue
    End Enum
#End Region

#Region "Variables definition"
    ' ===========================================================================================
    Private _BackgroundLoadedImage As Bitmap = Nothing
    ''' <summary>
    ''' Frames cut from the source image, each half its width, shifted one pixel apart; Nothing
    ''' after a failed load, which makes every animation step skip its frame update.
    ''' </summary>
    Private _framesList As List(Of Bitmap) = Nothing
    ' ===========================================================================================
    Private m_isRunning As Boolean = False
    ''' <summary>
    ''' Milliseconds the worker sleeps between frames, kept in 5..100 by the property setter.
    ''' </summary>
    Private m_AnimationDelayInMillisecond As Integer = 20
    Private m_RunningDirection As AnimationDirection = AnimationDirection.RightToLeft
    Private m_ColorScheme As ColorScheme = ColorScheme.Black
    ' ===========================================================================================
    Private _threadIsrunning As Boolean = False
    ''' <summary>
    ''' Set when the handle is destroyed, so that the worker loop ends at its next check.
    ''' </summary>
    Private _StopThread As Boolean = False
    ''' <summary>
    ''' True only while a window handle exists; the loop keeps sleeping but draws nothing while it
    ''' is False.
    ''' </summary>
    Private _canRun As Boolean = False
    ''' <summary>
    ''' Position in the frame list of the next frame to show, shared by the UI-thread animation step
    ''' and the color reload.
    ''' </summary>
    Private _CurrentIndex As Integer = 0


#End Region

#Region "Properties"

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility _
      (System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property _isRunning() As Boolean
        Get
            Return Me.m_isRunning
        End Get
        Set(ByVal value As Boolean)
            Me.m_isRunning = value
            ' Before Load succeeds no loop is started here; the Load handler starts it later if
            ' this flag is still True. Setting False only lets the running loop see the flag and
            ' exit.
            If _isComponetLoadedSuccess Then
                If (Me.m_isRunning) Then
                    Me._runThread()
                End If
            End If
        End Set
    End Property

    Public Property _AnimationDelayInMillisecond() As Integer
        Get
            Return Me.m_AnimationDelayInMillisecond
        End Get
        Set(ByVal value As Integer)
            ' Clamps the delay, so 2 is stored as 5 and 150 as 100.
            Me.m_AnimationDelayInMillisecond = Math.Min(Math.Max(value, 5), 100)
        End Set
    End Property
    Public Property _RunningDirection() As AnimationDirection
        Get
            Return Me.m_RunningDirection
        End Get
        Set(ByVal value As AnimationDirection)
            If (value = Me.m_RunningDirection) Then Exit Property
            Me.m_RunningDirection = value
        End Set
    End Property
    Public Property _ColorScheme() As ColorScheme
        Get
            Return Me.m_ColorScheme
        End Get
        Set(ByVal value As ColorScheme)
            If (value = Me.m_ColorScheme) Then Exit Property
            Me.m_ColorScheme = value
            ' A scheme change after loading rebuilds the frames at once; before loading, Load
            ' picks up the stored scheme.
            If _isComponetLoadedSuccess Then
                Me._LoadBarColor(Me.m_ColorScheme)
            End If
        End Set
    End Property


    ' ===========================================================================================
    Private _isComponetLoadedSuccess As Boolean = False

#End Region

#Region "Thread codes"

    Private Sub _runThread()
        Try
            ' Only one loop runs at a time; this flag is set before the worker is queued.
            If (_threadIsrunning) Then Exit Sub
            ' A loop is queued only once frames exist, so it never starts against an empty or
            ' missing list.
            If (_isComponetLoadedSuccess) Then
                If (_framesList IsNot Nothing) Then
                    If (_framesList.Count > 0) Then
                        _threadIsrunning = True
                        System.Threading.ThreadPool.QueueUserWorkItem(New System.Threading.WaitCallback(AddressOf _MTrunning))
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Worker body on a thread-pool thread: it checks the stop conditions, sleeps, checks the stop
    ''' flag again so a handle destroyed during the sleep is not touched, then asks the UI thread
    ''' for one step.
    ''' </summary>
    Private Sub _MTrunning(ByVal state As Object)

        Try
            _threadIsrunning = True
            While (True)
                _threadIsrunning = True
                If (m_isRunning = False) Then Exit While
                If (_StopThread = True) Then Exit While
                System.Threading.Thread.Sleep(m_AnimationDelayInMillisecond)
                If (_StopThread = True) Then Exit While
                If (_canRun) Then Me._callAnimation()

            End While
        Catch ex As Exception
            ' An exception in the loop, such as a failed Invoke, also clears the running flag, so
            ' the bar stays stopped until it is set again.
            m_isRunning = False
        End Try
        ' Clearing the flag on every exit lets a later start queue a fresh loop.
        _threadIsrunning = False

    End Sub

    Private Sub _callAnimation()
        ' Called from the worker, so it re-enters itself through Invoke; the frame and index are
        ' changed only on the UI thread.
        If (Me.InvokeRequired) Then
            Me.Invoke(New MethodInvoker(AddressOf _callAnimation))
        Else
            If (_isComponetLoadedSuccess) Then
                If (_framesList IsNot Nothing) Then
                    If (_framesList.Count > 0) Then
                        Me.BackgroundImage = _framesList(Me._CurrentIndex)
                        If (Me.m_RunningDirection = AnimationDirection.RightToLeft) Then
                            ' Moves forward with wraparound: with 101 frames, index 100 goes back
                            ' to 0.
                            Me._CurrentIndex += 1
                            If (Me._CurrentIndex > _framesList.Count - 1) Then _CurrentIndex = 0
                        Else
                            ' Moves backward with wraparound: index 0 goes to the last frame.
                            Me._CurrentIndex -= 1
                            If (Me._CurrentIndex < 0) Then _CurrentIndex = _framesList.Count - 1
                        End If
                    End If
                End If
            End If
            ' Repaints even when no frame was set, so the control still redraws after a failed
            ' load.
            Me.Invalidate()
        End If
    End Sub
#End Region

#Region "Components methode"

    Public Sub New()
        Try
            Me._initcomponents()
            ' These styles give flicker-free, user-drawn painting for the changing background
            ' image.
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            Me.SetStyle(ControlStyles.UserPaint, True)
            Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Catch ex As Exception
            ' A failed setup hides the control instead of throwing from the constructor.
            Me.Visible = False
        End Try
    End Sub
#End Region

#Region "Componets events"

    ''' <summary>
    ''' Releases every frame and the source image when the control is disposed.
    ''' </summary>
    Private Sub componentdisposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If (_framesList IsNot Nothing) Then
            For Each _f As Bitmap In _framesList
                _f.Dispose()
            Next
        End If
        If (_BackgroundLoadedImage IsNot Nothing) Then _BackgroundLoadedImage.Dispose()
    End Sub
    Private Sub Componentvisible(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleCreated
        ' A new handle allows drawing again, and the loop is restarted if running was requested.
        _canRun = True
        _StopThread = False
        If (m_isRunning) Then Me._runThread()
    End Sub
    Private Sub Componentnotvisible(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' Stops drawing and tells the loop to exit, since Invoke needs a live handle.
        _canRun = False
        _StopThread = True
    End Sub
    Private Sub componentresize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            ' Every resize, including the one caused by Load, resets the height to 19 pixels.
            Me.Height = 19
        Catch ex As Exception

        End Try
    End Sub
    Private Sub loadedComponent(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me._LoadBarColor(m_ColorScheme)
            Me.Height = Me._BackgroundLoadedImage.Height
            ' Only after decoding succeeds are the running property and scheme changes allowed to
            ' start the loop or reload frames.
            Me._isComponetLoadedSuccess = True
            If (Me.m_isRunning) Then Me._runThread()
        Catch ex As Exception
            Me.Visible = False
            ' Any failure while loading hides the control and keeps the loop from starting.
            Me._isComponetLoadedSuccess = False
        End Try
    End Sub

    Private Sub _LoadBarColor(ByVal color As ColorScheme)
        Try
            ' The encoded text is built from five pieces for each scheme and then decoded as
            ' Base64; some schemes reuse pieces from other schemes.
            Dim _base64 As New System.Text.StringBuilder()
            If (color = ColorScheme.Black) Then
                _base64.Append(IO.ComponentCode.GetPng_black_one)
                _base64.Append(IO.ComponentCode.GetPng_black_two)
                _base64.Append(IO.ComponentCode.GetPng_black_three)
                _base64.Append(IO.ComponentCode.GetPng_black_four)
                _base64.Append(IO.ComponentCode.GetPng_black_five)
            ElseIf (color = ColorScheme.Cyan) Then
                _base64.Append(IO.ComponentCode.GetPng_cyan_one)
                _base64.Append(IO.ComponentCode.GetPng_cyan_two)
                _base64.Append(IO.ComponentCode.GetPng_cyan_three)
                _base64.Append(IO.ComponentCode.GetPng_cyan_four)
                _base64.Append(IO.ComponentCode.GetPng_cyan_five)
            ElseIf (color = ColorScheme.green) Then
                _base64.Append(IO.ComponentCode.GetPng_cyan_one)
                _base64.Append(IO.ComponentCode.GetPng_cyan_two)
                _base64.Append(IO.ComponentCode.GetPng_green_three)
                _base64.Append(IO.ComponentCode.GetPng_green_four)
                _base64.Append(IO.ComponentCode.GetPng_green_five)
            ElseIf (color = ColorScheme.red) Then
                _base64.Append(IO.ComponentCode.GetPng_cyan_one)
                _base64.Append(IO.ComponentCode.GetPng_cyan_two)
                _base64.Append(IO.ComponentCode.GetPng_red_three)
                _base64.Append(IO.ComponentCode.GetPng_red_four)
                _base64.Append(IO.ComponentCode.GetPng_red_five)
            ElseIf (color = ColorScheme.yellow) Then
                _base64.Append(IO.ComponentCode.GetPng_cyan_one)
                _base64.Append(IO.ComponentCode.GetPng_cyan_two)
                _base64.Append(IO.ComponentCode.GetPng_yellow_three)
                _base64.Append(IO.ComponentCode.GetPng_yellow_four)
                _base64.Append(IO.ComponentCode.GetPng_yellow_five)
            ElseIf (color = ColorScheme.Blue) Then
                _base64.Append(IO.ComponentCode.GetPng_black_one)
                _base64.Append(IO.ComponentCode.GetPng_blue_two)
                _base64.Append(IO.ComponentCode.GetPng_blue_three)
                _base64.Append(IO.ComponentCode.GetPng_blue_four)
                _base64.Append(IO.ComponentCode.GetPng_blue_five)
            End If

            Dim _maindata() As Byte = System.Convert.FromBase64String(_base64.ToString)
            ' Old bitmaps are kept until the new ones are built, so the control is never left
            ' pointing at a disposed image while the reload runs.
            Dim _oldImage As Bitmap = Me._BackgroundLoadedImage
            Dim _oldFrames As List(Of Bitmap) = Me._framesList
            Using ms As New System.IO.MemoryStream
                ms.Write(_maindata, 0, _maindata.Length)
                ms.Seek(0, 0)
                Using _img As System.Drawing.Image = System.Drawing.Image.FromStream(ms, True)
                    Me._BackgroundLoadedImage = New Bitmap(_img)
                End Using
            End Using

            ' load the frames
            Me._framesList = New List(Of Bitmap)
            ' Frame count is half the width plus one: a 200-pixel-wide image gives 101 frames of
            ' width 100 at offsets 0 to 100, and the last one ends exactly at the right edge.
            Dim _size_frame As Integer = _BackgroundLoadedImage.Width \ 2
            For i As Integer = 0 To _size_frame
                Dim rl As New Rectangle(i, 0, Me._BackgroundLoadedImage.Width \ 2, Me._BackgroundLoadedImage.Height)
                Dim _bit As Bitmap = Me._BackgroundLoadedImage.Clone(rl, Me._BackgroundLoadedImage.PixelFormat)
                Me._framesList.Add(_bit)
            Next
            Try
                ' The kept index may be past the end of a shorter new list; in that case the
                ' exception is swallowed and the old frame stays shown.
                Me.BackgroundImage = Me._framesList(Me._CurrentIndex)
            Catch ex As Exception
            End Try
            If (_oldFrames IsNot Nothing) Then
                For Each _f As Bitmap In _oldFrames
                    ' Skips the frame still used as the background, which only happens when the
                    ' assignment above failed.
                    If (_f IsNot Me.BackgroundImage) Then _f.Dispose()
                Next
            End If
            If (_oldImage IsNot Nothing) Then _oldImage.Dispose()

        Catch ex As Exception
            ' On failure the frame list is cleared, which stops animation updates and makes the
            ' next start attempt do nothing.
            Me._framesList = Nothing
        End Try

    End Sub


#End Region


End Class
