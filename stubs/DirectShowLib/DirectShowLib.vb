' Stand-in for DirectShowLib and DirectShow, the Windows COM media framework, which are not to be
' had here. It holds only the types and members that DirectShow's MediaPlayer uses. The filter
' graph reads the length and picture size from an AVI file's main header and runs a clock for the
' position; it decodes and renders nothing: the current image is a blank frame of the file's size.

Public Enum FilterState
    Stopped = 0
    Paused = 1
    Running = 2
End Enum

Public Enum OABool
    [False] = 0
    [True] = -1
End Enum

<Flags>
Public Enum WindowStyle
    Child = &H40000000
    ClipSiblings = &H4000000
    ClipChildren = &H2000000
End Enum

<Flags>
Public Enum AMSeekingSeekingFlags
    NoPositioning = 0
    AbsolutePositioning = 1
End Enum

Public NotInheritable Class TimeFormat
    Public Shared ReadOnly MediaTime As New Guid("7b785574-8c82-11cf-bc0c-00aa00ac74f6")
End Class

Public Class DsLong
    Public ReadOnly Value As Long
    Public Sub New(ByVal Value As Long)
        Me.Value = Value
    End Sub
End Class

Public NotInheritable Class DsError
    Public Shared Sub ThrowExceptionForHR(ByVal hr As Integer)
        If hr < 0 Then Marshal.ThrowExceptionForHR(hr)
    End Sub
End Class

<StructLayout(LayoutKind.Sequential)>
Public Class BitmapInfoHeader
    Public Size As Integer
    Public Width As Integer
    Public Height As Integer
    Public Planes As Short
    Public BitCount As Short
    Public Compression As Integer
    Public ImageSize As Integer
    Public XPelsPerMeter As Integer
    Public YPelsPerMeter As Integer
    Public ClrUsed As Integer
    Public ClrImportant As Integer
End Class

Public Interface IFilterGraph2
    Function RenderFile(ByVal File As String, ByVal PlayList As String) As Integer
End Interface

Public Interface IMediaControl
    Function Run() As Integer
    Function Pause() As Integer
    Function [Stop]() As Integer
    Function GetState(ByVal msTimeout As Integer, ByRef State As FilterState) As Integer
End Interface

Public Interface IMediaEventEx
    Function SetNotifyWindow(ByVal hwnd As IntPtr, ByVal lMsg As Integer, ByVal lInstanceData As IntPtr) As Integer
End Interface

Public Interface IMediaSeeking
    Function SetTimeFormat(ByVal Format As Guid) As Integer
    Function GetDuration(ByRef Duration As Long) As Integer
    Function GetCurrentPosition(ByRef Current As Long) As Integer
    Function SetPositions(ByVal Current As DsLong, ByVal CurrentFlags As AMSeekingSeekingFlags, ByVal [Stop] As DsLong, ByVal StopFlags As AMSeekingSeekingFlags) As Integer
    Function SetRate(ByVal Rate As Double) As Integer
End Interface

Public Interface IMediaPosition
End Interface

Public Interface IVideoWindow
    Function put_Owner(ByVal Owner As IntPtr) As Integer
    Function put_WindowStyle(ByVal Style As WindowStyle) As Integer
    Function put_FullScreenMode(ByVal FullScreenMode As OABool) As Integer
    Function SetWindowPosition(ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer) As Integer
End Interface

Public Interface IBasicAudio
    Function put_Volume(ByVal Volume As Integer) As Integer
    Function put_Balance(ByVal Balance As Integer) As Integer
End Interface

Public Interface IBasicVideo
    Function get_VideoWidth(ByRef VideoWidth As Integer) As Integer
    Function get_VideoHeight(ByRef VideoHeight As Integer) As Integer
    Function GetCurrentImage(ByRef BufferSize As Integer, ByVal DIBImage As IntPtr) As Integer
End Interface

''' <summary>
''' The filter graph: what it is given is kept in its public fields. Positions are in 100-ns units.
''' </summary>
Public Class FilterGraph
    Implements IFilterGraph2, IMediaControl, IMediaEventEx, IMediaSeeking, IMediaPosition, IVideoWindow, IBasicAudio, IBasicVideo

    Private Const E_FAIL As Integer = &H80004005
    Private Const HeaderSize As Integer = 40

    Public Duration As Long
    Public VideoWidth As Integer
    Public VideoHeight As Integer
    Public State As FilterState = FilterState.Stopped
    Public Rate As Double = 1.0
    Public Volume As Integer
    Public Balance As Integer
    Public Owner As IntPtr
    Public NotifyWindow As IntPtr
    Public Style As WindowStyle
    Public FullScreen As OABool
    Public WindowPosition As Drawing.Rectangle
    Public Format As Guid

    ' The position is Basis plus the time the clock has run since then, at Rate, while running.
    Private Basis As Long
    Private ReadOnly Uhr As New Diagnostics.Stopwatch

    Private Function Current() As Long
        SyncLock Uhr
            Dim Wert As Long = Basis
            If State = FilterState.Running Then Wert += CLng(Uhr.Elapsed.Ticks * Rate)
            Return Math.Min(Wert, Duration)
        End SyncLock
    End Function

    Private Sub NeuerBasis(ByVal Wert As Long)
        SyncLock Uhr
            Basis = Wert
            Uhr.Restart()
        End SyncLock
    End Sub

    ''' <summary>Reads the AVI main header: microseconds per frame, frame count, width and height.</summary>
    Public Function RenderFile(ByVal File As String, ByVal PlayList As String) As Integer Implements IFilterGraph2.RenderFile
        Dim Daten As Byte()
        Try
            Daten = IO.File.ReadAllBytes(File)
        Catch
            Return E_FAIL
        End Try
        Dim Inhalt As String = System.Text.Encoding.ASCII.GetString(Daten)
        Dim Kopf As Integer = Inhalt.IndexOf("avih", StringComparison.Ordinal)
        ' Only AVI files with an avih header load here, while DirectShow builds a graph for any
        ' format it has filters for.
        If Not Inhalt.StartsWith("RIFF") Or Inhalt.IndexOf("AVI ", StringComparison.Ordinal) <> 8 Or Kopf < 0 Or Kopf + 48 > Daten.Length Then Return E_FAIL
        Duration = CLng(BitConverter.ToUInt32(Daten, Kopf + 8)) * BitConverter.ToUInt32(Daten, Kopf + 24) * 10
        VideoWidth = BitConverter.ToInt32(Daten, Kopf + 40)
        VideoHeight = BitConverter.ToInt32(Daten, Kopf + 44)
        NeuerBasis(0)
        Return 0
    End Function

    Public Function Run() As Integer Implements IMediaControl.Run
        If State <> FilterState.Running Then NeuerBasis(Current())
        State = FilterState.Running
        Return 0
    End Function

    Public Function Pause() As Integer Implements IMediaControl.Pause
        NeuerBasis(Current())
        State = FilterState.Paused
        Return 0
    End Function

    Public Function [Stop]() As Integer Implements IMediaControl.Stop
        NeuerBasis(Current())
        State = FilterState.Stopped
        Return 0
    End Function

    Public Function GetState(ByVal msTimeout As Integer, ByRef State As FilterState) As Integer Implements IMediaControl.GetState
        ' msTimeout is ignored and the state comes back at once with 0, where DirectShow can
        ' report a transition that has not finished.
        State = Me.State
        Return 0
    End Function

    Public Function SetNotifyWindow(ByVal hwnd As IntPtr, ByVal lMsg As Integer, ByVal lInstanceData As IntPtr) As Integer Implements IMediaEventEx.SetNotifyWindow
        ' The window is stored but is never sent lMsg, so the end of playback is never reported,
        ' unlike DirectShow.
        NotifyWindow = hwnd
        Return 0
    End Function

    Public Function SetTimeFormat(ByVal Format As Guid) As Integer Implements IMediaSeeking.SetTimeFormat
        Me.Format = Format
        Return 0
    End Function

    Public Function GetDuration(ByRef Duration As Long) As Integer Implements IMediaSeeking.GetDuration
        Duration = Me.Duration
        Return 0
    End Function

    Public Function GetCurrentPosition(ByRef Current As Long) As Integer Implements IMediaSeeking.GetCurrentPosition
        Current = Me.Current()
        Return 0
    End Function

    Public Function SetPositions(ByVal Current As DsLong, ByVal CurrentFlags As AMSeekingSeekingFlags, ByVal [Stop] As DsLong, ByVal StopFlags As AMSeekingSeekingFlags) As Integer Implements IMediaSeeking.SetPositions
        ' Only absolute seeking acts here, and the stop position and its flags are ignored,
        ' whereas DirectShow also seeks relatively and sets the stop position.
        If (CurrentFlags And AMSeekingSeekingFlags.AbsolutePositioning) <> 0 Then NeuerBasis(Math.Max(0, Math.Min(Current.Value, Duration)))
        Return 0
    End Function

    Public Function SetRate(ByVal Rate As Double) As Integer Implements IMediaSeeking.SetRate
        NeuerBasis(Current())
        Me.Rate = Rate
        Return 0
    End Function

    Public Function put_Owner(ByVal Owner As IntPtr) As Integer Implements IVideoWindow.put_Owner
        ' These window settings are only stored, and no video window is shown, reparented or moved
        ' as DirectShow would do.
        Me.Owner = Owner
        Return 0
    End Function

    Public Function put_WindowStyle(ByVal Style As WindowStyle) As Integer Implements IVideoWindow.put_WindowStyle
        Me.Style = Style
        Return 0
    End Function

    Public Function put_FullScreenMode(ByVal FullScreenMode As OABool) As Integer Implements IVideoWindow.put_FullScreenMode
        FullScreen = FullScreenMode
        Return 0
    End Function

    Public Function SetWindowPosition(ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer) As Integer Implements IVideoWindow.SetWindowPosition
        WindowPosition = New Drawing.Rectangle(Left, Top, Width, Height)
        Return 0
    End Function

    Public Function put_Volume(ByVal Volume As Integer) As Integer Implements IBasicAudio.put_Volume
        ' Any volume is kept here, while DirectShow rejects values outside -10000 to 0 with
        ' E_INVALIDARG.
        Me.Volume = Volume
        Return 0
    End Function

    Public Function put_Balance(ByVal Balance As Integer) As Integer Implements IBasicAudio.put_Balance
        Me.Balance = Balance
        Return 0
    End Function

    Public Function get_VideoWidth(ByRef VideoWidth As Integer) As Integer Implements IBasicVideo.get_VideoWidth
        VideoWidth = Me.VideoWidth
        Return 0
    End Function

    Public Function get_VideoHeight(ByRef VideoHeight As Integer) As Integer Implements IBasicVideo.get_VideoHeight
        VideoHeight = Me.VideoHeight
        Return 0
    End Function

    ''' <summary>A zero pointer asks for the size; else a BitmapInfoHeader and a blank 32-bit frame are written.</summary>
    Public Function GetCurrentImage(ByRef BufferSize As Integer, ByVal DIBImage As IntPtr) As Integer Implements IBasicVideo.GetCurrentImage
        Dim Bild As Integer = VideoWidth * VideoHeight * 4
        If DIBImage = IntPtr.Zero Then
            BufferSize = HeaderSize + Bild
            Return 0
        End If
        If BufferSize < HeaderSize + Bild Then Return E_FAIL
        Dim Kopf As New BitmapInfoHeader With {.Size = HeaderSize, .Width = VideoWidth, .Height = VideoHeight, .Planes = 1, .BitCount = 32, .ImageSize = Bild}
        Marshal.StructureToPtr(Kopf, DIBImage, False)
        ' The image is all zero bytes, not the current decoded frame that DirectShow copies.
        Marshal.Copy(New Byte(Bild - 1) {}, 0, DIBImage + HeaderSize, Bild)
        Return 0
    End Function
End Class
