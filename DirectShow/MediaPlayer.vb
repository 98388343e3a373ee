Imports DirectShowLib
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading

Public Enum MediaPlayerState
    Stopped = FilterState.Stopped
    Paused = FilterState.Paused
    Playing = FilterState.Running
End Enum

''' <summary>
''' Values equal FilterState members, so State can return the graph's FilterState directly.
''' </summary>
Public Class MediaPlayer
    ''' <summary>Holds the path to the loaded media file (if any).</summary>
    Private m_MediaFile As String
    ''' <summary>Holds the handle of the window to display in.</summary>
    Private m_Handle As IntPtr
    ''' <summary>Holds the looping status.</summary>
    Private m_Loop As Boolean
    ''' <summary>Holds the fullscreen status.</summary>
    Private m_Fullscreen As Boolean
    ''' <summary>Holds the actual volume value.</summary>
    Private m_Volume As Integer
    ''' <summary>Holds the actual balance value.</summary>
    Private m_Balance As Integer
    ''' <summary>Holds the speed ratio.</summary>
    Private m_Speed As Double
    ''' <summary>Trys to cache the time. Heavily increases performance on calling this frequently.</summary>
    Private oldPos As TimeSpan
    ''' <summary>Initializes a new instance of the MediaPlayer class.</summary>
    Sub New()
        m_Handle = IntPtr.Zero
        m_MediaFile = ""
        loaded = False
        m_Loop = False
        m_Fullscreen = False
        m_Speed = 1.0

        ' Interval of 1 ms. The timer only starts in Play. Without a SynchronizingObject, Elapsed
        ' and the events raised from it run on a thread-pool thread, so UI handlers must marshal
        ' to their own thread.
        positionTimer = New Timers.Timer(1.0)
    End Sub

    ''' <summary>Occurs when playback has been stopped.</summary>
    Event Stopped(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>Occurs when playback has been started.</summary>
    Event Started(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>Occurs when the time value changes.</summary>
    Event PositionChanged(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>The Timer for the realization of the PositionChanged Event.</summary>
    Private WithEvents positionTimer As Timers.Timer
    Private Sub positionTimer_Elapsed(ByVal sender As Object, ByVal e As Timers.ElapsedEventArgs) Handles positionTimer.Elapsed
        ' The graph may have been released by Stop or MediaFile, so the timer halts itself instead
        ' of touching it.
        If Not loaded Then positionTimer.Stop() : Exit Sub
        If Position >= Length Then
            If m_Loop Then
                ' Looping seeks back to the start without stopping the graph, so playback
                ' continues.
                Position = New TimeSpan(0)
            Else
                positionTimer.Stop()
                Me.Stop()

                While loaded
                    Thread.Sleep(1)
                End While
            End If
        End If

        Dim newPos As TimeSpan
        newPos = Position
        ' PositionChanged is raised only when the position actually moved. Because oldPos starts
        ' at zero, a still position at zero raises nothing.
        If oldPos <> newPos Then
            oldPos = newPos
            RaiseEvent PositionChanged(Me, EventArgs.Empty)
        End If
    End Sub

#Region "DirectShowLib Objects"
    ' Filter Graph
    Private fGraph As FilterGraph
    ' Interfaces
    Private filterGraph2 As IFilterGraph2
    Private mediaControl As IMediaControl
    Private mediaEventEx As IMediaEventEx
    Private mediaSeeking As IMediaSeeking
    Private mediaPosition As IMediaPosition
    Private videoWindow As IVideoWindow
    Private basicAudio As IBasicAudio
    Private basicVideo As IBasicVideo
#End Region

    ''' <summary>Gets or sets the video file for playback</summary>
    ''' <value>The full path with filename of the video file</value>
    ''' <returns>The full path with filename of the video file</returns>
    Public Property MediaFile() As String
        Get
            Return m_MediaFile
        End Get
        Set(ByVal value As String)
            ' The current graph is stopped and released. The new file is only opened on the next
            ' Play.
            If Not State = MediaPlayerState.Stopped Then Me.Stop()
            Unload()
            m_MediaFile = value
        End Set
    End Property
    ''' <summary>Gets or sets the handle of the window to display in</summary>
    ''' <value>The handle of the window</value>
    ''' <returns>The handle of the window</returns>
    Public Property Handle() As IntPtr
        Get
            Return m_Handle
        End Get
        Set(ByVal value As IntPtr)
            m_Handle = value
            ' While stopped there is no graph to attach to, so the handle is applied by SetWindow
            ' in the next Play.
            If Not State = MediaPlayerState.Stopped Then SetWindow()
        End Set
    End Property
    ''' <summary>Gets the current state of the player.</summary>
    Public ReadOnly Property State() As MediaPlayerState
        Get
            If Not loaded Then Return MediaPlayerState.Stopped
            Dim stat As FilterState
            Dim hr As Integer = 0
            ' -1 waits without a timeout until any pending state transition has finished.
            hr = mediaControl.GetState(-1, stat)
            DsError.ThrowExceptionForHR(hr)

            Return stat
        End Get
    End Property
    ''' <summary>Provides a value that represents the size of the currently opened movie.</summary>
    Public ReadOnly Property VideoSize() As Size
        Get
            Dim frameSize As New Size(0, 0)
            If Not HasVideo Then Return frameSize

            Dim w As Integer = 0
            Dim h As Integer = 0
            basicVideo.get_VideoWidth(w)
            basicVideo.get_VideoHeight(h)

            frameSize.Width = w
            frameSize.Height = h

            Return frameSize
        End Get
    End Property
    ''' <summary>Gets the duration of the current media.</summary>
    ''' <returns>A TimeSpan that provides the duration of the current media.</returns>
    Public ReadOnly Property Length() As TimeSpan
        Get
            ' Nothing for a TimeSpan is TimeSpan.Zero.
            If Not loaded Then Return Nothing
            Dim mediaLength As Long = 0
            mediaSeeking.GetDuration(mediaLength)
            ' Graph times are in 100-ns units in the MediaTime format that Play sets, the same
            ' unit as TimeSpan ticks.
            Return New TimeSpan(mediaLength)
        End Get
    End Property
    ''' <summary>Gets or sets the current position of playback.</summary>
    ''' <value>A TimeSpan to set the current position of playback to.</value>
    ''' <returns>A TimeSpan that holds the current position of playback.</returns>
    Public Property Position() As TimeSpan
        Get
            If Not loaded Then Return Nothing
            Dim CurrentPosition As Long = 0
            mediaSeeking.GetCurrentPosition(CurrentPosition)
            Return New TimeSpan(CurrentPosition)
        End Get
        Set(ByVal value As TimeSpan)
            If Not loaded Then Exit Property
            mediaSeeking.SetPositions( _
                New DsLong(value.Ticks), _
                AMSeekingSeekingFlags.AbsolutePositioning, _
                New DsLong(0), _
                AMSeekingSeekingFlags.NoPositioning _
            )
        End Set
    End Property
    ''' <summary>Indicates whatever the opened file does have video</summary>
    Public ReadOnly Property HasVideo() As Boolean
        Get
            If Not loaded Then Return False
            If basicVideo Is Nothing Then Return False

            Dim w As Integer = 0
            Dim h As Integer = 0
            basicVideo.get_VideoWidth(w)
            basicVideo.get_VideoHeight(h)

            Return (w > 0 And h > 0)
        End Get
    End Property
    ''' <summary>Gets or sets whether to loop playback or not.</summary>
    Public Property [Loop]() As Boolean
        Get
            Return m_Loop
        End Get
        Set(ByVal value As Boolean)
            m_Loop = value
        End Set
    End Property
    ''' <summary>Gets or sets the fullscreen state of playback.</summary>
    Public Property Fullscreen() As Boolean
        Get
            Return m_Fullscreen
        End Get
        Set(ByVal value As Boolean)
            m_Fullscreen = value
            SetFullscreen()
        End Set
    End Property
    ''' <summary>Gets or sets the speed ratio of playback.</summary>
    Public Property Speed() As Double
        Get
            Return m_Speed
        End Get
        Set(ByVal value As Double)
            m_Speed = value
            SetSpeed()
        End Set
    End Property
    ''' <summary>Gets the maximum audio volume.</summary>
    Public ReadOnly Property MaxVolume() As Integer
        Get
            Return 100000
        End Get
    End Property
    Public ReadOnly Property MinVolume() As Integer
        Get
            Return 1
        End Get
    End Property
    Public Property Volume() As Integer
        Get
            ' Inverse of the setter: m_Volume 0 gives 10^5 = 100000 and -10000 gives 10^0 = 1. An
            ' unset m_Volume is 0, which reads as full volume.
            Return Convert.ToInt32(10 ^ ((m_Volume + 10000) / 2000))
        End Get
        Set(ByVal value As Integer)
            ' Maps a linear 1..100000 scale onto DirectShow's -10000..0 range: 100000 gives 0, 10
            ' gives -8000, and 1 gives -10000. A value of zero or less makes Log10 return
            ' -Infinity or NaN, and Convert.ToInt32 then throws OverflowException.
            m_Volume = Convert.ToInt32(2000 * Math.Log10(value)) - 10000
            SetVolume()
        End Set
    End Property
    ''' <summary>Gets value of the maximum balance for left speaker.</summary>
    Public ReadOnly Property BalanceLeft() As Integer
        Get
            Return -10000
        End Get
    End Property
    ''' <summary>Gets value of the maximum balance for right speaker.</summary>
    Public ReadOnly Property BalanceRight() As Integer
        Get
            Return 10000
        End Get
    End Property
    ''' <summary>Gets or sets the audio balance in accordance with the indicated speaker configuration.</summary>
    Public Property Balance() As Integer
        Get
            Return m_Balance
        End Get
        Set(ByVal value As Integer)
            ' Clamp takes the maximum before the minimum, so this keeps the balance within
            ' -10000..10000.
            m_Balance = Clamp(value, BalanceRight, BalanceLeft)
            SetBalance()
        End Set
    End Property

    Private Function GetOABool(ByVal bool As Boolean) As OABool
        If bool Then
            Return OABool.True
        Else
            Return OABool.False
        End If
    End Function
    Private Function Clamp(ByVal val As Integer, ByVal maxVal As Integer, ByVal minVal As Integer) As Integer
        If val > maxVal Then Return maxVal
        If val < minVal Then Return minVal
        Return val
    End Function

    Private loaded As Boolean
    Private Sub Unload()
        loaded = False
        Try
            ' Errors while releasing the graph are swallowed. The interface fields still point to
            ' it, and only loaded = False keeps other members from using them.
            If Not fGraph Is Nothing Then Marshal.ReleaseComObject(fGraph)
        Catch
        End Try
    End Sub
    Private Function Load() As Boolean
        ' A paused graph is kept, so Play resumes from the current position instead of rebuilding
        ' from the file.
        If State = MediaPlayerState.Paused Then Return True

        If File.Exists(m_MediaFile) Then
            CreateObjects()
            ' RenderFile builds the whole decoding and rendering chain for the file. A failure
            ' HRESULT releases the new graph and becomes an exception.
            Dim hr As Integer = filterGraph2.RenderFile(m_MediaFile, Nothing)
            If hr < 0 Then Unload()
            DsError.ThrowExceptionForHR(hr)
            Return True
        End If

        Return False
    End Function

    Private Sub SetWindow()
        ' Audio-only media gets no owner window.
        If Not HasVideo Then Exit Sub
        Dim hr As Integer = 0
        hr = mediaEventEx.SetNotifyWindow(m_Handle, &H40D, _
            IntPtr.Zero)
        DsError.ThrowExceptionForHR(hr)

        ' Set the window.
        hr = videoWindow.put_Owner(m_Handle)
        DsError.ThrowExceptionForHR(hr)

        ' Set the window style.
        hr = videoWindow.put_WindowStyle(WindowStyle.Child Or WindowStyle.ClipChildren Or WindowStyle.ClipSiblings)
        DsError.ThrowExceptionForHR(hr)
    End Sub
    Private Sub SetFullscreen()
        If HasVideo Then videoWindow.put_FullScreenMode(GetOABool(m_Fullscreen))
    End Sub
    Private Sub SetVolume()
        If loaded Then basicAudio.put_Volume(m_Volume)
    End Sub
    Private Sub SetBalance()
        If loaded Then basicAudio.put_Balance(m_Balance)
    End Sub
    Private Sub SetSpeed()
        If loaded Then mediaSeeking.SetRate(m_Speed)
    End Sub

    Private Sub CreateObjects()
        fGraph = New FilterGraph
        filterGraph2 = DirectCast(fGraph, IFilterGraph2)
        mediaControl = DirectCast(fGraph, IMediaControl)
        mediaEventEx = DirectCast(fGraph, IMediaEventEx)
        mediaSeeking = DirectCast(fGraph, IMediaSeeking)
        mediaPosition = DirectCast(fGraph, IMediaPosition)
        videoWindow = DirectCast(fGraph, IVideoWindow)
        basicAudio = DirectCast(fGraph, IBasicAudio)
        basicVideo = DirectCast(fGraph, IBasicVideo)
    End Sub
    ''' <summary>Starts playback of the current media.</summary>
    Public Sub Play()
        ' Play also resumes from Paused. In that case Load keeps the graph, and the settings below
        ' are applied to it again.
        If State = MediaPlayerState.Playing Then Exit Sub
        loaded = Load()
        ' A missing file leaves the player unloaded and raises no Started event.
        If Not loaded Then Exit Sub

        SetWindow()
        SetVolume()
        SetBalance()
        SetSpeed()

        Dim hr As Integer = 0
        ' Sets the unit that Length and Position assume.
        hr = mediaSeeking.SetTimeFormat(TimeFormat.MediaTime)
        DsError.ThrowExceptionForHR(hr)

        hr = mediaControl.Run()
        DsError.ThrowExceptionForHR(hr)

        SetFullscreen()

        positionTimer.Start()

        RaiseEvent Started(Me, EventArgs.Empty)
    End Sub
    ''' <summary>Stops playback of the current media.</summary>
    Public Sub [Stop]()
        If Not loaded Then Exit Sub
        If State = MediaPlayerState.Stopped Then Exit Sub

        If positionTimer.Enabled Then positionTimer.Stop()

        While positionTimer.Enabled
            Thread.Sleep(1)
        End While

        Dim hr As Integer = 0
        hr = mediaControl.Stop()
        DsError.ThrowExceptionForHR(hr)

        ' Stopping releases the graph, so the next Play starts again from the beginning of the
        ' file.
        Unload()

        RaiseEvent Stopped(Me, EventArgs.Empty)
    End Sub
    ''' <summary>Pauses playback.</summary>
    Public Sub Pause()
        If Not loaded Then Exit Sub
        ' Pause acts only from Playing. Pausing while paused or stopped does nothing.
        If Not State = MediaPlayerState.Playing Then Exit Sub

        Dim hr As Integer = 0
        hr = mediaControl.Pause()
        DsError.ThrowExceptionForHR(hr)
    End Sub
    ''' <summary>Returns the video at the point of time that has elapsed since the beginning of the movie until now.</summary>
    ''' <returns>a bitmap of the video's current frame</returns>
    ''' <remarks>See http://www.codeproject.com/Tips/593742/Csharp-Getting-Each-Frame-Image-from-Directshow</remarks>
    Public Function GetCurrentImage() As Bitmap
        If HasVideo = False Then Return Nothing

        Dim bufferSize As Integer = 0
        Dim pBuffer As IntPtr = IntPtr.Zero
        basicVideo.GetCurrentImage(bufferSize, pBuffer)

        ' The first GetCurrentImage call, made with a zero pointer, only reports the needed buffer
        ' size. This second call fills the allocated buffer.
        pBuffer = Marshal.AllocCoTaskMem(bufferSize)
        basicVideo.GetCurrentImage(bufferSize, pBuffer)

        Dim gfx As New BitmapInfoHeader()
        Marshal.PtrToStructure(pBuffer, gfx)

        ' Bytes per row. For example, 640x480 at 32 bits has an ImageSize of 1228800, giving a
        ' stride of 2560.
        Dim stride As Integer = (gfx.ImageSize \ gfx.Height)
        Dim src As New Bitmap( _
            gfx.Width, _
            gfx.Height, _
            stride, _
            System.Drawing.Imaging.PixelFormat.Format32bppRgb, _
            pBuffer + gfx.Size)
        ' DIB rows are stored bottom-up, so the image is flipped vertically to be upright.
        src.RotateFlip(RotateFlipType.RotateNoneFlipY)

        ' src only wraps the unmanaged buffer, so the pixels are copied into an independent Bitmap
        ' before that buffer is freed.
        Dim frame As New Bitmap(src)
        src.Dispose()

        Marshal.FreeCoTaskMem(pBuffer)

        Return frame
    End Function

    ''' <summary>Resizes the video display area.</summary>
    Public Sub Resize(ByVal rect As Rectangle)
        If Not loaded Then Exit Sub
        If Not HasVideo Then Exit Sub
        ' Resize always passes stretch as True, so the video is scaled up as well as down.
        Dim newSize As Size = Scale(VideoSize.Width, VideoSize.Height, rect.Width, rect.Height, True)
        ' Centers the video inside rect. The offsets are relative to rect's size and ignore rect.X
        ' and rect.Y. For example, 640x480 in 1000x500 gives a size of 667x500 placed at (166, 0).
        Dim newPos As New Point((rect.Width - newSize.Width) \ 2, (rect.Height - newSize.Height) \ 2)
        videoWindow.SetWindowPosition(newPos.X, newPos.Y, newSize.Width, newSize.Height)
    End Sub
    ''' <summary>Scales the dimensions of an image to fit inside of a designated bounds.</summary>
    ''' <param name="imgWidth">width of the image</param>
    ''' <param name="imgHeight">height of the image</param>
    ''' <param name="maxWidth">max width allowed</param>
    ''' <param name="maxHeight">max height allowed</param>
    ''' <param name="stretch">allow the image to be stretched if necessary by scaling larger to fit the bounds</param>
    Private Function Scale(imgWidth As Integer, imgHeight As Integer, maxWidth As Integer, maxHeight As Integer, stretch As Boolean) As Size

        Dim _Size As New Size()
        'sanity check
        If imgWidth = 0 OrElse imgHeight = 0 OrElse _
            maxWidth = 0 OrElse maxHeight = 0 Then
            Return _Size
        End If

        'Setting Initial values for Final Width and Height
        _Size.Width = imgWidth
        _Size.Height = imgHeight
        Dim imageRatio As Double = _Size.Width / _Size.Height
        Dim maxRatio As Double = maxWidth / maxHeight

        ' Without stretch, an image that already fits keeps its own size.
        If (_Size.Width <= maxWidth AndAlso _Size.Height <= maxHeight AndAlso Not stretch) Then
            ' Do nothing
        ElseIf (imageRatio <= maxRatio) Then
            _Size.Width = Convert.ToInt32(_Size.Width / (_Size.Height / maxHeight))
            _Size.Height = maxHeight
        Else
            _Size.Height = Convert.ToInt32(_Size.Height / (_Size.Width / maxWidth))
            _Size.Width = maxWidth
        End If

        Return _Size
    End Function
End Class
