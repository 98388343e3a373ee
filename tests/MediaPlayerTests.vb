Imports DirectShow
Imports DirectShowLib

Public Class MediaPlayerTests
    Implements IDisposable
    ''' <summary>
    ''' A fresh name in the temp folder for each test instance, deleted again by Dispose.
    ''' </summary>
    Private ReadOnly Video As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".avi")
    Private ReadOnly Player As New MediaPlayer
    ''' <summary>
    ''' Counters for the three player events, raised through Interlocked so each increment is atomic
    ''' whatever thread the event arrives on.
    ''' </summary>
    Private Gestartet, Gestoppt, Bewegt As Integer

    Public Sub New()
        AddHandler Player.Started, Sub() Threading.Interlocked.Increment(Gestartet)
        AddHandler Player.Stopped, Sub() Threading.Interlocked.Increment(Gestoppt)
        AddHandler Player.PositionChanged, Sub() Threading.Interlocked.Increment(Bewegt)
    End Sub

    ''' <summary>
    ''' Runs after each test: the player's MediaFile is emptied before the file is deleted.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Player.MediaFile = ""
        File.Delete(Video)
    End Sub

    ''' <summary>Writes an AVI file of the given frames (40 ms each) and size, main header only, and loads it.</summary>
    Friend Shared Sub AviSchreiben(Pfad As String, Bilder As Integer, Breite As Integer, Hoehe As Integer)
        ' The RIFF size 80 covers 'AVI ' (4), the LIST id, size and 'hdrl' (12) and the avih chunk
        ' (8 + 56 = 64); the LIST size 68 is 'hdrl' plus that chunk.
        Using W As New BinaryWriter(File.Create(Pfad))
            W.Write("RIFF".ToCharArray()) : W.Write(4 + 12 + 64) : W.Write("AVI ".ToCharArray())
            W.Write("LIST".ToCharArray()) : W.Write(4 + 64) : W.Write("hdrl".ToCharArray())
            W.Write("avih".ToCharArray()) : W.Write(56)
            ' Fourteen 32-bit values make the 56-byte AVI main header: 40000 microseconds per
            ' frame, the frame count, one stream, then width and height, with the rest left at 0.
            For Each Wert As Integer In {40000, 0, 0, 0, Bilder, 0, 1, 0, Breite, Hoehe, 0, 0, 0, 0}
                W.Write(Wert)
            Next
        End Using
    End Sub

    Private Function Graph() As FilterGraph
        ' Reads the player's private fGraph field by reflection, so the tests can see what the
        ' player passed on to its FilterGraph.
        Return CType(GetType(MediaPlayer).GetField("fGraph", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Player), FilterGraph)
    End Function

    Private Sub Abspielen(Bilder As Integer)
        AviSchreiben(Video, Bilder, 64, 48)
        Player.MediaFile = Video
        Player.Play()
    End Sub

    <Fact>
    Public Sub Play_StartsWithTheFilesLengthAndPicture()
        ' A window handle set before playing is expected to reach the graph as its Owner.
        Player.Handle = New IntPtr(77)
        Abspielen(250)
        Assert.Equal(1, Gestartet)
        Assert.Equal(MediaPlayerState.Playing, Player.State)
        ' 250 frames at 40 ms each give the 10 seconds.
        Assert.Equal(TimeSpan.FromSeconds(10), Player.Length)
        Assert.True(Player.HasVideo)
        Assert.Equal(New Drawing.Size(64, 48), Player.VideoSize)
        Assert.Equal(New IntPtr(77), Graph().Owner)
        Using Bild As Drawing.Bitmap = Player.GetCurrentImage()
            Assert.Equal(New Drawing.Size(64, 48), Bild.Size)
            ' The stand-in's frame is black: no byte of the header in front of the pixels shows.
            For x As Integer = 0 To 63
                For y As Integer = 0 To 47
                    Assert.Equal(0, Bild.GetPixel(x, y).ToArgb() And &HFFFFFF)
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PauseResumeAndStop()
        Abspielen(250)
        Player.Pause()
        Assert.Equal(MediaPlayerState.Paused, Player.State)
        Dim Stand As TimeSpan = Player.Position
        ' While paused the position must not move during 50 ms; after Play it must, and that Play
        ' counts as a second start.
        Threading.Thread.Sleep(50)
        Assert.Equal(Stand, Player.Position)
        Player.Play()
        Assert.Equal(MediaPlayerState.Playing, Player.State)
        Assert.Equal(2, Gestartet)
        Threading.Thread.Sleep(50)
        Assert.True(Player.Position > Stand)
        Player.Stop()
        Assert.Equal(1, Gestoppt)
        Assert.Equal(MediaPlayerState.Stopped, Player.State)
        ' After Stop the length reads zero.
        Assert.Equal(TimeSpan.Zero, Player.Length)
    End Sub

    <Fact>
    Public Sub PlayingToTheEnd_StopsOrLoops()
        ' 5 frames last 200 ms, so 600 ms spans several ends: with Loop set no stop may happen,
        ' and once Loop is cleared the next end stops playback exactly once.
        Player.Loop = True
        Abspielen(5)
        Threading.Thread.Sleep(600)
        Assert.Equal(MediaPlayerState.Playing, Player.State)
        Assert.Equal(0, Gestoppt)
        Player.Loop = False
        Threading.Thread.Sleep(600)
        Assert.Equal(1, Gestoppt)
        Assert.Equal(MediaPlayerState.Stopped, Player.State)
    End Sub

    <Fact>
    Public Sub Position_SetAndRead_PositionChangedWhilePlaying()
        Abspielen(250)
        Player.Pause()
        ' Seeking while paused keeps the position from moving before it is read back, so the
        ' comparison with 4 s can be exact.
        Player.Position = TimeSpan.FromSeconds(4)
        Assert.Equal(TimeSpan.FromSeconds(4), Player.Position)
        Player.Play()
        Threading.Thread.Sleep(100)
        Assert.True(Bewegt > 0)
        Assert.True(Player.Position > TimeSpan.FromSeconds(4))
    End Sub

    <Fact>
    Public Sub VolumeBalanceAndSpeed_ReachTheGraphAsMapped()
        Abspielen(250)
        Player.Volume = 10
        ' Volume 10 is expected to arrive at the graph as -8000 and to read back as 10, and
        ' balance is clamped to ±10000 in both directions.
        Assert.Equal(-8000, Graph().Volume)
        Assert.Equal(10, Player.Volume)
        Player.Balance = 20000
        Assert.Equal(10000, Graph().Balance)
        Player.Balance = -20000
        Assert.Equal(-10000, Player.Balance)
        Player.Speed = 2.0
        Assert.Equal(2.0, Graph().Rate)
    End Sub

    <Fact>
    Public Sub Resize_CentersTheScaledVideo()
        AviSchreiben(Video, 250, 640, 480)
        Player.MediaFile = Video
        Player.Play()
        Player.Resize(New Drawing.Rectangle(10, 10, 1000, 500))
        ' 640 × 480 scaled to the 500-pixel height is 666.7, rounded to 667 wide; half of the
        ' leftover 333 puts it at 166, and the rectangle's 10,10 origin does not appear in the
        ' result.
        Assert.Equal(New Drawing.Rectangle(166, 0, 667, 500), Graph().WindowPosition)
    End Sub

    <Fact>
    Public Sub MissingOrUnreadableFile()
        ' A missing file must neither start nor throw; a file that is not a video throws from
        ' Play, still without a Started event.
        Player.MediaFile = Video & ".missing"
        Player.Play()
        Assert.Equal(0, Gestartet)
        Assert.Equal(MediaPlayerState.Stopped, Player.State)
        File.WriteAllText(Video, "no video")
        Player.MediaFile = Video
        Assert.ThrowsAny(Of Exception)(Sub() Player.Play())
        Assert.Equal(0, Gestartet)
    End Sub
End Class
