''' <summary>Model .INI files and writing the catalogue, each written file read back.</summary>
Public Class MyFuncWriteTests
    Inherits MitOrdner
    Private ReadOnly H As New MyFunc.BrinoliaIniHelper
    Private ReadOnly F As New Builder.Funktionen

    ''' <summary>
    ''' Bank_00 is the main entry and Bank_01 and Bank_02 are sub-entries whose FilterSection names
    ''' their own section. Bank_01 has two ScanPath keys, so the tests can check that deleting one
    ''' leaves the other in place. Signal_00 follows Bank_02 after a blank line, so the tests can
    ''' check that changes to the Bank_ entries stop at the section boundary.
    ''' </summary>
    Private Function Bank() As String
        Return Datei("Bank.inf", "[Bank_00]", "Name_GER=""Baenke""", "Name_ENG=""Benches""",
                     "[Bank_01]", "Name_GER=""Holz""", "Name_ENG=""Wood""", "FilterSection=""Bank_01""", "ScanPath1=""alt""", "ScanPath2=""bleibt""",
                     "[Bank_02]", "Name_GER=""Stein""", "Name_ENG=""Stone""", "FilterSection=""Bank_02""", "",
                     "[Signal_00]", "Name_GER=""Signale""")
    End Function

    ''' <summary>
    ''' The INI is written beside the model by swapping the extension, so Name must contain an
    ''' upper-case ".3DM". MovAxis2 is left out on purpose, so the axis test can fill that gap.
    ''' </summary>
    Private Function Modell(Name As String) As String
        Datei(Name.Replace(".3DM", ".INI"), "[FileInfo]", "Name_GER=""Lok""", "Description_GER=""Dampflok""", "PdfDoc_GER=""lok.pdf""",
              "Country=""D""", "Creator_Model=""Meier""", "Creator_Original=""Borsig""", "Generation=""2""",
              "Deployment_Start=""1920""", "Deployment_End=""1960""", "Icon=""4""", "MovAxis1_GER=""Tuer""", "MovAxis3_GER=""Kran""")
        Return Ordner & "\" & Name
    End Function

    <Fact>
    Public Sub IniModellLesen_Beschreibung_SevenParts_AndWrittenDescriptionReadBack()
        Dim Lok As String = Modell("LOK.3DM")
        ' The expected result is six fields joined by "-##-" followed by the INI path. The path
        ' comes back upper-case even though the model path is passed as "Lok.3dm".
        Assert.Equal("Lok-##-Dampflok-##-lok.pdf-##-Meier-##-1920-##-1960-##-" & Ordner & "\LOK.INI", H.IniModellLesen_Beschreibung(Lok.Replace("LOK.3DM", "Lok.3dm")))
        Assert.Equal("Ok", H.IniModellSchreiben_Beschreibung(Lok, "Neu"))
        Assert.StartsWith("Lok-##-Neu-##-", H.IniModellLesen_Beschreibung(Lok))
    End Sub

    <Fact>
    Public Sub INI_Modell_Lesen_BesideTheModel_OrUnderRESOURCEN_UNP()
        ' These are the ten values in the order INI_Modell_Lesen is expected to return them: name,
        ' description, pdf, country, both creators, generation, start, end and icon.
        Dim Erwartet As String() = {"Lok", "Dampflok", "lok.pdf", "D", "Meier", "Borsig", "2", "1920", "1960", "4"}
        Assert.Equal(Erwartet, H.INI_Modell_Lesen(Modell("RESOURCEN\LOK.3DM")).ToArray())
        ' The INI is written under RESOURCEN.UNP but requested through a mixed-case path under
        ' Resourcen without the .UNP suffix, and the same ten values are still expected.
        Modell("RESOURCEN.UNP\ROLL\V200.3DM")
        Assert.Equal(Erwartet, H.INI_Modell_Lesen(Ordner & "\Resourcen\Roll\V200.3dm").ToArray())
        ' New String(9) {} has ten elements, because VB gives the upper bound. A model with no INI
        ' must therefore still yield ten empty strings.
        Assert.Equal(New String(9) {}.Select(Function(x) "").ToArray(), H.INI_Modell_Lesen(Ordner & "\Resourcen\Roll\none.3dm").ToArray())
    End Sub

    <Fact>
    Public Sub INI_Modell_Achse_LesenAndSchreiben()
        Dim Lok As String = Modell("LOK.3DM")
        ' Only the axes that are present come back, each as "number-#-text".
        Assert.Equal(New String() {"1-#-Tuer", "3-#-Kran"}, H.INI_Modell_Achse_Lesen(Lok).ToArray())
        H.INI_Modell_Achse_Schreiben(Ordner & "\LOK.INI", "MovAxis2_GER", "Luke")
        ' The axis written into the gap comes back between the other two, in number order.
        Assert.Equal(New String() {"1-#-Tuer", "2-#-Luke", "3-#-Kran"}, H.INI_Modell_Achse_Lesen(Lok).ToArray())
    End Sub

    <Fact>
    Public Sub EintragLoeschen_AndAbschnittLoeschen()
        Dim Pfad As String = Bank()
        H.EintragLoeschen("Bank_01", "ScanPath1", Pfad)
        Assert.Equal("", F.Lesen("Bank_01", "ScanPath1", Pfad))
        Assert.Equal("bleibt", F.Lesen("Bank_01", "ScanPath2", Pfad))
        H.AbschnittLoeschen("Bank_02", Pfad)
        Assert.Equal("", F.Lesen("Bank_02", "Name_GER", Pfad))
        Assert.Equal("Signale", F.Lesen("Signal_00", "Name_GER", Pfad))
        ' The names of the remaining entries come first and the section prefix "Bank_" comes last.
        ' The deleted Bank_02 is gone from the list.
        Assert.Equal(New String() {"Baenke", "Holz", "Bank_"}, H.INF_Lesen(Pfad, "GER").ToArray())
    End Sub

    <Fact>
    Public Sub INF_Schreiben_Einzeln_Wert_NumberBare_TextQuoted()
        Dim Pfad As String = Bank()
        ' True writes a bare number ("Types=24") and False writes quoted text. Bank_09 does not
        ' exist yet, so the second call has to create that section.
        H.INF_Schreiben_Einzeln_Wert(Pfad, "Bank_01", "Types", "24", True)
        H.INF_Schreiben_Einzeln_Wert(Pfad, "Bank_09", "Name_GER", "Neu", False)
        ' The path is read back with forward slashes, so File.ReadAllText sees the file itself
        ' rather than relying on backslash mapping.
        Dim Text As String = File.ReadAllText(Pfad.Replace("\", "/"))
        Assert.Contains("Types=24", Text)
        Assert.Contains("[Bank_09]" & vbCrLf & "Name_GER=""Neu""", Text)
        Assert.Equal("24", F.Lesen("Bank_01", "Types", Pfad))
    End Sub

    <Fact>
    Public Sub INF_Eintrag_Schreiben_FillsTheFirstFreeSlot()
        Dim Pfad As String = Bank()
        ' Bank_00 to Bank_02 are taken, so the first free slot is Bank_03. ScanPath returns that
        ' section's name at index 1.
        Assert.Equal("Bank_03", H.INF_Eintrag_Schreiben(Pfad, "Bank.inf", "Eisen", "24"))
        Assert.Equal("Bank_03", H.ScanPath(Pfad, "Bank_03")(1))
        Assert.Equal("24", F.Lesen("Bank_03", "Types", Pfad))
        ' When Types is passed as empty, no Types value can be read back afterwards.
        Assert.Equal("Bank_04", H.INF_Eintrag_Schreiben(Pfad, "Bank.inf", "Glas", ""))
        Assert.Equal("", F.Lesen("Bank_04", "Types", Pfad))
        Assert.Equal(New String() {"Benches", "Wood", "Stone", "Eisen", "Glas", "Bank_"}, H.INF_Lesen(Pfad, "ENG").ToArray())
    End Sub

    <Fact>
    Public Sub INF_ScanPath_Aktualisieren_WritesUpToLEER_InTheFilteredSection()
        Dim Pfad As String = Bank()
        ' Values go into the entry whose FilterSection is Bank_02 and stop at "LEER", so "nie" is
        ' never written.
        H.INF_ScanPath_Aktualisieren(Pfad, New List(Of String) From {"neu1", "neu2", "LEER", "nie"}, "Bank_02")
        Assert.Equal(New String() {"neu1", "neu2"}, H.INF_Lesen_Einzelnen_Wert(Pfad, 2, "Bank_", "ScanPath", False).ToArray())
        Assert.Equal(New String() {"alt", "bleibt"}, H.INF_Lesen_Einzelnen_Wert(Pfad, 1, "Bank_", "ScanPath", False).ToArray())
    End Sub

    <Fact>
    Public Sub INF_Eintrag_Aendern_MainLevel_AndSubLevelByOldName()
        Dim Pfad As String = Bank()
        ' Level 1 renames the main entry, in German for de-DE, and returns "". Level 2 finds a
        ' sub-entry by its old English name and returns its section. Once "Wood" has become
        ' "Timber", the third call finds nothing, returns "" and changes nothing.
        Assert.Equal("", H.INF_Eintrag_Aendern(Pfad, "Bank.inf", "Sitze", 1, "", "de-DE"))
        Assert.Equal("Bank_01", H.INF_Eintrag_Aendern(Pfad, "Bank.inf", "Timber", 2, "Wood", "en-US"))
        Assert.Equal("", H.INF_Eintrag_Aendern(Pfad, "Bank.inf", "x", 2, "Wood", "en-US"))
        Assert.Equal(New String() {"Sitze", "Holz", "Stein", "Bank_"}, H.INF_Lesen(Pfad, "GER").ToArray())
        Assert.Equal(New String() {"Benches", "Timber", "Stone", "Bank_"}, H.INF_Lesen(Pfad, "ENG").ToArray())
    End Sub

    <Fact>
    Public Sub HeaderSchreiben_AndINI_Schreiben_MakeANewCatalogueFile()
        ' The highest key is File05, so the new file is expected as File06. A missing index file
        ' starts at File00.
        Dim Index As String = Datei("index.ini", "[TreeOrder]", "File00=""Bank.inf""", "File05=""Signal.inf""")
        H.INI_Schreiben("", "Neu.inf", Index)
        Assert.Equal("Neu.inf", F.Lesen("TreeOrder", "File06", Index))
        Dim Leer As String = Ordner & "\leer.ini"
        H.INI_Schreiben("", "Erste.inf", Leer)
        Assert.Equal("Erste.inf", F.Lesen("TreeOrder", "File00", Leer))

        Dim Neu As String = Ordner & "\Neu.inf"
        H.HeaderSchreiben("Neu.inf", Neu, "Neues")
        ' The expected list is the section, the name taken from the file name, the number, the ENG
        ' text and then the prefix. A freshly written header is expected to report icon "3".
        Assert.Equal(New String() {"Neu_00", "Neu", "00", "Neues", "Neu_"}, H.INF_Lesen_Komplett(Neu, "ENG").ToArray())
        Assert.Equal("3", H.INF_Icon_Lesen(Neu, ""))
    End Sub

    <Fact>
    Public Sub EintragSchreibenNeu_FirstFreeSlotWithItsScanPaths()
        Dim Pfad As String = Bank()
        Assert.Equal("Bank_03", H.EintragSchreibenNeu(Pfad, "Bank.inf", "Eisen", "a", "", "c", "", "", "f"))
        Dim Werte As List(Of String) = H.ScanPath(Pfad, "Bank_03")
        ' Empty scan paths keep their positions. Types is expected to be "24" at index 2, and
        ' index 9 stays empty.
        Assert.Equal(New String() {"Eisen", "Bank_03", "24", "a", "", "c", "", "", "f", ""}, Werte.GetRange(0, 10).ToArray())
    End Sub
End Class
