Imports System.Windows.Forms
Imports DirectShow

''' <summary>
''' These helpers drive WinForms controls on the test thread, where no message loop is otherwise
''' running.
''' </summary>
Public Module Fenster
    ''' <summary>Lets the forms of this thread handle their messages until the condition holds, for 5 s at most.</summary>
    Public Function WartenBis(Bedingung As Func(Of Boolean)) As Boolean
        ' Pending messages are pumped before each check, so timer ticks and queued calls get a
        ' chance to run. After 5000 ms the function returns False, and the callers assert on that
        ' result.
        Dim Uhr As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If Bedingung() Then Return True
            Threading.Thread.Sleep(10)
        Loop While Uhr.ElapsedMilliseconds < 5000
        Return False
    End Function

    ''' <summary>The colour that the screen shows at the middle of the control.</summary>
    Public Function FarbeAufDemSchirm(Element As Control) As Integer
        ' The screen is copied into a 1×1 bitmap, so the result is only meaningful while the form
        ' is shown and uncovered at the control's centre.
        Using Bild As New Drawing.Bitmap(1, 1), Zeichner As Drawing.Graphics = Drawing.Graphics.FromImage(Bild)
            Zeichner.CopyFromScreen(Element.PointToScreen(New Drawing.Point(Element.Width \ 2, Element.Height \ 2)), Drawing.Point.Empty, New Drawing.Size(1, 1))
            Return Bild.GetPixel(0, 0).ToArgb()
        End Using
    End Function

    ''' <summary>
    ''' Setting Value only raises ValueChanged, not Scroll. Invoking the protected OnScroll through
    ''' reflection makes handlers attached to Scroll run as if a user had dragged the bar.
    ''' </summary>
    Public Sub Ziehen(Regler As TrackBar, Wert As Integer)
        Regler.Value = Wert
        GetType(TrackBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Regler, {EventArgs.Empty})
    End Sub
End Module

Public Class AuswahlTests
    Implements IDisposable
    ' The selection screen plays from the upper-cased program folder: that folder is made here,
    ' with the topic tree and the video that the program ships.
    Private ReadOnly VideoOrdner As String = Path.Combine(UCase(Application.StartupPath), "VIDEO")
    Private ReadOnly Angelegt As String

    Public Sub New()
        Dim Ordner As String = VideoOrdner
        ' The loop climbs until it finds an existing folder, leaving Angelegt at the highest
        ' folder that did not exist. Dispose then deletes only that folder. If VIDEO already
        ' existed, Angelegt stays Nothing and nothing is deleted.
        While Not Directory.Exists(Ordner)
            Angelegt = Ordner
            Ordner = Path.GetDirectoryName(Ordner)
        End While
        Directory.CreateDirectory(VideoOrdner)
        ' Existing files are overwritten with the copies that sit beside the test assembly.
        For Each Datei As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VIDEO"))
            File.Copy(Datei, Path.Combine(VideoOrdner, Path.GetFileName(Datei)), True)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Angelegt IsNot Nothing Then Directory.Delete(Angelegt, True)
    End Sub

    <Fact>
    Public Sub SelectingATopic_PlaysIt_AndTheControlsActOnThePlayer()
        Dim Auswahl As VideoWizzard.frm_Auswahl = VideoWizzard.Programm.AuswahlLaden()
        Auswahl.Show()
        Assert.True(WartenBis(Function() Auswahl.lbl_Thema.Text = "Erste Schritte mit der Anlage"))
        ' player is a non-public property, so the test reads it through reflection.
        Dim Player As MediaPlayer = CType(GetType(VideoWizzard.frm_Auswahl).GetProperty("player", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Auswahl), MediaPlayer)
        Assert.Equal(New String() {"Erste Schritte", "Rollmaterial"}, Auswahl.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(N) N.Text).ToArray())
        Assert.Equal(MediaPlayerState.Stopped, Player.State)
        ' Laid out once loaded, with no window manager to resize it: the volume bar beside the position bar.
        Assert.False(Auswahl.TrackBar2.Bounds.IntersectsWith(Auswahl.TrackBar1.Bounds))

        ' This selects the first child of the second child of the first top-level node.
        Auswahl.TreeView1.SelectedNode = Auswahl.TreeView1.Nodes(0).Nodes(1).Nodes(0)
        Assert.Equal("Ein Hauptsignal setzen", Auswahl.lbl_Thema.Text)
        Assert.True(WartenBis(Function() FarbeAufDemSchirm(Auswahl.Panel1) = Auswahl.Panel1.BackColor.ToArgb()))
        ' The file is expected in the upper-cased program path followed by \VIDEO\, which matches
        ' VideoOrdner.
        Assert.Equal(UCase(Application.StartupPath & "\Video\") & "EINFUEHRUNG.AVI", Player.MediaFile)
        Assert.Equal(MediaPlayerState.Playing, Player.State)
        ' A maximum of 3000 against a label of 00:00:03 means one bar step per millisecond, so
        ' dragging to 2000 below must seek to at least 2 s.
        Assert.Equal(3000, Auswahl.TrackBar1.Maximum)
        ' Because And is used rather than AndAlso, both conditions are evaluated on every check.
        Assert.True(WartenBis(Function() Auswahl.TrackBar1.Value > 0 And Auswahl.Label1.Text.EndsWith(" / 00:00:03")))

        Auswahl.btn_Pause.PerformClick()
        Assert.Equal(MediaPlayerState.Paused, Player.State)
        Auswahl.btn_Play.PerformClick()
        Assert.Equal(MediaPlayerState.Playing, Player.State)
        Ziehen(Auswahl.TrackBar1, 2000)
        Assert.True(Player.Position >= TimeSpan.FromSeconds(2))
        Ziehen(Auswahl.TrackBar2, 10)
        Assert.Equal(10, Player.Volume)
        Auswahl.btn_Stop.PerformClick()
        Assert.Equal(MediaPlayerState.Stopped, Player.State)
        ' After Stop, both the elapsed time and the total time reset to zero in the label.
        Assert.True(WartenBis(Function() Auswahl.Label1.Text = "00:00:00 / 00:00:00"))
        ' Choosing a heading while the topic's video plays stops it.
        Auswahl.btn_Play.PerformClick()
        Assert.Equal(MediaPlayerState.Playing, Player.State)
        ' This selects the heading that is the parent of the playing topic.
        Auswahl.TreeView1.SelectedNode = Auswahl.TreeView1.Nodes(0).Nodes(1)
        Assert.Equal(MediaPlayerState.Stopped, Player.State)

        Auswahl.btn_ende.PerformClick()
        Assert.True(Auswahl.IsDisposed)
    End Sub

    <Fact>
    Public Sub SaveToXml_WritesATreeThatLoadFromXmlReadsBack()
        Dim Datei As String = Path.Combine(VideoOrdner, "BAUM.XML")
        File.WriteAllText(Datei, "<Themen><Ebene1 Name=""Erste Schritte"" ICN=""2""><Ebene2 Name=""Gleise verlegen"" ICN=""1"" /><Ebene2 /></Ebene1></Themen>")
        Dim Knoten As Func(Of TreeNodeCollection, IEnumerable(Of String)) = Nothing
        ' Knoten is declared first as Nothing so that the lambda can call itself. It walks the
        ' tree depth-first, listing each parent before its children.
        Knoten = Function(N) N.Cast(Of TreeNode).SelectMany(Function(K) {$"{K.Name}|{K.Text}|{K.ImageIndex}"}.Concat(Knoten(K.Nodes)))
        ' A node without Name and ICN gets no text and image 0, not its sibling's.
        Dim Erwartet As String() = {"Ebene1|Erste Schritte|2", "Ebene2|Gleise verlegen|1", "Ebene2||0"}
        Dim Baum As New TreeView
        VideoWizzard.XmlTreeView.LoadFromXml(Datei, Baum)
        Assert.Equal(Erwartet, Knoten(Baum.Nodes).ToArray())
        ' Saving and loading again must reproduce exactly the same three lines, including the
        ' empty third node.
        VideoWizzard.XmlTreeView.SaveToXml(Datei, Baum)

        Dim Gelesen As New TreeView
        VideoWizzard.XmlTreeView.LoadFromXml(Datei, Gelesen)
        Assert.Equal(Erwartet, Knoten(Gelesen.Nodes).ToArray())
    End Sub
End Class

Public Class VideoTests
    Implements IDisposable
    ''' <summary>
    ''' Each test gets a new class instance and therefore its own temporary file, which Dispose
    ''' removes.
    ''' </summary>
    Private ReadOnly Video As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".avi")

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(Video)
    End Sub

    <Fact>
    Public Sub PauseAndRestart()
        MediaPlayerTests.AviSchreiben(Video, 250, 64, 48)
        Dim Bildschirm As VideoWizzard.frm_Video = VideoWizzard.Programm.VideoStarten(Video)
        Try
            Assert.True(WartenBis(Function() Bildschirm.player.Position > TimeSpan.Zero))
            Assert.Equal(MediaPlayerState.Playing, Bildschirm.player.State)
            ' The button's rectangle is converted to screen coordinates and then into the form's
            ' client coordinates, which shows whether the button lies inside the visible client
            ' area.
            Assert.True(Bildschirm.ClientRectangle.Contains(Bildschirm.RectangleToClient(Bildschirm.btn_Pause.RectangleToScreen(Bildschirm.btn_Pause.ClientRectangle))))
            Bildschirm.btn_Pause.PerformClick()
            Assert.Equal(MediaPlayerState.Paused, Bildschirm.player.State)
            Assert.True(Bildschirm.btn_weiter.Visible)
            ' The position is recorded before resuming, so the later check proves that Nochmal
            ' started playback again from the beginning.
            Dim Stand As TimeSpan = Bildschirm.player.Position
            Bildschirm.btn_weiter.PerformClick()
            Assert.Equal(MediaPlayerState.Playing, Bildschirm.player.State)
            Assert.True(Bildschirm.btn_Pause.Visible)
            Bildschirm.btn_Nochmal.PerformClick()
            Assert.Equal(MediaPlayerState.Playing, Bildschirm.player.State)
            Assert.True(Bildschirm.player.Position < Stand)
        Finally
            Bildschirm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AtTheEnd_TheMessageShows_AndTheTimerWaits()
        MediaPlayerTests.AviSchreiben(Video, 5, 64, 48)
        ' Both settings are made before VideoStarten, so the form that is started picks them up.
        VideoWizzard.Programm.TextMeldung = "Das Video ist zu Ende."
        VideoWizzard.Programm.WarteZeit = 700
        Dim Bildschirm As VideoWizzard.frm_Video = VideoWizzard.Programm.VideoStarten(Video)
        Dim Meldung As Form = Nothing
        Assert.True(WartenBis(Function()
                                  Meldung = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.Controls.Cast(Of Control).Any(Function(C) C.Text = "Das Video ist zu Ende."))
                                  Return Meldung IsNot Nothing
                              End Function))
        Assert.True(Bildschirm.IsDisposed)
        ' The checks still queued by the player's position changes show no second message.
        Dim Uhr As Stopwatch = Stopwatch.StartNew()
        ' Messages are pumped for 300 ms so that any queued end-of-video handling runs before the
        ' single-message check.
        WartenBis(Function() Uhr.ElapsedMilliseconds > 300)
        Assert.Single(Application.OpenForms.Cast(Of Form).Where(Function(F) F.Controls.Cast(Of Control).Any(Function(C) C.Text = "Das Video ist zu Ende.")))
        ' The timer interval is expected to equal WarteZeit, which is 700 here.
        Assert.True(VideoWizzard.Programm.EigenerTimer.Enabled)
        Assert.Equal(700, VideoWizzard.Programm.EigenerTimer.Interval)
        ' What the timer does when it fires (the program ends) is the next test's, in a process of its own.
        VideoWizzard.Programm.EigenerTimer.Stop()
        Meldung.Close()
    End Sub

    <Fact>
    Public Sub WithThreeArguments_TheProgramEndsByItselfAfterTheWait()
        MediaPlayerTests.AviSchreiben(Video, 5, 64, 48)
        Dim Programm As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VideoWizzard.exe")
        Dim Uhr As Stopwatch = Stopwatch.StartNew()
        ' The program is run under mono with the video, "Ende" and 1000 as its three arguments. It
        ' must exit on its own with code 0 within 20 s.
        Using Prozess As Process = Process.Start(New ProcessStartInfo("mono", $"""{Programm}"" ""{Video}"" Ende 1000") With {.UseShellExecute = False})
            Assert.True(Prozess.WaitForExit(20000))
            Assert.Equal(0, Prozess.ExitCode)
        End Using
        ' The elapsed time must exceed the 1000 ms wait plus 200 ms, so the wait must follow
        ' playback rather than end the program straight away.
        Assert.True(Uhr.ElapsedMilliseconds >= 1200)
    End Sub
End Class
