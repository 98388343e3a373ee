''' <summary>
''' Plays a video inside Panel2 through a DirectShow.MediaPlayer that draws into Panel2's window
''' handle, with buttons to pause, resume, restart and end playback. Each handler refits the video
''' to Panel2's client area. Ending by the button, or the player reaching Stopped during a position
''' change, runs the same steps: MeldungAnzeigen(TextMeldung), EigenerTimer started with WarteZeit,
''' then Close.
''' </summary>
Public Class frm_Video

    ''' <summary>
    ''' Each button handler sets btn_Pause and btn_weiter to opposite visibility, so one button
    ''' serves as a pause/resume toggle.
    ''' </summary>
    Private Sub btn_weiter_Click(sender As System.Object, e As System.EventArgs) Handles btn_weiter.Click
        Me.player.Play()
        Me.btn_Pause.Visible = True
        Me.btn_weiter.Visible = False
        If (Not player Is Nothing) Then player.Resize(Panel2.ClientRectangle)
    End Sub

    Private Sub btn_Pause_Click(sender As System.Object, e As System.EventArgs) Handles btn_Pause.Click
        Me.player.Pause()
        Me.btn_Pause.Visible = False
        Me.btn_weiter.Visible = True
        If (Not player Is Nothing) Then player.Resize(Panel2.ClientRectangle)
    End Sub

    Private Sub btn_Nochmal_Click(sender As System.Object, e As System.EventArgs) Handles btn_Nochmal.Click
        Me.btn_Pause.Visible = True
        Me.btn_weiter.Visible = False
        Me.player.Stop()
        Me.player.Play()
        If (Not player Is Nothing) Then player.Resize(Panel2.ClientRectangle)
    End Sub

    Private Sub btn_Beenden_Click(sender As System.Object, e As System.EventArgs) Handles btn_Beenden.Click
        Me.btn_Pause.Visible = True
        Me.btn_weiter.Visible = False
        Me.player.Stop()
        If (Not player Is Nothing) Then player.Resize(Panel2.ClientRectangle)
        ' Same sequence as the end-of-video path in player_PositionChanged, so ending by hand and
        ' reaching the end behave alike.
        MeldungAnzeigen(TextMeldung)
        EigenerTimer.Interval = WarteZeit
        EigenerTimer.Start()
        Me.Close()
    End Sub

    Private Sub frm_Video_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Close from either end path also lands here, so Stop runs a second time then.
        Me.player.Stop()
        If (Not player Is Nothing) Then player.Resize(Panel2.ClientRectangle)
    End Sub

#Region "player start"
    ''' <summary>
    ''' The player is created here and given Panel2's handle to draw into; before this, player is
    ''' Nothing, which is why the resize handlers test it.
    ''' </summary>
    Private Sub frm_Video_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        Me.player = New DirectShow.MediaPlayer()
        'make sure the Handle property is set
        player.Handle = Me.Panel2.Handle

    End Sub

    Private Sub Video_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize, Me.Load
        ' Keeps Panel1 at a fixed offset from the bottom-right corner, e.g. form 800x600 with
        ' Panel1 200x40 gives Left 550, Top 490.
        Me.Panel1.Left = Me.Width - Me.Panel1.Width - 50
        Me.Panel1.Top = Me.Height - Me.Panel1.Height - 70
        If (Not player Is Nothing) Then player.Resize(Panel2.ClientRectangle)
    End Sub

    Public Sub Panel2_Resize(sender As Object, e As System.EventArgs) Handles Panel2.Resize
        If (Not player Is Nothing) Then player.Resize(Panel2.ClientRectangle)
    End Sub

    Private Sub player_stopped(sender As Object, e As System.EventArgs) Handles player.Stopped
    End Sub

    Public Sub player_PositionChanged(sender As Object, e As System.EventArgs) Handles player.PositionChanged
        ' BeginInvoke runs the check on the form's thread after this handler returns, so the
        ' message, timer and Close happen there. A check still queued when the form is closed is
        ' passed over, as Windows drops it with the window.
        BeginInvoke(Sub()
                        ' IsDisposed guards against running after the form is gone; checking State
                        ' on every position change is how the end of the video is noticed.
                        If Not IsDisposed AndAlso Me.player.State = DirectShow.MediaPlayerState.Stopped Then
                            MeldungAnzeigen(TextMeldung)
                            EigenerTimer.Interval = WarteZeit
                            EigenerTimer.Start()
                            Me.Close()
                        End If
                    End Sub)
    End Sub
#End Region

    Private Sub Panel2_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint

    End Sub
End Class
