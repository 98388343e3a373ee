''' <summary>Finding files in the resource folders, moving unpacked models, text helpers, the model database.</summary>
Public Class MyFuncFileTests
    Inherits MitOrdner
    Private ReadOnly H As New MyFunc.BrinoliaIniHelper

    <Fact>
    Public Sub DummyErmitteln_ByVersion_UnpackedCopyWins()
        Dim Res As String = Ordner & "\Res"
        ' Nothing exists yet, so no model is found and the result is Nothing.
        Assert.Null(H.DummyErmitteln(Res, 12))
        Datei("Res\Signale\Signale\Signal_unsichtbar.3dm")
        Datei("Res\Signale\Signale\dummy.3dm")
        Assert.Equal(Res & "\Signale\Signale\Signal_unsichtbar.3dm", H.DummyErmitteln(Res, 12))
        ' Version 12 expects Signal_unsichtbar.3dm and version 13 dummy.3dm, and a copy below
        ' Res.unp is preferred over the one in Res.
        Assert.Equal(Res & "\Signale\Signale\dummy.3dm", H.DummyErmitteln(Res, 13))
        Datei("Res.unp\Signale\Signale\dummy.3dm")
        Assert.Equal(Res & ".unp\Signale\Signale\dummy.3dm", H.DummyErmitteln(Res, 13))
        ' DummyErmitteln_Ueber_12 needs no version and agrees with version 13.
        Assert.Equal(Res & ".unp\Signale\Signale\dummy.3dm", H.DummyErmitteln_Ueber_12(Res))
    End Sub

    <Fact>
    Public Sub ResourcenEntpakt_ReferenceModelByVersion()
        Dim Res As String = Ordner & "\Res"
        Datei("Res.unp\Rollmaterial\Schiene\Lokomotiven\DAMPFLOK89.3dm")
        ' Version 14 looks for its reference model under Res.unp, version 15 for a different one
        ' under Res.
        Assert.True(H.ResourcenEntpakt(Res, 14))
        Assert.False(H.ResourcenEntpakt(Res, 15))
        Datei("Res\Rollmaterial\Schiene\Lokomotiven\61-001.3dm")
        Assert.True(H.ResourcenEntpakt(Res, 15))
    End Sub

    <Fact>
    Public Sub DateiVerschieben_MovesModelAndIni_OutOfTheUnpackedTree()
        Dim Modell As String = Datei("RES.UNP\LOK\BR01.3DM", "modell")
        Datei("RES.UNP\LOK\BR01.INI", "[FileInfo]")
        ' The target folder is made first; the model and its INI must land in RES/LOK, and the INI
        ' must leave RES.UNP.
        Directory.CreateDirectory(Ordner & "/RES/LOK")
        ' The first move, with no copy in the target yet, returns False.
        Assert.False(H.DateiVerschieben(Modell))
        Assert.True(File.Exists(Ordner & "/RES/LOK/BR01.3DM"))
        Assert.True(File.Exists(Ordner & "/RES/LOK/BR01.INI"))
        Assert.False(File.Exists(Ordner & "/RES.UNP/LOK/BR01.INI"))

        Datei("RES.UNP\LOK\BR01.INI", "[FileInfo]", "Name_GER=neu")
        ' With the target already present the call returns True, and the newer INI replaces the
        ' old one.
        Assert.True(H.DateiVerschieben(Modell))
        Assert.Contains("Name_GER=neu", File.ReadAllText(Ordner & "/RES/LOK/BR01.INI"))
        Assert.False(File.Exists(Ordner & "/RES.UNP/LOK/BR01.INI"))
    End Sub

    <Fact>
    Public Sub FromBase64_AndGetAsci()
        Assert.Equal("Hallo", H.FromBase64("SGFsbG8="))
        ' 65 + 66 = 131: the character codes are summed, and an empty string gives 0.
        Assert.Equal("131", H.GetAsci("AB"))
        Assert.Equal("0", H.GetAsci(""))
    End Sub

    <Fact>
    Public Sub UmlauteUmbenennen_RenamesRowsWithBrokenNames_FromTheModelIni()
        Datei("RESOURCEN\LOK\LOK1.3DM", "modell")
        Datei("RESOURCEN\LOK\LOK1.INI", "[FileInfo]", "Name_GER=""Lok 1 gruen""")
        ' LOK2's database row has an intact name, so it must keep Lok zwei although the INI says
        ' Lok 2.
        Datei("RESOURCEN\LOK\LOK2.3DM", "modell")
        Datei("RESOURCEN\LOK\LOK2.INI", "[FileInfo]", "Name_GER=""Lok 2""")
        Datei("RESOURCEN\BAU\BRüCKE.3DM", "modell")
        Datei("RESOURCEN\BAU\BRÜCKE.INI", "[FileInfo]", "Name_GER=""Brücke_HD(GK3)""")
        Directory.CreateDirectory(Ordner & "/CATEGORIES")
        Using Db As New System.Data.SQLite.SQLiteConnection("Data Source=" & Ordner & "/CATEGORIES/Models.db")
            Db.Open()
            Dim Befehl As System.Data.SQLite.SQLiteCommand = Db.CreateCommand()
            ' Each U+FFFD replacement character stands for a broken umlaut; the Brücke row also
            ' has a broken path, while the file on disk is BRüCKE.3DM and its INI is BRÜCKE.INI.
            Befehl.CommandText = "CREATE TABLE DB_KAT (sName TEXT, sPath TEXT, sbPfad TEXT);" &
                "INSERT INTO DB_KAT VALUES ('Lok 1 gr" & ChrW(&HFFFD) & "n', '\LOK\LOK1.3DM', '');" &
                "INSERT INTO DB_KAT VALUES ('Lok zwei', '\LOK\LOK2.3DM', '');" &
                "INSERT INTO DB_KAT VALUES ('Br" & ChrW(&HFFFD) & "cke_HD(GK3)', '\BAU\BR" & ChrW(&HFFFD) & "CKE.3DM', '')"
            Befehl.ExecuteNonQuery()
        End Using

        ' First the folder holding Models.db, then the resource root that the sPath values start
        ' from.
        H.UmlauteUmbenennen(Ordner & "/CATEGORIES", Ordner & "\RESOURCEN")

        Using Db As New System.Data.SQLite.SQLiteConnection("Data Source=" & Ordner & "/CATEGORIES/Models.db")
            Db.Open()
            Dim Befehl As System.Data.SQLite.SQLiteCommand = Db.CreateCommand()
            ' Each row becomes one joined string, sorted by path, so \BAU comes before \LOK.
            Befehl.CommandText = "SELECT sName || '|' || sPath || '|' || sbPfad FROM DB_KAT ORDER BY sPath"
            Dim Zeilen As New List(Of String)
            Using Leser = Befehl.ExecuteReader()
                While Leser.Read()
                    Zeilen.Add(Leser.GetString(0))
                End While
            End Using
            ' A _HD(GK3) row also gets its path repaired and the upper-case .INI path in sbPfad.
            Assert.Equal(New String() {"Brücke_HD(GK3)|\BAU\BRüCKE.3DM|\BAU\BR" & ChrW(&HFFFD) & "CKE.INI",
                                       "Lok 1 gruen|\LOK\LOK1.3DM|", "Lok zwei|\LOK\LOK2.3DM|"}, Zeilen.ToArray())
        End Using
    End Sub
End Class
