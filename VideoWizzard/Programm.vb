''' <summary>
''' The program's start and what both screens share: the topic tree, the message that follows a
''' video and the timer that ends the program after it.
''' </summary>
Module Programm
    ''' <summary>The topic tree: Ebene1 to Ebene5 elements with Name, Name1 and, on Ebene3, Datei.</summary>
    Public ThemenBaum As XElement
    Public TextMeldung As String
    Public WarteZeit As Integer
    Public WithEvents EigenerTimer As New Timer
    Private Meldung As Form

    ''' <summary>
    ''' No arguments: the selection screen. Three arguments (video file, message, wait time in
    ''' milliseconds): the video screen.
    ''' </summary>
    Public Sub Main(ByVal Argumente() As String)
        Application.EnableVisualStyles()
        If Argumente.Length = 0 Then
            Application.Run(AuswahlLaden())
        ElseIf Argumente.Length = 3 Then
            TextMeldung = Argumente(1)
            WarteZeit = CInt(Argumente(2))
            VideoStarten(Argumente(0))
            Application.Run()
        Else
            Console.WriteLine("VideoWizzard                           the selection screen")
            Console.WriteLine("VideoWizzard Video Meldung Wartezeit   plays the video, then shows the message for Wartezeit ms")
        End If
    End Sub

    ''' <summary>The selection screen with the topic tree from the Video folder that it plays from.</summary>
    Public Function AuswahlLaden() As frm_Auswahl
        Dim Themen As String = IO.Path.Combine(UCase(Application.StartupPath), "VIDEO", "THEMEN.XML")
        ThemenBaum = XElement.Load(Themen)
        Dim Auswahl As New frm_Auswahl
        XmlTreeView.LoadFromXml(Themen, Auswahl.TreeView1)
        Return Auswahl
    End Function

    ''' <summary>Shows the video screen and plays the file.</summary>
    Public Function VideoStarten(ByVal Datei As String) As frm_Video
        Dim Video As New frm_Video
        Video.Show()
        Video.player.MediaFile = Datei
        Video.player.Play()
        Return Video
    End Function

    ''' <summary>Shows the text without waiting for the user.</summary>
    Public Sub MeldungAnzeigen(ByVal Text As String)
        Meldung = New Form With {.Text = "VideoWizzard", .AutoSize = True, .TopMost = True, .StartPosition = FormStartPosition.CenterScreen}
        Meldung.Controls.Add(New Label With {.Text = Text, .AutoSize = True, .Padding = New Padding(20)})
        Meldung.Show()
    End Sub

    Private Sub EigenerTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles EigenerTimer.Tick
        EigenerTimer.Stop()
        If Meldung IsNot Nothing Then Meldung.Close()
        Application.Exit()
    End Sub
End Module
