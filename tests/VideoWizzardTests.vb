Imports System.Windows.Forms
Imports DirectShow

Public Module Fenster
    ''' <summary>Lets the forms of this thread handle their messages for the given time.</summary>
    Public Sub Warten(Millisekunden As Integer)
        Dim Uhr As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        While Uhr.ElapsedMilliseconds < Millisekunden
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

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
        While Not Directory.Exists(Ordner)
            Angelegt = Ordner
            Ordner = Path.GetDirectoryName(Ordner)
        End While
        Directory.CreateDirectory(VideoOrdner)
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
        Warten(200)
        Dim Player As MediaPlayer = CType(GetType(VideoWizzard.frm_Auswahl).GetProperty("player", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Auswahl), MediaPlayer)
        Assert.Equal(New String() {"Erste Schritte", "Rollmaterial"}, Auswahl.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(N) N.Text).ToArray())
        Assert.Equal(MediaPlayerState.Stopped, Player.State)

        Auswahl.TreeView1.SelectedNode = Auswahl.TreeView1.Nodes(0).Nodes(1).Nodes(0)
        Assert.Equal("Ein Hauptsignal setzen", Auswahl.lbl_Thema.Text)
        Assert.Equal(UCase(Application.StartupPath & "\Video\") & "EINFUEHRUNG.AVI", Player.MediaFile)
        Assert.Equal(MediaPlayerState.Playing, Player.State)
        Assert.Equal(3000, Auswahl.TrackBar1.Maximum)
        Warten(300)
        Assert.True(Auswahl.TrackBar1.Value > 0)
        Assert.EndsWith(" / 00:00:03", Auswahl.Label1.Text)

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
        Warten(100)
        Assert.Equal("00:00:00 / 00:00:00", Auswahl.Label1.Text)

        Auswahl.btn_ende.PerformClick()
        Assert.True(Auswahl.IsDisposed)
    End Sub

    <Fact>
    Public Sub SaveToXml_WritesATreeThatLoadFromXmlReadsBack()
        Dim Datei As String = Path.Combine(VideoOrdner, "BAUM.XML")
        Dim Baum As New TreeView
        Baum.Nodes.Add("Gleise").Nodes.Add("Weichen")
        Baum.Nodes(0).Nodes.Add("Signale")
        Baum.Nodes.Add("Zuege")
        VideoWizzard.XmlTreeView.SaveToXml(Datei, Baum)

        Dim Gelesen As New TreeView
        VideoWizzard.XmlTreeView.LoadFromXml(Datei, Gelesen)
        Assert.Equal(New String() {"Gleise", "Zuege"}, Gelesen.Nodes.Cast(Of TreeNode).Select(Function(N) N.Name).ToArray())
        Assert.Equal(New String() {"Weichen", "Signale"}, Gelesen.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(N) N.Name).ToArray())
    End Sub
End Class

Public Class VideoTests
    Implements IDisposable
    Private ReadOnly Video As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".avi")

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(Video)
    End Sub

    <Fact>
    Public Sub PauseAndRestart()
        MediaPlayerTests.AviSchreiben(Video, 250, 64, 48)
        Dim Bildschirm As VideoWizzard.frm_Video = VideoWizzard.Programm.VideoStarten(Video)
        Try
            Warten(300)
            Assert.Equal(MediaPlayerState.Playing, Bildschirm.player.State)
            Bildschirm.btn_Pause.PerformClick()
            Assert.Equal(MediaPlayerState.Paused, Bildschirm.player.State)
            Assert.True(Bildschirm.btn_weiter.Visible)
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
    Public Sub AtTheEnd_TheMessageShows_AndGoesAfterTheWait()
        MediaPlayerTests.AviSchreiben(Video, 5, 64, 48)
        VideoWizzard.Programm.TextMeldung = "Das Video ist zu Ende."
        VideoWizzard.Programm.WarteZeit = 500
        Dim Bildschirm As VideoWizzard.frm_Video = VideoWizzard.Programm.VideoStarten(Video)
        Dim Meldung As Func(Of Boolean) = Function() Application.OpenForms.Cast(Of Form).Any(Function(F) F.Controls.Cast(Of Control).Any(Function(C) C.Text = "Das Video ist zu Ende."))
        Warten(400)
        Assert.True(Bildschirm.IsDisposed)
        Assert.True(Meldung())
        Assert.True(VideoWizzard.Programm.EigenerTimer.Enabled)
        Warten(600)
        Assert.False(Meldung())
        Assert.False(VideoWizzard.Programm.EigenerTimer.Enabled)
    End Sub
End Class
