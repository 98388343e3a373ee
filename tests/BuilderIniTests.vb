''' <summary>
''' Checks the INI readers of Builder.Funktionen against small files that the MitOrdner base writes
''' with Datei, which returns the written path, below the folder Ordner. Each test writes its files
''' first, then calls one reader and compares what comes back. The tree test also expects TreeLesen
''' to take the root folder and find the index under Categories\Static_Structures by itself.
''' </summary>
Public Class BuilderIniTests
    Inherits MitOrdner
    Private ReadOnly F As New Builder.Funktionen

    <Fact>
    Public Sub Lesen_ValueOrEmpty()
        Dim Ini As String = Datei("a.ini", "[Sec]", "Key = ""quoted value"" ", "[Other]", "Key=2", "Name_GER=Bänke und Straße")
        ' Section and key match regardless of case, the quotes and the space around the value are
        ' stripped, and umlauts and ß come back unchanged.
        Assert.Equal("quoted value", F.Lesen("sec", "KEY", Ini))
        Assert.Equal("Bänke und Straße", F.Lesen("Other", "Name_GER", Ini))
        Assert.Equal("2", F.Lesen("Other", "Key", Ini))
        ' A missing key, and on the next line a missing file, both have to give an empty string
        ' rather than an exception.
        Assert.Equal("", F.Lesen("Sec", "Missing", Ini))
        Assert.Equal("", F.Lesen("Sec", "Key", Ini & ".missing"))
    End Sub

    <Fact>
    Public Sub Switch_Datei_Lesen_AlwaysFourEntries()
        Dim Ini As String = Datei("Switches.ini", "[SW_7]", "A=1", "C=3")
        ' The section is SW_ plus the given number; A and C fill slots 0 and 2, and the slots
        ' without a key stay empty, so the list length does not depend on the file.
        Assert.Equal(New String() {"1", "", "3", ""}, F.Switch_Datei_Lesen(Ini, "7").ToArray())
    End Sub

    <Fact>
    Public Sub Language_Datei_Lesen_StopsAtFirstMissingKey()
        Dim Zeilen As New List(Of String) From {"[Text]"}
        For i As Integer = 0 To 11
            Zeilen.Add("M" & i & "=Text" & i)
        Next
        ' Without M12 the reading stops, so M13 never appears and the count is 12 (M0 to M11).
        Zeilen.Add("M13=after the gap")
        Dim Texte As List(Of String) = F.Language_Datei_Lesen(Datei("GER.lng", Zeilen.ToArray()))
        Assert.Equal(12, Texte.Count)
        Assert.Equal("Text11", Texte(11))
    End Sub

    <Fact>
    Public Sub TreeLesen_OneEntryPerListedFile_WithItsSections()
        Dim Baum As String = "Categories\Static_Structures\"
        ' EmptyLine.inf and CDIn are expected to be skipped, and the jump from File02 to File04
        ' must not end the list.
        Datei(Baum & "index.ini", "[TreeOrder]", "File00=""Bank.inf""", "File01=""EmptyLine.inf""", "File02=CDIn", "File04=Signale.inf")
        ' ScanPath3 is absent, so only ScanPath1 and ScanPath2 are kept; Bank_00 has no scan path
        ' at all.
        Datei(Baum & "Bank.inf", "[Bank_00]", "Name_GER=""Baenke""", "Icon=3",
              "[Bank_01]", "Name_GER=""Holzbank""", "FilterSection=""Bank_01""", "Types=24", "Icon=5",
              "ScanPath1=""Ausstattung\Bank""", "ScanPath2=""Park""", "ScanPath4=""hinter der Luecke""")
        ' Signal_01 is absent, so Signal_02 is not read and this file yields a single entry.
        Datei(Baum & "Signale.inf", "[Signal_00]", "Name_GER=""Signale""", "[Signal_02]", "Name_GER=""hinter der Luecke""")

        Dim Liste As List(Of Builder.Daten_Tree) = F.TreeLesen(Ordner)

        Assert.Equal(New String() {"Bank.inf", "Signale.inf"}, Liste.ConvertAll(Function(T) T.Datei).ToArray())
        Assert.Equal(2, Liste(0).Inhalt.Count)
        Dim Holzbank As Builder.Daten_Tree_Details = Liste(0).Inhalt(1)
        Assert.Equal("Holzbank", Holzbank.Name)
        Assert.Equal("Bank_01", Holzbank.FilterSection)
        Assert.Equal("5", Holzbank.Icons)
        Assert.Equal("24", Holzbank.Types)
        Assert.Equal(New String() {"Ausstattung\Bank", "Park"}, Holzbank.ScanPath.ToArray())
        Assert.Equal("Baenke", Liste(0).Inhalt(0).Name)
        Assert.Empty(Liste(0).Inhalt(0).ScanPath)
        Assert.Single(Liste(1).Inhalt)
        ' A folder without the index gives an empty list.
        Assert.Empty(F.TreeLesen(Ordner & "\nothing"))
    End Sub
End Class
