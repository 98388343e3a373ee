''' <summary>Reading the catalogue's INI and INF files.</summary>
Public Class MyFuncCatalogueTests
    Inherits MitOrdner
    Private ReadOnly H As New MyFunc.BrinoliaIniHelper

    ''' <summary>
    ''' Bank_03 is absent, so Bank_04 lies behind a gap; Bank_01 has ScanPath1 and ScanPath3 but no
    ''' ScanPath2.
    ''' </summary>
    Private Function Bank() As String
        Return Datei("Bank.inf", "[Bank_00]", "Name_GER=""Baenke""", "Name_ENG=""Benches""", "Icon=7",
                     "[Bank_01]", "Name_GER=""Holz""", "Name_ENG=""Wood""", "FilterSection=""Bank_01""", "Types=24,25",
                     "ScanPath1=""Park\Holz""", "ScanPath3=""Garten""",
                     "[Bank_02]", "Name_GER=""Stein""", "Name_ENG=""Stone""",
                     "[Bank_04]", "Name_GER=""hinter der Luecke""")
    End Function

    ''' <summary>
    ''' Here the numbers have three digits, and the entries after the header carry Name without a
    ''' language suffix.
    ''' </summary>
    Private Function Konstrukteure() As String
        Return Datei("creator_model.inf", "[Kon_000]", "Name_GER=""Konstrukteure""", "Name_ENG=""Creators""",
                     "[Kon_001]", "Name=""Meier""", "[Kon_002]", "Name=""Schulz""")
    End Function

    <Fact>
    Public Sub INI_Einlesen_ListsTheFilesThenTheIndex()
        Datei("index.ini", "[TreeOrder]", "File00=""A.inf""", "File01=""emptyline.inf""", "File02=SOURCES.INF", "File07=""B.inf""")
        ' emptyline.inf and SOURCES.INF are left out, File07 is still found inside the range 0 to
        ' 12 despite the gap, and the index path comes last.
        Assert.Equal(New String() {"A.inf", "B.inf", Ordner & "\index.ini"}, H.INI_Einlesen(Ordner, 0, 12).ToArray())
        Assert.Empty(H.INI_Einlesen(Ordner & "\missing", 0, 12))
    End Sub

    <Fact>
    Public Sub INF_Lesen_NamesInTheLanguage_AndThePrefix()
        Dim Pfad As String = Bank()
        ' Each list holds the header's name and the entries up to the gap in the requested
        ' language, then the section prefix; a path ending in CDIn comes back as itself.
        Assert.Equal(New String() {"Baenke", "Holz", "Stein", "Bank_"}, H.INF_Lesen(Pfad, "GER").ToArray())
        Assert.Equal(New String() {"Benches", "Wood", "Stone", "Bank_"}, H.INF_Lesen(Pfad, "ENG").ToArray())
        Assert.Equal(New String() {"Konstrukteure", "Meier", "Schulz", "Kon_"}, H.INF_Lesen(Konstrukteure(), "GER").ToArray())
        Assert.Equal(New String() {"CDIn"}, H.INF_Lesen(Ordner & "\CDIn", "GER").ToArray())
    End Sub

    <Fact>
    Public Sub INF_Lesen_Komplett_HeaderParts_AndLanguagePerLevel()
        Dim Pfad As String = Bank()
        ' The lists start with the header section and its split into prefix and number; with GER
        ' the header name is German and the entries are English, with de-DE the two swap, and
        ' entries with a plain Name key give that name.
        Assert.Equal(New String() {"Bank_00", "Bank", "00", "Baenke", "Wood", "Stone", "Bank_"}, H.INF_Lesen_Komplett(Pfad, "GER").ToArray())
        Assert.Equal(New String() {"Bank_00", "Bank", "00", "Benches", "Holz", "Stein", "Bank_"}, H.INF_Lesen_Komplett(Pfad, "de-DE").ToArray())
        Assert.Equal(New String() {"Kon_000", "Kon", "000", "Creators", "Meier", "Schulz", "Kon_"}, H.INF_Lesen_Komplett(Konstrukteure(), "ENG").ToArray())
        Assert.Equal(New String() {"CDOut"}, H.INF_Lesen_Komplett(Ordner & "\CDOut", "GER").ToArray())
    End Sub

    <Fact>
    Public Sub INF_Lesen_Einzelnen_Wert_HeaderListAndScanPath()
        Dim Pfad As String = Bank()
        ' True returns the header with its prefix and number; otherwise the key is read from the
        ' numbered entry and split at commas, giving one empty string when the entry lacks it.
        Assert.Equal(New String() {"Bank_00", "Bank_", "00"}, H.INF_Lesen_Einzelnen_Wert(Pfad, 0, "", "", True).ToArray())
        Assert.Equal(New String() {"24", "25"}, H.INF_Lesen_Einzelnen_Wert(Pfad, 1, "Bank_", "Types", False).ToArray())
        Assert.Equal(New String() {""}, H.INF_Lesen_Einzelnen_Wert(Pfad, 2, "Bank_", "Types", False).ToArray())
        ' Unlike the tree reader, this still finds ScanPath3 after the missing ScanPath2.
        Assert.Equal(New String() {"Park\Holz", "Garten"}, H.INF_Lesen_Einzelnen_Wert(Pfad, 1, "Bank_", "ScanPath", False).ToArray())
        Assert.Empty(H.INF_Lesen_Einzelnen_Wert(Pfad & ".missing", 1, "Bank_", "Types", False))
    End Sub

    <Fact>
    Public Sub INF_Icon_Lesen_IconOrMarker()
        ' The header's Icon is returned, the CDIn and CDOut markers come back as given, and a
        ' missing file gives an empty string.
        Assert.Equal("7", H.INF_Icon_Lesen(Bank(), ""))
        Assert.Equal("CDIn", H.INF_Icon_Lesen(Ordner & "\CDIn", ""))
        Assert.Equal("CDOut", H.INF_Icon_Lesen(Ordner & "\CDOut", ""))
        Assert.Equal("", H.INF_Icon_Lesen(Ordner & "\none.inf", ""))
    End Sub

    <Fact>
    Public Sub HeaderLesen_NameAndPrefix_OnlyWithSlot01()
        ' Name and prefix are joined by -#-; without a _01 section only the name is returned.
        Assert.Equal("Baenke-#-Bank_", H.HeaderLesen(Bank()))
        Assert.Equal("Leer", H.HeaderLesen(Datei("Leer.inf", "[Leer_00]", "Name_GER=""Leer""", "[Leer_02]", "Name_GER=""x""")))
    End Sub

    <Fact>
    Public Sub KonLesen_StopsAtTheFirstGap()
        Dim Pfad As String = Datei("Kon.ini", "[Kon001]", "Name=""A""", "[Kon002]", "Name=""B""", "[Kon004]", "Name=""D""")
        ' Kon003 is missing, so D is never reached.
        Assert.Equal(New String() {"A", "B"}, H.KonLesen(Pfad).ToArray())
    End Sub

    <Fact>
    Public Sub ScanPath_FixedPositions()
        Dim Liste As List(Of String) = H.ScanPath(Bank(), "Bank_01")
        ' The slots are fixed: name, filter section, the raw Types value, then ScanPath n at index
        ' n + 2, left empty where that key is absent, 23 slots in all.
        Assert.Equal(23, Liste.Count)
        Assert.Equal(New String() {"Holz", "Bank_01", "24,25", "Park\Holz", "", "Garten", ""}, Liste.GetRange(0, 7).ToArray())
    End Sub

    <Fact>
    Public Sub INI_Neue_Modelle_Lesen_NumbersAndFilesPerCategory()
        Dim Pfad As String = Datei("Neu.ini", "[Category7]", "File0001=""a.3dm""", "File0002=""b.3dm""",
                                   "[Other]", "File0001=""x.3dm""", "[Category12]", "File0001=""c.3dm""", "File0003=""d.3dm""")
        ' Each CategoryN section adds N and then its files up to the first missing number;
        ' sections with other names are skipped.
        Assert.Equal(New String() {"7", "a.3dm", "b.3dm", "12", "c.3dm"}, H.INI_Neue_Modelle_Lesen(Pfad).ToArray())
        Assert.Empty(H.INI_Neue_Modelle_Lesen(Pfad & ".missing"))
    End Sub
End Class
