Imports DirectShow

Public Class frm_Auswahl

    Private WithEvents player As MediaPlayer

    Private Sub btn_ende_Click(sender As Object, e As EventArgs) Handles btn_ende.Click
        player.Stop()
        Me.Close()

    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect

        ' Node texts must not contain a backslash, because FullPath joins the levels with it and
        ' each part is matched against the Name attribute of Ebene1, Ebene2 and so on.
        Dim Pfadteile() As String = Split(TreeView1.SelectedNode.FullPath, "\")
        Dim Datei As String = ""

        For Each pe1 In From PS In ThemenBaum.Elements("Ebene1") Where PS.@Name = Pfadteile(0) Select PS

            lbl_Thema.Text = pe1.@Name1

            If Pfadteile.Count > 1 Then
                For Each pe2 In From PS In pe1.Elements("Ebene2") Where PS.@Name = Pfadteile(1)
                    lbl_Thema.Text = pe2.@Name1

                    If Pfadteile.Count > 2 Then

                        For Each pe3 In From PS In pe2.Elements("Ebene3") Where PS.@Name = Pfadteile(2)
                            lbl_Thema.Text = pe3.@Name1
                            ' Only an Ebene3 entry sets the file; Ebene4 and Ebene5 change just
                            ' the title.
                            Datei = UCase(pe3.@Datei)

                            If Pfadteile.Count > 3 Then

                                For Each pe4 In From PS In pe3.Elements("Ebene4") Where PS.@Name = Pfadteile(3)
                                    lbl_Thema.Text = pe4.@Name1

                                    If Pfadteile.Count > 4 Then

                                        For Each pe5 In From PS In pe4.Elements("Ebene5") Where PS.@Name = Pfadteile(4)
                                            lbl_Thema.Text = pe5.@Name1


                                        Next
                                    End If
                                Next

                            End If
                        Next

                    End If
                Next
            End If

            ' Datei is already upper case, so this matches any spelling of "http".
            If Datei.StartsWith("HTTP") Then

            Else
                Panel1.Visible = True

                player.MediaFile = UCase(Application.StartupPath & "\Video\") & Datei
                player.Play()

                If player IsNot Nothing Then player.Resize(Panel1.ClientRectangle)
            End If
        Next


    End Sub

    Private Sub frm_Auswahl_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        player.MediaFile = ""
        player.Stop()

    End Sub

    ''' <summary>
    ''' HandleCreated runs before Load, so the player exists before the first selection.
    ''' </summary>
    Private Sub frm_Auswahl_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated
        player = New MediaPlayer
    End Sub

    Private Sub frm_Auswahl_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The player needs Panel1's window handle, taken once the containers that hold it have windows.
        player.Handle = Panel1.Handle
        TreeView1.ExpandAll()
        ' Selecting the first node raises AfterSelect, which shows its topic and plays its video if
        ' it has one; this throws if the tree has no nodes.
        TreeView1.SelectedNode = TreeView1.Nodes(0)

    End Sub

    Private Sub frm_Auswahl_Resize(sender As Object, e As EventArgs) Handles Me.Resize, Me.Load

        ' währen eines Resize wird die SplitterDistance auf das Maximum gesetzt
        ' dadurch gibt es eine Fehlermeldung!
        ' Mono scales the form to its font inside InitializeComponent, before the docked split
        ' containers follow; the distances are set once the window exists, and on Load too, since
        ' without a window manager no Resize follows the window's creation. A minimized form is
        ' lower than the 90 pixels below, and is laid out again when it is restored.
        If Not IsHandleCreated Or WindowState = FormWindowState.Minimized Then Exit Sub

        SplitContainer1.SplitterDistance = 300

        SplitContainer3.SplitterDistance = 30

        ' The remaining 90 pixels keep room for the close button.
        SplitContainer2.SplitterDistance = Me.Height - 90

        SplitContainer4.SplitterDistance = SplitContainer3.Panel2.Height - 50

        TrackBar1.Left = 375
        TrackBar2.Left = 250


        If player IsNot Nothing Then player.Resize(Panel1.ClientRectangle)


    End Sub
    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        If player IsNot Nothing Then
            player.Resize(Panel1.ClientRectangle)

        End If

    End Sub

    Private Delegate Sub Voids()
    Public Sub player_PositionChanged(sender As Object, e As EventArgs) Handles player.PositionChanged
        ' BeginInvoke queues the update on the UI thread without blocking the player.
        BeginInvoke(New Voids(AddressOf PositionChanged))
    End Sub
    Private Sub player_started(sender As Object, e As EventArgs) Handles player.Started
        player.Resize(Panel1.ClientRectangle)

        ' The track bar counts milliseconds, so a 90-minute video gives 5,400,000.
        Me.TrackBar1.Maximum = CInt(player.Length.TotalMilliseconds)
        Me.TrackBar1.Value = 0
        Me.Text = "Media Player - " & System.IO.Path.GetFileNameWithoutExtension(player.MediaFile)

    End Sub
    Private Sub player_stopped(sender As Object, e As EventArgs) Handles player.Stopped
        BeginInvoke(New Voids(AddressOf PlayerStopped))
    End Sub
    Private Sub TrackBar1_Scroll(sender As Object, e As EventArgs) Handles TrackBar1.Scroll
        player.Position = New TimeSpan(0, 0, 0, 0, TrackBar1.Value)
    End Sub


    Private Sub TrackBar2_Scroll(sender As Object, e As EventArgs) Handles TrackBar2.Scroll
        ' The designer limits the value to 1 to 100000.
        Me.player.Volume = Me.TrackBar2.Value
    End Sub

    Private Sub btn_Play_Click(sender As Object, e As EventArgs) Handles btn_Play.Click
        Me.player.Play()
    End Sub

    Private Sub btn_Pause_Click(sender As Object, e As EventArgs) Handles btn_Pause.Click
        Me.player.Pause()
    End Sub

    Private Sub btn_Stop_Click(sender As Object, e As EventArgs) Handles btn_Stop.Click
        Me.player.Stop()
    End Sub


    Private Sub PositionChanged()

        ' Once playback has stopped, a position update is skipped so it cannot overwrite the reset
        ' done in PlayerStopped.
        If player.State = MediaPlayerState.Stopped Then Exit Sub
        ' The value must stay between 0 and TrackBar1.Maximum, or the track bar throws.
        Me.TrackBar1.Value = CInt(player.Position.TotalMilliseconds)

        Me.Label1.Text = player.Position.ToString("hh\:mm\:ss") & " / " & player.Length.ToString("hh\:mm\:ss")

    End Sub

    Private Sub PlayerStopped()
        Me.TrackBar1.Value = 0
        Me.Label1.Text = "00:00:00 / 00:00:00"
        Me.Text = "Media Player"
    End Sub

End Class
